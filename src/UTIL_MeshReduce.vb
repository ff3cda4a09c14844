Imports Rhino
Imports Rhino.Geometry
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

''' <summary>
''' Simplifies a mesh to a target face count using RhinoCommon's Mesh.Reduce.
''' </summary>
Public Class UTIL_MeshReduce
    Inherits GH_Component
    Public Sub New()
        MyBase.New("Mesh Reduce", "MshReduce", "Reduce mesh polygons to simplify.", "LunchBox", "Util")
    End Sub
    '''
    ''' Provides an Icon for every component that will be visible in the User Interface.
    ''' Icons need to be 24x24 pixels.
    ''' 
    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{a3c33654-0db2-4aeb-8551-d7a48b763128}")
        End Get
    End Property
    '''
    ''' The exposure property controls where in the panel a component icon 
    ''' will appear. There are seven possible locations (primary to septenary), 
    ''' each of which can be combined with the GH_Exposure.obscure flag, which 
    ''' ensures the component will only be visible on panel dropdowns.
    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            ' Places the icon in the second group of the Util panel.
            Return GH_Exposure.secondary
        End Get
    End Property
    Protected Overrides ReadOnly Property Internal_Icon_24x24 As Drawing.Bitmap
        Get
            Return My.Resources.UTIL_MeshReduce
        End Get
    End Property
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddMeshParameter("Mesh", "Mesh", "A mesh to reduce.", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Target Size", "Size", "Reduce to desired target face count.", GH_ParamAccess.item, 2000)
        pManager.AddBooleanParameter("Distort", "Dist", "Distort the mesh after reducing.", GH_ParamAccess.item, True)
        pManager.AddNumberParameter("Accuracy", "Accuracy", "Accuracy of the new mesh. (0 = Less accurate, 10 = More accurate.", GH_ParamAccess.item, 5)
        pManager.AddBooleanParameter("Normalize Size", "Normalize", "Normalize the mesh after reducing.", GH_ParamAccess.item, False)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.Register_GenericParam("Reduced Mesh", "RedMsh", "The reduced mesh.")
    End Sub
    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        '/////////////////////////////////////////////////////////////////////
        Dim mesh As Mesh = Nothing
        Dim size As Integer = Nothing
        Dim distort As Boolean = True
        ' The input defaults of 5 and False normally overwrite these starting values whenever the
        ' inputs hold data.
        Dim acc As Double = 100
        Dim norm As Boolean = True
        If Not DA.GetData(0, mesh) Then Return
        DA.GetData(1, size)
        DA.GetData(2, distort)
        DA.GetData(3, acc)
        DA.GetData(4, norm)
        ' CInt uses banker's rounding, so an accuracy of 4.5 becomes 4 and 5.5 becomes 6. A copy of
        ' the mesh is reduced and sent to the output, so the upstream mesh stays as it was.
        mesh = mesh.DuplicateMesh()
        mesh.Reduce(size, distort, CInt(acc), norm)
        '/////////////////////////////////////////////////////////////////////
        DA.SetData(0, mesh)
    End Sub
End Class
