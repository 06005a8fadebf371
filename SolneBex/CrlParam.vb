Imports IxdeDex.Communication.SOLVETROProtocol

''' <summary>
''' Parameter list: one grid row per Stc_ParRow, shown by name or alias. Simple values are edited in
''' the grid, the selected row also opens the editor of its VarType below the grid (Ctrl_TP). Every
''' accepted change updates the row in place and is passed on through ParmSend.
''' </summary>
Public Class CrlParam

    Public Event ParmSend As EventHandler
    Public Event AliasChange As EventHandler

    Private vCom As ClsHwCom
    Private _ParRow() As Stc_ParRow = {}
    Private _show_Alias As Boolean = False
    Private _Ctrl_TP As CtrlParam_Tp
    Private _UserLevel As Ctlr_Userlevel
    Private _SimpleMode As Boolean = False
    ' Set while an editor is being loaded, so the ValChange its own setters raise is not sent.
    Private _Loading As Boolean = False

    Public Property ExtendedConfig_Mode As Boolean
    Public Property ExtendedConfig_Supported As Boolean

    Public Property AliasMod As Boolean
        Get
            Return _show_Alias
        End Get
        Set(value As Boolean)
            If value = _show_Alias Then Exit Property
            _show_Alias = value
            Ckb_AliasView.Checked = value
            For Each gr As DataGridViewRow In DGW_Param.Rows
                FillRow(gr)
            Next
            RaiseEvent AliasChange(Me, New EventArgs)
        End Set
    End Property

    ''' <summary>
    ''' The editor shown under the grid; a new one replaces (and disposes) the previous one.
    ''' </summary>
    Public Property Ctrl_TP As CtrlParam_Tp
        Get
            Return _Ctrl_TP
        End Get
        Set(value As CtrlParam_Tp)
            If _Ctrl_TP IsNot Nothing Then
                Pnl_Editor.Controls.Remove(_Ctrl_TP)
                _Ctrl_TP.Dispose()
            End If
            _Ctrl_TP = value
            Btn_Expand.Visible = TypeOf value Is CtrlParam_TpLinFnct Or TypeOf value Is CtrlParam_TpLinTFnct Or TypeOf value Is CtrlParam_TpVarGainN
            If value IsNot Nothing Then
                value.Location = New Point(0, 0)
                Pnl_Editor.Controls.Add(value)
            End If
        End Set
    End Property

    Public Sub ListClear()
        ReDim _ParRow(-1)
        ' Clearing the rows can still select one of them, so the editor goes after.
        DGW_Param.Rows.Clear()
        Ctrl_TP = Nothing
    End Sub

    ''' <summary>
    ''' The rows are kept by reference, so edits land in the caller's list. comm may be Nothing for a
    ''' list loaded from a file. Each row listed is flagged for the printed report.
    ''' </summary>
    Public Sub ListAddPar(ByVal comm As ClsHwCom, ByVal ParamArray ParRow() As Stc_ParRow)
        vCom = comm
        ' A set not read or loaded yet has no rows (Nothing).
        If ParRow Is Nothing Then ParRow = {}
        _ParRow = _ParRow.Concat(ParRow).ToArray()
        For Each row As Stc_ParRow In ParRow
            If row IsNot Nothing Then
                Dim gr As DataGridViewRow = DGW_Param.Rows(DGW_Param.Rows.Add())
                gr.Tag = row
                row.print = True
                FillRow(gr)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Names are compared after trimming; Nothing when absent.
    ''' </summary>
    Public Function SearchParam(ByVal name As String) As Stc_ParRow
        For Each row As Stc_ParRow In _ParRow
            If row IsNot Nothing AndAlso row.Name.Trim = name.Trim Then
                Return row
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The raw value: Long for numbers and selections, String for strings, the value object for
    ''' structured types.
    ''' </summary>
    Public Function ValueParam(ByVal name As String) As Object
        Dim row As Stc_ParRow = SearchParam(name)
        If row Is Nothing Then Return Nothing
        If row.VarType = en_CfgVarType.FRM_VAR_TP_STRING Then Return row.Val_Var_String
        If IsSimple(row) Then Return row.Val
        Return row.VariableValue
    End Function

    ''' <summary>
    ''' Sets a row by name and sends it. value is a raw number, a String (a raw number as text, from
    ''' the TCP service, or the text of a string parameter) or a value object of the row's own type.
    ''' False when the row is missing or the value does not fit it.
    ''' </summary>
    Public Function ValueParamSet(ByVal name As String, ByVal value As Object) As Boolean
        Dim row As Stc_ParRow = SearchParam(name)
        If row Is Nothing OrElse value Is Nothing Then Return False

        If TypeOf value Is IConfigVariable Then
            If row.VariableValue Is Nothing OrElse value.GetType() IsNot row.VariableValue.GetType() Then Return False
            ' A value taken from another list is copied, so the two lists do not share it.
            If value IsNot row.VariableValue Then value = CType(value, IConfigVariable).Clone()
            row.VariableValue = value
        ElseIf row.VarType = en_CfgVarType.FRM_VAR_TP_STRING Then
            row.Val_Var_String = value.ToString
        Else
            Dim raw As Double
            If Not Double.TryParse(value.ToString, raw) OrElse Not SetRaw(row, CLng(raw)) Then Return False
        End If

        Refresh_Row(row)
        If _Ctrl_TP IsNot Nothing AndAlso _Ctrl_TP.Ppar Is row Then LoadEditor(_Ctrl_TP, row)
        RaiseEvent ParmSend(Me, New SendEventArgsParm(row))
        Return True
    End Function

    Public Sub SetUserLevel(ByVal UserLevel As Ctlr_Userlevel, Optional ByVal SimpleMode As Boolean = False)
        _UserLevel = UserLevel
        _SimpleMode = SimpleMode
        For Each gr As DataGridViewRow In DGW_Param.Rows
            FillRow(gr)
        Next
        If _Ctrl_TP IsNot Nothing Then _Ctrl_TP.Enabled = Editable(_Ctrl_TP.Ppar)
    End Sub

    ''' <summary>
    ''' Shows the rows again after other pages changed them, and reloads the open editor.
    ''' </summary>
    Public Sub Ctl_ReLoad()
        For Each gr As DataGridViewRow In DGW_Param.Rows
            FillRow(gr)
        Next
        If _Ctrl_TP IsNot Nothing Then LoadEditor(_Ctrl_TP, _Ctrl_TP.Ppar)
    End Sub

    Public Sub AppSetting(ByVal AppSet As ClsStoreApp_Prm)
        ' Set False first so the check box raises CheckedChanged even when already checked.
        Ckb_AliasView.Checked = False
        Ckb_AliasView.Checked = AppSet.Ckb_AliasView
        If AppSet.ColWidth IsNot Nothing AndAlso AppSet.ColWidth.Length = DGW_Param.Columns.Count Then
            For i As Integer = 0 To DGW_Param.Columns.Count - 1
                If DGW_Param.Columns(i).AutoSizeMode <> DataGridViewAutoSizeColumnMode.Fill Then
                    DGW_Param.Columns(i).Width = AppSet.ColWidth(i)
                End If
            Next
        End If
    End Sub

    Public Sub AppSettingUpdate(ByVal AppSet As ClsStoreApp_Prm)
        AppSet.Ckb_AliasView = Ckb_AliasView.Checked
        ReDim AppSet.ColWidth(DGW_Param.Columns.Count - 1)
        For i As Integer = 0 To DGW_Param.Columns.Count - 1
            AppSet.ColWidth(i) = DGW_Param.Columns(i).Width
        Next
    End Sub

    ' Numbers and selections hold a plain Long; the rest hold a value object.
    Private Shared Function IsSimple(ByVal row As Stc_ParRow) As Boolean
        Return row.VarType > en_CfgVarType.FRM_VAR_TP_NULL And row.VarType < en_CfgVarType.FRM_VAR_TP_STRUCT
    End Function

    ''' <summary>
    ''' The row's level (low bits of Atrib) against the user level, as the monitors do. In simple
    ''' mode nothing is edited by hand.
    ''' </summary>
    Private Function Editable(ByVal row As Stc_ParRow) As Boolean
        If _SimpleMode Or row Is Nothing Then Return False
        Dim lvl As Ctlr_Userlevel = If(_UserLevel, FrmMain.Instance.Ctlr_Userlevel_Main)
        Return lvl.GetParEnabled(row.Atrib)
    End Function

    ''' <summary>
    ''' Stores a raw value after the check its type allows: Min..Max for numbers, an entry of the
    ''' Format list for selections. Other types take no number.
    ''' </summary>
    Private Function SetRaw(ByVal row As Stc_ParRow, ByVal raw As Long) As Boolean
        If row.VarType = en_CfgVarType.FRM_VAR_TP_SEL_UCHAR Then
            If raw < 0 Or (Not String.IsNullOrEmpty(row.Format) AndAlso raw >= row.Format.Split(","c).Length) Then Return False
        ElseIf IsSimple(row) Then
            If raw < row.Min Or raw > row.Max Then Return False
        Else
            Return False
        End If
        row.Val = raw
        Return True
    End Function

    Private Sub FillRow(ByVal gr As DataGridViewRow)
        Dim row As Stc_ParRow = gr.Tag
        Dim useAlias As Boolean = _show_Alias AndAlso Not String.IsNullOrEmpty(row.AddInfo.AliasName)
        gr.Cells(Col_ID.Index).Value = row.ID_str
        gr.Cells(Col_Name.Index).Value = If(useAlias, row.AddInfo.AliasName, row.Name)
        gr.Cells(Col_Descr.Index).Value = If(useAlias, row.AddInfo.AliasDescription, row.Descr)
        gr.Cells(Col_Value.Index).Value = row.ConvertedValue
        If IsSimple(row) And row.VarType <> en_CfgVarType.FRM_VAR_TP_SEL_UCHAR And Not String.IsNullOrEmpty(row.Format) Then
            gr.Cells(Col_Unit.Index).Value = row.Format.Split(";"c)(0)
        Else
            gr.Cells(Col_Unit.Index).Value = ""
        End If
        Dim canEdit As Boolean = Editable(row)
        ' Structured values are edited only in their editor.
        gr.Cells(Col_Value.Index).ReadOnly = Not (canEdit And (IsSimple(row) Or row.VarType = en_CfgVarType.FRM_VAR_TP_STRING))
        gr.DefaultCellStyle.ForeColor = If(canEdit, SystemColors.ControlText, SystemColors.GrayText)
    End Sub

    Private Sub Refresh_Row(ByVal row As Stc_ParRow)
        For Each gr As DataGridViewRow In DGW_Param.Rows
            If gr.Tag Is row Then FillRow(gr)
        Next
    End Sub

    ''' <summary>
    ''' A value typed in the grid is read in the units shown (ConvertedValue: raw / 10^Dec), or as
    ''' an entry or index of a selection, checked, stored and sent. The cell shows the row again
    ''' in any case, so a rejected entry goes back to the last value.
    ''' </summary>
    Private Sub DGW_Param_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGW_Param.CellEndEdit
        If e.RowIndex < 0 Or e.ColumnIndex <> Col_Value.Index Then Exit Sub
        Dim gr As DataGridViewRow = DGW_Param.Rows(e.RowIndex)
        Dim row As Stc_ParRow = gr.Tag
        Dim txt As String = Convert.ToString(gr.Cells(e.ColumnIndex).Value).Trim
        Dim ok As Boolean = False

        If txt <> row.ConvertedValue Then
            Select Case row.VarType
                Case en_CfgVarType.FRM_VAR_TP_STRING
                    row.Val_Var_String = txt
                    ok = True
                Case en_CfgVarType.FRM_VAR_TP_SEL_UCHAR
                    Dim idx As Long = -1
                    If Not String.IsNullOrEmpty(row.Format) Then
                        idx = Array.FindIndex(row.Format.Split(","c), Function(s) String.Compare(s.Trim, txt, True) = 0)
                    End If
                    If idx < 0 AndAlso Not Long.TryParse(txt, idx) Then idx = -1
                    ok = SetRaw(row, idx)
                Case Else
                    Dim val As Double
                    ' ConvertedValue is written with a dot whatever the culture, so it is read back so.
                    If Double.TryParse(txt, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, val) Then
                        ' FLOAT is shown unscaled.
                        Dim dec As Integer = If(row.VarType = en_CfgVarType.FRM_VAR_TP_FLOAT, 0, row.Dec)
                        ok = SetRaw(row, CLng(Math.Round(val * 10 ^ dec, MidpointRounding.ToEven)))
                    End If
            End Select
        End If

        FillRow(gr)
        If ok Then
            If _Ctrl_TP IsNot Nothing AndAlso _Ctrl_TP.Ppar Is row Then LoadEditor(_Ctrl_TP, row)
            RaiseEvent ParmSend(Me, New SendEventArgsParm(row))
        End If
    End Sub

    Private Sub DGW_Param_SelectionChanged(sender As Object, e As EventArgs) Handles DGW_Param.SelectionChanged
        Dim row As Stc_ParRow = Nothing
        If DGW_Param.CurrentRow IsNot Nothing Then row = DGW_Param.CurrentRow.Tag
        If _Ctrl_TP IsNot Nothing AndAlso _Ctrl_TP.Ppar Is row Then Exit Sub
        ShowEditor(row)
    End Sub

    ''' <summary>
    ''' Builds the editor of the row's VarType and subscribes to its events. Types without an
    ''' editor (SCALE, VAR_GAIN, PID) leave the panel empty.
    ''' </summary>
    Private Sub ShowEditor(ByVal row As Stc_ParRow)
        Dim ed As CtrlParam_Tp = Nothing
        If row IsNot Nothing AndAlso row.VariableValue IsNot Nothing Then
            Select Case row.VarType
                Case en_CfgVarType.FRM_VAR_TP_UCHAR, en_CfgVarType.FRM_VAR_TP_INT, en_CfgVarType.FRM_VAR_TP_UINT,
                     en_CfgVarType.FRM_VAR_TP_LONG, en_CfgVarType.FRM_VAR_TP_ULONG, en_CfgVarType.FRM_VAR_TP_FLOAT
                    Dim tp As New CtrlParam_TpNum
                    AddHandler tp.ValChange, AddressOf Editor_ValChange
                    ed = tp
                Case en_CfgVarType.FRM_VAR_TP_SEL_UCHAR
                    Dim tp As New CtrlParam_TpSelect
                    AddHandler tp.ValChange, AddressOf Editor_ValChange
                    ed = tp
                Case en_CfgVarType.FRM_VAR_TP_LIN_FNCT
                    Dim tp As New CtrlParam_TpLinFnct
                    tp.SetCommunicator(vCom)
                    AddHandler tp.ValChange, AddressOf Editor_ValChange
                    AddHandler tp.ParamSend, AddressOf Editor_ValChange
                    AddHandler tp.ForceRef, AddressOf Editor_ForceRef
                    ed = tp
                Case en_CfgVarType.FRM_VAR_TP_LINT_FNCT
                    Dim tp As New CtrlParam_TpLinTFnct
                    AddHandler tp.ValChange, AddressOf Editor_ValChange
                    AddHandler tp.ParamSend, AddressOf Editor_ValChange
                    AddHandler tp.ForceRef, AddressOf Editor_ForceRef
                    ed = tp
                Case en_CfgVarType.FRM_VAR_TP_VAR_NLGAIN, en_CfgVarType.FRM_VAR_TP_VAR_GAINN
                    Dim tp As New CtrlParam_TpVarGainN
                    AddHandler tp.ValChange, AddressOf Editor_ValChange
                    AddHandler tp.ParamSend, AddressOf Editor_ValChange
                    AddHandler tp.ForceRef, AddressOf Editor_ForceRef
                    ed = tp
            End Select
        End If
        ' The editors' Load works on the row, so it is given before the panel shows them.
        If ed IsNot Nothing Then LoadEditor(ed, row)
        Ctrl_TP = ed
    End Sub

    Private Sub LoadEditor(ByVal ed As CtrlParam_Tp, ByVal row As Stc_ParRow)
        _Loading = True
        Try
            ed.Ppar = row
        Finally
            _Loading = False
        End Try
        ed.Enabled = Editable(row)
    End Sub

    ''' <summary>
    ''' An editor changed its row (e is SendEventArgsParm carrying it): the grid shows it and it is
    ''' sent.
    ''' </summary>
    Private Sub Editor_ValChange(sender As Object, e As EventArgs)
        Dim p As SendEventArgsParm = TryCast(e, SendEventArgsParm)
        If _Loading Or p Is Nothing Then Exit Sub
        Refresh_Row(p.par)
        RaiseEvent ParmSend(Me, p)
    End Sub

    Private Sub Editor_ForceRef(sender As Object, e As EventArgs)
        Dim c As SendEventArgsClsSrvCmd = TryCast(e, SendEventArgsClsSrvCmd)
        If c IsNot Nothing And vCom IsNot Nothing Then vCom.Cmd_ForceRef(c.Enb, c.sel, c.val, c.time)
    End Sub

    Private Sub Ckb_AliasView_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_AliasView.CheckedChanged
        AliasMod = Ckb_AliasView.Checked
    End Sub

    ''' <summary>
    ''' Opens the curve editor in its large form, with the full view; closing the form gives the
    ''' editor back to the panel in preview.
    ''' </summary>
    Private Sub Btn_Expand_Click(sender As Object, e As EventArgs) Handles Btn_Expand.Click
        Dim ed As CtrlParam_Tp = _Ctrl_TP
        Pnl_Editor.Controls.Remove(ed)
        If TypeOf ed Is CtrlParam_TpVarGainN Then
            Dim frm As New CtrlParam_TpVarGainN_Frm
            frm.Link(ed)
            CType(ed, CtrlParam_TpVarGainN).SetPreview(False)
            frm.ShowDialog(Me)
        ElseIf TypeOf ed Is CtrlParam_TpLinTFnct Then
            Dim frm As New CtrlParam_TpLinTFnct_Frm
            frm.Link(ed)
            CType(ed, CtrlParam_TpLinTFnct).SetPreview(False)
            frm.ShowDialog(Me)
        ElseIf TypeOf ed Is CtrlParam_TpLinFnct Then
            ' LinFnct has no form of its own: a plain dialog holds it at its full size.
            Dim tp As CtrlParam_TpLinFnct = ed
            Dim sz As Size = tp.Size
            ' Its full view reads the units of the X monitor, and its reads sample Y: the forced
            ' reference and the feedback, unless chosen before.
            If tp.CrlMonitorElm_X.MonRowReq Is Nothing Then tp.CrlMonitorElm_X.SelMonitorByName("R1_Final")
            If tp.CrlMonitorElm_Y.MonRowReq Is Nothing Then tp.CrlMonitorElm_Y.SelMonitorByName("F1_Final")
            Using frm As New Form With {.Text = tp.Ppar.Name & " - " & tp.Ppar.Descr, .ClientSize = sz, .StartPosition = FormStartPosition.CenterParent}
                tp.SetPreview(False)
                tp.Dock = DockStyle.Fill
                frm.Controls.Add(tp)
                frm.ShowDialog(Me)
                tp.SetPreview(True)
                tp.ForceOff()
                frm.Controls.Remove(tp)
            End Using
            tp.Dock = DockStyle.None
            tp.Size = sz
        End If
        ed.Location = New Point(0, 0)
        Pnl_Editor.Controls.Add(ed)
    End Sub

End Class
