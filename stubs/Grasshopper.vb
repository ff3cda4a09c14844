' Stand-in for the CAD host's component kernel (namespaces Grasshopper, Grasshopper.Kernel and
' Grasshopper.Kernel.Data). The host cannot be had here, so this holds only what the plug-in's
' components call, and the few members the host's side (the example and the tests) uses to feed a
' component, solve it once and read its outputs.

Namespace Grasshopper.Kernel

    Public Enum GH_Exposure
        primary
        secondary
        tertiary
    End Enum

    Public Enum GH_ParamAccess
        item
        list
        tree
    End Enum

    ''' <summary>
    ''' One input or output of a component. Data is what the host gives an input, or what the
    ''' solve stored in an output: an item, a List(Of Object) for a list, or a DataTree.
    ''' </summary>
    Public Class GH_Param
        Public NickName As String
        Public DefaultValue As Object
        Public Data As Object
    End Class

    Public Interface IGH_DataAccess
        Function GetData(Of T)(index As Integer, ByRef destination As T) As Boolean
        Function GetDataList(Of T)(index As Integer, list As List(Of T)) As Boolean
        Function SetData(index As Integer, data As Object) As Boolean
        Function SetDataList(index As Integer, data As IEnumerable) As Boolean
        Function SetDataTree(index As Integer, tree As Object) As Boolean
    End Interface

    ''' <summary>
    ''' The data access the host hands to SolveInstance: it reads the component's inputs and
    ''' stores into its outputs.
    ''' </summary>
    Public Class GH_DataAccess
        Implements IGH_DataAccess

        Private ReadOnly _component As GH_Component

        Public Sub New(component As GH_Component)
            _component = component
        End Sub

        Public Function GetData(Of T)(index As Integer, ByRef destination As T) As Boolean Implements IGH_DataAccess.GetData
            Dim param = _component.Inputs(index)
            Dim data = If(param.Data, param.DefaultValue)
            If data Is Nothing Then Return False
            destination = data
            Return True
        End Function

        Public Function GetDataList(Of T)(index As Integer, list As List(Of T)) As Boolean Implements IGH_DataAccess.GetDataList
            Dim data As IEnumerable = _component.Inputs(index).Data
            If data Is Nothing Then Return False
            For Each item In data
                list.Add(item)
            Next
            Return True
        End Function

        Public Function SetData(index As Integer, data As Object) As Boolean Implements IGH_DataAccess.SetData
            _component.Outputs(index).Data = data
            Return True
        End Function

        Public Function SetDataList(index As Integer, data As IEnumerable) As Boolean Implements IGH_DataAccess.SetDataList
            _component.Outputs(index).Data = data.Cast(Of Object).ToList
            Return True
        End Function

        Public Function SetDataTree(index As Integer, tree As Object) As Boolean Implements IGH_DataAccess.SetDataTree
            _component.Outputs(index).Data = tree
            Return True
        End Function
    End Class

    Public MustInherit Class GH_Component
        Public ReadOnly Property Name As String
        Public ReadOnly Property NickName As String
        Public ReadOnly Property Category As String
        Public ReadOnly Property SubCategory As String
        Public ReadOnly Property Inputs As New List(Of GH_Param)
        Public ReadOnly Property Outputs As New List(Of GH_Param)
        ''' <summary>The last solve's error or warning, Nothing when it ran cleanly.</summary>
        Public Property Message As String

        Public Sub New(name As String, nickname As String, description As String, category As String, subCategory As String)
            Me.Name = name
            Me.NickName = nickname
            Me.Category = category
            Me.SubCategory = subCategory
            RegisterInputParams(New GH_InputParamManager(Inputs))
            RegisterOutputParams(New GH_OutputParamManager(Outputs))
        End Sub

        Public Overridable ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.primary
            End Get
        End Property

        Public MustOverride ReadOnly Property ComponentGuid As Guid

        Protected Overridable ReadOnly Property Internal_Icon_24x24 As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Icon_24x24 As System.Drawing.Bitmap
            Get
                Return Internal_Icon_24x24
            End Get
        End Property

        Protected MustOverride Sub RegisterInputParams(pManager As GH_InputParamManager)
        Protected MustOverride Sub RegisterOutputParams(pManager As GH_OutputParamManager)
        Protected MustOverride Sub SolveInstance(DA As IGH_DataAccess)

        ''' <summary>
        ''' Solves the component once, as the host does: an input with no data and no default stops
        ''' the solve with a message, and an exception in SolveInstance becomes the message. In both
        ''' cases the outputs stay empty.
        ''' </summary>
        Public Sub Solve()
            Message = Nothing
            For Each output In Outputs
                output.Data = Nothing
            Next
            For Each param In Inputs
                If param.Data Is Nothing AndAlso param.DefaultValue Is Nothing Then
                    Message = "Input parameter " & param.NickName & " failed to collect data"
                    Return
                End If
            Next
            Try
                SolveInstance(New GH_DataAccess(Me))
            Catch ex As Exception
                Message = "Solution exception: " & ex.Message
                For Each output In Outputs
                    output.Data = Nothing
                Next
            End Try
        End Sub

        Public Class GH_InputParamManager
            Private ReadOnly _params As List(Of GH_Param)

            Public Sub New(params As List(Of GH_Param))
                _params = params
            End Sub

            ' The stand-in keeps no description, and reads an input as a list when the host gives it one,
            ' whatever its access.
            Private Sub Add(name As String, nickname As String, description As String, access As GH_ParamAccess, defaultValue As Object)
                _params.Add(New GH_Param With {.NickName = nickname, .DefaultValue = defaultValue})
            End Sub

            Public Sub AddPlaneParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, Optional defaultValue As Rhino.Geometry.Plane? = Nothing)
                Add(name, nickname, description, access, defaultValue)
            End Sub

            Public Sub AddNumberParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, Optional defaultValue As Double? = Nothing)
                Add(name, nickname, description, access, defaultValue)
            End Sub

            Public Sub AddIntegerParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, Optional defaultValue As Integer? = Nothing)
                Add(name, nickname, description, access, defaultValue)
            End Sub

            Public Sub AddBooleanParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, Optional defaultValue As Boolean? = Nothing)
                Add(name, nickname, description, access, defaultValue)
            End Sub

            Public Sub AddSurfaceParameter(name As String, nickname As String, description As String, access As GH_ParamAccess)
                Add(name, nickname, description, access, Nothing)
            End Sub

            Public Sub AddMeshParameter(name As String, nickname As String, description As String, access As GH_ParamAccess)
                Add(name, nickname, description, access, Nothing)
            End Sub

            Public Sub AddPointParameter(name As String, nickname As String, description As String, access As GH_ParamAccess)
                Add(name, nickname, description, access, Nothing)
            End Sub

            Public Sub AddBrepParameter(name As String, nickname As String, description As String, access As GH_ParamAccess)
                Add(name, nickname, description, access, Nothing)
            End Sub

            Public Sub AddCurveParameter(name As String, nickname As String, description As String, access As GH_ParamAccess)
                Add(name, nickname, description, access, Nothing)
            End Sub
        End Class

        Public Class GH_OutputParamManager
            Private ReadOnly _params As List(Of GH_Param)

            Public Sub New(params As List(Of GH_Param))
                _params = params
            End Sub

            Public Sub Register_GenericParam(name As String, nickname As String, description As String)
                _params.Add(New GH_Param With {.NickName = nickname})
            End Sub
        End Class
    End Class

