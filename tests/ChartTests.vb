Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports LunchBox
Imports Xunit

''' <summary>
''' The chart window as its caller opens it, read through the form's own controls.
''' </summary>
Public Class ChartTests

    ''' <summary>
    ''' Builds a table named "Loads" with an untyped "X" column and then Double columns lettered A,
    ''' B and on. Row r (1 to 3) holds r*10+c in column c, so three columns give rows 10,11,12 /
    ''' 20,21,22 / 30,31,32. With one column, only X is added.
    ''' </summary>
    Private Shared Function Loads(columns As Integer) As DataTable
        Dim table As New DataTable("Loads")
        table.Columns.Add("X")
        For c = 1 To columns - 1
            ' For c = 1 this gives "A", and for c = 2 it gives "B".
            table.Columns.Add(ChrW(AscW("A") + c - 1), GetType(Double))
        Next
        For r = 1 To 3
            table.Rows.Add(Enumerable.Range(0, columns).Select(Function(c) CObj(r * 10 + c)).ToArray)
        Next
        Return table
    End Function

    ''' <summary>
    ''' Searches the whole control tree, children included. Single throws when the name is absent or
    ''' occurs twice, and the match is converted to T on return.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(form As form_Chart, name As String) As T
        Return form.Controls.Find(name, True).Single
    End Function

    <Fact>
    Public Sub ChartsEachColumnAndRedrawsOnChangesUntilClosed()
        Dim form As New form_Chart(Loads(3), "Berry", "Column")
        Dim chart = Find(Of Chart)(form, "Chart_Grasshopper")
        Assert.Equal({"Loads"}, chart.Titles)
        Assert.Equal({"A", "B"}, chart.Series.Select(Function(s) s.Name))
        ' Series A reads column 1, which holds 11, 21 and 31, so skipping the first point leaves
        ' 21 and 31.
        Assert.Equal({21.0, 31.0}, chart.Series(0).Points.Skip(1).Select(Function(p) p.YValues(0)))
        ' Axis labels are the X column's values as text, shared by every series.
        Assert.Equal({"10", "20", "30"}, chart.Series(1).Points.Select(Function(p) p.AxisLabel))
        Assert.All(chart.Series, Sub(s) Assert.Equal(SeriesChartType.Column, s.ChartType))
        Assert.Equal(ChartColorPalette.Berry, chart.Palette)

        Find(Of ComboBox)(form, "ComboBox_Type").SelectedItem = "Line"
        Find(Of ComboBox)(form, "ComboBox_Theme").SelectedItem = "Fire"
        ' The count staying at 2 after both changes shows each redraw replaces the series rather
        ' than adding to them.
        Assert.Equal(2, chart.Series.Count)
        Assert.All(chart.Series, Sub(s) Assert.Equal(SeriesChartType.Line, s.ChartType))
        Assert.Equal(2, chart.Series(0).BorderWidth)
        Assert.Equal(ChartColorPalette.Fire, chart.Palette)

        form.Show()
        ' After the close, the form still exposes the last type and theme chosen, though it is
        ' disposed.
        Find(Of Button)(form, "Button_Close").PerformClick()
        Assert.Equal("Line", form._type)
        Assert.Equal("Fire", form._theme)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub OnlyBarTypesKeepTheXLabelsLevel()
        For Each type In {"Bar", "Stacked Bar", "Column", "Step Line"}
            Dim axis = Find(Of Chart)(New form_Chart(Loads(2), "Berry", type), "Chart_Grasshopper").ChartAreas(0).AxisX
            ' Only names ending in "Bar" keep a level label, so "Column" and "Step Line" are
            ' tilted to -60.
            Assert.Equal(If(type.EndsWith("Bar"), 0, -60), axis.LabelStyle.Angle)
        Next
    End Sub

    <Fact>
    Public Sub LightExcelAndSemiTransparentPalettesGetADarkBorder()
        For Each theme In {"Light", "Excel", "Semi-Transparent", "Berry", "Pastel"}
            Dim chart = Find(Of Chart)(New form_Chart(Loads(2), theme, "Column"), "Chart_Grasshopper")
            Assert.Equal(If(theme = "Berry" Or theme = "Pastel", Color.White, Color.DarkGray), chart.Series(0).BorderColor)
        Next
    End Sub

    <Fact>
    Public Sub UnknownChoicesFallBackToPointsWithoutAPalette()
        Dim form As New form_Chart(Loads(2), "Neon", "Pie")
        Dim chart = Find(Of Chart)(form, "Chart_Grasshopper")
        ' With an unmatched theme and type, construction adds no series at all.
        Assert.Empty(chart.Series)
        ' Nothing matched, so only Load draws the chart.
        form.Show()
        ' "Pie" matches no type and falls back to points, and "Neon" leaves no palette, yet the
        ' raw theme text is kept.
        Assert.Equal(SeriesChartType.Point, chart.Series(0).ChartType)
        Assert.Equal(ChartColorPalette.None, chart.Palette)
        Assert.Equal(Color.DarkGray, chart.Series(0).BorderColor)
        Assert.Equal("Neon", form._theme)
        form.Close()
    End Sub

    <Fact>
    Public Sub OneColumnGivesOnlyTheTitle()
        ' With only the X column there is nothing to plot, but the title is still set.
        Dim chart = Find(Of Chart)(New form_Chart(Loads(1), "Berry", "Column"), "Chart_Grasshopper")
        Assert.Empty(chart.Series)
        Assert.Equal({"Loads"}, chart.Titles)
    End Sub

End Class
