' Builds a regular dodecahedron as one Brep for Grasshopper, sized by a sphere radius and oriented
' by a plane. SolveInstance samples twelve points on the six faces of a unit cube aligned to the
' plane and projects each onto the sphere, where they serve as corners of twenty triangles. The
' centroid of each triangle, projected back onto the sphere, becomes one of twenty dodecahedron
' corners. Twelve closed five-corner loops through those corners become planar faces that are
' joined into one Brep. Everything depends on list order: the triangle lists index sphere points
' in the order the face loop adds them, and the pentagon lists index corners in the order the
' triangles are built.
Imports System
Imports System.Collections.Generic

Imports Grasshopper.Kernel
Imports Rhino.Geometry

''' <summary>
''' Grasshopper component with one plane input and one radius input that returns a single Brep; each
''' solve rebuilds all geometry and keeps no state between calls.
''' </summary>
Public Class MATH_PlatoDodec
    Inherits GH_Component

#Region "Boilerplate"
    Public Sub New()
        MyBase.New("Platonic Dodecahedron", "PlatoDodec", "Create a dodecahedron.", "LunchBox", "Math")
    End Sub

    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            ' Places the component in the secondary group of its panel.
            Return GH_Exposure.secondary
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' Fixed identifier Grasshopper uses to match saved definitions to this component, so
            ' changing it stops existing definitions from finding it.
            Return New Guid("{a9d8bc14-3bbf-4030-993f-d98820e1561f}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Internal_Icon_24x24 As System.Drawing.Bitmap
        Get
            Return My.Resources.MATH_PlatoDodec
        End Get
    End Property
#End Region

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
        ' The default plane sits at the world origin with a +Z normal, so an unconnected input
        ' gives a solid centred on the origin and aligned to the world axes.
        pManager.AddPlaneParameter("Plane", "Pln", "Orientation plane.", GH_ParamAccess.item, New Plane(New Point3d(0, 0, 0), New Vector3d(0, 0, 1)))
        ' The radius belongs to the sphere that every corner is projected onto, so each
        ' dodecahedron corner lies this far from the plane origin.
        pManager.AddNumberParameter("Radius", "Rad", "Spherical radius.", GH_ParamAccess.item, 10)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
        pManager.Register_GenericParam("Platonic Solid", "Plato", "The platonic solid")
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        Dim pln As New Plane
        Dim rad = 0.0
        DA.GetData(0, pln)
        DA.GetData(1, rad)

        ' Parameter offset that places the sample points on each cube face: 0.19099 and 1 −
        ' 0.19099 = 0.80901 along one face direction, which on the unit cube is 0.5 − 0.19099 =
        ' 0.30901 either side of the face centre.
        Dim circumsphere_coeff = 0.19099

        ' The cube always has edge 1, whatever the radius, because projecting onto the sphere
        ' keeps only each point's direction from the centre and sets its distance to rad.
        Dim int_puc = New Interval(-0.5, 0.5)
        Dim circumsphere = New Sphere(pln.Origin, rad)


        ' The cube is built on the input plane, so its axes, and therefore the final solid, follow
        ' the plane's orientation.
        Dim puc = New Box(pln, int_puc, int_puc, int_puc)

        Dim pucbrep = puc.ToBrep
        ' Both surface directions are reset to 0..1 in the loop so that the coefficient reads as a
        ' fraction of the face edge.
        Dim int0 = New Interval(0.0, 1.0)
        Dim int1 = New Interval(0.0, 1.0)


        'get aligned surfaces
        Dim points = puc.GetCorners()

        Dim lst_srf = New List(Of Surface)
        Dim lst_sphere_pts = New List(Of Point3d)
        ' Surfaces 0 to 3 each use one consecutive pair from corners 0–3 and the matching pair
        ' from 4–7; surfaces 4 and 5 use corners 0–3 and 4–7. A surface's index in lst_srf decides
        ' which sphere points it contributes.
        lst_srf.Add(NurbsSurface.CreateFromCorners(points(0), points(1), points(5), points(4)))
        lst_srf.Add(NurbsSurface.CreateFromCorners(points(1), points(2), points(6), points(5)))
        lst_srf.Add(NurbsSurface.CreateFromCorners(points(2), points(3), points(7), points(6)))
        lst_srf.Add(NurbsSurface.CreateFromCorners(points(3), points(0), points(4), points(7)))
        lst_srf.Add(NurbsSurface.CreateFromCorners(points(0), points(1), points(2), points(3)))
        lst_srf.Add(NurbsSurface.CreateFromCorners(points(4), points(5), points(6), points(7)))


        Dim j = 0
        For Each srf In lst_srf

            ' Without these calls, PointAt would read the 0..1 parameters in whatever domain
            ' CreateFromCorners produced.
            srf.SetDomain(0, int0)
            srf.SetDomain(1, int1)
            ' Surface j adds lst_sphere_pts(2j) and lst_sphere_pts(2j+1), and the triangle lists
            ' below index by that layout. Opposite faces get parallel pairs, and the three pair
            ' directions are mutually perpendicular.
            If j Mod 2 = 0 And j < 4 Then
                ' Surfaces 0 and 2 place their pair along the first direction at mid-span of the
                ' second, at PointAt(0.19099, 0.5) and PointAt(0.80901, 0.5).
                lst_sphere_pts.Add(circumsphere.ClosestPoint(srf.PointAt(circumsphere_coeff, 0.5)))
                lst_sphere_pts.Add(circumsphere.ClosestPoint(srf.PointAt(1.0 - circumsphere_coeff, 0.5)))

            ElseIf j Mod 1 = 0 And j < 4 Then
                ' j Mod 1 is zero for every integer, so this branch takes j = 1 and 3, the
                ' remaining indices below 4, and samples along the second direction instead.
                lst_sphere_pts.Add(circumsphere.ClosestPoint(srf.PointAt(0.5, circumsphere_coeff)))
                lst_sphere_pts.Add(circumsphere.ClosestPoint(srf.PointAt(0.5, 1.0 - circumsphere_coeff)))

            ElseIf j >= 4 Then
                ' Surfaces 4 and 5 also sample along the second direction, giving sphere points 8,
                ' 9 and 10, 11.
                lst_sphere_pts.Add(circumsphere.ClosestPoint(srf.PointAt(0.5, circumsphere_coeff)))
                lst_sphere_pts.Add(circumsphere.ClosestPoint(srf.PointAt(0.5, 1.0 - circumsphere_coeff)))
            End If
            ' For Each gives no position, so this counter tracks which surface is current and
            ' therefore which branch applies.
            j = j + 1

        Next


        'startpoint
        Dim crnrs = New List(Of Point3d)

        ' Each block below closes three sphere points into a degree-1 loop with the first point
        ' repeated, takes the centroid of the enclosed area and projects it onto the sphere. The
        ' result is appended to crnrs, so crnrs(k) is the corner from the k-th triangle.
        Dim lst_pts = New List(Of Point3d)
        ' Triangle 0 joins sphere points 0 and 1, both from surface 0, with point 10, the first
        ' from surface 5.
        lst_pts.Add(lst_sphere_pts(0))
        lst_pts.Add(lst_sphere_pts(1))
        lst_pts.Add(lst_sphere_pts(10))
        lst_pts.Add(lst_sphere_pts(0))
        Dim crv = Curve.CreateInterpolatedCurve(lst_pts, 1)
        ' For a triangle, the area centroid is the mean of its three corners. That mean lies
        ' inside the sphere, so ClosestPoint is needed to put the corner on it.
        Dim mps = AreaMassProperties.Compute(crv)
        crnrs.Add(circumsphere.ClosestPoint(mps.Centroid))


        Dim lst_pts1 = New List(Of Point3d)
        ' Triangles 0 to 7 run around sphere points 10 and 11, and consecutive triangles share an
        ' edge, for example points 1 and 10 here.
        lst_pts1.Add(lst_sphere_pts(1))
        lst_pts1.Add(lst_sphere_pts(3))
        lst_pts1.Add(lst_sphere_pts(10))
        lst_pts1.Add(lst_sphere_pts(1))
        Dim crv1 = Curve.CreateInterpolatedCurve(lst_pts1, 1)
        Dim mps1 = AreaMassProperties.Compute(crv1)
        crnrs.Add(circumsphere.ClosestPoint(mps1.Centroid))

        Dim lst_pts2 = New List(Of Point3d)
        lst_pts2.Add(lst_sphere_pts(3))
        lst_pts2.Add(lst_sphere_pts(11))
        lst_pts2.Add(lst_sphere_pts(10))
        lst_pts2.Add(lst_sphere_pts(3))
        Dim crv2 = Curve.CreateInterpolatedCurve(lst_pts2, 1)
        Dim mps2 = AreaMassProperties.Compute(crv2)
        crnrs.Add(circumsphere.ClosestPoint(mps2.Centroid))


        Dim lst_pts3 = New List(Of Point3d)
        lst_pts3.Add(lst_sphere_pts(4))
        lst_pts3.Add(lst_sphere_pts(11))
        lst_pts3.Add(lst_sphere_pts(3))
        lst_pts3.Add(lst_sphere_pts(4))
        Dim crv3 = Curve.CreateInterpolatedCurve(lst_pts3, 1)
        Dim mps3 = AreaMassProperties.Compute(crv3)
        crnrs.Add(circumsphere.ClosestPoint(mps3.Centroid))


        Dim lst_pts4 = New List(Of Point3d)
        lst_pts4.Add(lst_sphere_pts(4))
        lst_pts4.Add(lst_sphere_pts(5))
        lst_pts4.Add(lst_sphere_pts(11))
        lst_pts4.Add(lst_sphere_pts(4))
        Dim crv4 = Curve.CreateInterpolatedCurve(lst_pts4, 1)
        Dim mps4 = AreaMassProperties.Compute(crv4)
        crnrs.Add(circumsphere.ClosestPoint(mps4.Centroid))


        Dim lst_pts5 = New List(Of Point3d)
        lst_pts5.Add(lst_sphere_pts(5))
        lst_pts5.Add(lst_sphere_pts(7))
        lst_pts5.Add(lst_sphere_pts(11))
        lst_pts5.Add(lst_sphere_pts(5))
        Dim crv5 = Curve.CreateInterpolatedCurve(lst_pts5, 1)
        Dim mps5 = AreaMassProperties.Compute(crv5)
        crnrs.Add(circumsphere.ClosestPoint(mps5.Centroid))


        Dim lst_pts6 = New List(Of Point3d)
        lst_pts6.Add(lst_sphere_pts(7))
        lst_pts6.Add(lst_sphere_pts(10))
        lst_pts6.Add(lst_sphere_pts(11))
        lst_pts6.Add(lst_sphere_pts(7))
        Dim crv6 = Curve.CreateInterpolatedCurve(lst_pts6, 1)
        Dim mps6 = AreaMassProperties.Compute(crv6)
        crnrs.Add(circumsphere.ClosestPoint(mps6.Centroid))


        Dim lst_pts7 = New List(Of Point3d)
        lst_pts7.Add(lst_sphere_pts(0))
        lst_pts7.Add(lst_sphere_pts(10))
        lst_pts7.Add(lst_sphere_pts(7))
        lst_pts7.Add(lst_sphere_pts(0))
        Dim crv7 = Curve.CreateInterpolatedCurve(lst_pts7, 1)
        Dim mps7 = AreaMassProperties.Compute(crv7)
        crnrs.Add(circumsphere.ClosestPoint(mps7.Centroid))

        Dim lst_pts8 = New List(Of Point3d)
        ' Triangles 8 to 15 run around sphere points 8 and 9, the pair from surface 4, together
        ' with side-surface points.
        lst_pts8.Add(lst_sphere_pts(0))
        lst_pts8.Add(lst_sphere_pts(8))
        lst_pts8.Add(lst_sphere_pts(1))
        lst_pts8.Add(lst_sphere_pts(0))
        Dim crv8 = Curve.CreateInterpolatedCurve(lst_pts8, 1)
        Dim mps8 = AreaMassProperties.Compute(crv8)
        crnrs.Add(circumsphere.ClosestPoint(mps8.Centroid))

        Dim lst_pts9 = New List(Of Point3d)
        lst_pts9.Add(lst_sphere_pts(1))
        lst_pts9.Add(lst_sphere_pts(8))
        lst_pts9.Add(lst_sphere_pts(2))
        lst_pts9.Add(lst_sphere_pts(1))
        Dim crv9 = Curve.CreateInterpolatedCurve(lst_pts9, 1)
        Dim mps9 = AreaMassProperties.Compute(crv9)
        crnrs.Add(circumsphere.ClosestPoint(mps9.Centroid))


        Dim lst_pts10 = New List(Of Point3d)
        lst_pts10.Add(lst_sphere_pts(2))
        lst_pts10.Add(lst_sphere_pts(8))
        lst_pts10.Add(lst_sphere_pts(9))
        lst_pts10.Add(lst_sphere_pts(2))
        Dim crv10 = Curve.CreateInterpolatedCurve(lst_pts10, 1)
        Dim mps10 = AreaMassProperties.Compute(crv10)
        crnrs.Add(circumsphere.ClosestPoint(mps10.Centroid))

        Dim lst_pts11 = New List(Of Point3d)
        lst_pts11.Add(lst_sphere_pts(4))
        lst_pts11.Add(lst_sphere_pts(2))
        lst_pts11.Add(lst_sphere_pts(9))
        lst_pts11.Add(lst_sphere_pts(4))
        Dim crv11 = Curve.CreateInterpolatedCurve(lst_pts11, 1)
        Dim mps11 = AreaMassProperties.Compute(crv11)
        crnrs.Add(circumsphere.ClosestPoint(mps11.Centroid))

        Dim lst_pts12 = New List(Of Point3d)
        lst_pts12.Add(lst_sphere_pts(4))
        lst_pts12.Add(lst_sphere_pts(9))
        lst_pts12.Add(lst_sphere_pts(5))
        lst_pts12.Add(lst_sphere_pts(4))
        Dim crv12 = Curve.CreateInterpolatedCurve(lst_pts12, 1)
        Dim mps12 = AreaMassProperties.Compute(crv12)
        crnrs.Add(circumsphere.ClosestPoint(mps12.Centroid))

        Dim lst_pts13 = New List(Of Point3d)
        lst_pts13.Add(lst_sphere_pts(5))
        lst_pts13.Add(lst_sphere_pts(9))
        lst_pts13.Add(lst_sphere_pts(6))
        lst_pts13.Add(lst_sphere_pts(5))
        Dim crv13 = Curve.CreateInterpolatedCurve(lst_pts13, 1)
        Dim mps13 = AreaMassProperties.Compute(crv13)
        crnrs.Add(circumsphere.ClosestPoint(mps13.Centroid))

        Dim lst_pts14 = New List(Of Point3d)
        lst_pts14.Add(lst_sphere_pts(6))
        lst_pts14.Add(lst_sphere_pts(9))
        lst_pts14.Add(lst_sphere_pts(8))
        lst_pts14.Add(lst_sphere_pts(6))
        Dim crv14 = Curve.CreateInterpolatedCurve(lst_pts14, 1)
        Dim mps14 = AreaMassProperties.Compute(crv14)
        crnrs.Add(circumsphere.ClosestPoint(mps14.Centroid))

        Dim lst_pts15 = New List(Of Point3d)
        lst_pts15.Add(lst_sphere_pts(0))
        lst_pts15.Add(lst_sphere_pts(6))
        lst_pts15.Add(lst_sphere_pts(8))
        lst_pts15.Add(lst_sphere_pts(0))
        Dim crv15 = Curve.CreateInterpolatedCurve(lst_pts15, 1)
        Dim mps15 = AreaMassProperties.Compute(crv15)
        crnrs.Add(circumsphere.ClosestPoint(mps15.Centroid))

        Dim lst_pts16 = New List(Of Point3d)
        ' Triangles 16 to 19 use only side-surface points, for example 1 from surface 0 and 2, 3
        ' from surface 1.
        lst_pts16.Add(lst_sphere_pts(1))
        lst_pts16.Add(lst_sphere_pts(2))
        lst_pts16.Add(lst_sphere_pts(3))
        lst_pts16.Add(lst_sphere_pts(1))
        Dim crv16 = Curve.CreateInterpolatedCurve(lst_pts16, 1)
        Dim mps16 = AreaMassProperties.Compute(crv16)
        crnrs.Add(circumsphere.ClosestPoint(mps16.Centroid))

        Dim lst_pts17 = New List(Of Point3d)
        lst_pts17.Add(lst_sphere_pts(3))
        lst_pts17.Add(lst_sphere_pts(2))
        lst_pts17.Add(lst_sphere_pts(4))
        lst_pts17.Add(lst_sphere_pts(3))
        Dim crv17 = Curve.CreateInterpolatedCurve(lst_pts17, 1)
        Dim mps17 = AreaMassProperties.Compute(crv17)
        crnrs.Add(circumsphere.ClosestPoint(mps17.Centroid))

        Dim lst_pts18 = New List(Of Point3d)
        lst_pts18.Add(lst_sphere_pts(5))
        lst_pts18.Add(lst_sphere_pts(6))
        lst_pts18.Add(lst_sphere_pts(7))
        lst_pts18.Add(lst_sphere_pts(5))
        Dim crv18 = Curve.CreateInterpolatedCurve(lst_pts18, 1)
        Dim mps18 = AreaMassProperties.Compute(crv18)
        crnrs.Add(circumsphere.ClosestPoint(mps18.Centroid))

        Dim lst_pts19 = New List(Of Point3d)
        lst_pts19.Add(lst_sphere_pts(7))
        lst_pts19.Add(lst_sphere_pts(6))
        lst_pts19.Add(lst_sphere_pts(0))
        lst_pts19.Add(lst_sphere_pts(7))
        Dim crv19 = Curve.CreateInterpolatedCurve(lst_pts19, 1)
        Dim mps19 = AreaMassProperties.Compute(crv19)
        crnrs.Add(circumsphere.ClosestPoint(mps19.Centroid))

        Dim lst_pts20 = New List(Of Point3d)
        ' Corners 0, 1, 2, 6 and 7 come from the five triangles that contain sphere point 10,
        ' listed in order around it, with the first corner repeated to close the loop.
        lst_pts20.Add(crnrs(0))
        lst_pts20.Add(crnrs(1))
        lst_pts20.Add(crnrs(2))
        lst_pts20.Add(crnrs(6))
        lst_pts20.Add(crnrs(7))
        lst_pts20.Add(crnrs(0))
        Dim crv20 = Curve.CreateInterpolatedCurve(lst_pts20, 1)
        ' CreatePlanarBreps returns an array of planar faces, and only element 0 is used later.
        Dim brp0 = Brep.CreatePlanarBreps(crv20)

        Dim lst_pts21 = New List(Of Point3d)
        ' Corners 1, 16, 17, 3 and 2 come from the five triangles around sphere point 3, so this
        ' face shares the edge from corner 1 to corner 2 with the previous face.
        lst_pts21.Add(crnrs(1))
        lst_pts21.Add(crnrs(16))
        lst_pts21.Add(crnrs(17))
        lst_pts21.Add(crnrs(3))
        lst_pts21.Add(crnrs(2))
        lst_pts21.Add(crnrs(1))
        Dim crv21 = Curve.CreateInterpolatedCurve(lst_pts21, 1)
        Dim brp1 = Brep.CreatePlanarBreps(crv21)

        Dim lst_pts22 = New List(Of Point3d)
        ' Corners 4, 5, 6, 2 and 3 come from the triangles around sphere point 11, which gives an
        ' edge with each of the two faces before it.
        lst_pts22.Add(crnrs(4))
        lst_pts22.Add(crnrs(5))
        lst_pts22.Add(crnrs(6))
        lst_pts22.Add(crnrs(2))
        lst_pts22.Add(crnrs(3))
        lst_pts22.Add(crnrs(4))
        Dim crv22 = Curve.CreateInterpolatedCurve(lst_pts22, 1)
        Dim brp2 = Brep.CreatePlanarBreps(crv22)

        Dim lst_pts23 = New List(Of Point3d)
        ' Corners 18, 19, 7, 6 and 5 come from the triangles around sphere point 7. Reordering any
        ' loop would connect corners that do not share an edge and produce a self-crossing
        ' outline.
        lst_pts23.Add(crnrs(18))
        lst_pts23.Add(crnrs(19))
        lst_pts23.Add(crnrs(7))
        lst_pts23.Add(crnrs(6))
        lst_pts23.Add(crnrs(5))
        lst_pts23.Add(crnrs(18))
        Dim crv23 = Curve.CreateInterpolatedCurve(lst_pts23, 1)
        Dim brp3 = Brep.CreatePlanarBreps(crv23)

        Dim lst_pts24 = New List(Of Point3d)
        lst_pts24.Add(crnrs(15))
        lst_pts24.Add(crnrs(8))
        lst_pts24.Add(crnrs(0))
        lst_pts24.Add(crnrs(7))
        lst_pts24.Add(crnrs(19))
        lst_pts24.Add(crnrs(15))
        Dim crv24 = Curve.CreateInterpolatedCurve(lst_pts24, 1)
        Dim brp4 = Brep.CreatePlanarBreps(crv24)

        Dim lst_pts25 = New List(Of Point3d)
        lst_pts25.Add(crnrs(8))
        lst_pts25.Add(crnrs(9))
        lst_pts25.Add(crnrs(16))
        lst_pts25.Add(crnrs(1))
        lst_pts25.Add(crnrs(0))
        lst_pts25.Add(crnrs(8))
        Dim crv25 = Curve.CreateInterpolatedCurve(lst_pts25, 1)
        Dim brp5 = Brep.CreatePlanarBreps(crv25)

        Dim lst_pts26 = New List(Of Point3d)
        lst_pts26.Add(crnrs(9))
        lst_pts26.Add(crnrs(10))
        lst_pts26.Add(crnrs(11))
        lst_pts26.Add(crnrs(17))
        lst_pts26.Add(crnrs(16))
        lst_pts26.Add(crnrs(9))
        Dim crv26 = Curve.CreateInterpolatedCurve(lst_pts26, 1)
        Dim brp6 = Brep.CreatePlanarBreps(crv26)

        Dim lst_pts27 = New List(Of Point3d)
        lst_pts27.Add(crnrs(17))
        lst_pts27.Add(crnrs(11))
        lst_pts27.Add(crnrs(12))
        lst_pts27.Add(crnrs(4))
        lst_pts27.Add(crnrs(3))
        lst_pts27.Add(crnrs(17))
        Dim crv27 = Curve.CreateInterpolatedCurve(lst_pts27, 1)
        Dim brp7 = Brep.CreatePlanarBreps(crv27)

        Dim lst_pts28 = New List(Of Point3d)
        lst_pts28.Add(crnrs(4))
        lst_pts28.Add(crnrs(12))
        lst_pts28.Add(crnrs(13))
        lst_pts28.Add(crnrs(18))
        lst_pts28.Add(crnrs(5))
        lst_pts28.Add(crnrs(4))
        Dim crv28 = Curve.CreateInterpolatedCurve(lst_pts28, 1)
        Dim brp8 = Brep.CreatePlanarBreps(crv28)

        Dim lst_pts29 = New List(Of Point3d)
        lst_pts29.Add(crnrs(13))
        lst_pts29.Add(crnrs(14))
        lst_pts29.Add(crnrs(15))
        lst_pts29.Add(crnrs(19))
        lst_pts29.Add(crnrs(18))
        lst_pts29.Add(crnrs(13))
        Dim crv29 = Curve.CreateInterpolatedCurve(lst_pts29, 1)
        Dim brp9 = Brep.CreatePlanarBreps(crv29)

        Dim lst_pts30 = New List(Of Point3d)
        lst_pts30.Add(crnrs(15))
        lst_pts30.Add(crnrs(14))
        lst_pts30.Add(crnrs(10))
        lst_pts30.Add(crnrs(9))
        lst_pts30.Add(crnrs(8))
        lst_pts30.Add(crnrs(15))
        Dim crv30 = Curve.CreateInterpolatedCurve(lst_pts30, 1)
        Dim brp10 = Brep.CreatePlanarBreps(crv30)

        Dim lst_pts31 = New List(Of Point3d)
        lst_pts31.Add(crnrs(11))
        lst_pts31.Add(crnrs(10))
        lst_pts31.Add(crnrs(14))
        lst_pts31.Add(crnrs(13))
        lst_pts31.Add(crnrs(12))
        lst_pts31.Add(crnrs(11))
        Dim crv31 = Curve.CreateInterpolatedCurve(lst_pts31, 1)
        Dim brp11 = Brep.CreatePlanarBreps(crv31)


        ' Faces are merged one at a time into the first. Each later face shares at least one edge
        ' with a face already added, for example brp1 shares corners 1–2 with brp0. The join
        ' tolerance is 0.001 in model units, and Join's return value is not checked.
        Dim dodec = brp0(0)
        dodec.Join(brp1(0), 0.001, False)
        dodec.Join(brp2(0), 0.001, False)
        dodec.Join(brp3(0), 0.001, False)
        dodec.Join(brp4(0), 0.001, False)
        dodec.Join(brp5(0), 0.001, False)
        dodec.Join(brp6(0), 0.001, False)
        dodec.Join(brp7(0), 0.001, False)
        dodec.Join(brp8(0), 0.001, False)
        dodec.Join(brp9(0), 0.001, False)
        dodec.Join(brp10(0), 0.001, False)
        dodec.Join(brp11(0), 0.001, False)

        ' Output 0 receives the joined dodecahedron Brep.
        DA.SetData(0, dodec)


    End Sub
End Class
