Imports Grasshopper.Kernel
Imports Rhino.Geometry

''' <summary>
''' Does the host's part: loads the plug-in's components and solves each on small inputs, or, with
''' the argument "chart", opens the chart window as a component would.
''' </summary>
Module Example

    ''' <summary>
    ''' Main runs one of two paths: with "chart" as the first argument it only opens the chart
    ''' window and returns; otherwise it builds every component and solves a fixed set of them.
    ''' </summary>
    Sub Main(args As String())
        If args.Length > 0 AndAlso args(0) = "chart" Then
            ' The X column holds the row labels as text, and A and B hold one Double per row,
            ' giving a three-row table with two numeric series.
            Dim table As New DataTable("Loads")
            table.Columns.Add("X")
            table.Columns.Add("A", GetType(Double))
            table.Columns.Add("B", GetType(Double))
            table.Rows.Add("Mon", 3, 5)
            table.Rows.Add("Tue", 7, 2)
            table.Rows.Add("Wed", 4, 6)
            ' The strings "Berry" and "Column" match member names of ChartColorPalette and
            ' SeriesChartType.
            Dim form As New LunchBox.form_Chart(table, "Berry", "Column")
            form.ShowDialog()
            ' _type and _theme are read after ShowDialog returns, so they print what the window
            ' held when it closed.
            Console.WriteLine("Type: " & form._type & ", theme: " & form._theme)
            Return
        End If

        ' Components are keyed by NickName, so a second component with the same nickname replaces
        ' the first.
        Dim components As New Dictionary(Of String, GH_Component)
        ' Every subclass of GH_Component in the assembly that holds PANEL_TriC is built through
        ' its parameterless constructor, which registers its inputs and outputs.
        For Each t In GetType(LunchBox.PANEL_TriC).Assembly.GetTypes.Where(Function(x) x.IsSubclassOf(GetType(GH_Component)))
            Dim c As GH_Component = Activator.CreateInstance(t)
            components(c.NickName) = c
            Console.WriteLine("{0} > {1}: {2} ({3}), {4}, icon {5}x{6}", c.Category, c.SubCategory, c.Name, c.NickName, c.Exposure, c.Icon_24x24.Width, c.Icon_24x24.Height)
        Next
        Console.WriteLine()

        ' A flat 10 by 5 rectangle, with the corners given in the order of parameters (0, 0), (1,
        ' 0), (1, 1), (0, 1).
        Dim surface = NurbsSurface.CreateFromCorners(New Point3d(0, 0, 0), New Point3d(10, 0, 0), New Point3d(10, 5, 0), New Point3d(0, 5, 0))
        Dim mesh As New Mesh
        For i = 0 To 15
            For j = 0 To 15
                mesh.Vertices.Add(i, j, Math.Sin(i / 3.0) * Math.Cos(j / 4.0))
                If i > 0 AndAlso j > 0 Then mesh.Faces.AddFace((i - 1) * 16 + j - 1, i * 16 + j - 1, i * 16 + j, (i - 1) * 16 + j)
            Next
        Next
        ' The point (1, 2, 3) appears twice, at indices 0 and 2.
        Dim points = {New Point3d(1, 2, 3), New Point3d(0, 0, 0), New Point3d(1, 2, 3), New Point3d(4, 0, 1)}.ToList
        ' Three straight two-point curves; the third has the same points as the first, in reverse
        ' order.
        Dim curves = {Curve.CreateInterpolatedCurve({New Point3d(0, 0, 0), New Point3d(5, 0, 0)}, 1),
                      Curve.CreateInterpolatedCurve({New Point3d(0, 1, 0), New Point3d(5, 2, 0)}, 1),
                      Curve.CreateInterpolatedCurve({New Point3d(5, 0, 0), New Point3d(0, 0, 0)}, 1)}.ToList
        Dim box = New Box(New Plane(New Point3d(0, 0, 0), New Vector3d(0, 0, 1)), New Interval(0, 1), New Interval(0, 2), New Interval(0, 3))
        ' The first and third Breps are separate objects built from the same box, and the middle
        ' unit box at x = 5 shares no edge with them.
        Dim breps = {box.ToBrep, New Box(New Plane(New Point3d(5, 0, 0), New Vector3d(0, 0, 1)), New Interval(0, 1), New Interval(0, 1), New Interval(0, 1)).ToBrep, box.ToBrep}.ToList

        ' No inputs are passed, so each input falls back to its default; an input without a
        ' default makes Solve report a failure message instead of outputs.
        Solve(components("PlatoDodec"))
        Solve(components("TriC"), surface, 2, 3)
        Solve(components("Hex"), surface, 4, 4)
        Solve(components("Hex"), surface, 4, 4, 0.3, True)
        Solve(components("MshReduce"), mesh, 100)
        ' The plane's axes are world Y, -X and Z, so the point lies at (2, -1, 3) measured from
        ' this plane.
        Solve(components("Relative"), New Plane(New Point3d(1, 2, 3), New Vector3d(0, 1, 0), New Vector3d(-1, 0, 0)), New Point3d(2, 4, 6))
        Solve(components("Sort Pts"), points)
        Solve(components("Sort Crv"), curves)
        Solve(components("Sort Brep"), breps)
    End Sub

    ''' <summary>Gives the inputs in order, solves once and prints every output.</summary>
    Sub Solve(component As GH_Component, ParamArray inputs As Object())
        ' Inputs are filled by position; Solve clears only outputs, so an input left unset keeps
        ' the Data it got from an earlier call on the same component.
        For i = 0 To inputs.Length - 1
            component.Inputs(i).Data = inputs(i)
        Next
        component.Solve()
        Console.WriteLine(component.NickName & If(component.Message Is Nothing, "", ": " & component.Message))
        For Each output In component.Outputs
            Console.WriteLine("  " & output.NickName & ": " & Describe(output.Data))
        Next
    End Sub

    ''' <summary>
    ''' Lists are described recursively, and a list longer than four items shows only its count.
    ''' </summary>
    Function Describe(data As Object) As String
        If TypeOf data Is Brep Then
            Dim brep As Brep = data
            Return String.Format("Brep of {0} faces, {1} vertices, solid: {2}", brep.Faces.Count, brep.Vertices.Count, brep.IsSolid)
        ElseIf TypeOf data Is Mesh Then
            Return CType(data, Mesh).Faces.Count & " faces"
        ElseIf TypeOf data Is Grasshopper.DataTree(Of String) Then
            Dim tree As Grasshopper.DataTree(Of String) = data
            Return String.Join(" ", tree.Paths.Select(Function(p) p.ToString & ": " & String.Join(" ", tree.Branch(p))))
        ElseIf TypeOf data Is List(Of Object) Then
            Dim items As List(Of Object) = data
            Return items.Count & " items" & If(items.Count <= 4, ": " & String.Join(" | ", items.Select(AddressOf Describe)), "")
        ElseIf TypeOf data Is Curve Then
            ' Points print through Point3d.ToString as "x,y,z", for example "0,0,0 to 5,0,0".
            Return String.Join(" to ", CType(data, Curve).Points)
        End If
        Return data.ToString
    End Function

End Module
