<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlParam_TpVarGainN
    Inherits SolneBex.CtrlParam_Tp

    'UserControl overrides dispose to clean up the component list.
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
        Dim ChartArea4 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend4 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series19 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint15 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(-2.0R, 0.0R)
        Dim DataPoint16 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(-1.0R, 1.0R)
        Dim DataPoint17 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 2.0R)
        Dim DataPoint18 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(1.0R, 1.0R)
        Dim DataPoint19 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(2.0R, 0.0R)
        Dim Series20 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series21 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint20 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(1.0R, 1.0R)
        Dim Series22 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series23 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series24 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Lbl_Gmax = New System.Windows.Forms.Label()
        Me.Lbl_GLower = New System.Windows.Forms.Label()
        Me.Txb_GainPmin = New System.Windows.Forms.TextBox()
        Me.Txb_GainNmin = New System.Windows.Forms.TextBox()
        Me.Cbx_NCurveType = New System.Windows.Forms.ComboBox()
        Me.Txb_GainMax = New System.Windows.Forms.TextBox()
        Me.Cht_Gain = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Lbl_GPmin = New System.Windows.Forms.Label()
        Me.Ckb_Gph_Ref = New System.Windows.Forms.CheckBox()
        Me.Ckb_Gph_Calc = New System.Windows.Forms.CheckBox()
        Me.Txb_Scale = New System.Windows.Forms.TextBox()
        Me.Txb_NVpoint = New System.Windows.Forms.TextBox()
        Me.Txb_PVpoint = New System.Windows.Forms.TextBox()
        Me.Lbl_NVpoint = New System.Windows.Forms.Label()
        Me.Lbl_PVpoint = New System.Windows.Forms.Label()
        Me.Lbl_errX = New System.Windows.Forms.Label()
        Me.GroupBoxValue = New System.Windows.Forms.GroupBox()
        Me.Txb_RefPmin = New System.Windows.Forms.TextBox()
        Me.Txb_RefMax = New System.Windows.Forms.TextBox()
        Me.Txb_RefNmin = New System.Windows.Forms.TextBox()
        Me.Lbl_Overflow = New System.Windows.Forms.Label()
        Me.Cbx_PCurveType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.Cht_Gain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxValue.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(209, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(147, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Type N"
        '
        'Lbl_Gmax
        '
        Me.Lbl_Gmax.Location = New System.Drawing.Point(76, 32)
        Me.Lbl_Gmax.Name = "Lbl_Gmax"
        Me.Lbl_Gmax.Size = New System.Drawing.Size(55, 13)
        Me.Lbl_Gmax.TabIndex = 9
        Me.Lbl_Gmax.Text = "GainInte"
        '
        'Lbl_GLower
        '
        Me.Lbl_GLower.Location = New System.Drawing.Point(13, 41)
        Me.Lbl_GLower.Name = "Lbl_GLower"
        Me.Lbl_GLower.Size = New System.Drawing.Size(58, 14)
        Me.Lbl_GLower.TabIndex = 35
        Me.Lbl_GLower.Text = "GainLower"
        '
        'Txb_GainPmin
        '
        Me.Txb_GainPmin.Location = New System.Drawing.Point(134, 38)
        Me.Txb_GainPmin.Name = "Txb_GainPmin"
        Me.Txb_GainPmin.Size = New System.Drawing.Size(55, 20)
        Me.Txb_GainPmin.TabIndex = 2
        Me.Txb_GainPmin.Text = "GPmin"
        '
        'Txb_GainNmin
        '
        Me.Txb_GainNmin.Location = New System.Drawing.Point(13, 38)
        Me.Txb_GainNmin.Name = "Txb_GainNmin"
        Me.Txb_GainNmin.Size = New System.Drawing.Size(55, 20)
        Me.Txb_GainNmin.TabIndex = 0
        Me.Txb_GainNmin.Text = "GNmin"
        '
        'Cbx_NCurveType
        '
        Me.Cbx_NCurveType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_NCurveType.FormattingEnabled = True
        Me.Cbx_NCurveType.Items.AddRange(New Object() {"Costant", "Linear", "ExpP  __/--", "ExpN --\__", "S", "SS"})
        Me.Cbx_NCurveType.Location = New System.Drawing.Point(209, 48)
        Me.Cbx_NCurveType.Name = "Cbx_NCurveType"
        Me.Cbx_NCurveType.Size = New System.Drawing.Size(147, 21)
        Me.Cbx_NCurveType.TabIndex = 1
        '
        'Txb_GainMax
        '
        Me.Txb_GainMax.Location = New System.Drawing.Point(73, 28)
        Me.Txb_GainMax.Name = "Txb_GainMax"
        Me.Txb_GainMax.Size = New System.Drawing.Size(55, 20)
        Me.Txb_GainMax.TabIndex = 1
        Me.Txb_GainMax.Text = "GMax"
        '
        'Cht_Gain
        '
        Me.Cht_Gain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        ChartArea4.AxisX.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea4.AxisX.MajorTickMark.Enabled = False
        ChartArea4.AxisX.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartArea4.AxisX2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea4.AxisX2.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Milliseconds
        ChartArea4.AxisX2.LabelStyle.Enabled = False
        ChartArea4.AxisX2.LineColor = System.Drawing.Color.LightGray
        ChartArea4.AxisX2.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea4.AxisX2.MajorTickMark.Enabled = False
        ChartArea4.AxisY.LineColor = System.Drawing.Color.LightGray
        ChartArea4.AxisY.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea4.AxisY.MajorTickMark.Enabled = False
        ChartArea4.AxisY.MinorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea4.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea4.AxisY2.LabelStyle.Enabled = False
        ChartArea4.AxisY2.LineColor = System.Drawing.Color.LightGray
        ChartArea4.AxisY2.MajorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea4.AxisY2.MajorTickMark.Enabled = False
        ChartArea4.CursorX.IsUserEnabled = True
        ChartArea4.CursorX.LineColor = System.Drawing.Color.DarkGray
        ChartArea4.CursorX.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea4.CursorY.IsUserEnabled = True
        ChartArea4.CursorY.LineColor = System.Drawing.Color.DarkGray
        ChartArea4.CursorY.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea4.Name = "ChartArea1"
        Me.Cht_Gain.ChartAreas.Add(ChartArea4)
        Me.Cht_Gain.Cursor = System.Windows.Forms.Cursors.Cross
        Legend4.Enabled = False
        Legend4.Name = "Legend1"
        Me.Cht_Gain.Legends.Add(Legend4)
        Me.Cht_Gain.Location = New System.Drawing.Point(359, 20)
        Me.Cht_Gain.Name = "Cht_Gain"
        Me.Cht_Gain.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series19.ChartArea = "ChartArea1"
        Series19.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series19.Color = System.Drawing.Color.Lime
        Series19.Legend = "Legend1"
        Series19.MarkerColor = System.Drawing.Color.Lime
        Series19.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Circle
        Series19.Name = "Series1"
        Series19.Points.Add(DataPoint15)
        Series19.Points.Add(DataPoint16)
        Series19.Points.Add(DataPoint17)
        Series19.Points.Add(DataPoint18)
        Series19.Points.Add(DataPoint19)
        Series20.ChartArea = "ChartArea1"
        Series20.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series20.Color = System.Drawing.Color.Red
        Series20.Legend = "Legend1"
        Series20.MarkerColor = System.Drawing.Color.White
        Series20.Name = "Series2"
        Series21.ChartArea = "ChartArea1"
        Series21.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series21.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Series21.Legend = "Legend1"
        Series21.MarkerColor = System.Drawing.Color.Red
        Series21.Name = "Series3"
        DataPoint20.BorderWidth = 4
        DataPoint20.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Star5
        Series21.Points.Add(DataPoint20)
        Series22.ChartArea = "ChartArea1"
        Series22.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series22.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Series22.Legend = "Legend1"
        Series22.MarkerColor = System.Drawing.Color.Red
        Series22.Name = "Series4"
        Series23.ChartArea = "ChartArea1"
        Series23.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series23.Color = System.Drawing.Color.Blue
        Series23.Legend = "Legend1"
        Series23.MarkerColor = System.Drawing.Color.Blue
        Series23.Name = "Series5"
        Series24.ChartArea = "ChartArea1"
        Series24.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series24.Color = System.Drawing.Color.Lime
        Series24.Legend = "Legend1"
        Series24.MarkerColor = System.Drawing.Color.Black
        Series24.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Circle
        Series24.Name = "Series6"
        Me.Cht_Gain.Series.Add(Series19)
        Me.Cht_Gain.Series.Add(Series20)
        Me.Cht_Gain.Series.Add(Series21)
        Me.Cht_Gain.Series.Add(Series22)
        Me.Cht_Gain.Series.Add(Series23)
        Me.Cht_Gain.Series.Add(Series24)
        Me.Cht_Gain.Size = New System.Drawing.Size(468, 169)
        Me.Cht_Gain.TabIndex = 0
        Me.Cht_Gain.Text = "Chart"
        '
        'Lbl_GPmin
        '
        Me.Lbl_GPmin.Location = New System.Drawing.Point(134, 21)
        Me.Lbl_GPmin.Name = "Lbl_GPmin"
        Me.Lbl_GPmin.Size = New System.Drawing.Size(55, 13)
        Me.Lbl_GPmin.TabIndex = 4
        Me.Lbl_GPmin.Text = "GainUpper"
        '
        'Ckb_Gph_Ref
        '
        Me.Ckb_Gph_Ref.AutoSize = True
        Me.Ckb_Gph_Ref.Checked = True
        Me.Ckb_Gph_Ref.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Gph_Ref.Location = New System.Drawing.Point(270, 122)
        Me.Ckb_Gph_Ref.Name = "Ckb_Gph_Ref"
        Me.Ckb_Gph_Ref.Size = New System.Drawing.Size(76, 17)
        Me.Ckb_Gph_Ref.TabIndex = 5
        Me.Ckb_Gph_Ref.Text = "Reference"
        Me.Ckb_Gph_Ref.UseVisualStyleBackColor = True
        '
        'Ckb_Gph_Calc
        '
        Me.Ckb_Gph_Calc.AutoSize = True
        Me.Ckb_Gph_Calc.Checked = True
        Me.Ckb_Gph_Calc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Gph_Calc.Location = New System.Drawing.Point(270, 142)
        Me.Ckb_Gph_Calc.Name = "Ckb_Gph_Calc"
        Me.Ckb_Gph_Calc.Size = New System.Drawing.Size(86, 17)
        Me.Ckb_Gph_Calc.TabIndex = 6
        Me.Ckb_Gph_Calc.Text = "Fixpoint Calc"
        Me.Ckb_Gph_Calc.UseVisualStyleBackColor = True
        '
        'Txb_Scale
        '
        Me.Txb_Scale.Location = New System.Drawing.Point(209, 138)
        Me.Txb_Scale.Name = "Txb_Scale"
        Me.Txb_Scale.Size = New System.Drawing.Size(55, 20)
        Me.Txb_Scale.TabIndex = 2
        Me.Txb_Scale.Text = "Error"
        '
        'Txb_NVpoint
        '
        Me.Txb_NVpoint.Location = New System.Drawing.Point(10, 112)
        Me.Txb_NVpoint.Name = "Txb_NVpoint"
        Me.Txb_NVpoint.Size = New System.Drawing.Size(55, 20)
        Me.Txb_NVpoint.TabIndex = 3
        Me.Txb_NVpoint.Text = "50"
        '
        'Txb_PVpoint
        '
        Me.Txb_PVpoint.Location = New System.Drawing.Point(134, 110)
        Me.Txb_PVpoint.Name = "Txb_PVpoint"
        Me.Txb_PVpoint.Size = New System.Drawing.Size(55, 20)
        Me.Txb_PVpoint.TabIndex = 4
        Me.Txb_PVpoint.Text = "50"
        '
        'Lbl_NVpoint
        '
        Me.Lbl_NVpoint.Location = New System.Drawing.Point(13, 94)
        Me.Lbl_NVpoint.Name = "Lbl_NVpoint"
        Me.Lbl_NVpoint.Size = New System.Drawing.Size(64, 15)
        Me.Lbl_NVpoint.TabIndex = 47
        Me.Lbl_NVpoint.Text = "NVpoint %"
        '
        'Lbl_PVpoint
        '
        Me.Lbl_PVpoint.Location = New System.Drawing.Point(134, 94)
        Me.Lbl_PVpoint.Name = "Lbl_PVpoint"
        Me.Lbl_PVpoint.Size = New System.Drawing.Size(55, 13)
        Me.Lbl_PVpoint.TabIndex = 48
        Me.Lbl_PVpoint.Text = "PVpoint %"
        '
        'Lbl_errX
        '
        Me.Lbl_errX.Location = New System.Drawing.Point(209, 122)
        Me.Lbl_errX.Name = "Lbl_errX"
        Me.Lbl_errX.Size = New System.Drawing.Size(41, 13)
        Me.Lbl_errX.TabIndex = 4
        Me.Lbl_errX.Text = "Scaling"
        '
        'GroupBoxValue
        '
        Me.GroupBoxValue.Controls.Add(Me.Txb_RefPmin)
        Me.GroupBoxValue.Controls.Add(Me.Txb_RefMax)
        Me.GroupBoxValue.Controls.Add(Me.Txb_RefNmin)
        Me.GroupBoxValue.Controls.Add(Me.Lbl_PVpoint)
        Me.GroupBoxValue.Controls.Add(Me.Txb_NVpoint)
        Me.GroupBoxValue.Controls.Add(Me.Lbl_GPmin)
        Me.GroupBoxValue.Controls.Add(Me.Lbl_NVpoint)
        Me.GroupBoxValue.Controls.Add(Me.Txb_PVpoint)
        Me.GroupBoxValue.Controls.Add(Me.Txb_GainPmin)
        Me.GroupBoxValue.Controls.Add(Me.Txb_GainMax)
        Me.GroupBoxValue.Controls.Add(Me.Txb_GainNmin)
        Me.GroupBoxValue.Location = New System.Drawing.Point(3, 20)
        Me.GroupBoxValue.Name = "GroupBoxValue"
        Me.GroupBoxValue.Size = New System.Drawing.Size(200, 138)
        Me.GroupBoxValue.TabIndex = 0
        Me.GroupBoxValue.TabStop = False
        Me.GroupBoxValue.Text = "Value"
        '
        'Txb_RefPmin
        '
        Me.Txb_RefPmin.Location = New System.Drawing.Point(134, 64)
        Me.Txb_RefPmin.Name = "Txb_RefPmin"
        Me.Txb_RefPmin.Size = New System.Drawing.Size(55, 20)
        Me.Txb_RefPmin.TabIndex = 51
        Me.Txb_RefPmin.Text = "GPmin"
        '
        'Txb_RefMax
        '
        Me.Txb_RefMax.Location = New System.Drawing.Point(73, 54)
        Me.Txb_RefMax.Name = "Txb_RefMax"
        Me.Txb_RefMax.Size = New System.Drawing.Size(55, 20)
        Me.Txb_RefMax.TabIndex = 50
        Me.Txb_RefMax.Text = "GMax"
        '
        'Txb_RefNmin
        '
        Me.Txb_RefNmin.Location = New System.Drawing.Point(13, 64)
        Me.Txb_RefNmin.Name = "Txb_RefNmin"
        Me.Txb_RefNmin.Size = New System.Drawing.Size(55, 20)
        Me.Txb_RefNmin.TabIndex = 49
        Me.Txb_RefNmin.Text = "GNmin"
        '
        'Lbl_Overflow
        '
        Me.Lbl_Overflow.AutoSize = True
        Me.Lbl_Overflow.BackColor = System.Drawing.Color.Red
        Me.Lbl_Overflow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Overflow.Location = New System.Drawing.Point(280, 25)
        Me.Lbl_Overflow.Name = "Lbl_Overflow"
        Me.Lbl_Overflow.Size = New System.Drawing.Size(66, 16)
        Me.Lbl_Overflow.TabIndex = 1
        Me.Lbl_Overflow.Text = "overflow"
        Me.Lbl_Overflow.Visible = False
        '
        'Cbx_PCurveType
        '
        Me.Cbx_PCurveType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cbx_PCurveType.FormattingEnabled = True
        Me.Cbx_PCurveType.Items.AddRange(New Object() {"Costant", "Linear", "ExpP  __/--", "ExpN --\__", "S", "SS"})
        Me.Cbx_PCurveType.Location = New System.Drawing.Point(209, 95)
        Me.Cbx_PCurveType.Name = "Cbx_PCurveType"
        Me.Cbx_PCurveType.Size = New System.Drawing.Size(147, 21)
        Me.Cbx_PCurveType.TabIndex = 48
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(209, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 13)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "Type P"
        '
        'CtrlParam_TpVarGainN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Lbl_Overflow)
        Me.Controls.Add(Me.Cbx_PCurveType)
        Me.Controls.Add(Me.Lbl_errX)
        Me.Controls.Add(Me.Txb_Scale)
        Me.Controls.Add(Me.Ckb_Gph_Calc)
        Me.Controls.Add(Me.Ckb_Gph_Ref)
        Me.Controls.Add(Me.Cht_Gain)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Lbl_Gmax)
        Me.Controls.Add(Me.Lbl_GLower)
        Me.Controls.Add(Me.Cbx_NCurveType)
        Me.Controls.Add(Me.GroupBoxValue)
        Me.Name = "CtrlParam_TpVarGainN"
        Me.Size = New System.Drawing.Size(826, 188)
        Me.Controls.SetChildIndex(Me.GroupBoxValue, 0)
        Me.Controls.SetChildIndex(Me.Cbx_NCurveType, 0)
        Me.Controls.SetChildIndex(Me.Lbl_GLower, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Gmax, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Cht_Gain, 0)
        Me.Controls.SetChildIndex(Me.Ckb_Gph_Ref, 0)
        Me.Controls.SetChildIndex(Me.Ckb_Gph_Calc, 0)
        Me.Controls.SetChildIndex(Me.Txb_Scale, 0)
        Me.Controls.SetChildIndex(Me.Lbl_errX, 0)
        Me.Controls.SetChildIndex(Me.Cbx_PCurveType, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Overflow, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        CType(Me.Cht_Gain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxValue.ResumeLayout(False)
        Me.GroupBoxValue.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gmax As System.Windows.Forms.Label
    Friend WithEvents Lbl_GLower As System.Windows.Forms.Label
    Friend WithEvents Txb_GainPmin As System.Windows.Forms.TextBox
    Friend WithEvents Txb_GainNmin As System.Windows.Forms.TextBox
    Friend WithEvents Cbx_NCurveType As System.Windows.Forms.ComboBox
    Friend WithEvents Txb_GainMax As System.Windows.Forms.TextBox
    Friend WithEvents Cht_Gain As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Lbl_GPmin As System.Windows.Forms.Label
    Friend WithEvents Ckb_Gph_Ref As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_Gph_Calc As System.Windows.Forms.CheckBox
    Friend WithEvents Txb_Scale As System.Windows.Forms.TextBox
    Friend WithEvents Txb_NVpoint As System.Windows.Forms.TextBox
    Friend WithEvents Txb_PVpoint As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_NVpoint As System.Windows.Forms.Label
    Friend WithEvents Lbl_PVpoint As System.Windows.Forms.Label
    Friend WithEvents Lbl_errX As System.Windows.Forms.Label
    Friend WithEvents GroupBoxValue As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_Overflow As System.Windows.Forms.Label
    Friend WithEvents Cbx_PCurveType As System.Windows.Forms.ComboBox
    Friend WithEvents Txb_RefNmin As System.Windows.Forms.TextBox
    Friend WithEvents Txb_RefPmin As System.Windows.Forms.TextBox
    Friend WithEvents Txb_RefMax As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
