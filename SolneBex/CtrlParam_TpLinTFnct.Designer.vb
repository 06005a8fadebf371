<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlParam_TpLinTFnct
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
        Me.Cht_Curve = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Dgv_Points = New System.Windows.Forms.DataGridView()
        Me.Col_Side = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Idx = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Lbl_type = New System.Windows.Forms.Label()
        Me.Cbx_type = New System.Windows.Forms.ComboBox()
        Me.Lbl_NptsN = New System.Windows.Forms.Label()
        Me.Txb_NptsN = New System.Windows.Forms.TextBox()
        Me.Lbl_NptsP = New System.Windows.Forms.Label()
        Me.Txb_NptsP = New System.Windows.Forms.TextBox()
        Me.Lbl_timeInterval = New System.Windows.Forms.Label()
        Me.Txb_timeInterval = New System.Windows.Forms.TextBox()
        Me.Lbl_Xvalue = New System.Windows.Forms.Label()
        Me.Lbl_YValue = New System.Windows.Forms.Label()
        Me.CrlMonitorElm_X = New SolneBex.CrlMonitorElm()
        Me.CrlMonitorElm_Y = New SolneBex.CrlMonitorElm()
        Me.Lbl_Conversion = New System.Windows.Forms.Label()
        Me.Cbx_Conversion = New System.Windows.Forms.ComboBox()
        Me.Btn_AutomaticRead = New System.Windows.Forms.Button()
        Me.Btn_ReadSingle = New System.Windows.Forms.Button()
        Me.Timer_AutRead = New System.Windows.Forms.Timer(Me.components)
        CType(Me.Cht_Curve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dgv_Points, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Cht_Curve
        '
        Me.Cht_Curve.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        ChartArea1.AxisX.Interval = 32767.0R
        ChartArea1.AxisX.IntervalOffset = 6553.0R
        ChartArea1.AxisX.MajorGrid.Enabled = False
        ChartArea1.AxisX.Maximum = 39320.0R
        ChartArea1.AxisX.Minimum = -39320.0R
        ChartArea1.AxisY.Interval = 32767.0R
        ChartArea1.AxisY.IntervalOffset = 6553.0R
        ChartArea1.AxisY.MajorGrid.Enabled = False
        ChartArea1.AxisY.Maximum = 39320.0R
        ChartArea1.AxisY.Minimum = -39320.0R
        ChartArea1.Name = "ChartArea1"
        Me.Cht_Curve.ChartAreas.Add(ChartArea1)
        Me.Cht_Curve.Location = New System.Drawing.Point(256, 129)
        Me.Cht_Curve.Name = "Cht_Curve"
        Series1.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.Color = System.Drawing.Color.Silver
        Series1.Name = "Horizontal"
        Series2.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series2.Color = System.Drawing.Color.Silver
        Series2.Name = "Vertical"
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series3.Color = System.Drawing.Color.Red
        Series3.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Circle
        Series3.Name = "Negative"
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series4.Color = System.Drawing.Color.Red
        Series4.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Square
        Series4.Name = "Positive"
        Me.Cht_Curve.Series.Add(Series1)
        Me.Cht_Curve.Series.Add(Series2)
        Me.Cht_Curve.Series.Add(Series3)
        Me.Cht_Curve.Series.Add(Series4)
        Me.Cht_Curve.Size = New System.Drawing.Size(502, 432)
        Me.Cht_Curve.TabIndex = 32
        Me.Cht_Curve.Text = "Chart1"
        Me.Cht_Curve.Visible = False
        '
        'Dgv_Points
        '
        Me.Dgv_Points.AllowUserToAddRows = False
        Me.Dgv_Points.AllowUserToDeleteRows = False
        Me.Dgv_Points.AllowUserToResizeRows = False
        Me.Dgv_Points.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Dgv_Points.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Points.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Side, Me.Col_Idx, Me.Col_X, Me.Col_Y})
        Me.Dgv_Points.Location = New System.Drawing.Point(4, 129)
        Me.Dgv_Points.MultiSelect = False
        Me.Dgv_Points.Name = "Dgv_Points"
        Me.Dgv_Points.RowHeadersVisible = False
        Me.Dgv_Points.Size = New System.Drawing.Size(246, 432)
        Me.Dgv_Points.TabIndex = 12
        '
        'Col_Side
        '
        Me.Col_Side.HeaderText = "Side"
        Me.Col_Side.Name = "Col_Side"
        Me.Col_Side.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_Side.ReadOnly = True
        Me.Col_Side.Width = 40
        '
        'Col_Idx
        '
        Me.Col_Idx.HeaderText = "N."
        Me.Col_Idx.Name = "Col_Idx"
        Me.Col_Idx.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_Idx.ReadOnly = True
        Me.Col_Idx.Width = 40
        '
        'Col_X
        '
        Me.Col_X.HeaderText = "X"
        Me.Col_X.Name = "Col_X"
        Me.Col_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_X.Width = 70
        '
        'Col_Y
        '
        Me.Col_Y.HeaderText = "Y"
        Me.Col_Y.Name = "Col_Y"
        Me.Col_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_Y.Width = 70
        '
        'Lbl_type
        '
        Me.Lbl_type.AutoSize = True
        Me.Lbl_type.Location = New System.Drawing.Point(4, 22)
        Me.Lbl_type.Name = "Lbl_type"
        Me.Lbl_type.Size = New System.Drawing.Size(31, 13)
        Me.Lbl_type.TabIndex = 56
        Me.Lbl_type.Text = "Type"
        '
        'Cbx_type
        '
        Me.Cbx_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cbx_type.FormattingEnabled = True
        Me.Cbx_type.Items.AddRange(New Object() {"Disabled", "Linear", "Spline"})
        Me.Cbx_type.Location = New System.Drawing.Point(4, 38)
        Me.Cbx_type.Name = "Cbx_type"
        Me.Cbx_type.Size = New System.Drawing.Size(79, 21)
        Me.Cbx_type.TabIndex = 1
        '
        'Lbl_NptsN
        '
        Me.Lbl_NptsN.Location = New System.Drawing.Point(86, 22)
        Me.Lbl_NptsN.Name = "Lbl_NptsN"
        Me.Lbl_NptsN.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_NptsN.TabIndex = 15
        Me.Lbl_NptsN.Text = "Negative points"
        '
        'Txb_NptsN
        '
        Me.Txb_NptsN.Location = New System.Drawing.Point(88, 38)
        Me.Txb_NptsN.Name = "Txb_NptsN"
        Me.Txb_NptsN.Size = New System.Drawing.Size(79, 20)
        Me.Txb_NptsN.TabIndex = 2
        '
        'Lbl_NptsP
        '
        Me.Lbl_NptsP.Location = New System.Drawing.Point(86, 61)
        Me.Lbl_NptsP.Name = "Lbl_NptsP"
        Me.Lbl_NptsP.Size = New System.Drawing.Size(80, 13)
        Me.Lbl_NptsP.TabIndex = 16
        Me.Lbl_NptsP.Text = "Positive points"
        '
        'Txb_NptsP
        '
        Me.Txb_NptsP.Location = New System.Drawing.Point(88, 78)
        Me.Txb_NptsP.Name = "Txb_NptsP"
        Me.Txb_NptsP.Size = New System.Drawing.Size(79, 20)
        Me.Txb_NptsP.TabIndex = 3
        '
        'Lbl_timeInterval
        '
        Me.Lbl_timeInterval.Location = New System.Drawing.Point(170, 22)
        Me.Lbl_timeInterval.Name = "Lbl_timeInterval"
        Me.Lbl_timeInterval.Size = New System.Drawing.Size(66, 13)
        Me.Lbl_timeInterval.TabIndex = 17
        Me.Lbl_timeInterval.Text = "Interval (ms)"
        Me.Lbl_timeInterval.Visible = False
        '
        'Txb_timeInterval
        '
        Me.Txb_timeInterval.Location = New System.Drawing.Point(173, 38)
        Me.Txb_timeInterval.Name = "Txb_timeInterval"
        Me.Txb_timeInterval.Size = New System.Drawing.Size(79, 20)
        Me.Txb_timeInterval.TabIndex = 5
        Me.Txb_timeInterval.Visible = False
        '
        'Lbl_Xvalue
        '
        Me.Lbl_Xvalue.AutoSize = True
        Me.Lbl_Xvalue.Location = New System.Drawing.Point(340, 22)
        Me.Lbl_Xvalue.Name = "Lbl_Xvalue"
        Me.Lbl_Xvalue.Size = New System.Drawing.Size(43, 13)
        Me.Lbl_Xvalue.TabIndex = 53
        Me.Lbl_Xvalue.Text = "X value"
        Me.Lbl_Xvalue.Visible = False
        '
        'Lbl_YValue
        '
        Me.Lbl_YValue.AutoSize = True
        Me.Lbl_YValue.Location = New System.Drawing.Point(450, 22)
        Me.Lbl_YValue.Name = "Lbl_YValue"
        Me.Lbl_YValue.Size = New System.Drawing.Size(43, 13)
        Me.Lbl_YValue.TabIndex = 54
        Me.Lbl_YValue.Text = "Y value"
        Me.Lbl_YValue.Visible = False
        '
        'CrlMonitorElm_X
        '
        Me.CrlMonitorElm_X.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlMonitorElm_X.Location = New System.Drawing.Point(343, 38)
        Me.CrlMonitorElm_X.Name = "CrlMonitorElm_X"
        Me.CrlMonitorElm_X.Size = New System.Drawing.Size(104, 79)
        Me.CrlMonitorElm_X.TabIndex = 8
        Me.CrlMonitorElm_X.Visible = False
        '
        'CrlMonitorElm_Y
        '
        Me.CrlMonitorElm_Y.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlMonitorElm_Y.Location = New System.Drawing.Point(453, 38)
        Me.CrlMonitorElm_Y.Name = "CrlMonitorElm_Y"
        Me.CrlMonitorElm_Y.Size = New System.Drawing.Size(104, 79)
        Me.CrlMonitorElm_Y.TabIndex = 9
        Me.CrlMonitorElm_Y.Visible = False
        '
        'Lbl_Conversion
        '
        Me.Lbl_Conversion.Location = New System.Drawing.Point(560, 22)
        Me.Lbl_Conversion.Name = "Lbl_Conversion"
        Me.Lbl_Conversion.Size = New System.Drawing.Size(66, 13)
        Me.Lbl_Conversion.TabIndex = 58
        Me.Lbl_Conversion.Text = "Conversion"
        Me.Lbl_Conversion.Visible = False
        '
        'Cbx_Conversion
        '
        Me.Cbx_Conversion.FormattingEnabled = True
        Me.Cbx_Conversion.Location = New System.Drawing.Point(563, 38)
        Me.Cbx_Conversion.Name = "Cbx_Conversion"
        Me.Cbx_Conversion.Size = New System.Drawing.Size(96, 21)
        Me.Cbx_Conversion.TabIndex = 57
        Me.Cbx_Conversion.Visible = False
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
        Me.Btn_AutomaticRead.Visible = False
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
        Me.Btn_ReadSingle.Visible = False
        '
        'CtrlParam_TpLinTFnct
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Controls.Add(Me.Btn_ReadSingle)
        Me.Controls.Add(Me.Btn_AutomaticRead)
        Me.Controls.Add(Me.Cbx_Conversion)
        Me.Controls.Add(Me.Lbl_Conversion)
        Me.Controls.Add(Me.CrlMonitorElm_Y)
        Me.Controls.Add(Me.CrlMonitorElm_X)
        Me.Controls.Add(Me.Lbl_YValue)
        Me.Controls.Add(Me.Lbl_Xvalue)
        Me.Controls.Add(Me.Txb_timeInterval)
        Me.Controls.Add(Me.Lbl_timeInterval)
        Me.Controls.Add(Me.Txb_NptsP)
        Me.Controls.Add(Me.Lbl_NptsP)
        Me.Controls.Add(Me.Txb_NptsN)
        Me.Controls.Add(Me.Lbl_NptsN)
        Me.Controls.Add(Me.Cbx_type)
        Me.Controls.Add(Me.Lbl_type)
        Me.Controls.Add(Me.Dgv_Points)
        Me.Controls.Add(Me.Cht_Curve)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Name = "CtrlParam_TpLinTFnct"
        Me.Size = New System.Drawing.Size(758, 561)
        CType(Me.Cht_Curve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dgv_Points, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cht_Curve As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Dgv_Points As System.Windows.Forms.DataGridView
    Friend WithEvents Col_Side As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Idx As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Lbl_type As System.Windows.Forms.Label
    Friend WithEvents Cbx_type As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_NptsN As System.Windows.Forms.Label
    Friend WithEvents Txb_NptsN As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_NptsP As System.Windows.Forms.Label
    Friend WithEvents Txb_NptsP As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_timeInterval As System.Windows.Forms.Label
    Friend WithEvents Txb_timeInterval As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Xvalue As System.Windows.Forms.Label
    Friend WithEvents Lbl_YValue As System.Windows.Forms.Label
    Friend WithEvents CrlMonitorElm_X As SolneBex.CrlMonitorElm
    Friend WithEvents CrlMonitorElm_Y As SolneBex.CrlMonitorElm
    Friend WithEvents Lbl_Conversion As System.Windows.Forms.Label
    Friend WithEvents Cbx_Conversion As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_AutomaticRead As System.Windows.Forms.Button
    Friend WithEvents Btn_ReadSingle As System.Windows.Forms.Button
    Friend WithEvents Timer_AutRead As System.Windows.Forms.Timer

End Class
