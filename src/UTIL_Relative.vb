' Expresses a point in the coordinate system of an input plane, returning the mapped point and its
' three components as separate outputs. A change-of-basis transform between that plane and a plane
' built at the world origin with normal (0, 0, 1) is applied to a copy of the point, and its X, Y
' and Z are read off.
Imports Grasshopper.Kernel
Imports Rhino.Geometry
Imports Rhino.Geometry.Intersect

Public Class UTIL_Relative
    Inherits GH_Component
    Public Sub New()
        MyBase.New("Relative Coordinates", "Relative", "Returns coordinates of a point relative to a plane.", "LunchBox", "Util")
    End Sub
    '''
    ''' Provides an Icon for every component that will be visible in the User Interface.
    ''' Icons need to be 24x24 pixels.
    ''' 
    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{f69c2fef-13af-4cd4-b45a-d6db4cf17025}")
        End Get
    End Property
    Protected Overrides ReadOnly Property Internal_Icon_24x24 As Drawing.Bitmap
        Get
            Return My.Resources.UTIL_Relative
        End Get
    End Property
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddPlaneParameter("Plane", "Pln", "A plane to measure the coordinate against.", GH_ParamAccess.item)
        pManager.AddPointParameter("Point", "Pt", "A point to get relative coordinates for.", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.Register_GenericParam("Relative Point", "rPt", "The relative point using the world plane.")
        pManager.Register_GenericParam("Relative X", "rX", "The relative X location.")
        pManager.Register_GenericParam("Relative Y", "rY", "The relative Y location.")
        pManager.Register_GenericParam("Relative Z", "rZ", "The relative Z location.")
    End Sub
    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        '/////////////////////////////////////////////////////////////////////
        Dim Pln As Plane = New Plane
        Dim Pt As Point3d = New Point3d
        ' The return values of GetData are ignored, so a missing input leaves the
        ' default-constructed plane or point in use instead of ending the solve.
        DA.GetData(0, Pln)
        DA.GetData(1, Pt)
        ' Any exception inside this block is caught and discarded, which leaves all four outputs
        ' without data for this solve.
        Try
            Dim wvec As Vector3d = New Vector3d(0, 0, 1)
            Dim wpt As Point3d = New Point3d(0, 0, 0)
            Dim wpln As Plane = New Plane(wpt, wvec)
            ' Coordinates measured from Pln's origin along Pln's axes are carried into wpln's
            ' frame; with Pln at origin (5, 0, 0) and axes matching wpln's, a point at (7, 1, 0)
            ' maps to (2, 1, 0).
            Dim trans As Transform = Transform.ChangeBasis(wpln, Pln)
            ' Point3d is a structure, so tPt is a copy and transforming it leaves Pt unchanged.
            Dim tPt As Point3d = Pt
            tPt.Transform(trans)
            Dim rPt As Point3d = tPt
            Dim rX As Double = tPt.X
            Dim rY As Double = tPt.Y
            Dim rZ As Double = tPt.Z
            DA.SetData(0, rPt)
            DA.SetData(1, rX)
            DA.SetData(2, rY)
            DA.SetData(3, rZ)
        Catch ex As Exception
        End Try
        '/////////////////////////////////////////////////////////////////////
    End Sub
End Class
