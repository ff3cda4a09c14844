' Sorts a list of points into groups of exactly equal coordinates, outputting one point per group
' and a tree listing the input indices in each group. Each point becomes a text key of its three
' coordinates, a sorted dictionary gathers the indices sharing a key, and the keys are parsed back
' into the unique points, so both outputs follow the dictionary's key order rather than input
' order.
Imports System.Globalization
Imports Rhino.Geometry
Imports Grasshopper.Kernel

Public Class UTIL_SortDuplicatePoints
    Inherits GH_Component
    Public Sub New()
        MyBase.New("Sort Duplicate Points", "Sort Pts", "Sort a list of points based on duplicates.", "LunchBox", "Util")
    End Sub
    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.tertiary
        End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{c350624c-c060-4562-b77c-ea0b99ea17dc}")
        End Get
    End Property
    Protected Overrides ReadOnly Property Internal_Icon_24x24 As Drawing.Bitmap
        Get
            Return My.Resources.UTIL_SortDupPoint
        End Get
    End Property
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
        pManager.AddPointParameter("Points", "Pts", "Point list to sort for duplicates.", GH_ParamAccess.list)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
        pManager.Register_GenericParam("Unique Points", "Unique", "List of unique points.")
        pManager.Register_GenericParam("Indices", "Indices", "Sorted indices.")
    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        Dim PtListRaw As New List(Of Point3d)
        Dim tolerance As Double = 0
        DA.GetDataList(0, PtListRaw)
        Dim PtListRound As New List(Of String)
        For Each p As Point3d In PtListRaw
            Dim pX As Double = p.X
            Dim pY As Double = p.Y
            Dim pZ As Double = p.Z
            ' The R format with the invariant culture writes each coordinate so it parses back to
            ' the same value with a period as decimal sign, keeping the comma separators
            ' unambiguous; 1.0 and 1.0000000001 therefore get different keys.
            Dim pStr As String = pX.ToString("R", CultureInfo.InvariantCulture) & "," & pY.ToString("R", CultureInfo.InvariantCulture) & "," & pZ.ToString("R", CultureInfo.InvariantCulture)
            PtListRound.Add(pStr)
        Next
        ' An exception anywhere in this block is discarded and leaves both outputs unset.
        Try
            'Bin similar points together.
            Dim dict As SortedDictionary(Of String, String) = New SortedDictionary(Of String, String)
            ' Keys sort as text, not by value, so a point with X = 10 comes before one with X = 2.
            For i As Integer = 0 To PtListRound.Count - 1
                If dict.ContainsKey(PtListRound(i)) Then
                    ' Indices accumulate as comma-joined text: points (1,2,3), (0,0,0), (1,2,3)
                    ' give key "1,2,3" with value "0,2" and key "0,0,0" with value "1".
                    dict(PtListRound(i)) = dict(PtListRound(i)) & "," & i
                Else
                    dict.Add(PtListRound(i), CStr(i))
                End If
            Next
            'Get Branch Path
            Dim branchIndices As New Grasshopper.DataTree(Of String)
            ' Values are read in key order, so branch {i} holds the indices of the i-th unique
            ' point; in the example above {0} holds "1" for (0,0,0) and {1} holds "0" and "2".
            For i As Integer = 0 To dict.Values.Count - 1
                Dim current_splits() As String = dict.Values(i).Split(","c)
                Dim current_Path As New Grasshopper.Kernel.Data.GH_Path
                current_Path = current_Path.AppendElement(i)
                For Each c In current_splits
                    branchIndices.Add(c, current_Path)
                Next
            Next

            'Now go through each key of dictionary and construct a list of unique pts.
            Dim PtList As New List(Of Point3d)
            ' Keys run in the same order as the values used for the tree, and parsing the R text
            ' gives back the exact input coordinates.
            For Each kvp In dict.Keys
                Dim ptAsStr() As String = kvp.Split(","c)
                Dim pt As Point3d = New Point3d(Double.Parse(ptAsStr(0), CultureInfo.InvariantCulture), Double.Parse(ptAsStr(1), CultureInfo.InvariantCulture), Double.Parse(ptAsStr(2), CultureInfo.InvariantCulture))
                PtList.Add(pt)
            Next
            DA.SetDataList(0, PtList)
            DA.SetDataTree(1, branchIndices)
        Catch ex As Exception

        End Try
    End Sub
End Class
