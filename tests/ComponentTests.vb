Imports Grasshopper.Kernel
Imports LunchBox
Imports Rhino
Imports Rhino.Geometry
Imports Xunit

''' <summary>
''' Each component solved through the host stand-in, as the host loads, feeds and solves it.
''' </summary>
Public Class ComponentTests

    ''' <summary>
    ''' A flat 10 by 5 rectangle in the XY plane, reused as input by the panel and hexagon tests.
    ''' </summary>
    Private Shared ReadOnly Plate As NurbsSurface = NurbsSurface.CreateFromCorners(New Point3d(0, 0, 0), New Point3d(10, 0, 0), New Point3d(10, 5, 0), New Point3d(0, 5, 0))

    ''' <summary>
    ''' Assigns the arguments to inputs in order, leaves any later inputs at their defaults, and
    ''' solves once. It returns the same component so tests can read outputs inline. Passing Nothing
    ''' sets that slot to Nothing explicitly.
    ''' </summary>
    Private Shared Function Solve(component As GH_Component, ParamArray inputs As Object()) As GH_Component
        For i = 0 To inputs.Length - 1
            component.Inputs(i).Data = inputs(i)
        Next
        component.Solve()
        Return component
    End Function

    Private Shared Function Items(component As GH_Component, index As Integer) As List(Of Object)
        Return component.Outputs(index).Data
    End Function

    ''' <summary>
    ''' Renders output 1 as a data tree in the form "path:items", with branches joined by spaces,
    ''' for example "{0}:1 {1}:0,2".
    ''' </summary>
    Private Shared Function Branches(component As GH_Component) As String
        Dim tree As Grasshopper.DataTree(Of String) = component.Outputs(1).Data
        Return String.Join(" ", tree.Paths.Select(Function(p) p.ToString & ":" & String.Join(",", tree.Branch(p))))
    End Function

    Private Shared Function Line(x0 As Double, x1 As Double, y As Double) As Curve
        ' A degree-1 curve through two points is the straight segment from (x0, y) to (x1, y).
        Return Curve.CreateInterpolatedCurve({New Point3d(x0, y, 0), New Point3d(x1, y, 0)}, 1)
    End Function

    ''' <summary>
    ''' Builds (count+1)² vertices and count² quad faces, with vertex (i, j) at index i*(count+1)+j.
    ''' Heights of (i*j) Mod 3 keep the mesh from being flat. Grid(10) gives 121 vertices and 100
    ''' quads.
    ''' </summary>
    Private Shared Function Grid(count As Integer) As Mesh
        Dim mesh As New Mesh
        For i = 0 To count
            For j = 0 To count
                mesh.Vertices.Add(i, j, (i * j) Mod 3)
                If i > 0 AndAlso j > 0 Then mesh.Faces.AddFace((i - 1) * (count + 1) + j - 1, i * (count + 1) + j - 1, i * (count + 1) + j, (i - 1) * (count + 1) + j)
            Next
        Next
        Return mesh
    End Function

    ''' <summary>Solves on a surface whose U domain runs 0 to 10, and tells whether it still does.</summary>
    Private Shared Function KeepsTheInputDomain(component As GH_Component) As Boolean
        Dim wide = NurbsSurface.CreateFromCorners(New Point3d(0, 0, 0), New Point3d(10, 0, 0), New Point3d(10, 5, 0), New Point3d(0, 5, 0))
        wide.SetDomain(0, New Interval(0, 10))
        Solve(component, wide, 2, 3)
        ' If the component reparameterizes the caller's surface, evaluating at U = 10 no longer
        ' lands on the far edge at X = 10.
        Return wide.PointAt(10, 0).X = 10
    End Function

    <Fact>
    Public Sub HostFindsAndCreatesTheEightComponents()
        ' Every GH_Component subclass in the assembly is created through its parameterless
        ' constructor, the way the host discovers them.
        Dim found = GetType(PANEL_TriC).Assembly.GetTypes.Where(Function(t) t.IsSubclassOf(GetType(GH_Component))).
            Select(Function(t) CType(Activator.CreateInstance(t), GH_Component)).ToList
        ' Nicknames are sorted before comparing, so discovery order does not matter.
        Assert.Equal({"Hex", "MshReduce", "PlatoDodec", "Relative", "Sort Brep", "Sort Crv", "Sort Pts", "TriC"}, found.Select(Function(c) c.NickName).OrderBy(Function(n) n))
        Assert.All(found, Sub(c)
                              Assert.Equal("LunchBox", c.Category)
                              Assert.Contains(c.SubCategory, {"Math", "Panels", "Structure", "Util"})
                              Assert.Equal(New Drawing.Size(24, 24), c.Icon_24x24.Size)
                          End Sub)
        Assert.Equal(GH_Exposure.secondary, found.Single(Function(c) c.NickName = "MshReduce").Exposure)
    End Sub

    <Fact>
    Public Sub DodecahedronWithDefaultsIsOneClosedBrepOnTheSphere()
        ' With no inputs, the component's defaults apply; the distance check below implies a
        ' radius of 10.
        Dim dodec As Brep = Solve(New MATH_PlatoDodec).Outputs(0).Data
        Assert.Equal(12, dodec.Faces.Count)
        Assert.All(dodec.Faces, Sub(f) Assert.Equal(5, f.Length))
        Assert.Equal(20, dodec.Vertices.Count)
        Assert.All(dodec.Vertices, Sub(v) Assert.Equal(10, v.DistanceTo(New Point3d(0, 0, 0)), 6))
        Assert.True(dodec.IsSolid)
    End Sub

    <Fact>
    Public Sub DodecahedronOfRadiusZeroFailsWithAMessage()
        Dim component = Solve(New MATH_PlatoDodec, Nothing, 0.0)
        Assert.NotNull(component.Message)
        Assert.Null(component.Outputs(0).Data)
    End Sub

    <Fact>
    Public Sub TrianglePanelsMeetAtEachCellsMidpoint()
        ' Two by three cells on the 10 by 5 plate are 5 by 5/3 each. Twenty-four panels means four
        ' per cell. The first panel runs along the bottom edge from (0,0) to (5,0), with its apex
        ' at the cell midpoint (2.5, 5/6).
        Dim panels = Items(Solve(New PANEL_TriC, Plate, 2, 3), 0)
        Assert.Equal(24, panels.Count)
        Dim first As NurbsSurface = panels(0)
        Assert.Equal("0,0,0", first.PointAt(0, 0).ToString)
        Assert.Equal("5,0,0", first.PointAt(1, 0).ToString)
        Assert.Equal(2.5, first.PointAt(1, 1).X, 9)
        Assert.Equal(5 / 6, first.PointAt(1, 1).Y, 9)
        ' A zero count yields no panels rather than an error.
        Assert.Empty(Items(Solve(New PANEL_TriC, Plate, 0, 3), 0))
        Assert.True(KeepsTheInputDomain(New PANEL_TriC))
    End Sub

    <Fact>
    Public Sub HexagonLayoutsGiveTheirLinesAndNodes()
        Dim checker = Solve(New STRUCT_Hexagon, Plate, 2, 2)
        Assert.Equal(9, Items(checker, 0).Count)
        Assert.Equal(10, Items(checker, 1).Count)
        Dim first As Line = Items(checker, 0)(0)
        Assert.Equal("0,0,0", first.From.ToString)
        Assert.Equal(0.75, first.To.Y, 9)
        ' The two extra inputs switch to the other layout, which has fewer lines and nodes on the
        ' same plate.
        Dim grid = Solve(New STRUCT_Hexagon, Plate, 2, 2, 0.3, True)
        Assert.Equal(6, Items(grid, 0).Count)
        Assert.Equal(7, Items(grid, 1).Count)
        Assert.True(KeepsTheInputDomain(New STRUCT_Hexagon))
    End Sub

    <Fact>
    Public Sub MeshReduceStopsAtTheTargetAndLeavesSmallerMeshesAlone()
        Dim input = Grid(10)
        ' The second input is the target face count; reduction may stop anywhere from 1 to 60
        ' faces.
        Dim reduced As Mesh = Solve(New UTIL_MeshReduce, input, 60).Outputs(0).Data
        Assert.InRange(reduced.Faces.Count, 1, 60)
        ' The upstream mesh stays whole.
        Assert.Equal(100, input.Faces.Count)
        ' With no target, the 100-face mesh passes through unchanged and stays as quads rather
        ' than being triangulated.
        Dim untouched As Mesh = Solve(New UTIL_MeshReduce, Grid(10)).Outputs(0).Data
        Assert.Equal(100, untouched.Faces.Count)
        Assert.Equal(4, untouched.Faces(0).Length)
    End Sub

    <Fact>
    Public Sub RelativeExpressesThePointInThePlanesFrame()
        ' The plane's X axis is world Y and its Y axis is world -X, so its Z axis is world Z. For
        ' (2,4,6), the offset from the origin is (1,2,3), giving x = 2, y = -1 and z = 3.
        Dim frame As New Plane(New Point3d(1, 2, 3), New Vector3d(0, 1, 0), New Vector3d(-1, 0, 0))
        Dim component = Solve(New UTIL_Relative, frame, New Point3d(2, 4, 6))
        Assert.Equal("2,-1,3", component.Outputs(0).Data.ToString)
        ' Outputs after the first give the same three coordinates as separate numbers.
        Assert.Equal({2.0, -1.0, 3.0}, component.Outputs.Skip(1).Select(Function(o) CDbl(o.Data)))
        ' Offset (0,-3,-3) maps to x = -3, y = 0 and z = -3.
        Assert.Equal("-3,0,-3", Solve(New UTIL_Relative, frame, New Point3d(1, -1, 0)).Outputs(0).Data.ToString)
    End Sub

    <Fact>
    Public Sub SortPointsGroupsExactlyEqualPoints()
        Dim component = Solve(New UTIL_SortDuplicatePoints, New List(Of Point3d) From {New Point3d(1, 2, 3), New Point3d(0, 0, 0), New Point3d(1, 2, 3), New Point3d(1, 2, 3.0000000001)})
        Assert.Equal({"0,0,0", "1,2,3", "1,2,3.0000000001"}, Items(component, 0).Select(Function(p) p.ToString))
        ' Groups follow the sorted unique points, and each branch lists the input indices that
        ' equal that point. The point differing by 1e-10 stays in its own group.
        Assert.Equal("{0}:1 {1}:0,2 {2}:3", Branches(component))
    End Sub

    <Fact>
    Public Sub SortCurvesMatchesEitherDirectionWithinTheDocumentTolerance()
        ' The tolerance is set on the active document and restored in Finally, so later tests see
        ' 0.001 again.
        RhinoDoc.ActiveDoc.ModelAbsoluteTolerance = 0.1
        Try
            ' The second curve is reversed and 0.05 away, so it matches the first; the curves at y
            ' = 1 and y = 0.2 lie beyond 0.1.
            Dim curves = New List(Of Curve) From {Line(0, 5, 0), Line(5, 0, 0.05), Line(0, 5, 1), Line(0, 5, 0.2)}
            Dim component = Solve(New Util_SortDuplicateCurves, curves)
            Assert.Equal(3, Items(component, 0).Count)
            ' Here each branch is named by the index of the first curve in its group.
            Assert.Equal("{0}:0,1 {2}:2 {3}:3", Branches(component))
        Finally
            RhinoDoc.ActiveDoc.ModelAbsoluteTolerance = 0.001
        End Try
    End Sub

    <Fact>
    Public Sub SortBrepsGroupsBrepsWithinTheDocumentTolerance()
        ' Builds a unit cube whose corner sits at (x, 0, 0).
        Dim at = Function(x As Double) New Box(New Plane(New Point3d(x, 0, 0), New Vector3d(0, 0, 1)), New Interval(0, 1), New Interval(0, 1), New Interval(0, 1)).ToBrep
        RhinoDoc.ActiveDoc.ModelAbsoluteTolerance = 0.1
        Try
            Dim component = Solve(New UTIL_SortDuplicateBreps, New List(Of Brep) From {at(0), at(3), at(0.05), at(0.2)})
            Assert.Equal(3, Items(component, 0).Count)
            ' The cube at 0.05 falls within 0.1 of the first and joins its group, while the cubes
            ' at 0.2 and 3 stay alone.
            Assert.Equal("{0}:0,2 {1}:1 {3}:3", Branches(component))
        Finally
            RhinoDoc.ActiveDoc.ModelAbsoluteTolerance = 0.001
        End Try
    End Sub

End Class
