' Stand-in for the chart control (namespace System.Windows.Forms.DataVisualization.Charting), whose
' Mono build throws NotImplementedException on ChartAreas.Add. A plain renderer with only what the
' chart window calls: series bound to a DataTable, drawn as bars, dots or lines in the colours of
' the chosen palette, on screen and into an image file alike.

Imports System.Drawing
Imports System.ComponentModel
Imports System.Drawing.Imaging

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Point
        Line
        Spline
        StepLine
        Bar
        StackedBar
        Column
        StackedColumn
        StackedArea
    End Enum

    Public Enum ChartColorPalette
        None
        Berry
        Bright
        BrightPastel
        Chocolate
        EarthTones
        Excel
        Fire
        Grayscale
        Light
        Pastel
        SeaGreen
        SemiTransparent
    End Enum

    Public Enum ChartDashStyle
        Solid
    End Enum

    Public Class LabelStyle
        Public Property Angle As Integer
    End Class

    Public Class Grid
        Public Property LineColor As Color
    End Class

    Public Class Axis
        ''' <summary>
        ''' Draw never reads Interval and always draws five grid lines, whereas the library spaces
        ''' grid lines by this value.
        ''' </summary>
        Public Property Interval As Double
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    Public Class Legend
        Public Property Name As String
    End Class

    Public Class DataPoint
        Public ReadOnly Property AxisLabel As String
        Public ReadOnly Property YValues As Double()

        Public Sub New(axisLabel As String, yValue As Double)
            Me.AxisLabel = axisLabel
            YValues = {yValue}
        End Sub
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartType As SeriesChartType
        Public Property BorderColor As Color
        Public Property BorderWidth As Integer = 1
        Public Property BorderDashStyle As ChartDashStyle
        Public Property XValueMember As String
        Public Property YValueMembers As String
        Public ReadOnly Property Points As New List(Of DataPoint)
    End Class

    Public Class SeriesCollection
        Inherits List(Of Series)

        Public Overloads Function Add(name As String) As Series
            Dim result As New Series With {.Name = name}
            Add(result)
            Return result
        End Function
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        ' Three colours a palette; each series takes the next.
        Private Shared ReadOnly PaletteColors As Color()() = {
            ({Color.SteelBlue, Color.DarkOrange, Color.ForestGreen}),
            ({Color.BlueViolet, Color.MediumOrchid, Color.MediumVioletRed}),
            ({Color.Green, Color.Blue, Color.Purple}),
            ({Color.FromArgb(65, 140, 240), Color.FromArgb(252, 180, 65), Color.FromArgb(224, 64, 10)}),
            ({Color.Sienna, Color.Chocolate, Color.SaddleBrown}),
            ({Color.Olive, Color.DarkGoldenrod, Color.Peru}),
            ({Color.Navy, Color.Maroon, Color.OliveDrab}),
            ({Color.Gold, Color.Red, Color.DarkOrange}),
            ({Color.DimGray, Color.DarkGray, Color.Black}),
            ({Color.Lavender, Color.LightSkyBlue, Color.PaleGreen}),
            ({Color.SkyBlue, Color.LimeGreen, Color.MediumOrchid}),
            ({Color.SeaGreen, Color.MediumAquamarine, Color.SteelBlue}),
            ({Color.FromArgb(150, Color.Red), Color.FromArgb(150, Color.Green), Color.FromArgb(150, Color.Blue)})}

        Public ReadOnly Property ChartAreas As New List(Of ChartArea)
        Public ReadOnly Property Legends As New List(Of Legend)
        Public ReadOnly Property Titles As New List(Of String)
        Public ReadOnly Property Series As New SeriesCollection
        Public Property DataSource As Object
        Public Property Palette As ChartColorPalette

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>One point per row of the bound table for each series.</summary>
        Public Sub DataBind()
            Dim table As DataTable = DataSource
            For Each s In Series
                s.Points.Clear()
                For Each row As DataRow In table.Rows
                    s.Points.Add(New DataPoint(row(s.XValueMember).ToString, CDbl(row(s.YValueMembers))))
                Next
            Next
            Invalidate()
        End Sub

        Private Function SeriesColor(index As Integer) As Color
            ' Each palette in this stub has three colours, so a fourth series repeats the first
            ' colour; the library's palettes hold more colours.
            Dim colors = PaletteColors(Palette)
            Return colors(index Mod colors.Length)
        End Function

        Public Sub SaveImage(fileName As String, format As ImageFormat)
            Using image As New Bitmap(Width, Height)
                Using g = Graphics.FromImage(image)
                    Draw(g)
                End Using
                image.Save(fileName, format)
            End Using
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Draw(e.Graphics)
        End Sub

        Private Sub Draw(g As Graphics)
            g.Clear(Color.White)
            If Titles.Count > 0 Then
                TextRenderer.DrawText(g, Titles(0), Font, New Rectangle(0, 4, Width, 20), Color.Black)
            End If
            If Series.Count = 0 OrElse ChartAreas.Count = 0 Then Return
            Dim area = ChartAreas(0)
            Dim plot As New Rectangle(50, 30, Width - 180, Height - 100)
            Dim count = Series.Max(Function(s) s.Points.Count)
            Dim top = Math.Max(0, Series.SelectMany(Function(s) s.Points).Select(Function(p) p.YValues(0)).DefaultIfEmpty(0).Max)
            Dim bottom = Math.Min(0, Series.SelectMany(Function(s) s.Points).Select(Function(p) p.YValues(0)).DefaultIfEmpty(0).Min)
            If count = 0 OrElse top = bottom Then Return
            Dim slot = plot.Width / count
            Dim yAt = Function(y As Double) CSng(plot.Bottom - (y - bottom) / (top - bottom) * plot.Height)
            ' Five grid lines across the value range, with their values.
            For k = 0 To 4
                Dim y = bottom + (top - bottom) * k / 4
                Using pen As New Pen(area.AxisY.MajorGrid.LineColor)
                    g.DrawLine(pen, plot.Left, yAt(y), plot.Right, yAt(y))
                End Using
                g.DrawString(y.ToString("G4"), Font, Brushes.Black, 2, yAt(y) - 6)
            Next
            g.DrawRectangle(Pens.Gray, plot)
            ' The X values as labels under each slot, turned by the axis label angle.
            For k = 0 To Series(0).Points.Count - 1
                Dim state = g.Save()
                g.TranslateTransform(CSng(plot.Left + slot * (k + 0.5)), plot.Bottom + 4)
                g.RotateTransform(area.AxisX.LabelStyle.Angle)
                g.DrawString(Series(0).Points(k).AxisLabel, Font, Brushes.Black, If(area.AxisX.LabelStyle.Angle = 0, -10, -40), 0)
                g.Restore(state)
            Next
            For i = 0 To Series.Count - 1
                Dim s = Series(i)
                Dim color = SeriesColor(i)
                Dim centers = s.Points.Select(Function(p, k) New PointF(CSng(plot.Left + slot * (k + 0.5)), yAt(p.YValues(0)))).ToArray
                Using fill As New SolidBrush(color), border As New Pen(s.BorderColor, s.BorderWidth), line As New Pen(color, s.BorderWidth + 1)
                    ' The library draws Bar types horizontally and stacks the stacked types; this
                    ' stub draws every bar type as vertical columns side by side, and draws
                    ' Spline, StepLine and StackedArea as straight polylines.
                    Select Case s.ChartType
                        Case SeriesChartType.Bar, SeriesChartType.StackedBar, SeriesChartType.Column, SeriesChartType.StackedColumn
                            Dim barWidth = CSng(slot * 0.8 / Series.Count)
                            For Each c In centers
                                Dim bar As New RectangleF(CSng(c.X - slot * 0.4 + barWidth * i), Math.Min(c.Y, yAt(0)), barWidth, Math.Abs(yAt(0) - c.Y))
                                g.FillRectangle(fill, bar)
                                g.DrawRectangle(border, bar.X, bar.Y, bar.Width, bar.Height)
                            Next
                        Case SeriesChartType.Point
                            For Each c In centers
                                g.FillEllipse(fill, c.X - 5, c.Y - 5, 10, 10)
                                g.DrawEllipse(border, c.X - 5, c.Y - 5, 10, 10)
                            Next
                        Case Else
                            If centers.Length > 1 Then g.DrawLines(line, centers)
                    End Select
                    ' The legend: one swatch and name a series, right of the plot.
                    g.FillRectangle(fill, plot.Right + 10, plot.Top + 20 * i, 12, 12)
                End Using
                ' The stub draws this legend entry for every series even when Legends is empty,
                ' whereas the library shows no legend unless one is in Legends.
                g.DrawString(s.Name, Font, Brushes.Black, plot.Right + 26, plot.Top + 20 * i)
            Next
        End Sub
    End Class

End Namespace
