' Stand-in for the CAD host's geometry kernel (namespaces Rhino and Rhino.Geometry). The host
' cannot be had here, so this holds only the members the plug-in's components call, each computing
' its result from its input: points and vectors, planes and transforms, bilinear surfaces,
' polyline curves, Breps of planar faces, and a triangle mesh with edge-collapse reduction.

Namespace Rhino

    ''' <summary>The one open document, holding the model tolerance that the components read.</summary>
    Public Class RhinoDoc
        Private Shared _activeDoc As RhinoDoc

        Public Property ModelAbsoluteTolerance As Double = 0.001

        Public Shared ReadOnly Property ActiveDoc As RhinoDoc
            Get
                If _activeDoc Is Nothing Then _activeDoc = New RhinoDoc
                Return _activeDoc
            End Get
        End Property
    End Class

End Namespace

Namespace Rhino.Geometry

    Public Structure Vector3d
        Public X As Double, Y As Double, Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y + Z * Z)
            End Get
        End Property

        Public Function Unit() As Vector3d
            Return Me / Length
        End Function

        Public Shared Function CrossProduct(a As Vector3d, b As Vector3d) As Vector3d
            Return New Vector3d(a.Y * b.Z - a.Z * b.Y, a.Z * b.X - a.X * b.Z, a.X * b.Y - a.Y * b.X)
        End Function

        ''' <summary>The dot product.</summary>
        Public Shared Operator *(a As Vector3d, b As Vector3d) As Double
            Return a.X * b.X + a.Y * b.Y + a.Z * b.Z
        End Operator

        Public Shared Operator *(a As Vector3d, t As Double) As Vector3d
            Return New Vector3d(a.X * t, a.Y * t, a.Z * t)
        End Operator

        Public Shared Operator /(a As Vector3d, t As Double) As Vector3d
            Return New Vector3d(a.X / t, a.Y / t, a.Z / t)
        End Operator

        Public Shared Operator +(a As Vector3d, b As Vector3d) As Vector3d
            Return New Vector3d(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator
    End Structure

    Public Structure Point3d
        Public X As Double, Y As Double, Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public Function DistanceTo(other As Point3d) As Double
            Return (other - Me).Length
        End Function

        ''' <summary>Changes this point in place.</summary>
        Public Sub Transform(xform As Transform)
            Dim m = xform.M
            Dim w = m(3, 0) * X + m(3, 1) * Y + m(3, 2) * Z + m(3, 3)
            Dim x1 = (m(0, 0) * X + m(0, 1) * Y + m(0, 2) * Z + m(0, 3)) / w
            Dim y1 = (m(1, 0) * X + m(1, 1) * Y + m(1, 2) * Z + m(1, 3)) / w
            Z = (m(2, 0) * X + m(2, 1) * Y + m(2, 2) * Z + m(2, 3)) / w
            X = x1
            Y = y1
        End Sub

        Public Overrides Function ToString() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0},{1},{2}", X, Y, Z)
        End Function

        Public Shared Operator +(p As Point3d, v As Vector3d) As Point3d
            Return New Point3d(p.X + v.X, p.Y + v.Y, p.Z + v.Z)
        End Operator

        Public Shared Operator +(a As Point3d, b As Point3d) As Point3d
            Return New Point3d(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator

        Public Shared Operator -(a As Point3d, b As Point3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator

        Public Shared Operator *(p As Point3d, t As Double) As Point3d
            Return New Point3d(p.X * t, p.Y * t, p.Z * t)
        End Operator

        Public Shared Operator /(p As Point3d, t As Double) As Point3d
            Return New Point3d(p.X / t, p.Y / t, p.Z / t)
        End Operator
    End Structure

    Public Structure Interval
        Public T0 As Double, T1 As Double

        Public Sub New(t0 As Double, t1 As Double)
            Me.T0 = t0
            Me.T1 = t1
        End Sub

        ''' <summary>The fraction of the way from T0 to T1 at which t lies.</summary>
        Public Function NormalizedParameterAt(t As Double) As Double
            Return (t - T0) / (T1 - T0)
        End Function
    End Structure

    Public Structure Line
        Public From As Point3d, [To] As Point3d

        Public Sub New(from As Point3d, [to] As Point3d)
            Me.From = from
            Me.To = [to]
        End Sub
    End Structure

    ''' <summary>An origin and three unit axes; New Plane with no arguments is all zeros.</summary>
    Public Structure Plane
        Public Origin As Point3d, XAxis As Vector3d, YAxis As Vector3d, ZAxis As Vector3d

        ''' <summary>Unit axes round the normal; a normal along world Z gives world X and Y.</summary>
        Public Sub New(origin As Point3d, normal As Vector3d)
            Me.New(origin, Horizontal(normal), Vector3d.CrossProduct(normal, Horizontal(normal)))
        End Sub

        ''' <summary>A level direction square to the normal, world X for a vertical normal.</summary>
        Private Shared Function Horizontal(normal As Vector3d) As Vector3d
            Return If(normal.X = 0 AndAlso normal.Y = 0, New Vector3d(1, 0, 0), New Vector3d(-normal.Y, normal.X, 0))
        End Function

        Public Sub New(origin As Point3d, xDirection As Vector3d, yDirection As Vector3d)
            Me.Origin = origin
            XAxis = xDirection.Unit
            ZAxis = Vector3d.CrossProduct(xDirection, yDirection).Unit
            YAxis = Vector3d.CrossProduct(ZAxis, XAxis)
        End Sub

        Public Function PointAt(x As Double, y As Double, z As Double) As Point3d
            Return Origin + XAxis * x + YAxis * y + ZAxis * z
        End Function
    End Structure

    ''' <summary>A 4x4 matrix acting on points as columns (x, y, z, 1).</summary>
    Public Structure Transform
        Public M As Double(,)

        ''' <summary>
        ''' Takes a point's coordinates in plane0's frame to its coordinates in plane1's frame, so
        ''' with plane0 the world XY plane it expresses a world point in plane1's frame.
        ''' </summary>
        Public Shared Function ChangeBasis(plane0 As Plane, plane1 As Plane) As Transform
            Dim axes0 = {plane0.XAxis, plane0.YAxis, plane0.ZAxis}
            Dim axes1 = {plane1.XAxis, plane1.YAxis, plane1.ZAxis}
            Dim result As New Transform With {.M = New Double(3, 3) {}}
            For i = 0 To 2
                For j = 0 To 2
                    result.M(i, j) = axes1(i) * axes0(j)
                Next
                result.M(i, 3) = axes1(i) * (plane0.Origin - plane1.Origin)
            Next
            result.M(3, 3) = 1
            Return result
        End Function
    End Structure

    Public Structure Sphere
        Public Center As Point3d, Radius As Double

        Public Sub New(center As Point3d, radius As Double)
            Me.Center = center
            Me.Radius = radius
        End Sub

        Public Function ClosestPoint(testPoint As Point3d) As Point3d
            Return Center + (testPoint - Center).Unit * Radius
        End Function
    End Structure

    Public Structure Box
        Public Plane As Plane, X As Interval, Y As Interval, Z As Interval

        Public Sub New(plane As Plane, x As Interval, y As Interval, z As Interval)
            Me.Plane = plane
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        ''' <summary>0 to 3 the bottom ring counterclockwise from (X.T0, Y.T0, Z.T0), 4 to 7 the top ring above them.</summary>
        Public Function GetCorners() As Point3d()
            Dim corners As New List(Of Point3d)
            For Each zt In {Z.T0, Z.T1}
                corners.Add(Plane.PointAt(X.T0, Y.T0, zt))
                corners.Add(Plane.PointAt(X.T1, Y.T0, zt))
                corners.Add(Plane.PointAt(X.T1, Y.T1, zt))
                corners.Add(Plane.PointAt(X.T0, Y.T1, zt))
            Next
            Return corners.ToArray
        End Function

        Public Function ToBrep() As Brep
            Dim c = GetCorners()
            Dim result As New Brep
            For Each face In {({0, 3, 2, 1}), ({4, 5, 6, 7}), ({0, 1, 5, 4}), ({1, 2, 6, 5}), ({2, 3, 7, 6}), ({3, 0, 4, 7})}
                result.Faces.Add(face.Select(Function(i) c(i)).ToArray)
            Next
            Return result
        End Function
    End Structure

    Public MustInherit Class Surface
        Protected Domains As Interval() = {New Interval(0, 1), New Interval(0, 1)}

        Public Function DuplicateSurface() As Surface
            Dim copy As Surface = MemberwiseClone()
            copy.Domains = Domains.ToArray
            Return copy
        End Function

        Public Function SetDomain(direction As Integer, domain As Interval) As Boolean
            Domains(direction) = domain
            Return True
        End Function

        ''' <summary>u and v are read in the current domains.</summary>
        Public Function PointAt(u As Double, v As Double) As Point3d
            Return PointAtNormalized(Domains(0).NormalizedParameterAt(u), Domains(1).NormalizedParameterAt(v))
        End Function

        Protected MustOverride Function PointAtNormalized(s As Double, t As Double) As Point3d

        ''' <summary>The longer of the two edges in each direction.</summary>
        Public Function GetSurfaceSize(ByRef width As Double, ByRef height As Double) As Boolean
            width = Math.Max(PointAtNormalized(0, 0).DistanceTo(PointAtNormalized(1, 0)), PointAtNormalized(0, 1).DistanceTo(PointAtNormalized(1, 1)))
            height = Math.Max(PointAtNormalized(0, 0).DistanceTo(PointAtNormalized(0, 1)), PointAtNormalized(1, 0).DistanceTo(PointAtNormalized(1, 1)))
            Return True
        End Function
    End Class

    ''' <summary>A bilinear patch through four corners.</summary>
    Public Class NurbsSurface
        Inherits Surface

        Private ReadOnly _corners As Point3d()

        Private Sub New(corners As Point3d())
            _corners = corners
        End Sub

        ''' <summary>Three corners give a triangle: the fourth is the third again.</summary>
        Public Shared Function CreateFromCorners(c1 As Point3d, c2 As Point3d, c3 As Point3d) As NurbsSurface
            Return CreateFromCorners(c1, c2, c3, c3)
        End Function

        ''' <summary>c1 at (0, 0), c2 at (1, 0), c3 at (1, 1) and c4 at (0, 1).</summary>
        Public Shared Function CreateFromCorners(c1 As Point3d, c2 As Point3d, c3 As Point3d, c4 As Point3d) As NurbsSurface
            Return New NurbsSurface({c1, c2, c3, c4})
        End Function

        Protected Overrides Function PointAtNormalized(s As Double, t As Double) As Point3d
            Return _corners(0) * ((1 - s) * (1 - t)) + _corners(1) * (s * (1 - t)) + _corners(2) * (s * t) + _corners(3) * ((1 - s) * t)
        End Function
    End Class

    ''' <summary>A polyline through its points.</summary>
    Public MustInherit Class Curve
        Public ReadOnly Points As List(Of Point3d)

        Protected Sub New(points As IEnumerable(Of Point3d))
            Me.Points = points.ToList
        End Sub

        ''' <summary>The stand-in draws the polyline through the points whatever the degree.</summary>
        Public Shared Function CreateInterpolatedCurve(points As IEnumerable(Of Point3d), degree As Integer) As Curve
            Return New NurbsCurve(points)
        End Function

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return Points.Count > 3 AndAlso Points(0).DistanceTo(Points(Points.Count - 1)) = 0
            End Get
        End Property

        ''' <summary>A new copy, never this object.</summary>
        Public Function ToNurbsCurve() As NurbsCurve
            Return New NurbsCurve(Points)
        End Function
    End Class

    Public Class NurbsCurve
        Inherits Curve

        Public Sub New(points As IEnumerable(Of Point3d))
            MyBase.New(points)
        End Sub

        Public Function Reverse() As Boolean
            Points.Reverse()
            Return True
        End Function

        ''' <summary>The stand-in compares point by point, whatever ignoreParameterization says.</summary>
        Public Shared Function IsDuplicate(curveA As NurbsCurve, curveB As NurbsCurve, ignoreParameterization As Boolean, tolerance As Double) As Boolean
            Return curveA.Points.Count = curveB.Points.Count AndAlso
                curveA.Points.Zip(curveB.Points, Function(a, b) a.DistanceTo(b) <= tolerance).All(Function(near) near)
        End Function
    End Class

    Public Class AreaMassProperties
        Public Area As Double
        Public Centroid As Point3d

        ''' <summary>For a closed planar polyline; Nothing when the curve is not closed.</summary>
        Public Shared Function Compute(closedPlanarCurve As Curve) As AreaMassProperties
            If Not closedPlanarCurve.IsClosed Then Return Nothing
            Dim pts = closedPlanarCurve.Points
            Dim normal = AreaVector(pts).Unit
            Dim result As New AreaMassProperties
            Dim weighted As New Point3d
            ' A fan of triangles from the first point, each weighted by its signed area.
            For i = 1 To pts.Count - 3
                Dim a = (Vector3d.CrossProduct(pts(i) - pts(0), pts(i + 1) - pts(0)) * normal) / 2
                result.Area += a
                weighted += (pts(0) + pts(i) + pts(i + 1)) * (a / 3)
            Next
            result.Centroid = weighted / result.Area
            Return result
        End Function

        ''' <summary>Twice the area times the normal of a closed loop of points.</summary>
        Friend Shared Function AreaVector(points As IList(Of Point3d)) As Vector3d
            Dim sum As New Vector3d
            For i = 1 To points.Count - 2
                sum += Vector3d.CrossProduct(points(i) - points(0), points(i + 1) - points(0))
            Next
            Return sum
        End Function
    End Class

    ''' <summary>Planar faces, each a loop of corner points with the first not repeated.</summary>
    Public Class Brep
        Public ReadOnly Faces As New List(Of Point3d())

        ''' <summary>One single-face Brep when the curve is closed and lies within the document's tolerance of one plane.</summary>
        Public Shared Function CreatePlanarBreps(inputLoop As Curve) As Brep()
            If Not inputLoop.IsClosed Then Return Nothing
            Dim pts = inputLoop.Points.Take(inputLoop.Points.Count - 1).ToArray
            Dim normal = AreaMassProperties.AreaVector(pts)
            If Not normal.Length > 0 Then Return Nothing
            normal = normal.Unit
            Dim tolerance = RhinoDoc.ActiveDoc.ModelAbsoluteTolerance
            If Not pts.All(Function(p) Math.Abs((p - pts(0)) * normal) <= tolerance) Then Return Nothing
            Dim result As New Brep
            result.Faces.Add(pts)
            Return {result}
        End Function

        Private Iterator Function Edges() As IEnumerable(Of Point3d())
            For Each face In Faces
                For i = 0 To face.Length - 1
                    Yield {face(i), face((i + 1) Mod face.Length)}
                Next
            Next
        End Function

        Private Shared Function SameEdge(a As Point3d(), b As Point3d(), tolerance As Double) As Boolean
            Return (a(0).DistanceTo(b(0)) <= tolerance AndAlso a(1).DistanceTo(b(1)) <= tolerance) OrElse
                (a(0).DistanceTo(b(1)) <= tolerance AndAlso a(1).DistanceTo(b(0)) <= tolerance)
        End Function

        ''' <summary>
        ''' Adds other's faces when one of their edges matches an edge of this Brep, moving their
        ''' points onto this Brep's vertices within tolerance. The stand-in does not compact.
        ''' </summary>
        Public Function Join(otherBrep As Brep, tolerance As Double, compact As Boolean) As Boolean
            If Not otherBrep.Edges.Any(Function(e) Edges.Any(Function(mine) SameEdge(e, mine, tolerance))) Then Return False
            Dim known = Vertices
            For Each face In otherBrep.Faces
                Faces.Add(face.Select(Function(p) known.Where(Function(k) k.DistanceTo(p) <= tolerance).DefaultIfEmpty(p).First).ToArray)
            Next
            Return True
        End Function

        ''' <summary>The same faces in the same order, point by point within tolerance.</summary>
        Public Function IsDuplicate(other As Brep, tolerance As Double) As Boolean
            Return Faces.Count = other.Faces.Count AndAlso Faces.Zip(other.Faces, Function(a, b) a.Length = b.Length AndAlso
                a.Zip(b, Function(p, q) p.DistanceTo(q) <= tolerance).All(Function(near) near)).All(Function(same) same)
        End Function

        Public ReadOnly Property Vertices As List(Of Point3d)
            Get
                Return Faces.SelectMany(Function(f) f).Distinct.ToList
            End Get
        End Property

        ''' <summary>Every edge is shared by exactly two faces.</summary>
        Public ReadOnly Property IsSolid As Boolean
            Get
                Return Edges.All(Function(e) Edges.Count(Function(other) SameEdge(e, other, 0)) = 2)
            End Get
        End Property
    End Class

    Public Class Mesh
        Public ReadOnly Vertices As New MeshVertexList
        Public ReadOnly Faces As New MeshFaceList

        Public Function DuplicateMesh() As Mesh
            Dim copy As New Mesh
            copy.Vertices.AddRange(Vertices)
            copy.Faces.AddRange(Faces.Select(Function(f) f.ToArray))
            Return copy
        End Function

        ''' <summary>
        ''' Triangulates, then collapses the shortest edge to its midpoint until at most
        ''' desiredPolygonCount faces remain, dropping faces that collapse. The stand-in does not use
        ''' allowDistortion, accuracy or normalizeSize.
        ''' </summary>
        Public Function Reduce(desiredPolygonCount As Integer, allowDistortion As Boolean, accuracy As Integer, normalizeSize As Boolean) As Boolean
            If Faces.Count <= desiredPolygonCount Then Return False
            Dim tris As New List(Of Integer())
            For Each f In Faces
                tris.Add({f(0), f(1), f(2)})
                If f.Length = 4 Then tris.Add({f(0), f(2), f(3)})
            Next
            Dim pts = Vertices.ToList
            Do While tris.Count > desiredPolygonCount
                Dim keep = -1, drop = -1
                For Each t In tris
                    For i = 0 To 2
                        Dim a = t(i), b = t((i + 1) Mod 3)
                        If keep < 0 OrElse pts(a).DistanceTo(pts(b)) < pts(keep).DistanceTo(pts(drop)) Then
                            keep = a
                            drop = b
                        End If
                    Next
                Next
                pts(keep) = (pts(keep) + pts(drop)) / 2
                tris = tris.Select(Function(t) t.Select(Function(i) If(i = drop, keep, i)).ToArray).Where(Function(t) t.Distinct.Count = 3).ToList
            Loop
            ' Only the vertices that faces still use are kept, renumbered in order.
            Dim used = tris.SelectMany(Function(t) t).Distinct.OrderBy(Function(i) i).ToList
            Vertices.Clear()
            Vertices.AddRange(used.Select(Function(i) pts(i)))
            Faces.Clear()
            Faces.AddRange(tris.Select(Function(t) t.Select(Function(i) used.IndexOf(i)).ToArray))
            Return True
        End Function
    End Class

    Public Class MeshVertexList
        Inherits List(Of Point3d)

        Public Overloads Function Add(x As Double, y As Double, z As Double) As Integer
            Add(New Point3d(x, y, z))
            Return Count - 1
        End Function
    End Class

    ''' <summary>Each face is three or four vertex indices.</summary>
    Public Class MeshFaceList
        Inherits List(Of Integer())

        Public Function AddFace(a As Integer, b As Integer, c As Integer, d As Integer) As Integer
            Add({a, b, c, d})
            Return Count - 1
        End Function
    End Class

End Namespace
