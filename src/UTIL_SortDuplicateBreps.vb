' Groups a list of breps into sets that Brep.IsDuplicate judges equal within the active document's
' absolute tolerance, outputting the first brep of each set and a tree of the input indices in
' each set. Each brep is compared against a working copy of the list whose matched slots are set
' to Nothing, so each index is claimed by at most one set.
Imports Rhino
Imports Rhino.Geometry
Imports Grasshopper.Kernel

Public Class UTIL_SortDuplicateBreps
    Inherits GH_Component
    Public Sub New()
        MyBase.New("Sort Duplicate Breps", "Sort Brep", "Sort a list of Breps based on duplicates.", "LunchBox", "Util")
    End Sub
    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.tertiary
        End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{93705de7-bc3e-414f-a201-824b40e828b8}")
        End Get
    End Property
    Protected Overrides ReadOnly Property Internal_Icon_24x24 As Drawing.Bitmap
        Get
            Return My.Resources.UTIL_SortDupBrep
        End Get
    End Property
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
        pManager.AddBrepParameter("Breps", "Breps", "Brep list to sort for duplicates.", GH_ParamAccess.list)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
        pManager.Register_GenericParam("Unique Breps", "Unique", "List of unique Breps.")
        pManager.Register_GenericParam("Indices", "Indices", "Sorted indices.")
    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        Dim SrfListRaw As New List(Of Brep)
        DA.GetDataList(0, SrfListRaw)
        Dim doc = RhinoDoc.ActiveDoc
        ' ToList makes a separate list, so clearing its slots below leaves SrfListRaw, which
        ' supplies each comparisonSrf, intact.
        Dim SrfListRawCopy = SrfListRaw.ToList
        Dim uniqueSrfs As New List(Of Brep)

        Dim tolerance As Double = doc.ModelAbsoluteTolerance

        Dim branchIndices As New Grasshopper.DataTree(Of String)
        For i As Integer = 0 To SrfListRaw.Count - 1
            Dim comparisonSrf As Brep = SrfListRaw(i)
            Dim isDuplicate As Integer = 0
            Dim duplicates As New List(Of Integer)
            For j As Integer = 0 To SrfListRawCopy.Count - 1
                If SrfListRawCopy(j) IsNot Nothing Then
                    Dim search_srf As Brep = SrfListRawCopy(j)
                    ' The brep is also compared with itself while its own slot is still set, so an
                    ' unclaimed brep forms a set that contains its own index.
                    If comparisonSrf.IsDuplicate(search_srf, tolerance) Then
                        If isDuplicate = 0 Then
                            uniqueSrfs.Add(comparisonSrf)
                        End If
                        isDuplicate += 1
                        duplicates.Add(j)
                    End If
                End If
            Next
            'Get Branch Path
            If isDuplicate > 0 Then
                ' The branch is named after i, the brep that opened the set, so path numbers skip
                ' breps absorbed earlier: inputs A, B and a copy of A give {0} holding "0" and
                ' "2", {1} holding "1", and Unique A, B.
                Dim current_Path As New Grasshopper.Kernel.Data.GH_Path
                current_Path = current_Path.AppendElement(i)
                For Each dup In duplicates
                    branchIndices.Add(CStr(dup), current_Path)
                Next
            End If
            ' Claimed slots are cleared so no later brep can add those indices to another set.
            For Each dup In duplicates
                SrfListRawCopy(dup) = Nothing
            Next
        Next

        DA.SetDataList(0, uniqueSrfs)
        DA.SetDataTree(1, branchIndices)
    End Sub
End Class
