<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_Chart
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(form_Chart))
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.Button_SaveChart = New System.Windows.Forms.Button()
        Me.GroupBox_Chart = New System.Windows.Forms.GroupBox()
        Me.Chart_Grasshopper = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ComboBox_Type = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox_Theme = New System.Windows.Forms.ComboBox()
        Me.Picture_Logo = New System.Windows.Forms.PictureBox()
        Me.GroupBox_Chart.SuspendLayout()
        CType(Me.Chart_Grasshopper, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button_Close
        '
        Me.Button_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Close.Location = New System.Drawing.Point(872, 500)
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.Size = New System.Drawing.Size(100, 50)
        Me.Button_Close.TabIndex = 0
        Me.Button_Close.Text = "Close"
        Me.Button_Close.UseVisualStyleBackColor = True
        '
        'Button_SaveChart
        '
        Me.Button_SaveChart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_SaveChart.FlatAppearance.BorderSize = 2
        Me.Button_SaveChart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_SaveChart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_SaveChart.Location = New System.Drawing.Point(766, 500)
        Me.Button_SaveChart.Name = "Button_SaveChart"
        Me.Button_SaveChart.Size = New System.Drawing.Size(100, 50)
        Me.Button_SaveChart.TabIndex = 1
        Me.Button_SaveChart.Text = "Save Chart"
        Me.Button_SaveChart.UseVisualStyleBackColor = True
        '
        'GroupBox_Chart
        '
        Me.GroupBox_Chart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Chart.Controls.Add(Me.Chart_Grasshopper)
        Me.GroupBox_Chart.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox_Chart.Name = "GroupBox_Chart"
        Me.GroupBox_Chart.Size = New System.Drawing.Size(960, 482)
        Me.GroupBox_Chart.TabIndex = 3
        Me.GroupBox_Chart.TabStop = False
        '
        'Chart_Grasshopper
        '
        Me.Chart_Grasshopper.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea1.Name = "ChartArea1"
        Me.Chart_Grasshopper.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart_Grasshopper.Legends.Add(Legend1)
        Me.Chart_Grasshopper.Location = New System.Drawing.Point(6, 12)
        Me.Chart_Grasshopper.Name = "Chart_Grasshopper"
        Me.Chart_Grasshopper.Size = New System.Drawing.Size(948, 464)
        Me.Chart_Grasshopper.TabIndex = 0
        Me.Chart_Grasshopper.Text = "Chart_Grasshopper"
        '
        'ComboBox_Type
        '
        Me.ComboBox_Type.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Type.FormattingEnabled = True
        Me.ComboBox_Type.Location = New System.Drawing.Point(369, 516)
        Me.ComboBox_Type.Name = "ComboBox_Type"
        Me.ComboBox_Type.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox_Type.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(304, 519)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Chart Type:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(510, 519)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Color Theme:"
        '
        'ComboBox_Theme
        '
        Me.ComboBox_Theme.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_Theme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Theme.FormattingEnabled = True
        Me.ComboBox_Theme.Location = New System.Drawing.Point(583, 516)
        Me.ComboBox_Theme.Name = "ComboBox_Theme"
        Me.ComboBox_Theme.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox_Theme.TabIndex = 6
        '
        'Picture_Logo
        '
        Me.Picture_Logo.Image = Global.LunchBox.My.Resources.Resources.LogoSMALL1
        Me.Picture_Logo.Location = New System.Drawing.Point(12, 500)
        Me.Picture_Logo.Name = "Picture_Logo"
        Me.Picture_Logo.Size = New System.Drawing.Size(266, 50)
        Me.Picture_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Picture_Logo.TabIndex = 8
        Me.Picture_Logo.TabStop = False
        '
        'form_Chart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(984, 562)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBox_Theme)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox_Type)
        Me.Controls.Add(Me.GroupBox_Chart)
        Me.Controls.Add(Me.Picture_Logo)
        Me.Controls.Add(Me.Button_SaveChart)
        Me.Controls.Add(Me.Button_Close)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "form_Chart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LunchBox Grasshopper Chart Form"
        Me.GroupBox_Chart.ResumeLayout(False)
        CType(Me.Chart_Grasshopper, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button_Close As Button
    Friend WithEvents Button_SaveChart As Button
    Friend WithEvents Picture_Logo As PictureBox
    Friend WithEvents GroupBox_Chart As GroupBox
    Friend WithEvents ComboBox_Type As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Theme As System.Windows.Forms.ComboBox
    Friend WithEvents Chart_Grasshopper As System.Windows.Forms.DataVisualization.Charting.Chart
End Class
