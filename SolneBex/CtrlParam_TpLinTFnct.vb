Imports IxdeDex.Communication.SOLVETROProtocol

''' <summary>
''' Editor of a point table (LINT_FNCT): interpolation type, points in use and the negative and
''' positive x/y points, each a 16-bit value. The expanded view adds the chart, the X/Y monitors
''' and the single and automatic read of the Y monitor at each point's X.
''' </summary>
Public Class CtrlParam_TpLinTFnct
    Inherits CtrlParam_Tp

    'data
    Private _Val As New stc_Frm_Var_LinTFnc
    Private _Config As TpLinTFnct_Config
    Private Const MIN_TIME_INTERVAL As Integer = 1000
    Private Const MAX_TIME_INTERVAL As Integer = 10000
    ''' <summary>
    ''' Table values are in ±32767 units and the forced reference in ±24000 units, as in
    ''' TpLinFnct (Cf_global_limit_control).
    ''' </summary>
    Private Const TAB_SCALE As Double = 32767
    Private Const REF_SCALE As Double = 24000
    ''' <summary>
    ''' These follow the order the designer adds the series: 0 Horizontal, 1 Vertical, 2 Negative,
    ''' 3 Positive.
    ''' </summary>
    Private Const NEGATIVE_CURVE_INDEX As Integer = 2
    Private Const POSITIVE_CURVE_INDEX As Integer = 3
    Private Const AXIS_LIMIT As Integer = 39320
    Private timeInterval As Integer = MIN_TIME_INTERVAL
    Private isForceOn As Boolean
    Private isLoading As Boolean
    Private AutRead_Row As Integer

    '-----------------------------------------
    'public declaretions
    '-----------------------------------------
    Public Shadows Event ValChange As EventHandler

    Public Event ParamSend As EventHandler

    Public Event ForceRef As EventHandler

    'propoerty
    Public Overrides Property Ppar() As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow
        Set(ByVal Value As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow)
            MyBase.Ppar = Value
            Me._Val = Value.Val_Var_LinTFnc
            Me.isLoading = True
            Me.Load_parameters()
            Me.isLoading = False
        End Set
        Get
            Return (MyBase.Ppar)
        End Get
    End Property

    Private Sub CtrlParam_TpLinTFnct_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Undoes the AddControl calls and the config link made in Load.
        FrmMain.Instance.CrlMonitor.RemoveControl(Me.CrlMonitorElm_X)
        FrmMain.Instance.CrlMonitor.RemoveControl(Me.CrlMonitorElm_Y)
        If Me._Config IsNot Nothing Then
            Me.Config_UpdateRequest(Me, e)
            RemoveHandler Me._Config.UpdateRequest, AddressOf Me.Config_UpdateRequest
        End If
    End Sub

    Private Sub CtrlParam_TpLinTFnct_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' load conversion
        Cbx_Conversion.DataSource = [Enum].GetValues(GetType(ClsHwCom_Unit.DataConversion))
        'insert element in xy control monitor
        FrmMain.Instance.CrlMonitor.AddControl(Me.CrlMonitorElm_X)
        FrmMain.Instance.CrlMonitor.AddControl(Me.CrlMonitorElm_Y)
        FrmMain.Instance.CrlMonitor.ListUpdateMon()
        Me.LinkConfig()
        Me.Txb_timeInterval.Text = CStr(Me.timeInterval)
        'create graph references
        Me.Cht_Curve.Series.Item(0).Points.AddXY(-AXIS_LIMIT, 0)                    'Horizontal line
        Me.Cht_Curve.Series.Item(0).Points.AddXY(AXIS_LIMIT, 0)
        Me.Cht_Curve.Series.Item(1).Points.AddXY(0, -AXIS_LIMIT)                    'vertical line
        Me.Cht_Curve.Series.Item(1).Points.AddXY(0, AXIS_LIMIT)
        ' load parameters
        Me.isLoading = True
        Me.Load_parameters()
        Me.isLoading = False
    End Sub

    ''' <summary>
    ''' Finds this parameter's settings in the app config, or adds them, and applies them. The
    ''' config asks for them back through UpdateRequest before the app config is saved. Linked once.
    ''' </summary>
    Private Sub LinkConfig()
        If Me._par Is Nothing Or Me._Config IsNot Nothing Then Return
        Dim list As List(Of TpLinTFnct_Config) = FrmMain.Instance.FileMan.LocalStoreApp.LinearizationFormConfig
        Me._Config = list.Find(Function(c) c.ParName = Me._par.Name)
        If Me._Config Is Nothing Then
            Me._Config = New TpLinTFnct_Config With {.ParName = Me._par.Name}
            list.Add(Me._Config)
        End If
        ' The monitor lists are filled only while connected.
        If Me.CrlMonitorElm_X.MonRow IsNot Nothing Then
            Me.CrlMonitorElm_X.SelMonitorByName(Me._Config.MonX)
            Me.CrlMonitorElm_Y.SelMonitorByName(Me._Config.MonY)
        End If
        If Me._Config.Conversion > -1 And Me._Config.Conversion < Me.Cbx_Conversion.Items.Count Then
            Me.Cbx_Conversion.SelectedIndex = Me._Config.Conversion
        End If
        Me.timeInterval = Me._Config.TimeInterval
        AddHandler Me._Config.UpdateRequest, AddressOf Me.Config_UpdateRequest
    End Sub

    Private Sub Config_UpdateRequest(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Names are kept when no monitor has been chosen, e.g. while not connected.
        If Me.CrlMonitorElm_X.MonRowReq IsNot Nothing Then Me._Config.MonX = Me.CrlMonitorElm_X.MonRowReq.Mon.Name
        If Me.CrlMonitorElm_Y.MonRowReq IsNot Nothing Then Me._Config.MonY = Me.CrlMonitorElm_Y.MonRowReq.Mon.Name
        Me._Config.Conversion = Me.Cbx_Conversion.SelectedIndex
        Me._Config.TimeInterval = Me.timeInterval
    End Sub

    Private Sub Load_parameters()
        Try
            ' Decodes the raw bytes once with the row's Format, which may give the point counts.
            Me._Val.InitializeInfo(Me._par.Format)
            If Me.Cbx_type.Items.Count > CInt(Me._Val.Type) Then
                Me.Cbx_type.SelectedIndex = CInt(Me._Val.Type)
            End If
            Me.Txb_NptsN.Text = CStr(Me._Val.Npts_n)
            Me.Txb_NptsP.Text = CStr(Me._Val.Npts_p)
            Me.ShowPoints()
        Catch ex As Exception
            Debug.WriteLine("Load_parameters - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Table rows are the negative points, then the positive ones. Gives the arrays and index of
    ''' the point shown in a row.
    ''' </summary>
    Private Sub GetPoint(ByVal row As Integer, ByRef xs() As Integer, ByRef ys() As Integer, ByRef idx As Integer)
        If row < Me._Val.xn.Length Then
            xs = Me._Val.xn
            ys = Me._Val.yn
            idx = row
        Else
            xs = Me._Val.xp
            ys = Me._Val.yp
            idx = row - Me._Val.xn.Length
        End If
    End Sub

    ''' <summary>
    ''' Npts_n and Npts_p give the points in use; the others stay in the table, greyed, and are
    ''' left out of the chart and of the automatic read.
    ''' </summary>
    Private Function IsActive(ByVal row As Integer) As Boolean
        Dim xs() As Integer = Nothing
        Dim ys() As Integer = Nothing
        Dim idx As Integer
        Me.GetPoint(row, xs, ys, idx)
        Return idx < If(xs Is Me._Val.xn, Me._Val.Npts_n, Me._Val.Npts_p)
    End Function

    Private Sub ShowPoints()
        Dim xs() As Integer = Nothing
        Dim ys() As Integer = Nothing
        Dim idx As Integer
        Me.Dgv_Points.Rows.Clear()
        For row As Integer = 0 To Me._Val.xn.Length + Me._Val.xp.Length - 1
            Me.GetPoint(row, xs, ys, idx)
            Me.Dgv_Points.Rows.Add(If(xs Is Me._Val.xn, "N", "P"), idx, xs(idx), ys(idx))
            If Not Me.IsActive(row) Then Me.Dgv_Points.Rows(row).DefaultCellStyle.ForeColor = Color.Gray
        Next
        Me.DrawCurve()
    End Sub

    Private Sub DrawCurve()
        Dim chType As DataVisualization.Charting.SeriesChartType
        Select Case Me._Val.Type
            Case en_Frm_Var_LinType.DIS
                chType = DataVisualization.Charting.SeriesChartType.Point
            Case en_Frm_Var_LinType.SPLINE
                chType = DataVisualization.Charting.SeriesChartType.Spline
            Case Else
                chType = DataVisualization.Charting.SeriesChartType.Line
        End Select
        Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).ChartType = chType
        Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).ChartType = chType
        Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points.Clear()
        Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points.Clear()
        For i As Integer = 0 To Math.Min(Me._Val.Npts_n, Me._Val.xn.Length) - 1
            Me.Cht_Curve.Series.Item(NEGATIVE_CURVE_INDEX).Points.AddXY(Me._Val.xn(i), Me._Val.yn(i))
        Next
        For i As Integer = 0 To Math.Min(Me._Val.Npts_p, Me._Val.xp.Length) - 1
            Me.Cht_Curve.Series.Item(POSITIVE_CURVE_INDEX).Points.AddXY(Me._Val.xp(i), Me._Val.yp(i))
        Next
        Me.Cht_Curve.Refresh()
    End Sub

    Private Sub Dgv_Points_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv_Points.CellEndEdit
        Dim xs() As Integer = Nothing
        Dim ys() As Integer = Nothing
        Dim idx As Integer
        Dim val As Short
        Me.GetPoint(e.RowIndex, xs, ys, idx)
        Dim values() As Integer = If(e.ColumnIndex = Me.Col_X.Index, xs, ys)
        Dim cell As DataGridViewCell = Me.Dgv_Points.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' A value that is not a 16-bit integer is dropped and the previous one shown again.
        If Short.TryParse(CStr(cell.Value), val) AndAlso values(idx) <> val Then
            values(idx) = val
            Me.DrawCurve()
            Me.SendParameters(sender)
        End If
        cell.Value = values(idx)
    End Sub

    ''' <summary>
    ''' Returns the typed value when it is an integer within min..max, otherwise old; the text box
    ''' shows the result.
    ''' </summary>
    Private Function Txb_ReadValue(ByVal txb As TextBox, ByVal old As Integer, ByVal min As Integer, ByVal max As Integer) As Integer
        Dim val As Integer
        If Not Integer.TryParse(txb.Text, val) OrElse val < min OrElse val > max Then val = old
        txb.Text = CStr(val)
        Return val
    End Function

    Private Sub Txb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_NptsN.Leave, Txb_NptsP.Leave, Txb_timeInterval.Leave
        Dim nptsN As Integer
        Dim nptsP As Integer
        ' handle the leave of the tex field
        Me.timeInterval = Me.Txb_ReadValue(Me.Txb_timeInterval, Me.timeInterval, MIN_TIME_INTERVAL, MAX_TIME_INTERVAL)
        nptsN = Me.Txb_ReadValue(Me.Txb_NptsN, Me._Val.Npts_n, 0, Me._Val.xn.Length)
        nptsP = Me.Txb_ReadValue(Me.Txb_NptsP, Me._Val.Npts_p, 0, Me._Val.xp.Length)
        If nptsN <> Me._Val.Npts_n Or nptsP <> Me._Val.Npts_p Then
            Me._Val.Npts_n = nptsN
            Me._Val.Npts_p = nptsP
            Me.ShowPoints()
            Me.SendParameters(sender)
        End If
    End Sub

    Private Sub Txb_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_NptsN.KeyUp, Txb_NptsP.KeyUp, Txb_timeInterval.KeyUp
        ' Enter applies the value at once.
        If e.KeyValue = Keys.Enter Then
            Txb_Leave(sender, e)
        End If
    End Sub

    Private Sub Cbx_type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_type.SelectedIndexChanged
        Me._Val.Type = CType(Me.Cbx_type.SelectedIndex, en_Frm_Var_LinType)
        Me.DrawCurve()
        Me.SendParameters(sender)
    End Sub

    ''' <summary>
    ''' Forces the reference at the X of a row's point.
    ''' </summary>
    Private Sub ForcePoint(ByVal row As Integer)
        Dim xs() As Integer = Nothing
        Dim ys() As Integer = Nothing
        Dim idx As Integer
        Me.GetPoint(row, xs, ys, idx)
        Me.ForceOn(CSng(xs(idx) * REF_SCALE / TAB_SCALE))
    End Sub

    ''' <summary>
    ''' Stores the Y monitor sample as the Y of a row's point. As in TpLinFnct's automatic read,
    ''' the negative side stores it with its sign changed.
    ''' </summary>
    Private Sub ReadPoint(ByVal row As Integer)
        Dim xs() As Integer = Nothing
        Dim ys() As Integer = Nothing
        Dim idx As Integer
        Dim val As Double
        Me.GetPoint(row, xs, ys, idx)
        val = Convert.ToDouble(Me.CrlMonitorElm_Y.GetSample()) * TAB_SCALE / REF_SCALE
        If xs Is Me._Val.xn Then val = -val
        ys(idx) = CInt(Math.Max(Short.MinValue, Math.Min(Short.MaxValue, val)))
        Me.Dgv_Points.Rows(row).Cells(Me.Col_Y.Index).Value = ys(idx)
    End Sub

    Private Sub Btn_ReadSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ReadSingle.Click
        ' Needs a selected row and a non-empty monitor Y text. Thread.Sleep blocks the UI for 2 s
        ' between forcing and sampling.
        If Me.Dgv_Points.CurrentRow Is Nothing Or CrlMonitorElm_Y.Txb_Mon.Text = "" Then
            Return
        End If
        Me.ForcePoint(Me.Dgv_Points.CurrentRow.Index)
        System.Threading.Thread.Sleep(2000)
        Me.ReadPoint(Me.Dgv_Points.CurrentRow.Index)
        Me.DrawCurve()
        Me.SendParameters(sender)
    End Sub

    ''' <summary>
    ''' Returns the next row in use after row, or -1.
    ''' </summary>
    Private Function NextActiveRow(ByVal row As Integer) As Integer
        For row = row + 1 To Me.Dgv_Points.Rows.Count - 1
            If Me.IsActive(row) Then Return row
        Next
        Return -1
    End Function

    Private Sub Btn_AutomaticRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AutomaticRead.Click
        Me.AutRead_Row = Me.NextActiveRow(-1)
        If Me.AutRead_Row = -1 Or CrlMonitorElm_Y.Txb_Mon.Text = "" Then
            Return
        End If
        Me.Btn_AutomaticRead.Enabled = False
        Me.ForcePoint(Me.AutRead_Row)
        Me.Timer_AutRead.Interval = Me.timeInterval
        Me.Timer_AutRead.Enabled = True
    End Sub

    Private Sub Timer_AutRead_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_AutRead.Tick
        ' Each tick reads the sample for the point forced on the previous tick and then forces the
        ' next one. After the last point the reference is released and the table sent.
        Me.ReadPoint(Me.AutRead_Row)
        Me.AutRead_Row = Me.NextActiveRow(Me.AutRead_Row)
        If Me.AutRead_Row <> -1 Then
            Me.ForcePoint(Me.AutRead_Row)
        Else
            Me.Timer_AutRead.Enabled = False
            Me.ForceOff()
            Me.DrawCurve()
            Me.SendParameters(sender)
            Me.Btn_AutomaticRead.Enabled = True
        End If
    End Sub

    Private Sub ForceOn(ByVal value As Single)
        Me.isForceOn = True
        FrmMain.Instance.CrlMonitor.SetReference(True, 0, CLng(value))
    End Sub

    Public Sub ForceOff()
        If Me.isForceOn Then
            FrmMain.Instance.CrlMonitor.SetReference(False, 0, 0)
            Me.isForceOn = False
        End If
    End Sub

    Public Sub SetPreview(ByVal preview As Boolean)
        Dim visibility As Boolean
        visibility = Not preview
        Me.Cht_Curve.Visible = visibility
        Me.CrlMonitorElm_X.Visible = visibility
        Me.CrlMonitorElm_Y.Visible = visibility
        Me.Lbl_Xvalue.Visible = visibility
        Me.Lbl_YValue.Visible = visibility
        Me.Btn_AutomaticRead.Visible = visibility
        Me.Btn_ReadSingle.Visible = visibility
        Me.Cbx_Conversion.Visible = visibility
        Me.Lbl_Conversion.Visible = visibility
        Me.Txb_timeInterval.Visible = visibility
        Me.Lbl_timeInterval.Visible = visibility
        'update the conversion from monitor 
        If Me.CrlMonitorElm_X.MonRowReq?.Mon?.Units IsNot Nothing Then
            Cbx_Conversion.SelectedIndex = CInt(Me.CrlMonitorElm_X.MonRowReq.Mon.Units.Conversion)
        End If
        Me.Refresh()
    End Sub

    Private Sub SendParameters(ByVal sender As Object)
        If Me.isLoading Then
            Debug.WriteLine("Send aborted for loading")
            Return
        End If
        Debug.WriteLine("Parameter sending")
        Try
            ' The whole parameter row, with _Val copied in, goes out through ValChange.
            Me._par.Val_Var_LinTFnc = Me._Val
            Dim e As New SendEventArgsParm(Me._par)
            RaiseEvent ValChange(sender, e)
        Catch ex As Exception
            Debug.WriteLine("SendParameters - " & ex.Message)
        End Try
    End Sub

    Private Sub Cbx_Conversion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_Conversion.SelectedIndexChanged
        If Me.CrlMonitorElm_X.MonRowReq?.Mon?.Units Is Nothing Or Me.CrlMonitorElm_Y.MonRowReq?.Mon?.Units Is Nothing Then
            Exit Sub
        End If
        Me.CrlMonitorElm_X.MonRowReq.Mon.Units.Conversion = CType(Me.Cbx_Conversion.SelectedIndex, ClsHwCom_Unit.DataConversion)
        Me.CrlMonitorElm_Y.MonRowReq.Mon.Units.Conversion = CType(Me.Cbx_Conversion.SelectedIndex, ClsHwCom_Unit.DataConversion)
    End Sub
End Class
