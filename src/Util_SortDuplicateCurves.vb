' Groups a list of curves into sets that NurbsCurve.IsDuplicate judges equal within the active
' document's absolute tolerance, testing each candidate both as given and reversed so a curve and
' its reverse share a set. It outputs the NURBS form of the first curve in each set and a tree
' whose branch {i} lists the indices of the set opened by curve i. Matched slots in a working copy
' of the list are set to Nothing, so each index is claimed by at most one set.
Imports Rhino
Imports Rhino.Geometry
Imports Grasshopper.Kernel

Public Class Util_SortDuplicateCurves
    Inherits GH_Component
    Public Sub New()
        MyBase.New("Sort Duplicate Curves", "Sort Crv", "Sort a list of curves based on duplicates using document tolerances.", "LunchBox", "Util")
    End Sub
    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.tertiary
        End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{6829530f-10ad-4d1b-9a41-8d110c9439a4}")
        End Get
    End Property
    Protected Overrides ReadOnly Property Internal_Icon_24x24 As Drawing.Bitmap
        Get
            Return My.Resources.UTIL_SortDupCurve
        End Get
    End Property
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
        pManager.AddCurveParameter("Curves", "Crvs", "Curve list to sort for duplicates.", GH_ParamAccess.list)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
        pManager.Register_GenericParam("Unique Curves", "Unique", "List of unique curves.")
        pManager.Register_GenericParam("Indices", "Indices", "Sorted indices.")
    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        Dim ListRaw As New List(Of Curve)
        DA.GetDataList(0, ListRaw)
        Dim doc = RhinoDoc.ActiveDoc
        ' ToList gives a separate list, so clearing its slots leaves ListRaw intact for building
        ' each search_crv.
        Dim ListRawCopy = ListRaw.ToList
        Dim uniqueC As New List(Of Curve)

        Dim tolerance As Double = doc.ModelAbsoluteTolerance

        Dim branchIndices As New Grasshopper.DataTree(Of String)
        For i As Integer = 0 To ListRaw.Count - 1
            Dim search_crv As NurbsCurve = ListRaw(i).ToNurbsCurve
            Dim isDuplicate As Integer = 0
            Dim duplicates As New List(Of Integer)
            For j As Integer = 0 To ListRawCopy.Count - 1
                If ListRawCopy(j) IsNot Nothing Then
                    ' Two separate conversions are made so that reversing comparison_crvB leaves
                    ' comparison_crv in its given direction.
                    Dim comparison_crv As NurbsCurve = ListRawCopy(j).ToNurbsCurve
                    Dim comparison_crvB As NurbsCurve = ListRawCopy(j).ToNurbsCurve
                    comparison_crvB.Reverse()
                    'Compare similar duplicate lines
                    If NurbsCurve.IsDuplicate(search_crv, comparison_crv, False, tolerance) Then
                        If isDuplicate = 0 Then
                            ' The unique list keeps the NURBS conversion rather than the input
                            ' curve object, so a line comes out as a NURBS curve.
                            uniqueC.Add(search_crv)
                        End If
                        isDuplicate += 1
                        duplicates.Add(j)
                    End If
                    'Compare reversed duplicate lines
                    If NurbsCurve.IsDuplicate(search_crv, comparison_crvB, False, tolerance) Then
                        If isDuplicate = 0 Then
                            uniqueC.Add(search_crv)
                        End If
                        isDuplicate += 1
                        duplicates.Add(j)
                    End If
                End If
            Next
            'Get Branch Path
            If isDuplicate > 0 Then
                ' Path numbers follow i: curves A, B and A reversed give {0} holding "0" and "2"
                ' and {1} holding "1".
                Dim current_path As New Grasshopper.Kernel.Data.GH_Path
                current_path = current_path.AppendElement(i)
                For Each dup In duplicates
                    branchIndices.Add(CStr(dup), current_path)
                Next
            End If
            ' Clearing matched slots keeps them from joining any later set.
            For Each dup In duplicates
                ListRawCopy(dup) = Nothing
            Next
        Next

        DA.SetDataList(0, uniqueC)
        DA.SetDataTree(1, branchIndices)
    End Sub
End Class
