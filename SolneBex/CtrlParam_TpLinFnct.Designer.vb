<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlParam_TpLinFnct
    Inherits CtrlParam_Tp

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
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series5 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series6 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series7 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series8 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series9 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.Cht_Curve = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Txb_samples = New System.Windows.Forms.TextBox()
        Me.Lbl_samples = New System.Windows.Forms.Label()
        Me.Lbl_timeInterval = New System.Windows.Forms.Label()
        Me.Txb_timeInterval = New System.Windows.Forms.TextBox()
        Me.Cbx_plynomial = New System.Windows.Forms.ComboBox()
        Me.Lbl_Polynomial = New System.Windows.Forms.Label()
        Me.Lbl_min = New System.Windows.Forms.Label()
        Me.LblMax = New System.Windows.Forms.Label()
        Me.Txb_limitMin = New System.Windows.Forms.TextBox()
        Me.Txb_limitMax = New System.Windows.Forms.TextBox()
        Me.Txb_reference = New System.Windows.Forms.TextBox()
        Me.Btn_ReadSingle = New System.Windows.Forms.Button()
        Me.Lbl_Reference = New System.Windows.Forms.Label()
        Me.Lbl_value = New System.Windows.Forms.Label()
        Me.Txb_readedVal = New System.Windows.Forms.TextBox()
        Me.Btn_AutomaticRead = New System.Windows.Forms.Button()
        Me.CrlMonitorElm_X = New SolneBex.CrlMonitorElm()
        Me.CrlMonitorElm_Y = New SolneBex.CrlMonitorElm()
        Me.Lbl_Overflow = New System.Windows.Forms.Label()
        Me.Lbl_Xvalue = New System.Windows.Forms.Label()
        Me.Lbl_YValue = New System.Windows.Forms.Label()
        Me.Lbl_type = New System.Windows.Forms.Label()
        Me.Cbx_type = New System.Windows.Forms.ComboBox()
        Me.Cbx_Conversion = New System.Windows.Forms.ComboBox()
        Me.Lbl_Conversion = New System.Windows.Forms.Label()
        Me.Ckb_positiveOnly = New System.Windows.Forms.CheckBox()
        Me.Timer_AutRead = New System.Windows.Forms.Timer(Me.components)
        Me.Ckb_extMonitor = New System.Windows.Forms.CheckBox()
        CType(Me.Cht_Curve, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Cht_Curve
        '
        Me.Cht_Curve.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        ChartArea1.AxisX.Interval = 1.0R
        ChartArea1.AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea1.AxisX.MajorGrid.Enabled = False
        ChartArea1.AxisX.ScaleView.MinSize = 10.0R
        ChartArea1.AxisX2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea1.AxisX2.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Milliseconds
        ChartArea1.AxisY.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisY.Interval = 1.0R
        ChartArea1.AxisY.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea1.AxisY.MajorGrid.Enabled = False
        ChartArea1.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisY2.MajorGrid.Enabled = False
        ChartArea1.CursorX.IsUserEnabled = True
        ChartArea1.CursorX.LineColor = System.Drawing.Color.Cyan
        ChartArea1.CursorX.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.DashDot
        ChartArea1.CursorY.LineColor = System.Drawing.Color.Cyan
        ChartArea1.CursorY.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.DashDot
        ChartArea1.Name = "ChartArea1"
        Me.Cht_Curve.ChartAreas.Add(ChartArea1)
        Me.Cht_Curve.Cursor = System.Windows.Forms.Cursors.Cross
        Me.Cht_Curve.Location = New System.Drawing.Point(0, 129)
        Me.Cht_Curve.Name = "Cht_Curve"
        Series1.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.Color = System.Drawing.Color.DodgerBlue
        Series1.Legend = "Legend1"
        Series1.Name = "Desiderata"
        Series2.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series2.Color = System.Drawing.Color.Silver
        Series2.Name = "Horizontal"
        Series3.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series3.Color = System.Drawing.Color.Silver
        Series3.Name = "Vertical"
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series4.Color = System.Drawing.Color.Red
        Series4.Legend = "Legend1"
        Series4.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Circle
        Series4.Name = "Negative"
        Series5.ChartArea = "ChartArea1"
        Series5.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series5.Color = System.Drawing.Color.Red
        Series5.Legend = "Legend1"
        Series5.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Square
        Series5.Name = "Positive"
        Series6.ChartArea = "ChartArea1"
        Series6.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series6.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Series6.Name = "NegativeAdjusted"
        Series7.ChartArea = "ChartArea1"
        Series7.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series7.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Series7.Name = "PositiveAdjusted"
        Series8.ChartArea = "ChartArea1"
        Series8.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series8.Color = System.Drawing.Color.Blue
        Series8.Name = "NegativeYAdj"
        Series9.ChartArea = "ChartArea1"
        Series9.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series9.Color = System.Drawing.Color.Blue
        Series9.Name = "PositiveYAdj"
        Me.Cht_Curve.Series.Add(Series1)
        Me.Cht_Curve.Series.Add(Series2)
        Me.Cht_Curve.Series.Add(Series3)
        Me.Cht_Curve.Series.Add(Series4)
        Me.Cht_Curve.Series.Add(Series5)
        Me.Cht_Curve.Series.Add(Series6)
        Me.Cht_Curve.Series.Add(Series7)
        Me.Cht_Curve.Series.Add(Series8)
        Me.Cht_Curve.Series.Add(Series9)
        Me.Cht_Curve.Size = New System.Drawing.Size(758, 446)
        Me.Cht_Curve.TabIndex = 32
        Me.Cht_Curve.Text = "Chart1"
        Me.Cht_Curve.Visible = False
        '
        'Txb_samples
        '
        Me.Txb_samples.Location = New System.Drawing.Point(173, 38)
        Me.Txb_samples.Name = "Txb_samples"
        Me.Txb_samples.Size = New System.Drawing.Size(79, 20)
        Me.Txb_samples.TabIndex = 4
        '
        'Lbl_samples
        '
        Me.Lbl_samples.Location = New System.Drawing.Point(170, 22)
        Me.Lbl_samples.Name = "Lbl_samples"
        Me.Lbl_samples.Size = New System.Drawing.Size(66, 13)
        Me.Lbl_samples.TabIndex = 18
        Me.Lbl_samples.Text = "Samples"
        '
        'Lbl_timeInterval
        '
        Me.Lbl_timeInterval.Location = New System.Drawing.Point(170, 61)
        Me.Lbl_timeInterval.Name = "Lbl_timeInterval"
        Me.Lbl_timeInterval.Size = New System.Drawing.Size(66, 13)
        Me.Lbl_timeInterval.TabIndex = 17
        Me.Lbl_timeInterval.Text = "Interval (ms)"
        '
        'Txb_timeInterval
        '
        Me.Txb_timeInterval.Location = New System.Drawing.Point(173, 78)
        Me.Txb_timeInterval.Name = "Txb_timeInterval"
        Me.Txb_timeInterval.Size = New System.Drawing.Size(79, 20)
        Me.Txb_timeInterval.TabIndex = 5
        '
        'Cbx_plynomial
        '
        Me.Cbx_plynomial.FormattingEnabled = True
        Me.Cbx_plynomial.Items.AddRange(New Object() {"Not Active", "Active"})
        Me.Cbx_plynomial.Location = New System.Drawing.Point(4, 38)
        Me.Cbx_plynomial.Name = "Cbx_plynomial"
        Me.Cbx_plynomial.Size = New System.Drawing.Size(79, 21)
        Me.Cbx_plynomial.TabIndex = 0
        '
        'Lbl_Polynomial
        '
        Me.Lbl_Polynomial.AutoSize = True
        Me.Lbl_Polynomial.Location = New System.Drawing.Point(4, 22)
        Me.Lbl_Polynomial.Name = "Lbl_Polynomial"
        Me.Lbl_Polynomial.Size = New System.Drawing.Size(57, 13)
        Me.Lbl_Polynomial.TabIndex = 39
        Me.Lbl_Polynomial.Text = "Polynomial"
        '
        'Lbl_min
        '
        Me.Lbl_min.Location = New System.Drawing.Point(86, 22)
        Me.Lbl_min.Name = "Lbl_min"
        Me.Lbl_min.Size = New System.Drawing.Size(66, 13)
        Me.Lbl_min.TabIndex = 15
        Me.Lbl_min.Text = "Min"
        '
        'LblMax
        '
        Me.LblMax.Location = New System.Drawing.Point(86, 61)
        Me.LblMax.Name = "LblMax"
        Me.LblMax.Size = New System.Drawing.Size(66, 13)
        Me.LblMax.TabIndex = 16
        Me.LblMax.Text = "Max"
        '
        'Txb_limitMin
        '
        Me.Txb_limitMin.Location = New System.Drawing.Point(88, 38)
        Me.Txb_limitMin.Name = "Txb_limitMin"
        Me.Txb_limitMin.Size = New System.Drawing.Size(79, 20)
        Me.Txb_limitMin.TabIndex = 2
        '
        'Txb_limitMax
        '
        Me.Txb_limitMax.Location = New System.Drawing.Point(88, 78)
        Me.Txb_limitMax.Name = "Txb_limitMax"
        Me.Txb_limitMax.Size = New System.Drawing.Size(79, 20)
        Me.Txb_limitMax.TabIndex = 3
        '
        'Txb_reference
        '
        Me.Txb_reference.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txb_reference.Location = New System.Drawing.Point(258, 38)
        Me.Txb_reference.Name = "Txb_reference"
        Me.Txb_reference.ReadOnly = True
        Me.Txb_reference.Size = New System.Drawing.Size(79, 20)
        Me.Txb_reference.TabIndex = 6
        '
        'Btn_ReadSingle
        '
        Me.Btn_ReadSingle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_ReadSingle.Location = New System.Drawing.Point(665, 78)
        Me.Btn_ReadSingle.Name = "Btn_ReadSingle"
        Me.Btn_ReadSingle.Size = New System.Drawing.Size(83, 38)
        Me.Btn_ReadSingle.TabIndex = 11
        Me.Btn_ReadSingle.Text = "Single read"
        Me.Btn_ReadSingle.UseVisualStyleBackColor = True
        '
        'Lbl_Reference
        '
        Me.Lbl_Reference.Location = New System.Drawing.Point(255, 22)
        Me.Lbl_Reference.Name = "Lbl_Reference"
        Me.Lbl_Reference.Size = New System.Drawing.Size(66, 13)
        Me.Lbl_Reference.TabIndex = 41
        Me.Lbl_Reference.Text = "Reference"
        '
        'Lbl_value
        '
        Me.Lbl_value.AutoSize = True
        Me.Lbl_value.Location = New System.Drawing.Point(255, 65)
        Me.Lbl_value.Name = "Lbl_value"
        Me.Lbl_value.Size = New System.Drawing.Size(74, 13)
        Me.Lbl_value.TabIndex = 45
        Me.Lbl_value.Text = "Readed value"
        '
        'Txb_readedVal
        '
        Me.Txb_readedVal.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txb_readedVal.Location = New System.Drawing.Point(258, 78)
        Me.Txb_readedVal.Name = "Txb_readedVal"
        Me.Txb_readedVal.ReadOnly = True
        Me.Txb_readedVal.Size = New System.Drawing.Size(79, 20)
        Me.Txb_readedVal.TabIndex = 7
        '
        'Btn_AutomaticRead
        '
        Me.Btn_AutomaticRead.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_AutomaticRead.Location = New System.Drawing.Point(665, 36)
        Me.Btn_AutomaticRead.Name = "Btn_AutomaticRead"
        Me.Btn_AutomaticRead.Size = New System.Drawing.Size(83, 37)
        Me.Btn_AutomaticRead.TabIndex = 10
        Me.Btn_AutomaticRead.Text = "Auto read"
        Me.Btn_AutomaticRead.UseVisualStyleBackColor = True
        '
        'CrlMonitorElm_X
        '
        Me.CrlMonitorElm_X.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlMonitorElm_X.Location = New System.Drawing.Point(343, 38)
        Me.CrlMonitorElm_X.Name = "CrlMonitorElm_X"
        Me.CrlMonitorElm_X.Size = New System.Drawing.Size(104, 79)
        Me.CrlMonitorElm_X.TabIndex = 8
        '
        'CrlMonitorElm_Y
        '
        Me.CrlMonitorElm_Y.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlMonitorElm_Y.Location = New System.Drawing.Point(453, 38)
        Me.CrlMonitorElm_Y.Name = "CrlMonitorElm_Y"
        Me.CrlMonitorElm_Y.Size = New System.Drawing.Size(104, 79)
        Me.CrlMonitorElm_Y.TabIndex = 9
        '
        'Lbl_Overflow
        '
        Me.Lbl_Overflow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Overflow.AutoSize = True
        Me.Lbl_Overflow.BackColor = System.Drawing.Color.Red
        Me.Lbl_Overflow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Overflow.Location = New System.Drawing.Point(673, 19)
        Me.Lbl_Overflow.Name = "Lbl_Overflow"
        Me.Lbl_Overflow.Size = New System.Drawing.Size(66, 16)
        Me.Lbl_Overflow.TabIndex = 52
        Me.Lbl_Overflow.Text = "overflow"
        Me.Lbl_Overflow.Visible = False
        '
        'Lbl_Xvalue
        '
        Me.Lbl_Xvalue.AutoSize = True
        Me.Lbl_Xvalue.Location = New System.Drawing.Point(340, 22)
        Me.Lbl_Xvalue.Name = "Lbl_Xvalue"
        Me.Lbl_Xvalue.Size = New System.Drawing.Size(43, 13)
        Me.Lbl_Xvalue.TabIndex = 53
        Me.Lbl_Xvalue.Text = "X value"
        '
        'Lbl_YValue
        '
        Me.Lbl_YValue.AutoSize = True
        Me.Lbl_YValue.Location = New System.Drawing.Point(450, 22)
        Me.Lbl_YValue.Name = "Lbl_YValue"
        Me.Lbl_YValue.Size = New System.Drawing.Size(43, 13)
        Me.Lbl_YValue.TabIndex = 54
        Me.Lbl_YValue.Text = "Y value"
        '
        'Lbl_type
        '
        Me.Lbl_type.AutoSize = True
        Me.Lbl_type.Location = New System.Drawing.Point(4, 62)
        Me.Lbl_type.Name = "Lbl_type"
        Me.Lbl_type.Size = New System.Drawing.Size(31, 13)
        Me.Lbl_type.TabIndex = 56
        Me.Lbl_type.Text = "Type"
        '
        'Cbx_type
        '
        Me.Cbx_type.FormattingEnabled = True
        Me.Cbx_type.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.Cbx_type.Location = New System.Drawing.Point(4, 78)
        Me.Cbx_type.Name = "Cbx_type"
        Me.Cbx_type.Size = New System.Drawing.Size(79, 21)
        Me.Cbx_type.TabIndex = 1
        '
        'Cbx_Conversion
        '
        Me.Cbx_Conversion.FormattingEnabled = True
        Me.Cbx_Conversion.Location = New System.Drawing.Point(563, 38)
        Me.Cbx_Conversion.Name = "Cbx_Conversion"
        Me.Cbx_Conversion.Size = New System.Drawing.Size(96, 21)
        Me.Cbx_Conversion.TabIndex = 57
        '
        'Lbl_Conversion
        '
        Me.Lbl_Conversion.Location = New System.Drawing.Point(560, 22)
        Me.Lbl_Conversion.Name = "Lbl_Conversion"
        Me.Lbl_Conversion.Size = New System.Drawing.Size(66, 13)
        Me.Lbl_Conversion.TabIndex = 58
        Me.Lbl_Conversion.Text = "Reference"
        '
        'Ckb_positiveOnly
        '
        Me.Ckb_positiveOnly.AutoSize = True
        Me.Ckb_positiveOnly.Location = New System.Drawing.Point(563, 84)
        Me.Ckb_positiveOnly.Name = "Ckb_positiveOnly"
        Me.Ckb_positiveOnly.Size = New System.Drawing.Size(86, 17)
        Me.Ckb_positiveOnly.TabIndex = 59
        Me.Ckb_positiveOnly.Text = "Only positive"
        Me.Ckb_positiveOnly.UseVisualStyleBackColor = True
        Me.Ckb_positiveOnly.Visible = False
        '
        'Ckb_extMonitor
        '
        Me.Ckb_extMonitor.AutoSize = True
        Me.Ckb_extMonitor.Location = New System.Drawing.Point(563, 61)
        Me.Ckb_extMonitor.Name = "Ckb_extMonitor"
        Me.Ckb_extMonitor.Size = New System.Drawing.Size(77, 17)
        Me.Ckb_extMonitor.TabIndex = 60
        Me.Ckb_extMonitor.Text = "Ext Sensor"
        Me.Ckb_extMonitor.UseVisualStyleBackColor = True
        Me.Ckb_extMonitor.Visible = False
        '
        'CtrlParam_TpLinFnct
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Controls.Add(Me.Ckb_extMonitor)
        Me.Controls.Add(Me.Ckb_positiveOnly)
        Me.Controls.Add(Me.Lbl_Conversion)
        Me.Controls.Add(Me.Cbx_Conversion)
        Me.Controls.Add(Me.Lbl_type)
        Me.Controls.Add(Me.Cbx_type)
        Me.Controls.Add(Me.Lbl_YValue)
        Me.Controls.Add(Me.Lbl_Xvalue)
        Me.Controls.Add(Me.CrlMonitorElm_Y)
        Me.Controls.Add(Me.CrlMonitorElm_X)
        Me.Controls.Add(Me.Txb_readedVal)
        Me.Controls.Add(Me.Lbl_Overflow)
        Me.Controls.Add(Me.Btn_AutomaticRead)
        Me.Controls.Add(Me.Lbl_value)
        Me.Controls.Add(Me.Txb_reference)
        Me.Controls.Add(Me.Lbl_Reference)
        Me.Controls.Add(Me.Lbl_Polynomial)
        Me.Controls.Add(Me.Btn_ReadSingle)
        Me.Controls.Add(Me.Cbx_plynomial)
        Me.Controls.Add(Me.Txb_timeInterval)
        Me.Controls.Add(Me.Txb_limitMax)
        Me.Controls.Add(Me.Cht_Curve)
        Me.Controls.Add(Me.Txb_samples)
        Me.Controls.Add(Me.Txb_limitMin)
        Me.Controls.Add(Me.Lbl_samples)
        Me.Controls.Add(Me.Lbl_timeInterval)
        Me.Controls.Add(Me.LblMax)
        Me.Controls.Add(Me.Lbl_min)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Name = "CtrlParam_TpLinFnct"
        Me.Size = New System.Drawing.Size(758, 561)
        Me.Controls.SetChildIndex(Me.Lbl_min, 0)
        Me.Controls.SetChildIndex(Me.LblMax, 0)
        Me.Controls.SetChildIndex(Me.Lbl_timeInterval, 0)
        Me.Controls.SetChildIndex(Me.Lbl_samples, 0)
        Me.Controls.SetChildIndex(Me.Txb_limitMin, 0)
        Me.Controls.SetChildIndex(Me.Txb_samples, 0)
        Me.Controls.SetChildIndex(Me.Cht_Curve, 0)
        Me.Controls.SetChildIndex(Me.Txb_limitMax, 0)
        Me.Controls.SetChildIndex(Me.Txb_timeInterval, 0)
        Me.Controls.SetChildIndex(Me.Cbx_plynomial, 0)
        Me.Controls.SetChildIndex(Me.Btn_ReadSingle, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Polynomial, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Reference, 0)
        Me.Controls.SetChildIndex(Me.Txb_reference, 0)
        Me.Controls.SetChildIndex(Me.Lbl_value, 0)
        Me.Controls.SetChildIndex(Me.Btn_AutomaticRead, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Overflow, 0)
        Me.Controls.SetChildIndex(Me.Txb_readedVal, 0)
        Me.Controls.SetChildIndex(Me.CrlMonitorElm_X, 0)
        Me.Controls.SetChildIndex(Me.CrlMonitorElm_Y, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Xvalue, 0)
        Me.Controls.SetChildIndex(Me.Lbl_YValue, 0)
        Me.Controls.SetChildIndex(Me.Cbx_type, 0)
        Me.Controls.SetChildIndex(Me.Lbl_type, 0)
        Me.Controls.SetChildIndex(Me.Cbx_Conversion, 0)
        Me.Controls.SetChildIndex(Me.Lbl_Conversion, 0)
        Me.Controls.SetChildIndex(Me.Ckb_positiveOnly, 0)
        Me.Controls.SetChildIndex(Me.Ckb_extMonitor, 0)
        CType(Me.Cht_Curve, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cht_Curve As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Txb_samples As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_samples As System.Windows.Forms.Label
    Friend WithEvents Lbl_timeInterval As System.Windows.Forms.Label
    Friend WithEvents Txb_timeInterval As System.Windows.Forms.TextBox
    Friend WithEvents Cbx_plynomial As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Polynomial As System.Windows.Forms.Label
    Friend WithEvents Lbl_min As System.Windows.Forms.Label
    Friend WithEvents LblMax As System.Windows.Forms.Label
    Friend WithEvents Txb_limitMin As System.Windows.Forms.TextBox
    Friend WithEvents Txb_limitMax As System.Windows.Forms.TextBox
    Friend WithEvents Txb_reference As System.Windows.Forms.TextBox
    Friend WithEvents Btn_ReadSingle As System.Windows.Forms.Button
    Friend WithEvents Lbl_Reference As System.Windows.Forms.Label
    Friend WithEvents Lbl_value As System.Windows.Forms.Label
    Friend WithEvents Txb_readedVal As System.Windows.Forms.TextBox
    Friend WithEvents Btn_AutomaticRead As System.Windows.Forms.Button
    Friend WithEvents CrlMonitorElm_X As SolneBex.CrlMonitorElm
    Friend WithEvents CrlMonitorElm_Y As SolneBex.CrlMonitorElm
    Friend WithEvents Lbl_Overflow As System.Windows.Forms.Label
    Friend WithEvents Lbl_Xvalue As System.Windows.Forms.Label
    Friend WithEvents Lbl_YValue As System.Windows.Forms.Label
    Friend WithEvents Lbl_type As System.Windows.Forms.Label
    Friend WithEvents Cbx_type As System.Windows.Forms.ComboBox
    Friend WithEvents Cbx_Conversion As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Conversion As System.Windows.Forms.Label
    Friend WithEvents Ckb_positiveOnly As System.Windows.Forms.CheckBox
    Friend WithEvents Timer_AutRead As System.Windows.Forms.Timer
    Friend WithEvents Ckb_extMonitor As System.Windows.Forms.CheckBox

End Class