End Namespace

Namespace Grasshopper.Kernel.Data

    ''' <summary>A branch address in a data tree, shown as {0} or {0;1}.</summary>
    Public Class GH_Path
        Public ReadOnly Indices As Integer()

        Public Sub New(ParamArray indices As Integer())
            Me.Indices = indices
        End Sub

        Public Function AppendElement(i As Integer) As GH_Path
            Return New GH_Path(Indices.Concat({i}).ToArray)
        End Function

        Public Overrides Function ToString() As String
            Return "{" & String.Join(";", Indices) & "}"
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is GH_Path AndAlso obj.ToString = ToString()
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return ToString.GetHashCode
        End Function
    End Class

End Namespace

Namespace Grasshopper

    ''' <summary>Items grouped in branches by path; equal paths share a branch.</summary>
    Public Class DataTree(Of T)
        Public ReadOnly Paths As New List(Of Kernel.Data.GH_Path)
        Private ReadOnly _branches As New Dictionary(Of Kernel.Data.GH_Path, List(Of T))

        Public Sub Add(item As T, path As Kernel.Data.GH_Path)
            If Not _branches.ContainsKey(path) Then
                Paths.Add(path)
                _branches.Add(path, New List(Of T))
            End If
            _branches(path).Add(item)
        End Sub

        Public Function Branch(path As Kernel.Data.GH_Path) As List(Of T)
            Return _branches(path)
        End Function
    End Class

End Namespace
