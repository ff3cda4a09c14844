' Shows a DataTable as a chart in a Windows Forms dialog, with the first column as the X values
' and each later column as one series. The constructor fills the theme and chart-type lists and
' selects the names passed in. The Load event and every change in either list call RefreshChart,
' which rebuilds the chart from scratch each time. The chosen names are copied back to the public
' fields only when the Close button is pressed, so closing the form any other way leaves them as
' passed in. The save button writes the chart as currently drawn to a JPEG file.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing
Imports Grasshopper.Kernel.Types.GH_String
Imports System.Drawing.Imaging


Public Class form_Chart
    Private _datatable As DataTable
    ''' <summary>
    ''' Hold the theme and chart-type names the caller passed in, and after Close they hold the
    ''' names selected in the lists.
    ''' </summary>
    Public _theme As String
    Public _type As String

    Public Sub New(dt As DataTable, th As String, tp As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _datatable = dt
        _theme = th
        _type = tp

        ' These display strings must match the ones RefreshChart compares against exactly, or the
        ' palette falls through to its zero default.
        ComboBox_Theme.Items.Clear()
        ComboBox_Theme.Items.Add("Berry")
        ComboBox_Theme.Items.Add("Bright")
        ComboBox_Theme.Items.Add("Bright Pastel")
        ComboBox_Theme.Items.Add("Chocolate")
        ComboBox_Theme.Items.Add("Earth Tones")
        ComboBox_Theme.Items.Add("Excel")
        ComboBox_Theme.Items.Add("Fire")
        ComboBox_Theme.Items.Add("Grayscale")
        ComboBox_Theme.Items.Add("Light")
        ComboBox_Theme.Items.Add("Pastel")
        ComboBox_Theme.Items.Add("Sea Green")
        ComboBox_Theme.Items.Add("Semi-Transparent")

        ComboBox_Theme.SelectedItem = _theme

        ComboBox_Type.Items.Clear()
        ComboBox_Type.Items.Add("Bar")
        ComboBox_Type.Items.Add("Column")
        ComboBox_Type.Items.Add("Line")
        ComboBox_Type.Items.Add("Point")
        ComboBox_Type.Items.Add("Spline")
        ComboBox_Type.Items.Add("Stacked Area")
        ComboBox_Type.Items.Add("Stacked Column")
        ComboBox_Type.Items.Add("Stacked Bar")
        ComboBox_Type.Items.Add("Step Line")

        ComboBox_Type.SelectedItem = _type
    End Sub

    ''' <summary>
    ''' Draws the chart once when the form opens, even if selecting the initial items raised no
    ''' change event.
    ''' </summary>
    Private Sub form_Chart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RefreshChart()
    End Sub

    Private Sub ComboBox_Theme_Changed(sender As Object, e As EventArgs) Handles ComboBox_Theme.SelectedIndexChanged
        RefreshChart()
    End Sub

    Private Sub ComboBox_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Type.SelectedIndexChanged
        RefreshChart()
    End Sub

    ''' <summary>
    ''' Nothing is written when the file dialog gives back no name, and any error while writing is
    ''' shown in a message instead of being thrown.
    ''' </summary>
    Private Sub Button_SaveChart_Click(sender As Object, e As EventArgs) Handles Button_SaveChart.Click
        Try
            Dim lunchboxdialogs As New clsFileDialogs
            Dim _filename As String = lunchboxdialogs.SaveFile("Image", ".jpeg", "JPEG Image Format | *.jpeg")
            If _filename IsNot Nothing Then
                Chart_Grasshopper.SaveImage(_filename, ImageFormat.Jpeg)
                MessageBox.Show("File saved to " & _filename)
            End If
        Catch ex As Exception
            MessageBox.Show("File not saved: " & ex.Message)
        End Try
    End Sub

    Private Sub Button_Close_Click(sender As Object, e As EventArgs) Handles Button_Close.Click


        ' SelectedItem is an Object, so it is converted to a string here, and a list with nothing
        ' selected gives Nothing.
        _type = ComboBox_Type.SelectedItem
        _theme = ComboBox_Theme.SelectedItem

        Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the chart in full from _datatable and the two current selections, so it can be
    ''' called any number of times.
    ''' </summary>
    Private Sub RefreshChart()
        ' Any error leaves the chart as far as it got, and its message is shown.
        Try
            Dim _SeriesType As SeriesChartType
            ' This local shadows the public _theme field, so the field is left unchanged here.
            Dim _theme As ChartColorPalette


            Chart_Grasshopper.Visible = True

            'Clear everything
            Chart_Grasshopper.Titles.Clear()
            Chart_Grasshopper.Series.Clear()
            ' Setting DataSource only links the table; points are created later by DataBind, once
            ' every series has its members set.
            Chart_Grasshopper.DataSource = _datatable

            'Change type from String to Enum
            If ComboBox_Type.SelectedItem = "Bar" Then
                _SeriesType = SeriesChartType.Bar
            ElseIf ComboBox_Type.SelectedItem = "Column" Then
                _SeriesType = SeriesChartType.Column
            ElseIf ComboBox_Type.SelectedItem = "Step Line" Then
                _SeriesType = SeriesChartType.StepLine
            ElseIf ComboBox_Type.SelectedItem = "Line" Then
                _SeriesType = SeriesChartType.Line
            ElseIf ComboBox_Type.SelectedItem = "Point" Then
                _SeriesType = SeriesChartType.Point
            ElseIf ComboBox_Type.SelectedItem = "Stacked Area" Then
                _SeriesType = SeriesChartType.StackedArea
            ElseIf ComboBox_Type.SelectedItem = "Stacked Column" Then
                _SeriesType = SeriesChartType.StackedColumn
            ElseIf ComboBox_Type.SelectedItem = "Stacked Bar" Then
                _SeriesType = SeriesChartType.StackedBar
            ElseIf ComboBox_Type.SelectedItem = "Spline" Then
                _SeriesType = SeriesChartType.Spline
            End If

            'Set palette
            If ComboBox_Theme.SelectedItem = "Berry" Then
                _theme = ChartColorPalette.Berry
            ElseIf ComboBox_Theme.SelectedItem = "Bright" Then
                _theme = ChartColorPalette.Bright
            ElseIf ComboBox_Theme.SelectedItem = "Bright Pastel" Then
                _theme = ChartColorPalette.BrightPastel
            ElseIf ComboBox_Theme.SelectedItem = "Chocolate" Then
                _theme = ChartColorPalette.Chocolate
            ElseIf ComboBox_Theme.SelectedItem = "Earth Tones" Then
                _theme = ChartColorPalette.EarthTones
            ElseIf ComboBox_Theme.SelectedItem = "Excel" Then
                _theme = ChartColorPalette.Excel
            ElseIf ComboBox_Theme.SelectedItem = "Fire" Then
                _theme = ChartColorPalette.Fire
            ElseIf ComboBox_Theme.SelectedItem = "Grayscale" Then
                _theme = ChartColorPalette.Grayscale
            ElseIf ComboBox_Theme.SelectedItem = "Light" Then
                _theme = ChartColorPalette.Light
            ElseIf ComboBox_Theme.SelectedItem = "Pastel" Then
                _theme = ChartColorPalette.Pastel
            ElseIf ComboBox_Theme.SelectedItem = "Sea Green" Then
                _theme = ChartColorPalette.SeaGreen
            ElseIf ComboBox_Theme.SelectedItem = "Semi-Transparent" Then
                _theme = ChartColorPalette.SemiTransparent
            End If

            Chart_Grasshopper.Palette = _theme

            'Check if Bar or Stacked Bar Chart and Adjust X-Axis Accordingly
            If ComboBox_Type.SelectedItem = "Bar" Or ComboBox_Type.SelectedItem = "Stacked Bar" Then
                Chart_Grasshopper.ChartAreas(0).AxisX.LabelStyle.Angle = 0
                Chart_Grasshopper.ChartAreas(0).AxisX.Interval = 1
            Else
                Chart_Grasshopper.ChartAreas(0).AxisX.LabelStyle.Angle = -60
                Chart_Grasshopper.ChartAreas(0).AxisX.Interval = 1
            End If

            Chart_Grasshopper.Titles.Add(_datatable.TableName)

            'Assign colors to X and Y Axis Grid
            Chart_Grasshopper.ChartAreas(0).AxisX.MajorGrid.LineColor = Color.LightGray
            Chart_Grasshopper.ChartAreas(0).AxisY.MajorGrid.LineColor = Color.LightGray

            ' One series is made per column after the first, e.g. a table with columns X, A, B
            ' gives i = 0 and 1 for series A and B. A table with a single column gives no series.
            For i = 0 To _datatable.Columns.Count - 2
                Chart_Grasshopper.Series.Add("Series" & i)
                ' Series(i) matches the series just added because the collection was cleared
                ' above, and DataTable column names are unique, so the new names do not clash.
                Chart_Grasshopper.Series(i).Name = _datatable.Columns(i + 1).ToString
                Chart_Grasshopper.Series(i).ChartType = _SeriesType
                ' White is the default border, and the checks below switch it to dark gray for the
                ' lighter palettes and for point charts.
                Chart_Grasshopper.Series(i).BorderColor = Color.White

                If _theme = ChartColorPalette.Light Or _theme = ChartColorPalette.Excel Or _theme = ChartColorPalette.SemiTransparent Then
                    Chart_Grasshopper.Series(i).BorderColor = Color.DarkGray
                End If

                If _SeriesType = SeriesChartType.Point Then
                    Chart_Grasshopper.Series(i).BorderColor = Color.DarkGray
                End If

                If _theme = ChartColorPalette.Light Or _theme = ChartColorPalette.Excel Or _theme = ChartColorPalette.SemiTransparent Then
                    Chart_Grasshopper.Series(i).BorderColor = Color.DarkGray
                End If

                ' For line-type charts the border width sets the thickness of the drawn line, so
                ' these get a heavier stroke.
                If _SeriesType = SeriesChartType.Line Or _SeriesType = SeriesChartType.Spline Or _SeriesType = SeriesChartType.StepLine Then
                    Chart_Grasshopper.Series(i).BorderWidth = 2
                Else
                    Chart_Grasshopper.Series(i).BorderWidth = 1
                End If

                Chart_Grasshopper.Series(i).BorderDashStyle = ChartDashStyle.Solid
                ' Every series shares column 0 as X and reads its own column as Y.
                Chart_Grasshopper.Series(i).XValueMember = _datatable.Columns(0).ToString
                Chart_Grasshopper.Series(i).YValueMembers = _datatable.Columns(i + 1).ToString
            Next

            Chart_Grasshopper.DataBind()
            Chart_Grasshopper.Visible = True
        Catch ex As Exception
            ' The chart stays as far as it was built when the error occurred.
            MessageBox.Show("Chart not drawn: " & ex.Message)
        End Try
    End Sub


End Class
