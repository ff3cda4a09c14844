' Builds the centerlines and nodes of a hexagonal frame on a copy of the input surface whose
' domains are reset to 0..1, sampling a grid of (U + 1) by (V + 1) parameters spaced 1/U and 1/V
' apart. With T false, each grid point whose i + j is even gets a short segment along V, and
' diagonals join each segment's ends to the facing ends of the two even neighbours in the next
' column, closing hexagons. With T true, lines run only between grid points picked by (i + j) Mod
' 3. Lines go to the first output and nodes to the second.
Imports Grasshopper.Kernel
Imports Rhino.Geometry

Public Class STRUCT_Hexagon
    Inherits GH_Component
    Public Sub New()
        MyBase.New("Hexagonal Structure", "Hex", "Creates a hexagonal structure on a surface.", "LunchBox", "Structure")
    End Sub
    '''
    ''' Provides an Icon for every component that will be visible in the User Interface.
    ''' Icons need to be 24x24 pixels.
    ''' 
    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{19d2bedb-3306-4466-a0e1-7f8beb3c807b}")
        End Get
    End Property
    Protected Overrides ReadOnly Property Internal_Icon_24x24 As Drawing.Bitmap
        Get
            Return My.Resources.STRUCT_Hexagon
        End Get
    End Property
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddSurfaceParameter("Surface", "Srf", "A surface to panelize", GH_ParamAccess.item)
        pManager.AddIntegerParameter("U Divisions", "U", "Divisions in the surface U direction.", GH_ParamAccess.item, 10)
        pManager.AddIntegerParameter("V Divisions", "V", "Divisions in the surface V direction.", GH_ParamAccess.item, 10)
        pManager.AddNumberParameter("Adjust Shape", "A", "Adjusts shape of hexagon.", GH_ParamAccess.item, 0.3)
        pManager.AddBooleanParameter("Type", "T", "Toggle hexagon grid type.", GH_ParamAccess.item, False)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.Register_GenericParam("Structure Lines", "Lines", "Centerlines of the structure.")
        pManager.Register_GenericParam("Structure Nodes", "Nodes", "Connection nodes of the structure.")
    End Sub
    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        '/////////////////////////////////////////////////////////////////////
        Dim Srf As Surface = Nothing
        Dim U As Integer = Nothing
        Dim V As Integer = Nothing
        Dim A As Double = Nothing
        Dim T As Boolean = Nothing
        If Not DA.GetData(0, Srf) Then Return
        DA.GetData(1, U)
        DA.GetData(2, V)
        DA.GetData(3, A)
        DA.GetData(4, T)
        Dim us As Double, vs As Double
        Srf.GetSurfaceSize(us, vs)
        Dim Iu As Interval = New Interval(0, 1)
        Dim Iv As Interval = New Interval(0, 1)
        ' With both domains at 0..1, a grid index times u_sub or v_sub covers the whole surface.
        ' They are set on a copy, so the upstream surface keeps its own.
        Srf = Srf.DuplicateSurface()
        Srf.SetDomain(0, Iu)
        Srf.SetDomain(1, Iv)
        Dim Crv As New List(Of Line)
        Dim Pts As New List(Of Point3d)
        Dim u_sub As Double = 1 / U
        Dim v_sub As Double = 1 / V
        ' A is a fraction of one V cell: with V = 10 and A = 0.3, the segment around the node at j
        ' = 2 spans v = 0.17 to 0.23.
        Dim offset As Double = A
        Dim Ln1 As Line, Ln2 As Line, Ln3 As Line
        Dim Pt0 As Point3d, Pt1 As Point3d, Pt2 As Point3d, Pt3 As Point3d
        If T = False Then
            For i As Integer = 0 To U
                For j As Integer = 0 To V
                    ' Only points with an even i + j get a segment, a checkerboard pattern that
                    ' puts each column's segments halfway between those of the next column.
                    If (i + j) Mod 2 = 0 Then
                        'Input UV Values to split surface.
                        If j = 0 Then
                            Pt0 = Srf.PointAt(i * u_sub, j * v_sub)
                            Pt1 = Srf.PointAt(i * u_sub, (j + offset) * v_sub)
                            Ln1 = New Line(Pt0, Pt1)
                            Pts.Add(Pt0)
                            Pts.Add(Pt1)
                            Crv.Add(Ln1)
                        ElseIf j = V Then
                            Pt0 = Srf.PointAt(i * u_sub, (j - offset) * v_sub)
                            Pt1 = Srf.PointAt(i * u_sub, j * v_sub)
                            Ln1 = New Line(Pt0, Pt1)
                            Pts.Add(Pt0)
                            Pts.Add(Pt1)
                            Crv.Add(Ln1)
                        Else
                            Pt0 = Srf.PointAt(i * u_sub, (j - offset) * v_sub)
                            Pt1 = Srf.PointAt(i * u_sub, (j + offset) * v_sub)
                            Ln1 = New Line(Pt0, Pt1)
                            Pts.Add(Pt0)
                            Pts.Add(Pt1)
                            Crv.Add(Ln1)
                        End If
                        'Create Diagonal Grid.
                        If i < U Then
                            ' At j = 0, Pt0 is the edge point and the downward diagonal is
                            ' skipped; at j = V, Pt1 is the edge point and the upward one is
                            ' skipped below.
                            If j > 0 Then
                                Pt2 = Srf.PointAt((i + 1) * u_sub, (j - 1 + offset) * v_sub)
                                ' Pt2 is not added to Pts because the neighbour's own pass records
                                ' it as an end of its segment.
                                Ln2 = New Line(Pt0, Pt2)
                                Crv.Add(Ln2)
                            End If
                            If j < V Then
                                Pt3 = Srf.PointAt((i + 1) * u_sub, (j + 1 - offset) * v_sub)
                                Ln3 = New Line(Pt1, Pt3)
                                Crv.Add(Ln3)
                            End If
                        End If
                    End If
                Next
            Next
        Else
            ' Each remainder-0 point sends lines in +U and +V to remainder-1 points, and each
            ' remainder-1 point sends a diagonal to a remainder-0 point, so every line joins a 0
            ' point to a 1 point and no line touches a remainder-2 point.
            For i As Integer = 0 To U
                For j As Integer = 0 To V
                    Pt0 = Srf.PointAt(i * u_sub, j * v_sub)
                    If (i + j) Mod 3 = 0 Then
                        ' No line ends at such a point on the first row or column, so it is
                        ' recorded here; the others are reached by a diagonal.
                        If i = 0 Or j = 0 Then Pts.Add(Pt0)
                        If i < U Then
                            Pt1 = Srf.PointAt((i + 1) * u_sub, j * v_sub)
                            Ln1 = New Line(Pt0, Pt1)
                            ' Otherwise only the far end of each line is recorded as a node, so a
                            ' point reached by several lines appears once per line.
                            Pts.Add(Pt1)
                            Crv.Add(Ln1)
                        End If
                        If j < V Then
                            Pt2 = Srf.PointAt(i * u_sub, (j + 1) * v_sub)
                            Ln2 = New Line(Pt0, Pt2)
                            Pts.Add(Pt2)
                            Crv.Add(Ln2)
                        End If
                    End If
                    ' For (i, j) = (1, 0) the diagonal goes to (2, 1), whose sum of 3 leaves
                    ' remainder 0; points on the last row or column get no diagonal.
                    If (i + j) Mod 3 = 1 Then
                        If i < U And j < V Then
                            Pt3 = Srf.PointAt((i + 1) * u_sub, (j + 1) * v_sub)
                            Ln3 = New Line(Pt0, Pt3)
                            Pts.Add(Pt3)
                            Crv.Add(Ln3)
                        End If
                    End If
                Next
            Next
        End If
        '/////////////////////////////////////////////////////////////////////
        DA.SetDataList(0, Crv)
        DA.SetDataList(1, Pts)
    End Sub
End Class
