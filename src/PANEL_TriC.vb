Imports Grasshopper.Kernel
Imports Rhino.Geometry

''' <summary>
''' Splits a surface into U by V parameter cells and each cell into four triangles that meet at the
''' cell's parametric midpoint.
''' </summary>
Public Class PANEL_TriC
    Inherits GH_Component
    Public Sub New()
        MyBase.New("Triangle Panels C", "TriC", "Creates triangular panels on a surface.", "LunchBox", "Panels")
    End Sub
    '''
    ''' Provides an Icon for every component that will be visible in the User Interface.
    ''' Icons need to be 24x24 pixels.
    ''' 
    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{04b95f89-44fd-4b85-9739-65b88b19d9c4}")
        End Get
    End Property
    Protected Overrides ReadOnly Property Internal_Icon_24x24 As Drawing.Bitmap
        Get
            Return My.Resources.PANEL_TriC
        End Get
    End Property
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddSurfaceParameter("Surface", "Srf", "A surface to panelize", GH_ParamAccess.item)
        pManager.AddIntegerParameter("U Divisions", "U", "Divisions in the surface U direction.", GH_ParamAccess.item, 10)
        pManager.AddIntegerParameter("V Divisions", "V", "Divisions in the surface V direction.", GH_ParamAccess.item, 10)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.Register_GenericParam("Panels", "Panels", "Panel system.")
    End Sub
    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        '/////////////////////////////////////////////////////////////////////
        Dim Srf As Surface = Nothing
        Dim U As Integer = Nothing
        Dim V As Integer = Nothing
        If Not DA.GetData(0, Srf) Then Return
        DA.GetData(1, U)
        DA.GetData(2, V)
        Dim us As Double, vs As Double
        Srf.GetSurfaceSize(us, vs)
        Dim Iu As Interval = New Interval(0, 1)
        Dim Iv As Interval = New Interval(0, 1)
        ' Both domains of a copy are set to 0..1 so that i * u_sub lands exactly on the far edge
        ' when i = U, whatever the incoming domain was. The upstream surface keeps its own.
        Srf = Srf.DuplicateSurface()
        Srf.SetDomain(0, Iu)
        Srf.SetDomain(1, Iv)
        Dim SrfList As New List(Of NurbsSurface)
        ' U = 4 gives u_sub = 0.25, so cell i spans 0.25 * i to 0.25 * (i + 1) in U.
        Dim u_sub As Double = 1 / U
        Dim v_sub As Double = 1 / V
        ' The loops run to U and V inclusive, but the guard below skips the last index, giving U *
        ' V cells and 4 * U * V panels. U or V of zero gives no panels.
        For i As Integer = 0 To U
            For j As Integer = 0 To V
                If i < U And j < V Then
                    Dim Pt00 As Point3d = Srf.PointAt(i * u_sub, j * v_sub)
                    Dim Pt10 As Point3d = Srf.PointAt((i + 1) * u_sub, j * v_sub)
                    Dim Pt11 As Point3d = Srf.PointAt((i + 1) * u_sub, (j + 1) * v_sub)
                    Dim Pt01 As Point3d = Srf.PointAt(i * u_sub, (j + 1) * v_sub)
                    ' This is the parameter midpoint of the cell, which on a curved surface need
                    ' not be its geometric centre.
                    Dim Ptc As Point3d = Srf.PointAt((i * u_sub + 0.5 * u_sub), (j * v_sub + 0.5 * v_sub))
                    'Create each triangle panel of the surface division.
                    Dim SrfA As NurbsSurface = NurbsSurface.CreateFromCorners(Pt00, Pt10, Ptc)
                    ' The corners run round the cell in order, so each triangle shares an edge
                    ' with the next one and all four share Ptc.
                    Dim SrfB As NurbsSurface = NurbsSurface.CreateFromCorners(Pt10, Pt11, Ptc)
                    Dim SrfC As NurbsSurface = NurbsSurface.CreateFromCorners(Pt11, Pt01, Ptc)
                    Dim SrfD As NurbsSurface = NurbsSurface.CreateFromCorners(Pt01, Pt00, Ptc)
                    'Add the new triangle panels to the surface list.
                    SrfList.Add(SrfA)
                    SrfList.Add(SrfB)
                    SrfList.Add(SrfC)
                    SrfList.Add(SrfD)
                End If
            Next
        Next
        ' Panels come out four per cell, with cells ordered by i and then by j.
        DA.SetDataList(0, SrfList)
        '/////////////////////////////////////////////////////////////////////
    End Sub
End Class
