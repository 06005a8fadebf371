' A drop-down element that lets the user pick one parameter row of a connected board, then shows,
' traces or decodes that row's value in one of three layouts fixed at construction. ListAddMon or
' ListAddTrace fills the list: each row first gets an alias from the built-in tables for the board
' type and firmware mode, is filtered by user level and visibility, and its ID is kept in a
' collection that runs parallel to the list items. Choosing an item makes the matching row the
' element's active request, asks the main monitor to update communication, and raises Change_Item
' and ApplyTraceScale. New values arrive through Sample, which may be called from any thread. The
' trace methods copy buffered samples into a chart Series. In the diagnostic layout the row is
' picked by name without the drop-down, and the value is shown as hex with a tooltip that decodes
' each status bit for the board type.
Imports SolneBex.ClsHwCom

Imports System.Windows.Forms.DataVisualization.Charting
''' <summary>
''' Every instance reads FrmMain.Instance for the user level, the trace, monitor, communication and
''' diagnostic-bar controls, so an instance only works once that form exists.
''' </summary>
Public Class CrlMonitorElm


    ''' <summary>
    ''' Row IDs kept in step with Cbx_Mon.Items. The Collection is 1-based and Items is 0-based, so
    ''' the ID for Items(i) is Cbx_Idx_Mon(i + 1). Its first entry, 0, belongs to the
    ''' "&lt;-----&gt;" placeholder. ListAddMon and ListAddTrace rebuild both lists together.
    ''' </summary>
    Dim Cbx_Idx_Mon As New Collection

    ''' <summary>
    ''' True while a conversion set through MonitorConvertionUnit overrides the default. It decides
    ''' which of the two fields below the selection handler applies to the newly active row.
    ''' </summary>
    Dim LocalUnitSet As Boolean

    ''' <summary>
    ''' Default conversion received through MonitorConvertionUnitDefault. It is used whenever
    ''' LocalUnitSet is False.
    ''' </summary>
    Private LocalUnitSetDef As IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit.DataConversion
    ''' <summary>
    ''' Local conversion received through MonitorConvertionUnit. It only takes effect while
    ''' LocalUnitSet is True, and the property getter returns it even after it was reset to -1.
    ''' </summary>
    Private LocalUnitSetSet As IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit.DataConversion

    ''' <summary>
    ''' Chosen once by a constructor and kept in mLayout. It decides which child controls SetLayout
    ''' shows and which paths Sample, the selection handler, ControlActivate, AutomaticSetMonID,
    ''' DiagnosticRedraw and GetToolTipString take.
    ''' </summary>
    Public Enum LayoutStyles
        MONITOR
        TRACE
        DIAGNOSTIC
    End Enum
    ''' <summary>
    ''' The status word a diagnostic element shows. AutomaticSetMonID uses the first four values, by
    ''' their numeric order 0 to 3, as indexes into FieldsNames and FieldsNames_Obe10_06, so their
    ''' order must match those arrays. NONE, value 4, has no entry there.
    ''' </summary>
    Public Enum DiagnosticFields
        ERROR_FLAG
        WARNING_FLAG
        DIGOUT
        DIGIN
        NONE
    End Enum

    ''' <summary>
    ''' Alias mode flag. When True, the list shows only rows carrying mark 0x80, under their alias,
    ''' and the chart legend uses the alias instead of the parameter name.
    ''' </summary>
    Private _show_Alias As Boolean = False
    ''' <summary>
    ''' Board type, EDM firmware type and EDM mode, copied from the communicator by ListAddMon. They
    ''' choose the alias table and the mode code for each row. ListAddTrace replaces only the board
    ''' type.
    ''' </summary>
    Private _Boardtype As enBoardType = enBoardType.Unknow
    Private _Boardtype_EDM_Type As enBoardType_Edm_Type = enBoardType_Edm_Type.Unknow
    Private _Boardtype_EDM_Mode As enBoardType_Edm_Mode = enBoardType_Edm_Mode.Unknow
    ''' <summary>
    ''' Changing the mode rebuilds the list at once from the stored communicator and monitor rows,
    ''' because item texts are only built while the list is filled. The rebuild goes through
    ''' ListAddMon, also when the list was last filled by ListAddTrace.
    ''' </summary>
    Public Property AliasMod() As Boolean
        Get
            Return _show_Alias
        End Get
        Set(value As Boolean)
            _show_Alias = value
            If IsNothing(MonRow) = False Then ListAddMon(vCom, MonRow)
        End Set
    End Property

    ''' <summary>
    ''' Sends the same absolute scaling to the units of the active monitor row and the active trace
    ''' row, so a shown value and its trace are converted alike. MonRowReq is read without a check,
    ''' so a row must have been activated first.
    ''' </summary>
    Public Sub SetAbsolute(strUnit As String, Kconv As Single, Bias As Single, dec As Integer, min As Single, max As Single)
        MonRowReq.Mon.Units.SetAbsoluteParm(strUnit, Kconv, Bias, dec, min, max)
        TraceRowReq.Trace.Units.SetAbsoluteParm(strUnit, Kconv, Bias, dec, min, max)
    End Sub

    ''' <summary>
    ''' Setting True locks the current choice by disabling the drop-down. Reading returns the
    ''' inverse of Enabled, so a drop-down disabled elsewhere also reads as fixed.
    ''' </summary>
    Public Property FixSelection() As Boolean
        Get
            Return Not (Cbx_Mon.Enabled)
        End Get
        Set(value As Boolean)
            Cbx_Mon.Enabled = Not (value)
        End Set
    End Property

    ''' <summary>
    ''' Empties only the visible items. Cbx_Idx_Mon keeps its IDs until the next ListAddMon or
    ''' ListAddTrace clears both lists.
    ''' </summary>
    Public Sub ListClear()
        Cbx_Mon.Items.Clear()
    End Sub

    ''' <summary>
    ''' Refills the drop-down from the given monitor rows. The communicator is stored and its board
    ''' type and EDM type and mode are cached first, because the alias step inside the loop reads
    ''' those fields. Each row gets its alias, is stored back into MonRow, and is listed only if
    ''' user level and visibility allow it. The placeholder goes first, so list index 0 means no
    ''' selection. At the end, AutomaticSetMonID picks the row itself when the element is in the
    ''' diagnostic layout.
    ''' </summary>
    Public Sub ListAddMon(ByRef comm As ClsHwCom, rows As MonitorSubscription())
        Dim rowNumber As Integer
        Dim rowIndex As Integer
        ' Receives a Boolean through IIf, True when the row carries alias mark 0x80 after the
        ' alias step above.
        Dim hasAlias As Object

        ' Kept for AliasMod's rebuild, and for AutomaticSetMonID and the tooltip, which read
        ' firmware names, board type and mode from it.
        vCom = comm
        _Boardtype = vCom.BoardType
        _Boardtype_EDM_Type = vCom.FWmode_EDM_Type
        _Boardtype_EDM_Mode = vCom.FWmode_EDM_Mode

        ' Kept so AliasMod can rebuild the list, and so the selection handler and
        ' AutomaticSetMonID can turn a stored ID back into a row.
        MonRow = rows

        ' Both lists are cleared together, so item positions and collection entries stay paired
        ' one to one.
        Cbx_Mon.Items.Clear()
        Cbx_Idx_Mon.Clear()
        ' The placeholder at index 0 pairs with ID 0 in the collection. Choosing it sends the
        ' selection handler down its deactivating branch.
        Cbx_Mon.Items.Add("<----->")
        Cbx_Idx_Mon.Add(0)
        rowNumber = 0
        rowIndex = 0
        ' Every row, listed or not, goes through the alias step. Alias fields and mark 0x80 are
        ' therefore current for all of MonRow, which SelMonitorByName and the legend code read.
        For Each mrow In MonRow
            ' A row without parameter data gets an empty one, so the alias step and the filters
            ' below can read its Mon fields.
            If mrow.Mon Is Nothing Then mrow.Mon = New IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow
            ' Edm and Obe4 boards use the EDM tables, matched by the firmware mode code. The three
            ' Obe boards use the Obe table, matched by the board number as text. Other board
            ' types, and EDM modes outside the five listed, leave the row's alias fields and mark
            ' as they were.
            Select Case _Boardtype
                Case enBoardType.Edm, enBoardType.Obe4
                    Select Case _Boardtype_EDM_Mode
                        Case enBoardType_Edm_Mode.M1 : Call Alias_Compile_EDM(mrow, "M1")
                        Case enBoardType_Edm_Mode.M2 : Call Alias_Compile_EDM(mrow, "M2")
                        Case enBoardType_Edm_Mode.M3 : Call Alias_Compile_EDM(mrow, "M3")
                        Case enBoardType_Edm_Mode.J1 : Call Alias_Compile_EDM(mrow, "J1")
                        Case enBoardType_Edm_Mode.J2 : Call Alias_Compile_EDM(mrow, "J2")
                        Case Else
                    End Select
                Case enBoardType.Obe5 : Call Alias_Compile_Obes(mrow, "5")
                Case enBoardType.Obe10 : Call Alias_Compile_Obes(mrow, "10")
                Case enBoardType.Obe50 : Call Alias_Compile_Obes(mrow, "50")
                Case Else
            End Select

            ' Stores the row back at its own position, so that edits made through the loop
            ' variable land in the array whatever kind of type the row is. For Each gives no
            ' index, which is why rowIndex tracks the position.
            MonRow(rowIndex) = mrow
            rowIndex = rowIndex + 1

            ' rowNumber counts every row, including those filtered out below, so the "Mnnn" number is the
            ' row's 1-based position in MonRow. Hidden rows leave gaps in the numbering, for
            ' example M001 followed by M003.
            rowNumber = rowNumber + 1
            ' Mark 0x80 was set or cleared by the alias step just above for the board types it
            ' handles, so it reflects the current board and mode.
            hasAlias = IIf((mrow.Mon.Atrib And 128) <> 0, True, False)

            ' A row is a candidate when the user level enables its attributes or when it has an
            ' alias. Aliased rows also skip the visibility check below, so they are listed at any
            ' user level. Rows without an alias must pass both checks.
            If (FrmMain.Instance.Ctlr_Userlevel_Main.GetParEnabled(mrow.Mon.Atrib) Or hasAlias) Then
                If (Not ElementsVisibilityLevel.VerifyVisibility(mrow) And Not hasAlias) Then
                    Continue For
                End If
                ' In normal mode every candidate row is listed by name. In alias mode only aliased
                ' rows are listed. The two modes can therefore list different numbers of items,
                ' and the same item index can mean different rows.
                If _show_Alias Then
                    If ((mrow.Mon.Atrib And 128) <> 0) Then
                        ' In alias mode only rows with the 0x80 mark are listed. The name is
                        ' padded to 15 characters, and rowNumber gives a three-digit number. Example: the
                        ' seventh row shows as its alias, then " - M007 - ", then the alias
                        ' description.
                        Cbx_Mon.Items.Add(mrow.Mon.AddInfo.AliasName.PadRight(15) & " - M" & rowNumber.ToString("000") & " - " & mrow.Mon.AddInfo.AliasDescription)
                        ' The row's ID is stored rather than its list position, so the handler can
                        ' find the row even though hidden rows shift the positions.
                        Cbx_Idx_Mon.Add(mrow.Mon.ID)
                    End If
                Else
                    ' Normal mode text: name padded to 15 characters, then " - M", the three-digit
                    ' row number, " - " and the description.
                    Cbx_Mon.Items.Add(mrow.Mon.Name.PadRight(15) & " - M" & rowNumber.ToString("000") & " - " & mrow.Mon.Descr)
                    Cbx_Idx_Mon.Add(mrow.Mon.ID)
                End If

            End If
        Next
        ' Only acts in the diagnostic layout, where the drop-down is hidden and the row has to be
        ' chosen by name.
        AutomaticSetMonID()
    End Sub
    ''' <summary>
    ''' Looks up the row's name in the EDM alias table for its tab type. A table row matches when
    ''' its first column, with trailing blanks removed, equals the name and its fourth column
    ''' contains the mode code. The first match sets alias name, description and mark 0x80. Example:
    ''' R1_Final in mode M3 skips the first row, whose modes are M1 M2 J1 J2, and takes SIGNAL1 from
    ''' the second. With no match and no alias yet, the alias falls back to name and description and
    ''' the mark is cleared.
    ''' </summary>
    Private Sub Alias_Compile_EDM(ByRef MonR As MonitorSubscription, CardType As String)
        Dim vl As String()()

        Select Case MonR.Mon.TabType
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CALIB : vl = _EDM30_20_Alias_List_Cal
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CFG : vl = _EDM30_20_Alias_List_Cfg
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_MON : vl = _EDM30_20_Alias_List_Mon
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_TRACE : vl = _EDM30_20_Alias_List_Trc
            Case Else
                vl = Nothing
        End Select
        ' Tab types outside the four listed leave vl as Nothing, so no lookup runs and only the
        ' fallback below can apply.
        If (IsNothing(vl) = False) Then
            For Each il As String() In vl
                ' Contains tests for a substring, so the mode code only has to appear somewhere in
                ' the fourth column. The alias and description are stored with their padding
                ' removed.
                If ((il(0).TrimEnd(" "c) = MonR.Mon.Name) And il(3).Contains(CardType)) Then
                    MonR.Mon.AddInfo.AliasName = il(1).TrimEnd(" "c)
                    MonR.Mon.AddInfo.AliasDescription = il(2).TrimEnd(" "c)
                    MonR.Mon.Atrib = MonR.Mon.Atrib Or 128
                    Exit For
                End If
            Next
        End If
        ' The fallback only runs while AliasName is still empty. The mark is not cleared before
        ' the lookup here, so a row that got an alias from an earlier call keeps that alias and
        ' its mark when this call finds no match.
        If (MonR.Mon.AddInfo.AliasName = "") Then
            MonR.Mon.AddInfo.AliasName = MonR.Mon.Name
            MonR.Mon.AddInfo.AliasDescription = MonR.Mon.Descr
            ' &HFFFFFF7F has every bit but 0x80 set in 32 bits, so this clears only the alias mark
            ' and keeps the other attribute bits.
            MonR.Mon.Atrib = MonR.Mon.Atrib And &HFFFFFF7F
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as the overload above, applied to a trace row's Trace data. ListAddTrace reaches
    ''' this overload because it passes an Stc_TraceRow.
    ''' </summary>
    Private Sub Alias_Compile_EDM(ByRef TrcR As Stc_TraceRow, CardType As String)
        Dim vl As String()()

        Select Case TrcR.Trace.TabType
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CALIB : vl = _EDM30_20_Alias_List_Cal
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CFG : vl = _EDM30_20_Alias_List_Cfg
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_MON : vl = _EDM30_20_Alias_List_Mon
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_TRACE : vl = _EDM30_20_Alias_List_Trc
            Case Else
                vl = Nothing
        End Select
        If (IsNothing(vl) = False) Then
            For Each il As String() In vl
                If ((il(0).TrimEnd(" "c) = TrcR.Trace.Name) And il(3).Contains(CardType)) Then
                    TrcR.Trace.AddInfo.AliasName = il(1).TrimEnd(" "c)
                    TrcR.Trace.AddInfo.AliasDescription = il(2).TrimEnd(" "c)
                    TrcR.Trace.Atrib = TrcR.Trace.Atrib Or 128
                    Exit For
                End If
            Next
        End If
        If (TrcR.Trace.AddInfo.AliasName = "") Then
            TrcR.Trace.AddInfo.AliasName = TrcR.Trace.Name
            TrcR.Trace.AddInfo.AliasDescription = TrcR.Trace.Descr
            TrcR.Trace.Atrib = TrcR.Trace.Atrib And &HFFFFFF7F
        End If
    End Sub
    ''' <summary>
    ''' Obe counterpart of the EDM lookup. Monitor and trace tab types share one table. Mark 0x80 is
    ''' cleared before the lookup, so after each call the mark is set exactly when this call found a
    ''' match. The fallback copies name and description without touching the mark.
    ''' </summary>
    Private Sub Alias_Compile_Obes(ByRef MonR As MonitorSubscription, CardType As String)
        Dim vl As String()()

        Select Case MonR.Mon.TabType
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CALIB : vl = _Obes_30_Alias_List_Cal
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CFG : vl = _Obes_30_Alias_List_Cfg
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_MON, IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_TRACE : vl = _Obes_30_Alias_List_Mon
            Case Else
                vl = Nothing
        End Select
        MonR.Mon.Atrib = MonR.Mon.Atrib And &HFFFFFF7F
        If (IsNothing(vl) = False) Then
            For Each il As String() In vl
                ' The board code is matched as a substring of the fourth column. For CA_Final, the
                ' row marked only 10 serves Obe10, while code 5 skips it and takes the next row,
                ' CURRENT_A. A code "5" would also match a column that names only 50.
                If ((il(0).TrimEnd(" "c) = MonR.Mon.Name) And il(3).Contains(CardType)) Then
                    MonR.Mon.AddInfo.AliasName = il(1).TrimEnd(" "c)
                    MonR.Mon.AddInfo.AliasDescription = il(2).TrimEnd(" "c)
                    MonR.Mon.Atrib = MonR.Mon.Atrib Or 128
                    Exit For
                End If
            Next
        End If
        If (MonR.Mon.AddInfo.AliasName = "") Then
            MonR.Mon.AddInfo.AliasName = MonR.Mon.Name
            MonR.Mon.AddInfo.AliasDescription = MonR.Mon.Descr
        End If
    End Sub
    ''' <summary>
    ''' Trace-row version of the Obe lookup, with the same mark handling and fallback as the monitor
    ''' version.
    ''' </summary>
    Private Sub Alias_Compile_Obes(ByRef TrcR As Stc_TraceRow, CardType As String)
        Dim vl As String()()

        Select Case TrcR.Trace.TabType
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CALIB : vl = _Obes_30_Alias_List_Cal
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CFG : vl = _Obes_30_Alias_List_Cfg
            Case IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_MON, IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_TRACE : vl = _Obes_30_Alias_List_Mon
            Case Else
                vl = Nothing
        End Select
        TrcR.Trace.Atrib = TrcR.Trace.Atrib And &HFFFFFF7F
        If (IsNothing(vl) = False) Then
            For Each il As String() In vl
                If ((il(0).TrimEnd(" "c) = TrcR.Trace.Name) And il(3).Contains(CardType)) Then
                    TrcR.Trace.AddInfo.AliasName = il(1).TrimEnd(" "c)
                    TrcR.Trace.AddInfo.AliasDescription = il(2).TrimEnd(" "c)
                    TrcR.Trace.Atrib = TrcR.Trace.Atrib Or 128
                    Exit For
                End If
            Next
        End If
        If (TrcR.Trace.AddInfo.AliasName = "") Then
            TrcR.Trace.AddInfo.AliasName = TrcR.Trace.Name
            TrcR.Trace.AddInfo.AliasDescription = TrcR.Trace.Descr
        End If
    End Sub
    ''' <summary>
    ''' Constructor used by the designer: monitor layout, no diagnostic field and no chart series.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        SetLayout(LayoutStyles.MONITOR, DiagnosticFields.NONE)
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' Names the control and fixes its layout and diagnostic field. A diagnostic element built here
    ''' needs a field other than NONE, because AutomaticSetMonID uses the field's value as an index
    ''' into four-entry arrays.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal layout As LayoutStyles, ByVal field As DiagnosticFields)
        ' This call is required by the designer.
        InitializeComponent()
        Me.Name = name
        SetLayout(layout, (field))
    End Sub
    ''' <summary>
    ''' The only constructor that supplies the chart Series. ClearSerie and the trace drawing
    ''' methods write to that series, and the trace layout's selection handler calls ClearSerie.
    ''' </summary>
    Public Sub New(layout As LayoutStyles, serie As Series)
        InitializeComponent()
        SetLayout(layout, DiagnosticFields.NONE)
        ' The series is stored after SetLayout, which does not use it.
        mSerie = serie
    End Sub

    ''' <summary>
    ''' Shows the child controls each layout needs. Diagnostic shows only the description and value
    ''' labels, with no border. Trace shows only the drop-down and shrinks the control to fit it.
    ''' Monitor, also used for any other value, shows the drop-down, value box and unit label inside
    ''' a single border.
    ''' </summary>
    Private Sub SetLayout(newLayout As LayoutStyles, newField As DiagnosticFields)

        mLayout = newLayout
        mField = newField

        Select Case (mLayout)
            Case LayoutStyles.DIAGNOSTIC
                Lbl_Mon.Visible = False
                Cbx_Mon.Visible = False
                Txb_Mon.Visible = False
                Me.BorderStyle = BorderStyle.None
                Lbl_Diag.Visible = True
                Lbl_Value.Visible = True
            Case LayoutStyles.TRACE
                Lbl_Mon.Visible = False
                Cbx_Mon.Visible = True
                Txb_Mon.Visible = False
                BorderStyle = BorderStyle.None
                Lbl_Diag.Visible = False
                Lbl_Value.Visible = False
                ' Height becomes the drop-down's height plus its top and bottom margins, so the
                ' control holds nothing but the drop-down.
                Me.Height = Cbx_Mon.Height + Cbx_Mon.Margin.Top + Cbx_Mon.Margin.Bottom
                Me.BackColor = System.Drawing.Color.White
            Case Else
                Lbl_Mon.Visible = True
                Cbx_Mon.Visible = True
                Txb_Mon.Visible = True
                Me.BorderStyle = BorderStyle.FixedSingle
                Lbl_Diag.Visible = False
                Lbl_Value.Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' Trace counterpart of ListAddMon. List texts use T and the trace row's name, and the stored
    ''' IDs are trace IDs. Both arrays are kept because ControlActivate uses one ID to index MonRow
    ''' and TraceRow, so the two arrays must hold matching rows at the same positions. The
    ''' communicator is not taken here, so the diagnostic path relies on one set earlier by
    ''' ListAddMon or SetCommunicator.
    ''' </summary>
    Public Sub ListAddTrace(Boardtype As enBoardType, traces As Stc_TraceRow(), rows As MonitorSubscription())
        Dim rowNumber As Integer
        Dim rowIndex As Integer

        ' Only the board type is updated. The EDM mode tested below is the one cached by the last
        ' ListAddMon call, or Unknow before any such call. Obe4 has no case in this Select.
        _Boardtype = Boardtype
        TraceRow = traces
        MonRow = rows

        Cbx_Mon.Items.Clear()
        Cbx_Idx_Mon.Clear()
        Cbx_Mon.Items.Add("<----->")
        Cbx_Idx_Mon.Add(0)
        rowNumber = 0
        rowIndex = 0
        For Each mrow In TraceRow
            Select Case _Boardtype
                Case enBoardType.Edm
                    Select Case _Boardtype_EDM_Mode
                        Case enBoardType_Edm_Mode.M1 : Call Alias_Compile_EDM(mrow, "M1")
                        Case enBoardType_Edm_Mode.M2 : Call Alias_Compile_EDM(mrow, "M2")
                        Case enBoardType_Edm_Mode.M3 : Call Alias_Compile_EDM(mrow, "M3")
                        Case enBoardType_Edm_Mode.J1 : Call Alias_Compile_EDM(mrow, "J1")
                        Case enBoardType_Edm_Mode.J2 : Call Alias_Compile_EDM(mrow, "J2")
                        Case Else
                    End Select
                Case enBoardType.Obe5 : Call Alias_Compile_Obes(mrow, "5")
                Case enBoardType.Obe10 : Call Alias_Compile_Obes(mrow, "10")
                Case enBoardType.Obe50 : Call Alias_Compile_Obes(mrow, "50")
                Case Else
            End Select

            ' Stored back at its own position, for the same reason as in ListAddMon.
            TraceRow(rowIndex) = mrow
            rowIndex = rowIndex + 1

            ' Counts every row, hidden or not, so the T number is the row's 1-based position in
            ' TraceRow.
            rowNumber = rowNumber + 1
            ' Unlike ListAddMon, an alias does not bypass either check here: a trace row must be
            ' enabled by the user level and pass the visibility check to be listed.
            If (FrmMain.Instance.Ctlr_Userlevel_Main.GetParEnabled(mrow.Trace.Atrib)) Then
                If (Not ElementsVisibilityLevel.VerifyVisibility(mrow)) Then
                    Continue For
                End If
                If _show_Alias Then
                    If ((mrow.Trace.Atrib And 128) <> 0) Then
                        ' Example: the fourth trace row, carrying an alias, shows its padded
                        ' alias, then " - T004 - ", then the alias description.
                        Cbx_Mon.Items.Add(mrow.Trace.AddInfo.AliasName.PadRight(15) & " - T" & rowNumber.ToString("000") & " - " & mrow.Trace.AddInfo.AliasDescription)
                        Cbx_Idx_Mon.Add(mrow.Trace.ID)
                    End If
                Else
                    Cbx_Mon.Items.Add(mrow.Trace.Name.PadRight(15) & " - T" & rowNumber.ToString("000") & " - " & mrow.Trace.Descr)
                    Cbx_Idx_Mon.Add(mrow.Trace.ID)
                End If
            End If
        Next
        AutomaticSetMonID()
    End Sub

    ''' <summary>
    ''' Last raw value passed to Sample. The getters and ToString helpers read it, and it stays 0
    ''' until the first sample arrives.
    ''' </summary>
    Dim _Sample As Single
    ''' <summary>
    ''' ApplyTraceScale is raised at the end of every selection change. RefreshGraph is raised after
    ''' each point that AddSampleToTrace adds. Change_Item is raised on each selection, with either
    ''' the chosen ID and row or -1.
    ''' </summary>
    Public Event ApplyTraceScale As EventHandler
    Public Event RefreshGraph As EventHandler
    Public Event Change_Item As EventHandler

    ''' <summary>
    ''' Bit 14 (0x4000) of the digital output word. It is shown as the InPos line in the Obe10 and
    ''' Obe5 DIGOUT tooltips.
    ''' </summary>
    Public MASK_STATUS_FLAGS_HC_INPOS = &H4000
    ''' <summary>
    ''' Row names looked up by AutomaticSetMonID, indexed by DiagnosticFields value: ERROR_FLAG
    ''' gives the first name and DIGIN the fourth.
    ''' </summary>
    Dim FieldsNames As String() = {"Errors", "Warning", "DigitOut", "DigitIn"}
    ''' <summary>
    ''' Names for the same four roles, used when the firmware reports the OBE10_6 monitor name set.
    ''' </summary>
    Dim FieldsNames_Obe10_06 As String() = {"DiagErr", "DiagWarn", "DiagDOut", "DiagDIn"}
    ''' <summary>
    ''' EDM alias table. Each row holds the parameter name, the alias, the alias description and the
    ''' mode codes it applies to. Blanks pad the columns and are trimmed at lookup. Several names
    ''' appear more than once with different mode codes, so one name maps to a different alias per
    ''' mode. Where a name repeats with overlapping modes, as Temp_uP does, the earlier row wins.
    ''' </summary>
    Dim _EDM30_20_Alias_List_Mon As String()() = {New String() {"R1_Final      ", "SIGNAL       ", "Signal - Reference              ", "M1 M2    J1 J2"},
                                                  New String() {"R1_Final      ", "SIGNAL1      ", "Signal1 - Reference             ", "      M3      "},
                                                  New String() {"R2_Final      ", "SIGNAL2      ", "Signal2 - Reference             ", "      M3      "},
                                                  New String() {"C1_LF_Scaled  ", "CURRENT      ", "Current Solenoid                ", "M1            "},
                                                  New String() {"C1_LF_Scaled  ", "CURRENT_A    ", "Current Solenoid A              ", "   M2         "},
                                                  New String() {"C1_LF_Scaled  ", "CURRENT1     ", "Current Ch1 Solenoid            ", "      M3      "},
                                                  New String() {"C2_LF_Scaled  ", "CURRENT_B    ", "Current Solenoid B              ", "   M2         "},
                                                  New String() {"C2_LF_Scaled  ", "CURRENT2     ", "Current Ch2 Solenoid            ", "      M3      "},
                                                  New String() {"G_err_1       ", "CURRENT_ERR  ", "Current Solenoid error set      ", "M1            "},
                                                  New String() {"G_err_1       ", "CURRENT_ERR_A", "Current Solenoid A error set    ", "   M2         "},
                                                  New String() {"G_err_1       ", "CURRENT1_ERR ", "Current Solenoid Ch1 error set  ", "      M3      "},
                                                  New String() {"G_err_2       ", "CURRENT_ERR_B", "Current Solenoid B error set    ", "   M2         "},
                                                  New String() {"G_err_2       ", "CURRENT2_ERR ", "Current Solenoid Ch2 error set  ", "      M3      "},
                                                  New String() {"Temp_uP       ", "TEMP_BOARD   ", "Temperature of Board            ", "M1 M2 M3 J1 J2"},
                                                  New String() {"TempHbridge   ", "TEMP_PWDSTG  ", "Temperature of Power Stage      ", "M1 M2 M3 J1 J2"},
                                                  New String() {"_24VCtrlmean  ", "V_CTRL       ", "Supply Voltage : Main Input     ", "M1 M2 M3 J1 J2"},
                                                  New String() {"_24VPrwmean   ", "V_PWRSTG     ", "Supply Voltage : Power Stage    ", "M1 M2 M3 J1 J2"},
                                                  New String() {"PWMPerc_1     ", "PWMDUTY      ", "Pwm Duty Cycle Solenoid         ", "M1            "},
                                                  New String() {"PWMPerc_1     ", "PWMDUTY_A    ", "Pwm Duty Cycle Solenoid A       ", "   M2         "},
                                                  New String() {"PWMPerc_1     ", "PWMDUTY1     ", "Pwm Duty Cycle Solenoid Ch1     ", "      M3      "},
                                                  New String() {"PWMPerc_2     ", "PWMDUTY_B    ", "Pwm Duty Cycle Solenoid B       ", "   M2         "},
                                                  New String() {"PWMPerc_2     ", "PWMDUTY2     ", "Pwm Duty Cycle Solenoid Ch2     ", "      M3      "},
                                                  New String() {"CH0_HWCal     ", "SIGNAL_PIN   ", "Signal input Pin Value          ", "M1 M2    J1 J2"},
                                                  New String() {"CH0_HWCal     ", "SIGNAL1_PIN  ", "Signal Ch1 input Pin Value      ", "      M3      "},
                                                  New String() {"CH2_HWCal     ", "SIGNAL2_PIN  ", "Signal Ch2 input Pin Value      ", "      M3      "},
                                                  New String() {"V1_CA_Filtered", "CURRENT      ", "Current Solenoid                ", "M1            "},
                                                  New String() {"V1_CA_Filtered", "CURRENT_A    ", "Current Solenoid A              ", "   M2         "},
                                                  New String() {"V1_CA_Filtered", "CURRENT1     ", "Current Ch1 Solenoid            ", "      M3      "},
                                                  New String() {"V1_CB_Filtered", "CURRENT_B    ", "Current Solenoid B              ", "   M2         "},
                                                  New String() {"V2_CA_Filtered", "CURRENT2     ", "Current Ch2 Solenoid            ", "      M3      "},
                                                  New String() {"Temp_uP       ", "TEMP_BOARD   ", "Temperature of Board            ", "M1 M2 M3 J1 J2"},
                                                  New String() {"TempHbridge   ", "TEMP_PWDSTG  ", "Temperature of Power Stage      ", "M1 M2 M3 J1 J2"},
                                                  New String() {"_24VCtrl      ", "V_CTRL       ", "Supply Voltage : Main Input     ", "M1 M2 M3 J1 J2"},
                                                  New String() {"_24VPrw       ", "V_PWRSTG     ", "Supply Voltage : Power Stage    ", "M1 M2 M3 J1 J2"},
                                                  New String() {"CA_Scaled     ", "CURRENT      ", "Current Solenoid                ", "M1       J1   "},
                                                  New String() {"CA_Scaled     ", "CURRENT_A    ", "Current Solenoid A              ", "   M2       J2"},
                                                  New String() {"CA_Scaled     ", "CURRENT1     ", "Current Ch1 Solenoid            ", "      M3      "},
                                                  New String() {"CB_Scaled     ", "CURRENT_B    ", "Current Solenoid B              ", "   M2       J2"},
                                                  New String() {"G_Sol1_err    ", "CURRENT_ERR  ", "Current Solenoid error set      ", "M1       J1   "},
                                                  New String() {"G_Sol1_err    ", "CURRENT_ERR_A", "Current Solenoid A error set    ", "   M2       J2"},
                                                  New String() {"G_Sol1_err    ", "CURRENT1_ERR ", "Current Solenoid Ch1 error set  ", "      M3      "},
                                                  New String() {"G_Sol2_err    ", "CURRENT_ERR_B", "Current Solenoid B error set    ", "   M2       J2"},
                                                  New String() {"G_Sol2_err    ", "CURRENT2_ERR ", "Current Solenoid Ch2 error set  ", "      M3      "},
                                                  New String() {"F1_In         ", "FEEDBK_HW_RAW", "FeedBack Value At end Hw block  ", "         J1 J2"},
                                                  New String() {"F1_Scaled     ", "FEEDBACK     ", "FeedBack Value                  ", "         J1 J2"},
                                                  New String() {"J_err         ", "LVDT_ERR     ", "Current Solenoid Ch1 error set  ", "         J1 J2"}
                                                 }
    ''' <summary>
    ''' Trace tab rows use the monitor table; both fields refer to the same array.
    ''' </summary>
    Dim _EDM30_20_Alias_List_Trc As String()() = _EDM30_20_Alias_List_Mon
    ''' <summary>
    ''' Calibration and configuration tables. Every cell is a single blank, so the fourth column
    ''' contains no mode code and no row can match. Rows of these tab types therefore always take
    ''' the fallback.
    ''' </summary>
    Dim _EDM30_20_Alias_List_Cal As String()() = {New String() {" ", " ", " ", " "}, New String() {" ", " ", " ", " "}}
    Dim _EDM30_20_Alias_List_Cfg As String()() = {New String() {" ", " ", " ", " "}, New String() {" ", " ", " ", " "}}

    ''' <summary>
    ''' Obe alias table with the same four columns. The fourth column lists board numbers 5, 10 and
    ''' 50 as text and is searched as a substring. CA_Final appears twice: it gives CURRENT for
    ''' Obe10 and CURRENT_A for Obe5 and Obe50.
    ''' </summary>
    Dim _Obes_30_Alias_List_Mon As String()() = {New String() {"R1_Cmd        ", "COMMAND      ", "Command Input                   ", "5 10  50"},
                                                 New String() {"R1_Final      ", "SIGNAL       ", "Signal Input                    ", "5 10  50"},
                                                 New String() {"F1_HWCalib    ", "FEEDBK_HW_RAW", "FeedBack Value At end Hw block  ", "5 10  50"},
                                                 New String() {"F1_Final      ", "FEEDBACK     ", "FeedBack Value                  ", "5 10  50"},
                                                 New String() {"CA_Final      ", "CURRENT      ", "Current Solenod                 ", "  10    "},
                                                 New String() {"CA_Final      ", "CURRENT_A    ", "Current Solenod A               ", "5     50"},
                                                 New String() {"CB_Final      ", "CURRENT_B    ", "Current Solenod B               ", "5 10   50"},
                                                 New String() {"G_err_A       ", "CURRENT_ERR_B", "Current Solenoid error set      ", "5 10  50"},
                                                 New String() {"G_err_B       ", "CURRENT_ERR_A", "Current Solenoid A error set    ", "5 10  50"},
                                                 New String() {"J_err         ", "LVDT_ERR     ", "Current Solenoid Ch1 error set  ", "5 10  50"},
                                                 New String() {"uPtempNTC     ", "TEMP_BOARD   ", "Temperature of Board            ", "5 10  50"},
                                                 New String() {"bridgeTemp    ", "TEMP_PWDSTG  ", "Temperature of Power Stage      ", "5 10  50"},
                                                 New String() {"_24VCtrl      ", "V_CTRL       ", "Supply Voltage : Main Input     ", "5 10  50"},
                                                 New String() {"_24VPrw       ", "V_PWRSTG     ", "Supply Voltage : Power Stage    ", "5 10  50"},
                                                 New String() {"HC_Reference  ", "COMMAND      ", "Command Position %              ", "5 10  50"}
                                                }
    ''' <summary>
    ''' Alias_Compile_Obes reads the monitor table directly for trace tabs. This field refers to
    ''' that same array.
    ''' </summary>
    Dim _Obes_30_Alias_List_Trc As String()() = _Obes_30_Alias_List_Mon
    ''' <summary>
    ''' Blank-cell tables for calibration and configuration on Obe boards; as with the EDM ones, no
    ''' row can match.
    ''' </summary>
    Dim _Obes_30_Alias_List_Cal As String()() = {New String() {" ", " ", " ", " "}, New String() {" ", " ", " ", " "}}
    Dim _Obes_30_Alias_List_Cfg As String()() = {New String() {" ", " ", " ", " "}, New String() {" ", " ", " ", " "}}


    ''' <summary>
    ''' Monospaced font for the owner-drawn tooltips, so the padded labels of the bit lines line up
    ''' in columns. Draw and Popup both use it, so the measured size and the drawn text agree.
    ''' </summary>
    Private ToolTipFont As New Font("Courier New", 8)


    ''' <summary>
    ''' Rows from the last list fill. The selection handler and ControlActivate index this array
    ''' with row IDs, so each row's ID must equal its position.
    ''' </summary>
    Public MonRow As MonitorSubscription()
    ''' <summary>
    ''' Row currently active for this element. Sample, the getters and the conversion properties
    ''' read its units.
    ''' </summary>
    Public MonRowReq As MonitorSubscription
    ''' <summary>
    ''' Trace rows from ListAddTrace, indexed by the same IDs as MonRow.
    ''' </summary>
    Dim TraceRow As Stc_TraceRow()
    ''' <summary>
    ''' Trace row active for this element. It is set by ControlActivate in the trace layout only.
    ''' </summary>
    Public TraceRowReq As Stc_TraceRow

    ''' <summary>
    ''' Communicator from ListAddMon or SetCommunicator. AutomaticSetMonID and the tooltip read
    ''' firmware and board details from it.
    ''' </summary>
    Dim vCom As ClsHwCom
    Private mLayout As LayoutStyles
    Private mField As DiagnosticFields

    ''' <summary>
    ''' Chart series fed by the trace methods. It stays Nothing unless the element was built with
    ''' the Series constructor.
    ''' </summary>
    Private mSerie As Series

    ''' <summary>
    ''' Takes a new raw value. When called from another thread it moves onto the UI thread first,
    ''' since it writes to controls. The value box shows the value formatted by the active row's
    ''' units, and the label shows its unit. In the diagnostic layout the value is also shown as
    ''' eight hex digits, with a tooltip decoding its bits. MonRowReq must have been set by an
    ''' earlier activation.
    ''' </summary>
    Public Sub Sample(val As Single)
        If Lbl_Value.InvokeRequired Then
            ' Invoke runs the same call on the UI thread and waits for it, so the calling thread
            ' is blocked until the controls are updated.
            Lbl_Value.Invoke(New MethodInvoker(Sub() Sample(val)))
        Else
            _Sample = val
            ' ValFormatted and Unit come from the active row's units object, the same one whose
            ' Conversion the conversion properties and the selection handler set.
            Txb_Mon.Text = MonRowReq.Mon.Units.ValFormatted(_Sample)
            Lbl_Mon.Text = MonRowReq.Mon.Units.Unit
            If mLayout = LayoutStyles.DIAGNOSTIC Then
                ' Assigning a Single to Int32 rounds to the nearest whole number, halves to even.
                ' 1234.0 gives 1234, shown as 0x000004D2. A negative value such as -1 shows as
                ' 0xFFFFFFFF.
                Dim val32 As Int32 = _Sample
                Lbl_Value.Text = "0x" + val32.ToString("X").PadLeft(8, "0"c)
                ' The tooltip is rebuilt on every sample, so its True/False lines follow the
                ' latest value.
                ToolTipMon.SetToolTip(Lbl_Value, GetToolTipString(val32))
                DiagnosticRedraw()
            End If
        End If
    End Sub
    Public Function GetSample() As Single
        Return _Sample
    End Function
    ''' <summary>
    ''' Value after the active row's scaling. The stored raw sample is not changed.
    ''' </summary>
    Public Function GetSampleScaled() As Single
        Return MonRowReq.Mon.Units.ValScaled(_Sample)
    End Function
    ''' <summary>
    ''' Value converted by the trace row's units. AddSampleToTrace adds it as the next chart point.
    ''' </summary>
    Public Function GetSampleTraceVal() As Single
        Return TraceRowReq.Trace.Units.Val(_Sample)
    End Function



    ''' <summary>
    ''' Restores a saved list position. Setting SelectedIndex raises the selection handler when the
    ''' index changes, so restoring also activates the row. Indexes at or beyond the item count are
    ''' ignored and -1 clears the selection. Lower values throw inside the control and are dropped
    ''' by the empty Catch, as is any exception raised from the handler.
    ''' </summary>
    Public Sub AppSetting(ISet As Integer)
        Try
            If ISet < Cbx_Mon.Items.Count Then Cbx_Mon.SelectedIndex = ISet
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Position to save, paired with AppSetting: -1 when nothing is selected, 0 for the
    ''' placeholder. Positions depend on alias mode and user level, so a saved position can point to
    ''' another row once the list is rebuilt under different settings.
    ''' </summary>
    Public Function AppSettingUpdate() As Integer
        Return Cbx_Mon.SelectedIndex
    End Function

    ''' <summary>
    ''' Selects the item whose text before the first hyphen, trimmed, equals MonName. For example,
    ''' "SIGNAL1 ... - M002 - ..." compares as SIGNAL1. A name that itself contains a hyphen is cut
    ''' at it, so it can never match as a whole. Because item text is compared, the name must be the
    ''' one the current mode displays: the alias in alias mode, the parameter name otherwise.
    ''' </summary>
    Public Function SelMonitor(MonName As String) As Boolean
        Dim itemName As String
        Dim found As Boolean = False
        For Each itm As Object In Cbx_Mon.Items
            itemName = itm.ToString
            itemName = itemName.Split("-"c)(0).Trim(" "c)
            If itemName = MonName Then
                Cbx_Mon.SelectedItem = 0
                ' Each match that changes the selection raises the selection handler, so each such
                ' match activates its row in turn.
                Cbx_Mon.SelectedItem = itm
                found = True
            End If
        Next
        ' found is True if any item matched. The loop does not stop, so when several items match,
        ' the last one stays selected.
        Return (found)
    End Function

    ''' <summary>
    ''' Finds the first row whose parameter name is mName and selects its item, first by that name
    ''' and then by its alias. The result is CInt of a Boolean, so success returns -1 and failure
    ''' returns 0. An empty name clears the selection and returns 0.
    ''' </summary>
    Public Function SelMonitorByName(mName As String) As Integer
        Dim found As Boolean = False
        If mName <> "" Then
            For Each itm In MonRow
                If itm.Mon.Name = mName Then
                    found = SelMonitor(itm.Mon.Name)
                    ' Falls back to the alias because in alias mode the item text starts with the
                    ' alias, not the parameter name.
                    If (found = False) Then found = SelMonitor(itm.Mon.AddInfo.AliasName)
                    ' The search stops at the first row with that name, even if neither lookup
                    ' found an item for it.
                    Exit For
                End If
            Next
        Else
            ' SelectedIndex -1 raises the selection handler, which deactivates the current row and
            ' raises Change_Item with -1.
            Cbx_Mon.SelectedIndex = -1
        End If
        Return (CInt(found))
    End Function

    ''' <summary>
    ''' Stores the default conversion and applies it to the active row unless a local conversion is
    ''' in force. The null-conditional chain skips applying it while no row with units is active;
    ''' the value is still kept for the next selection.
    ''' </summary>
    Public WriteOnly Property MonitorConvertionUnitDefault As IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit.DataConversion
        Set(value As IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit.DataConversion)
            LocalUnitSetDef = value
            If LocalUnitSet = False Then
                If Not IsNothing(MonRowReq?.Mon?.Units) Then MonRowReq.Mon.Units.Conversion = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Any value of -1 or lower removes the local override and puts the default back on the active
    ''' row. Any other value becomes the override. Either way, the selection handler reapplies the
    ''' chosen conversion to each newly selected row.
    ''' </summary>
    Public Property MonitorConvertionUnit As IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit.DataConversion
        Get
            Return LocalUnitSetSet
        End Get
        Set(value As IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit.DataConversion)
            LocalUnitSetSet = value
            If value > -1 Then
                LocalUnitSet = True
                If Not IsNothing(MonRowReq?.Mon?.Units) Then MonRowReq.Mon.Units.Conversion = value
            Else
                LocalUnitSet = False
                If Not IsNothing(MonRowReq?.Mon?.Units) Then MonRowReq.Mon.Units.Conversion = LocalUnitSetDef
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reacts to every change of the drop-down. A real item activates its row; sets the unit label,
    ''' format tooltip, legend and conversion; and raises Change_Item with the row's ID. The
    ''' placeholder, or no selection, deactivates the element and raises Change_Item with -1. Both
    ''' paths end by asking the main monitor to update communication and by raising ApplyTraceScale.
    ''' </summary>
    Private Sub Cbx_Mon_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Cbx_Mon.SelectedIndexChanged

        ' In the trace layout, Ckb_Cyclic on the main form's trace control is unchecked and the
        ' series cleared before anything else, so points of the old row are not mixed with those
        ' of the new one.
        If mLayout = LayoutStyles.TRACE Then
            FrmMain.Instance.CltTrace.Ckb_Cyclic.Checked = False
            ClearSerie()
        End If
        ' Tooltips set for the previous row are removed before the new row's tooltip is set.
        ToolTipMon.RemoveAll()
        Dim idx As Integer
        ' Index 0 is the placeholder and -1 means no selection; both take the Else branch.
        If Cbx_Mon.SelectedIndex > 0 Then

            ' Items is 0-based and the Collection is 1-based, hence the + 1. Item 2, the second
            ' real row listed, reads collection entry 3, which holds that row's ID. The ID is then
            ' used directly as an index into MonRow.
            idx = Cbx_Idx_Mon(Cbx_Mon.SelectedIndex + 1)

            ControlActivate(idx)

            ' MonRow is indexed with the ID in the trace layout as well, where the ID is a trace
            ' ID. This works only while MonRow and TraceRow hold matching rows at the same
            ' positions.
            Lbl_Mon.Text = MonRow(idx).Mon.Units.Unit
            ToolTipMon.SetToolTip(Txb_Mon, MonRow(idx).Mon.Format)
            If Not IsNothing(mSerie) Then
                ' The legend shows the alias or the parameter name, following the same mode as the
                ' list text.
                If (_show_Alias) Then mSerie.LegendText = MonRow(idx).Mon.AddInfo.AliasName Else mSerie.LegendText = MonRow(idx).Mon.Name
            End If
            ' The conversion is applied on every selection, so the newly active row uses the
            ' chosen override or the default, like the row before it.
            If LocalUnitSet Then
                MonRowReq.Mon.Units.Conversion = LocalUnitSetSet
            Else
                MonRowReq.Mon.Units.Conversion = LocalUnitSetDef
            End If
            RaiseEvent Change_Item(Me, New ClsMonitorElmChgItem_EventArgs(idx, MonRow(idx), "w"))
        Else
            ' Both requests are turned off (the monitor one where the element had one), so the board
            ' stops supplying this control's values.
            TraceRowReq.Active = False
            If MonRowReq IsNot Nothing Then MonRowReq.Active = False

            Txb_Mon.Text = ""
            Lbl_Mon.Text = ""

            If Not IsNothing(mSerie) Then mSerie.LegendText = "--"
            RaiseEvent Change_Item(Me, New ClsMonitorElmChgItem_EventArgs(-1))
        End If
        ' Runs on both paths, after the Active flags have changed, so the main monitor sees the
        ' new set of active rows.
        FrmMain.Instance.CrlMonitor.UpdateComm()
        RaiseEvent ApplyTraceScale(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Diagnostic elements have no visible drop-down, so the row is chosen here by name. The
    ''' DiagnosticFields value picks one of four names, taken from the OBE10_6 set when the firmware
    ''' reports those names. The first row with that name is activated directly, with no selection
    ''' event and no Change_Item. Its description becomes the label text. If no row matches, nothing
    ''' is activated and the label is unchanged.
    ''' </summary>
    Private Sub AutomaticSetMonID()
        Dim str As String
        If Not (mLayout = LayoutStyles.DIAGNOSTIC) Then Return
        ' vCom is read without a check, so a diagnostic element needs ListAddMon or
        ' SetCommunicator to have supplied it before ListAddTrace.
        Select Case vCom.VersFwHwMonitorNames
            Case en_FWHWMonitorNames.OBE10_6
                str = FieldsNames_Obe10_06(CInt(mField))
            Case Else
                str = FieldsNames(CInt(mField))
        End Select

        ' With the demo checkbox on the main form's communication control checked, the name
        ' searched is "1", whatever the field.
        If FrmMain.Instance.CrlComm.Cbk_Demo.Checked Then str = "1"

        ' MonRow is searched by parameter name, not by list text, so the user-level and visibility
        ' filtering of the hidden list has no effect here.
        For Each itm In MonRow
            If itm.Mon.Name = str Then
                ControlActivate(itm.Mon.ID)
                ' The description plus " : " fills Lbl_Diag. DiagnosticRedraw later places the hex
                ' value label right after it.
                Lbl_Diag.Text = itm.Mon.Descr & " : "
                Lbl_Diag.AutoSize = True
                FrmMain.Instance.CrlMonitor.UpdateComm()
                Return
            End If
        Next

    End Sub

    ''' <summary>
    ''' Makes the row at the given ID the element's active request and sets its Active flag. In the
    ''' trace layout, the trace row at the same index is prepared and activated too.
    ''' </summary>
    Private Sub ControlActivate(index As Integer)
        MonRowReq = MonRow(index)
        MonRowReq.Active = True
        If mLayout = LayoutStyles.TRACE Then

            TraceRowReq = TraceRow(index)
            ' With Nsample 32, ReDim to Nsample - 1 gives 32 slots, indexes 0 to 31. ReDim without
            ' Preserve drops any samples held from an earlier activation.
            TraceRowReq.Nsample = 32
            ReDim TraceRowReq.TraceSamples(TraceRowReq.Nsample - 1)
            TraceRowReq.Active = True
        End If
    End Sub

    ''' <summary>
    ''' Supplies the communicator without filling the list. AutomaticSetMonID and the tooltip need
    ''' it when ListAddMon has not run.
    ''' </summary>
    Public Sub SetCommunicator(ByRef comm As ClsHwCom)
        vCom = comm
    End Sub

    ''' <summary>
    ''' Needs mSerie, which only the Series constructor sets.
    ''' </summary>
    Public Sub ClearSerie()
        mSerie.Points.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole series from the trace buffer, converting each sample with the trace
    ''' units, normalized or plain. It does nothing while the trace request is inactive.
    ''' </summary>
    Public Sub RedrawTraceGraph(ByVal normalized As Boolean)

        If (TraceRowReq.Active = False) Then Return
        ClearSerie()
        For Each trcSample In TraceRowReq.TraceSamples
            ' Each buffer entry becomes one point with only a Y value, so its X position is its
            ' order in the series.
            Dim val As Single = trcSample
            If normalized = True Then
                mSerie.Points.Add(New Double() {TraceRowReq.Trace.Units.ValNormalized(val)})
            Else
                mSerie.Points.Add(New Double() {TraceRowReq.Trace.Units.Val(val)})
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same rebuild as RedrawTraceGraph, but with raw buffer values and no unit conversion.
    ''' </summary>
    Public Sub AddSamplesToTrace()
        If (TraceRowReq.Active = False) Then Return
        ClearSerie()
        For Each trcSample In TraceRowReq.TraceSamples
            Dim val As Single = trcSample
            mSerie.Points.Add(New Double() {val})
        Next
    End Sub
    ''' <summary>
    ''' Keeps a sliding window of the last numSamples points. When the series already holds
    ''' numSamples or more points, Count - numSamples + 1 points are removed from the front before
    ''' one is added. Example: 100 points with numSamples 100 remove 1 and add 1, staying at 100;
    ''' 105 points remove 6 and end at 100. numSamples must be at least 1, since 0 would ask to
    ''' remove one more point than the series holds.
    ''' </summary>
    Public Sub AddSampleToTrace(numSamples As Integer)
        If (TraceRowReq.Active = False) Then Return
        If mSerie.Points.Count >= numSamples Then
            For i = 0 To mSerie.Points.Count - numSamples
                mSerie.Points.RemoveAt(0)
            Next
        End If

        ' The new point is the latest Sample value converted by the trace units, so Sample must
        ' have received the new value first.
        mSerie.Points.Add(New Double() {GetSampleTraceVal()})
        ' RefreshGraph lets the chart owner repaint after each added point.
        RaiseEvent RefreshGraph(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Lays out the two diagnostic labels side by side, with the value label starting where the
    ''' auto-sized description ends. It then asks the main form's diagnostic bar to redraw, since
    ''' the element's width can change with the text.
    ''' </summary>
    Public Sub DiagnosticRedraw()
        If Not (mLayout = LayoutStyles.DIAGNOSTIC) Then Return
        Lbl_Diag.AutoSize = True
        Lbl_Value.AutoSize = True
        Me.AutoSize = True
        Lbl_Diag.Location = New Point(0, 0)
        ' The value label's X is the description label's width, read after AutoSize so it reflects
        ' the new text.
        Lbl_Value.Location = New Point(Lbl_Diag.Width, 0)

        FrmMain.Instance.CrlDiagnostic_Bar.ControlsRedraw()
    End Sub


    ''' <summary>
    ''' Builds the tooltip for a diagnostic element: one line per status bit, a label followed by
    ''' True or False, for the board type reported by vCom and the field this element shows.
    ''' DEVELOPER-gated lines appear only at that level (tests with &gt;=) or only above it (tests
    ''' with &gt;). Any exception, such as vCom not being set, is swallowed, and the text built so
    ''' far, possibly empty, is returned.
    ''' </summary>
    Private Function GetToolTipString(ByVal sampleVal As Int32) As String

        Dim result As String = ""

        Try
            If mLayout = LayoutStyles.DIAGNOSTIC Then

                Dim boardType As enBoardType
                Dim m_Mode As enBoardType_Obe_Mode
                ' The board type is read from vCom on each call, not from the copy cached by
                ' ListAddMon.
                boardType = vCom.BoardType

                ' Bit meanings depend on the board. Obe10 and Obe5 have one layout per mode
                ' branch. Obe50, Edm and Obe4 follow the EDM firmware mode. Unknow has its own
                ' layout. Other board types leave the result empty.
                Select Case (boardType)
                    Case enBoardType.Obe10 '******* OBE10 *******
                        m_Mode = IIf(_show_Alias = True, vCom.FWmode_OBE_Mode, enBoardType_Obe_Mode.Unknow)
                        m_Mode = enBoardType_Obe_Mode._HC
                        ' The mode tested is the one set on the line above, so the branch taken
                        ' depends only on whether the numeric value of _HC lies between 0 and 5.
                        Select Case m_Mode
                            Case 0 To 5
                                Select Case (mField)
                                    Case DiagnosticFields.ERROR_FLAG
                                        result = ""
                                        ' Each line masks one bit. With sampleVal &H40004, E02
                                        ' (&H4) and E18 (&H40000) read True and the others read
                                        ' False. The highest mask used anywhere is &H8000000, bit
                                        ' 27, so each masked result is non-negative and > 0 means
                                        ' the bit is set.
                                        result += "E02-CmdRef_outRange_Min   :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "E03-CmdRef_outRange_Max   :" + ((sampleVal And &H8) > 0).ToString + vbNewLine

                                        ' In this branch bits 0, 1, 4, 5, 10 to 14 and 16 have no
                                        ' line, so those bits never appear in the Obe10 error
                                        ' tooltip.
                                        result += "E06-LVDT1_outRange_Min    :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        result += "E07-LVDT1_outRange_Max    :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                        result += "E08-LVDT2_outRange_Min    :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                        result += "E09-LVDT2_outRange_Max    :" + ((sampleVal And &H200) > 0).ToString + vbNewLine


                                        result += "E15-SolA_NoConnected      :" + ((sampleVal And &H8000) > 0).ToString + vbNewLine
                                        result += "E17-SolB_NoConnected      :" + ((sampleVal And &H20000) > 0).ToString + vbNewLine
                                        result += "E18-SolA_ShortCircuit     :" + ((sampleVal And &H40000) > 0).ToString + vbNewLine
                                        result += "E19-SolB_ShortCircuit     :" + ((sampleVal And &H80000) > 0).ToString + vbNewLine
                                        result += "E20-SolA_I2T              :" + ((sampleVal And &H100000) > 0).ToString + vbNewLine
                                        result += "E21-SolB_I2T              :" + ((sampleVal And &H200000) > 0).ToString + vbNewLine
                                        result += "E22-Monitor Out           :" + ((sampleVal And &H400000) > 0).ToString + vbNewLine
                                        result += "E23-OverTemperature       :" + ((sampleVal And &H800000) > 0).ToString + vbNewLine
                                        result += "E24-Data Memory Error     :" + ((sampleVal And &H1000000) > 0).ToString + vbNewLine
                                        result += "E25-UnderVoltage          :" + ((sampleVal And &H2000000) > 0).ToString + vbNewLine
                                        result += "E26-OverVoltage           :" + ((sampleVal And &H4000000) > 0).ToString + vbNewLine


                                    ' Warnings decode bits 0 to 2 only; higher bits are not
                                    ' listed.
                                    Case DiagnosticFields.WARNING_FLAG
                                        result = ""
                                        result += "W00-Temperature Warning :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "W01-Data Memory Warning :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "W02-I2T value too low   :" + ((sampleVal And &H4) > 0).ToString + vbNewLine

                                    Case DiagnosticFields.DIGOUT
                                        result = ""
                                        ' In the Obe layout the bridge enables sit in bits 10 to
                                        ' 13 (&H400 to &H2000). The EDM layout below puts them in
                                        ' bits 12 to 15.
                                        result += "O10-Bridge A1 Enabled :" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                        result += "O11-Bridge A2 Enabled :" + ((sampleVal And &H800) > 0).ToString + vbNewLine
                                        result += "O12-Bridge B1 Enabled :" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                        result += "O13-Bridge B2 Enabled :" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                        ' Adds bit 14 as the InPos line, through
                                        ' MASK_STATUS_FLAGS_HC_INPOS, when the mode is _HC.
                                        If m_Mode = enBoardType_Obe_Mode._HC Then
                                            result += "O14- InPos Status     :" + (((sampleVal) And (MASK_STATUS_FLAGS_HC_INPOS)) > 0).ToString + vbNewLine
                                        End If
                                    Case DiagnosticFields.DIGIN
                                        result = ""
                                        ' Only bit 0 is decoded for the digital inputs.
                                        result += "I01-Enable ( PinC ) :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                    Case Else
                                End Select
                            ' Outside 0 to 5 a fuller layout applies. The lines for bits 0, 1, 4,
                            ' 5, 10 to 14, 16 and 22 need DEVELOPER or higher; the rest show to
                            ' every user.
                            Case Else
                                Select Case (mField)
                                    Case DiagnosticFields.ERROR_FLAG
                                        result = ""
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E00-underVoltage_Power :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                            result += "E01-overVoltage_Power  :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        End If
                                        result += "E02-R1_outRange_Min    :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "E03-R1_outRange_Max    :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E04-R2_outRange_Min    :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                            result += "E05-R2_outRange_Max    :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                        End If
                                        result += "E06-F1_outRange_Min    :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        result += "E07-F1_outRange_Max    :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                        result += "E08-F2_outRange_Min    :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                        result += "E09-F2_outRange_Max    :" + ((sampleVal And &H200) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E10-overflowPIC        :" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                            result += "E11-overflowPID0       :" + ((sampleVal And &H800) > 0).ToString + vbNewLine
                                            result += "E12-overflowPID1       :" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                            result += "E13-overflowP_Spare    :" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                            result += "E14-faultPwrStage_A    :" + ((sampleVal And &H4000) > 0).ToString + vbNewLine
                                        End If
                                        result += "E15-Sol.A_NoConnected  :" + ((sampleVal And &H8000) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E16-faultPwrStage_B    :" + ((sampleVal And &H10000) > 0).ToString + vbNewLine
                                        End If
                                        result += "E17-Sol.B_NoConnected  :" + ((sampleVal And &H20000) > 0).ToString + vbNewLine
                                        result += "E18-Sol.A_ShortCircuit :" + ((sampleVal And &H40000) > 0).ToString + vbNewLine
                                        result += "E19-Sol.B_ShortCircuit :" + ((sampleVal And &H80000) > 0).ToString + vbNewLine
                                        result += "E20-I2T_A              :" + ((sampleVal And &H100000) > 0).ToString + vbNewLine
                                        result += "E21-I2T_B              :" + ((sampleVal And &H200000) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E22-Monitor            :" + ((sampleVal And &H400000) > 0).ToString + vbNewLine
                                        End If
                                        result += "E23-OverTemperature    :" + ((sampleVal And &H800000) > 0).ToString + vbNewLine
                                        result += "E24-Data Memory Error  :" + ((sampleVal And &H1000000) > 0).ToString + vbNewLine
                                        result += "E25-UnderVoltage       :" + ((sampleVal And &H2000000) > 0).ToString + vbNewLine
                                        result += "E26-OverVoltage        :" + ((sampleVal And &H4000000) > 0).ToString + vbNewLine
                                    Case DiagnosticFields.WARNING_FLAG
                                        result = ""
                                        result += "W00-Temperature Warning :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "W01-Data Memory Warning :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "W02-I2T value too low   :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                    Case DiagnosticFields.DIGOUT
                                        result = ""
                                        ' Output bits 0 to 9 are shown only from DEVELOPER up; the
                                        ' bridge bits 10 to 13 are shown to everyone.
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "O00-setLed1      :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                            result += "O01-setLed2      :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                            result += "O02-setLed3      :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                            result += "O03-CmdType1     :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                            result += "O04-CmdType2     :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                            result += "O05-LinbusWake   :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                            result += "O06-CmdFault     :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                            result += "O07-CmdDO1       :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                            result += "O08-GenOut1      :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                            result += "O09-GenOut2      :" + ((sampleVal And &H200) > 0).ToString + vbNewLine
                                        End If
                                        result += "O10-Bridge A1 Enabled:" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                        result += "O11-Bridge A2 Enabled:" + ((sampleVal And &H800) > 0).ToString + vbNewLine
                                        result += "O12-Bridge B1 Enabled:" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                        result += "O13-Bridge B2 Enabled:" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                    Case DiagnosticFields.DIGIN
                                        result = ""
                                        result += "I01-Enable ( PinC ):" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                    Case Else
                                End Select
                        End Select


                    ' Same structure as Obe10. In the 0 to 5 branch, E00 and E01 are listed, the
                    ' second LVDT pair (bits 8 and 9) is not, and the voltage lines are split into
                    ' Pwr and Ctrl. The Case Else branch decodes exactly as Obe10's.
                    Case enBoardType.Obe5
                        m_Mode = IIf(_show_Alias = True, vCom.FWmode_OBE_Mode, enBoardType_Obe_Mode.Unknow)
                        m_Mode = enBoardType_Obe_Mode._HC
                        Select Case m_Mode
                            Case 0 To 5
                                Select Case (mField)
                                    Case DiagnosticFields.ERROR_FLAG
                                        result = ""
                                        result += "E00-UnderVoltage Pwr      :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "E01-OverVoltage  Pwr      :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "E02-CmdRef_outRange_Min   :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "E03-CmdRef_outRange_Max   :" + ((sampleVal And &H8) > 0).ToString + vbNewLine

                                        result += "E06-LVDT1_outRange_Min    :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        result += "E07-LVDT1_outRange_Max    :" + ((sampleVal And &H80) > 0).ToString + vbNewLine

                                        result += "E15-SolA_NoConnected      :" + ((sampleVal And &H8000) > 0).ToString + vbNewLine
                                        result += "E17-SolB_NoConnected      :" + ((sampleVal And &H20000) > 0).ToString + vbNewLine
                                        result += "E18-SolA_ShortCircuit     :" + ((sampleVal And &H40000) > 0).ToString + vbNewLine
                                        result += "E19-SolB_ShortCircuit     :" + ((sampleVal And &H80000) > 0).ToString + vbNewLine
                                        result += "E20-SolA_I2T              :" + ((sampleVal And &H100000) > 0).ToString + vbNewLine
                                        result += "E21-SolB_I2T              :" + ((sampleVal And &H200000) > 0).ToString + vbNewLine
                                        result += "E22-Monitor Out           :" + ((sampleVal And &H400000) > 0).ToString + vbNewLine
                                        result += "E23-OverTemperature       :" + ((sampleVal And &H800000) > 0).ToString + vbNewLine
                                        result += "E24-Data Memory Error     :" + ((sampleVal And &H1000000) > 0).ToString + vbNewLine
                                        result += "E25-UnderVoltage  Ctrl    :" + ((sampleVal And &H2000000) > 0).ToString + vbNewLine
                                        result += "E26-OverVoltage   Ctrl    :" + ((sampleVal And &H4000000) > 0).ToString + vbNewLine


                                    Case DiagnosticFields.WARNING_FLAG
                                        result = ""
                                        result += "W00-Temperature Warning :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "W01-Data Memory Warning :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "W02-I2T value too low   :" + ((sampleVal And &H4) > 0).ToString + vbNewLine

                                    Case DiagnosticFields.DIGOUT
                                        result = ""
                                        result += "O10-Bridge A1 Enabled :" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                        result += "O11-Bridge A2 Enabled :" + ((sampleVal And &H800) > 0).ToString + vbNewLine
                                        result += "O12-Bridge B1 Enabled :" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                        result += "O13-Bridge B2 Enabled :" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                        If m_Mode = enBoardType_Obe_Mode._HC Then
                                            result += "O14- InPos Status     :" + (((sampleVal) And (MASK_STATUS_FLAGS_HC_INPOS)) > 0).ToString + vbNewLine
                                        End If
                                    Case DiagnosticFields.DIGIN
                                        result = ""
                                        result += "I01-Enable ( PinC ) :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                    Case Else
                                End Select
                            Case Else
                                Select Case (mField)
                                    Case DiagnosticFields.ERROR_FLAG
                                        result = ""
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E00-underVoltage_Power :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                            result += "E01-overVoltage_Power  :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        End If
                                        result += "E02-R1_outRange_Min    :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "E03-R1_outRange_Max    :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E04-R2_outRange_Min    :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                            result += "E05-R2_outRange_Max    :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                        End If
                                        result += "E06-F1_outRange_Min    :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        result += "E07-F1_outRange_Max    :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                        result += "E08-F2_outRange_Min    :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                        result += "E09-F2_outRange_Max    :" + ((sampleVal And &H200) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E10-overflowPIC        :" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                            result += "E11-overflowPID0       :" + ((sampleVal And &H800) > 0).ToString + vbNewLine
                                            result += "E12-overflowPID1       :" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                            result += "E13-overflowP_Spare    :" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                            result += "E14-faultPwrStage_A    :" + ((sampleVal And &H4000) > 0).ToString + vbNewLine
                                        End If
                                        result += "E15-Sol.A_NoConnected  :" + ((sampleVal And &H8000) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E16-faultPwrStage_B    :" + ((sampleVal And &H10000) > 0).ToString + vbNewLine
                                        End If
                                        result += "E17-Sol.B_NoConnected  :" + ((sampleVal And &H20000) > 0).ToString + vbNewLine
                                        result += "E18-Sol.A_ShortCircuit :" + ((sampleVal And &H40000) > 0).ToString + vbNewLine
                                        result += "E19-Sol.B_ShortCircuit :" + ((sampleVal And &H80000) > 0).ToString + vbNewLine
                                        result += "E20-I2T_A              :" + ((sampleVal And &H100000) > 0).ToString + vbNewLine
                                        result += "E21-I2T_B              :" + ((sampleVal And &H200000) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E22-Monitor            :" + ((sampleVal And &H400000) > 0).ToString + vbNewLine
                                        End If
                                        result += "E23-OverTemperature    :" + ((sampleVal And &H800000) > 0).ToString + vbNewLine
                                        result += "E24-Data Memory Error  :" + ((sampleVal And &H1000000) > 0).ToString + vbNewLine
                                        result += "E25-UnderVoltage       :" + ((sampleVal And &H2000000) > 0).ToString + vbNewLine
                                        result += "E26-OverVoltage        :" + ((sampleVal And &H4000000) > 0).ToString + vbNewLine
                                    Case DiagnosticFields.WARNING_FLAG
                                        result = ""
                                        result += "W00-Temperature Warning :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "W01-Data Memory Warning :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "W02-I2T value too low   :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                    Case DiagnosticFields.DIGOUT
                                        result = ""
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "O00-setLed1      :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                            result += "O01-setLed2      :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                            result += "O02-setLed3      :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                            result += "O03-CmdType1     :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                            result += "O04-CmdType2     :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                            result += "O05-LinbusWake   :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                            result += "O06-CmdFault     :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                            result += "O07-CmdDO1       :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                            result += "O08-GenOut1      :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                            result += "O09-GenOut2      :" + ((sampleVal And &H200) > 0).ToString + vbNewLine
                                        End If
                                        result += "O10-Bridge A1 Enabled:" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                        result += "O11-Bridge A2 Enabled:" + ((sampleVal And &H800) > 0).ToString + vbNewLine
                                        result += "O12-Bridge B1 Enabled:" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                        result += "O13-Bridge B2 Enabled:" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                    Case DiagnosticFields.DIGIN
                                        result = ""
                                        result += "I01-Enable ( PinC ):" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                    Case Else
                                End Select
                        End Select

                    ' These boards decode by the EDM firmware mode, read live from vCom rather
                    ' than from the copy cached by ListAddMon. The EDM layout differs from the Obe
                    ' one: solenoid not-connected starts at bit 16, over-temperature is split into
                    ' bits 23 and 24, and the error list runs up to bit 27.
                    Case enBoardType.Obe50, enBoardType.Edm, enBoardType.Obe4
                        Select Case (vCom.FWmode_EDM_Mode)
                            ' M1 and J1 list only the first solenoid's bits 16, 18 and 20. M2 and
                            ' J2 add the B-side bits 17, 19 and 21. M3 names them channel 1 and 2
                            ' and adds the second signal's range bits 4 and 5.
                            Case enBoardType_Edm_Mode.M1, enBoardType_Edm_Mode.J1
                                Select Case (mField)
                                    Case DiagnosticFields.ERROR_FLAG
                                        result = ""
                                        result += "E00-underVoltage_Power :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "E01-overVoltage_Power  :" + ((sampleVal And &H2) > 0).ToString + vbNewLine

                                        result += "E02-Sign_outRange_Min :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "E03-Sing_outRange_Max :" + ((sampleVal And &H8) > 0).ToString + vbNewLine

                                        result += "E16-Sol_NoConnected   :" + ((sampleVal And &H10000) > 0).ToString + vbNewLine
                                        result += "E18-Sol_ShortCircuit  :" + ((sampleVal And &H40000) > 0).ToString + vbNewLine
                                        result += "E20-Sol_I2T           :" + ((sampleVal And &H100000) > 0).ToString + vbNewLine
                                        result += "E23-OverTemp uP       :" + ((sampleVal And &H800000) > 0).ToString + vbNewLine
                                        result += "E24-OverTemp Pwr      :" + ((sampleVal And &H1000000) > 0).ToString + vbNewLine
                                        result += "E25-Data Memory Error :" + ((sampleVal And &H2000000) > 0).ToString + vbNewLine
                                        result += "E26-UnderVoltage      :" + ((sampleVal And &H4000000) > 0).ToString + vbNewLine
                                        result += "E27-OverVoltage       :" + ((sampleVal And &H8000000) > 0).ToString + vbNewLine

                                    ' EDM warnings use bits 0 to 8, with bit 6 (&H40) shown only
                                    ' from DEVELOPER up. Bit 5, the second solenoid's I2T warning,
                                    ' has no line in M1 and J1.
                                    Case DiagnosticFields.WARNING_FLAG
                                        result = ""

                                        result += "W00-Temperature Warning uP :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "W01-Temperature Warning Pwr:" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "W02-Card Reset Request     :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "W03-Data Memory Warning    :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        result += "W04-Sol I2T value too low  :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "W06-24V on Pin 13          :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        End If
                                        result += "W07-Vsupply < 24V          :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                        result += "W08-Vsupply > 24V          :" + ((sampleVal And &H100) > 0).ToString + vbNewLine


                                    ' All seventeen output bits, 0 to 16, are listed for every
                                    ' user. The bridge enables are bits 12 to 15, and bit 16 is
                                    ' HighFreq.
                                    Case DiagnosticFields.DIGOUT
                                        result = ""

                                        result += "O00-setLed1           :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "O01-setLed2           :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "O02-setLed3           :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "O03-setLed4           :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        result += "O04-Cmd1.Type         :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                        result += "O05-Cmd2.Type         :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                        result += "O06-LinbusWake        :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        result += "O07-CmdFault          :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                        result += "O08-CmdDO1            :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                        result += "O09-GenOut1           :" + ((sampleVal And &H200) > 0).ToString + vbNewLine
                                        result += "O10-GenOut2           :" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                        result += "O11-Select 24V out    :" + ((sampleVal And &H800) > 0).ToString + vbNewLine

                                        result += "O12-Bridge A1 Enabled :" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                        result += "O13-Bridge A2 Enabled :" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                        result += "O14-Bridge B1 Enabled :" + ((sampleVal And &H4000) > 0).ToString + vbNewLine
                                        result += "O15-Bridge B2 Enabled :" + ((sampleVal And &H8000) > 0).ToString + vbNewLine
                                        result += "O16-Bridge HighFreq   :" + ((sampleVal And &H10000) > 0).ToString + vbNewLine

                                    ' Inputs: bits 0, 2 and 3 are decoded; bit 1 has no line in
                                    ' this mode.
                                    Case DiagnosticFields.DIGIN
                                        result = ""

                                        result += "I00-Enable            :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "I02-Dig In 1 (pin 9 ) :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "I03-Dig In 2 (pin 12) :" + ((sampleVal And &H8) > 0).ToString + vbNewLine

                                    Case Else
                                End Select
                            ' Same output and input layout as M1 and J1. Errors and warnings add
                            ' the B-side solenoid bits 17, 19, 21 and warning bit 5.
                            Case enBoardType_Edm_Mode.M2, enBoardType_Edm_Mode.J2
                                Select Case (mField)
                                    Case DiagnosticFields.ERROR_FLAG
                                        result = ""

                                        result += "E00-underVoltage_Power  :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "E01-overVoltage_Power   :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "E02-Sign_outRange_Min   :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "E03-Sign_outRange_Max   :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        result += "E16-SolA_NoConnected    :" + ((sampleVal And &H10000) > 0).ToString + vbNewLine
                                        result += "E17-SolB_NoConnected    :" + ((sampleVal And &H20000) > 0).ToString + vbNewLine
                                        result += "E18-SolA_ShortCircuit   :" + ((sampleVal And &H40000) > 0).ToString + vbNewLine
                                        result += "E19-SolB_ShortCircuit   :" + ((sampleVal And &H80000) > 0).ToString + vbNewLine
                                        result += "E20-SolA_I2T            :" + ((sampleVal And &H100000) > 0).ToString + vbNewLine
                                        result += "E21-SolB_I2T            :" + ((sampleVal And &H200000) > 0).ToString + vbNewLine
                                        result += "E23-OverTemp uP         :" + ((sampleVal And &H800000) > 0).ToString + vbNewLine
                                        result += "E24-OverTemp Pwr        :" + ((sampleVal And &H1000000) > 0).ToString + vbNewLine
                                        result += "E25-Data Memory Error   :" + ((sampleVal And &H2000000) > 0).ToString + vbNewLine
                                        result += "E26-UnderVoltage        :" + ((sampleVal And &H4000000) > 0).ToString + vbNewLine
                                        result += "E27-OverVoltage         :" + ((sampleVal And &H8000000) > 0).ToString + vbNewLine

                                    Case DiagnosticFields.WARNING_FLAG
                                        result = ""

                                        result += "W00-Temperature Warning uP :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "W01-Temperature Warning Pwr:" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "W02-Card Reset Request     :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "W03-Data Memory Warning    :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        result += "W04-SolA I2T value too low :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                        result += "W05-SolB I2T value too low :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "W06-24V on Pin 13          :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        End If
                                        result += "W07-Vsupply < 24V          :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                        result += "W08-Vsupply > 24V          :" + ((sampleVal And &H100) > 0).ToString + vbNewLine

                                    Case DiagnosticFields.DIGOUT
                                        result = ""
                                        result += "O00-setLed1           :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "O01-setLed2           :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "O02-setLed3           :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "O03-setLed4           :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        result += "O04-Cmd1.Type         :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                        result += "O05-Cmd2.Type         :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                        result += "O06-LinbusWake        :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        result += "O07-CmdFault          :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                        result += "O08-CmdDO1            :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                        result += "O09-GenOut1           :" + ((sampleVal And &H200) > 0).ToString + vbNewLine
                                        result += "O10-GenOut2           :" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                        result += "O11-Select 24V out    :" + ((sampleVal And &H800) > 0).ToString + vbNewLine

                                        result += "O12-Bridge A1 Enabled :" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                        result += "O13-Bridge A2 Enabled :" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                        result += "O14-Bridge B1 Enabled :" + ((sampleVal And &H4000) > 0).ToString + vbNewLine
                                        result += "O15-Bridge B2 Enabled :" + ((sampleVal And &H8000) > 0).ToString + vbNewLine
                                        result += "O16-Bridge HighFreq   :" + ((sampleVal And &H10000) > 0).ToString + vbNewLine

                                    Case DiagnosticFields.DIGIN

                                        result = ""

                                        result += "I00-Enable            :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "I02-Dig In 1 (pin 9 ) :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "I03-Dig In 2 (pin 12) :" + ((sampleVal And &H8) > 0).ToString + vbNewLine

                                    Case Else
                                End Select
                            ' M3 is the only EDM mode that lists input bit 1, as the second
                            ' channel's enable, and error bits 4 and 5 for the second signal.
                            Case enBoardType_Edm_Mode.M3
                                Select Case (mField)
                                    Case DiagnosticFields.ERROR_FLAG
                                        result = ""

                                        result += "E00-underVoltage_Power :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "E01-overVoltage_Power  :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "E02-Sign1_outRange_Min :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "E03-Sign1_outRange_Max :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        result += "E04-Sign2_outRange_Min :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                        result += "E05-Sign2_outRange_Max :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                        result += "E16-Sol1_NoConnected   :" + ((sampleVal And &H10000) > 0).ToString + vbNewLine
                                        result += "E17-Sol2_NoConnected   :" + ((sampleVal And &H20000) > 0).ToString + vbNewLine
                                        result += "E18-Sol1_ShortCircuit  :" + ((sampleVal And &H40000) > 0).ToString + vbNewLine
                                        result += "E19-Sol2_ShortCircuit  :" + ((sampleVal And &H80000) > 0).ToString + vbNewLine
                                        result += "E20-Sol1_I2T           :" + ((sampleVal And &H100000) > 0).ToString + vbNewLine
                                        result += "E21-Sol2_I2T           :" + ((sampleVal And &H200000) > 0).ToString + vbNewLine
                                        result += "E23-OverTemp uP        :" + ((sampleVal And &H800000) > 0).ToString + vbNewLine
                                        result += "E24-OverTemp Pwr       :" + ((sampleVal And &H1000000) > 0).ToString + vbNewLine
                                        result += "E25-Data Memory Error  :" + ((sampleVal And &H2000000) > 0).ToString + vbNewLine
                                        result += "E26-UnderVoltage       :" + ((sampleVal And &H4000000) > 0).ToString + vbNewLine
                                        result += "E27-OverVoltage        :" + ((sampleVal And &H8000000) > 0).ToString + vbNewLine

                                    Case DiagnosticFields.WARNING_FLAG
                                        result = ""

                                        result += "W00-Temperature Warning uP :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "W01-Temperature Warning Pwr:" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "W02-Card Reset Request     :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "W03-Data Memory Warning    :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        result += "W04-Sol1 I2T value too low :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                        result += "W05-Sol2 I2T value too low :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "W06-24V on Pin 13          :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        End If
                                        result += "W07-Vsupply < 24V          :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                        result += "W08-Vsupply > 24V          :" + ((sampleVal And &H100) > 0).ToString + vbNewLine


                                    Case DiagnosticFields.DIGOUT
                                        result = ""
                                        result += "O00-setLed1           :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "O01-setLed2           :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "O02-setLed3           :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "O03-setLed4           :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        result += "O04-Cmd1.Type         :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                        result += "O05-Cmd2.Type         :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                        result += "O06-LinbusWake        :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        result += "O07-CmdFault          :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                        result += "O08-CmdDO1            :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                        result += "O09-GenOut1           :" + ((sampleVal And &H200) > 0).ToString + vbNewLine
                                        result += "O10-GenOut2           :" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                        result += "O11-Select 24V out    :" + ((sampleVal And &H800) > 0).ToString + vbNewLine

                                        result += "O12-Bridge A1 Enabled :" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                        result += "O13-Bridge A2 Enabled :" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                        result += "O14-Bridge B1 Enabled :" + ((sampleVal And &H4000) > 0).ToString + vbNewLine
                                        result += "O15-Bridge B2 Enabled :" + ((sampleVal And &H8000) > 0).ToString + vbNewLine
                                        result += "O16-Bridge HighFreq   :" + ((sampleVal And &H10000) > 0).ToString + vbNewLine

                                    Case DiagnosticFields.DIGIN

                                        result = ""

                                        result += "I00-Enable CH1        :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "I01-Enable CH2        :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "I02-Dig In 1 (pin 9 ) :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "I03-Dig In 2 (pin 12) :" + ((sampleVal And &H8) > 0).ToString + vbNewLine

                                    Case Else
                                End Select
                            ' Any other EDM mode, including Unknow, uses this generic layout. Most
                            ' extra lines here test > DEVELOPER, so a user exactly at DEVELOPER
                            ' sees E22 and W06 to W08 (tested with >=) but not the B-side, R2, F2
                            ' or spare lines.
                            Case Else
                                Select Case (mField)
                                    Case DiagnosticFields.ERROR_FLAG
                                        result = ""

                                        result += "E00-underVoltage_Power:" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "E01-overVoltage_Power:" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "E02-R1_outRange_Min   :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "E03-R1_outRange_Max   :" + ((sampleVal And &H8) > 0).ToString + vbNewLine

                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E04-R2_outRange_Min   :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                            result += "E05-R2_outRange_Max   :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                        End If
                                        result += "E06-F1_outRange_Min   :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        result += "E07-F1_outRange_Max   :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E08-F2_outRange_Min   :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                            result += "E09-F2_outRange_Max   :" + ((sampleVal And &H200) > 0).ToString + vbNewLine
                                        End If

                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E10-spare1           :" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                            result += "E11-spare2           :" + ((sampleVal And &H800) > 0).ToString + vbNewLine
                                            result += "E12-spare3           :" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                            result += "E13-spare4           :" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                            result += "E14-spare5           :" + ((sampleVal And &H4000) > 0).ToString + vbNewLine
                                            result += "E15-spare6           :" + ((sampleVal And &H8000) > 0).ToString + vbNewLine
                                        End If
                                        result += "E16-Sol.A_NoConnected  :" + ((sampleVal And &H10000) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E17-Sol.B_NoConnected :" + ((sampleVal And &H20000) > 0).ToString + vbNewLine
                                        End If
                                        result += "E18-Sol.A_ShortCircuit:" + ((sampleVal And &H40000) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E19-Sol.B_ShortCircuit:" + ((sampleVal And &H80000) > 0).ToString + vbNewLine
                                        End If

                                        result += "E20-I2T_A             :" + ((sampleVal And &H100000) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E21-I2T_B             :" + ((sampleVal And &H200000) > 0).ToString + vbNewLine
                                        End If
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "E22-Monitor          :" + ((sampleVal And &H400000) > 0).ToString + vbNewLine
                                        End If
                                        result += "E23-OverTemp uP       :" + ((sampleVal And &H800000) > 0).ToString + vbNewLine
                                        result += "E24-OverTemp Pwr      :" + ((sampleVal And &H1000000) > 0).ToString + vbNewLine
                                        result += "E25-Data Memory Error :" + ((sampleVal And &H2000000) > 0).ToString + vbNewLine
                                        result += "E26-UnderVoltage      :" + ((sampleVal And &H4000000) > 0).ToString + vbNewLine
                                        result += "E27-OverVoltage       :" + ((sampleVal And &H8000000) > 0).ToString + vbNewLine

                                    Case DiagnosticFields.WARNING_FLAG
                                        result = ""
                                        result += "W00-Temperature Warning uP :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "W01-Temperature Warning Pwr:" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "W02-Card Reset Request     :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "W03-Data Memory Warning    :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        result += "W04-SolA_I2T value too low :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "W05-SolB_I2T value too low :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                        End If
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel >= Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "W06-24V on Pin 13          :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                            result += "W07-Vsupply < 24V          :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                            result += "W08-Vsupply > 24V          :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                        End If
                                    Case DiagnosticFields.DIGOUT
                                        result = ""
                                        result += "O00-setLed1           :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                        result += "O01-setLed2           :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                        result += "O02-setLed3           :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        result += "O03-setLed4           :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                        result += "O04-Cmd1.Type         :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "O05-Cmd2.Type         :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                            result += "O06-LinbusWake        :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                        End If
                                        result += "O07-CmdFault          :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                        result += "O08-CmdDO1            :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                        result += "O09-GenOut1           :" + ((sampleVal And &H200) > 0).ToString + vbNewLine
                                        result += "O10-GenOut2           :" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                        result += "O11-Select 24V out    :" + ((sampleVal And &H800) > 0).ToString + vbNewLine
                                        result += "O12-Bridge A1 Enabled :" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                        result += "O13-Bridge A2 Enabled :" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "O14-Bridge B1 Enabled :" + ((sampleVal And &H4000) > 0).ToString + vbNewLine
                                            result += "O15-Bridge B2 Enabled :" + ((sampleVal And &H8000) > 0).ToString + vbNewLine
                                            result += "O16-Bridge HighFreq   :" + ((sampleVal And &H10000) > 0).ToString + vbNewLine
                                        End If
                                    Case DiagnosticFields.DIGIN

                                        result = ""
                                        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                            result += "I00-Enable Internal    :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                            result += "I01-Enable CH2         :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                            result += "I02-Dig In 1  (pin 9 ) :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                        End If
                                        ' Only bit 3 is shown to every user; bits 0 to 2 need a
                                        ' level above DEVELOPER.
                                        result += "I03-DI Enable (pin 12) :" + ((sampleVal And &H8) > 0).ToString + vbNewLine


                                    Case Else
                                End Select
                        End Select
                    ' Used while the board type is still unknown. The error layout follows the Obe
                    ' one, with solenoid not-connected at bits 15 and 17, and each of its extra
                    ' lines needs a level above DEVELOPER.
                    Case enBoardType.Unknow
                        Select Case (mField)
                            Case DiagnosticFields.ERROR_FLAG
                                result = ""

                                If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then

                                    result += "E00-underVoltage_Power:" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                    result += "E01-overVoltage_Power:" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                End If
                                result += "E02-R1_outRange_Min   :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                result += "E03-R1_outRange_Max   :" + ((sampleVal And &H8) > 0).ToString + vbNewLine

                                If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then

                                    result += "E04-R2_outRange_Min   :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                    result += "E05-R2_outRange_Max   :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                End If
                                result += "E06-F1_outRange_Min   :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                result += "E07-F1_outRange_Max   :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                result += "E08-F2_outRange_Min   :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                result += "E09-F2_outRange_Max   :" + ((sampleVal And &H200) > 0).ToString + vbNewLine

                                If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then

                                    result += "E10-overflowPIC      :" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                    result += "E11-overflowPID0     :" + ((sampleVal And &H800) > 0).ToString + vbNewLine
                                    result += "E12-overflowPID1     :" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                    result += "E13-overflowP_Spare  :" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                                    result += "E14-faultPwrStage_A  :" + ((sampleVal And &H4000) > 0).ToString + vbNewLine

                                End If
                                result += "E15-Sol.A_NoConnected :" + ((sampleVal And &H8000) > 0).ToString + vbNewLine
                                If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then

                                    result += "E16-faultPwrStage_B  :" + ((sampleVal And &H10000) > 0).ToString + vbNewLine
                                End If
                                result += "E17-Sol.B_NoConnected :" + ((sampleVal And &H20000) > 0).ToString + vbNewLine
                                result += "E18-Sol.A_ShortCircuit:" + ((sampleVal And &H40000) > 0).ToString + vbNewLine
                                result += "E19-Sol.B_ShortCircuit:" + ((sampleVal And &H80000) > 0).ToString + vbNewLine

                                result += "E20-I2T_A             :" + ((sampleVal And &H100000) > 0).ToString + vbNewLine
                                result += "E21-I2T_B             :" + ((sampleVal And &H200000) > 0).ToString + vbNewLine
                                If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then

                                    result += "E22-Monitor          :" + ((sampleVal And &H400000) > 0).ToString + vbNewLine
                                End If

                                result += "E23-OverTemperature   :" + ((sampleVal And &H800000) > 0).ToString + vbNewLine
                                result += "E24-Data Memory Error :" + ((sampleVal And &H1000000) > 0).ToString + vbNewLine
                                result += "E25-UnderVoltage      :" + ((sampleVal And &H2000000) > 0).ToString + vbNewLine
                                result += "E26-OverVoltage       :" + ((sampleVal And &H4000000) > 0).ToString + vbNewLine
                            Case DiagnosticFields.WARNING_FLAG
                                result = ""
                                result += "W00-Temperature Warning :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                result += "W01-Data Memory Warning :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                result += "W02-I2T value too low   :" + ((sampleVal And &H4) > 0).ToString + vbNewLine


                            Case DiagnosticFields.DIGOUT
                                result = ""
                                If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                                    result += "O00-setLed1      :" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                                    result += "O01-setLed2      :" + ((sampleVal And &H2) > 0).ToString + vbNewLine
                                    result += "O02-setLed3      :" + ((sampleVal And &H4) > 0).ToString + vbNewLine
                                    result += "O03-CmdType1     :" + ((sampleVal And &H8) > 0).ToString + vbNewLine
                                    result += "O04-CmdType2     :" + ((sampleVal And &H10) > 0).ToString + vbNewLine
                                    result += "O05-LinbusWake   :" + ((sampleVal And &H20) > 0).ToString + vbNewLine
                                    result += "O06-CmdFault     :" + ((sampleVal And &H40) > 0).ToString + vbNewLine
                                    result += "O07-CmdDO1       :" + ((sampleVal And &H80) > 0).ToString + vbNewLine
                                    result += "O08-GenOut1      :" + ((sampleVal And &H100) > 0).ToString + vbNewLine
                                    result += "O09-GenOut2      :" + ((sampleVal And &H200) > 0).ToString + vbNewLine
                                End If
                                result += "O10-Bridge A1 Enabled:" + ((sampleVal And &H400) > 0).ToString + vbNewLine
                                result += "O11-Bridge A2 Enabled:" + ((sampleVal And &H800) > 0).ToString + vbNewLine
                                result += "O12-Bridge B1 Enabled:" + ((sampleVal And &H1000) > 0).ToString + vbNewLine
                                result += "O13-Bridge B2 Enabled:" + ((sampleVal And &H2000) > 0).ToString + vbNewLine
                            Case DiagnosticFields.DIGIN

                                ' The single input line is assigned rather than appended; the
                                ' result is the same, since result starts empty.
                                result = "I01-Enable ( PinC ):" + ((sampleVal And &H1) > 0).ToString + vbNewLine
                            ' NONE, and any field without a case, leaves the result empty in every
                            ' branch.
                            Case Else
                        End Select

                End Select

            End If


        Catch ex As Exception
        End Try

        ' Also returned after a swallowed exception, holding whatever lines had been added before
        ' it.
        Return result
    End Function

    ''' <summary>
    ''' Owner-draw handler: paints the standard background and border, then the text in ToolTipFont
    ''' within the given bounds, so the columns of the bit list line up.
    ''' </summary>
    Private Sub ToolTipMon_Draw(sender As Object, e As System.Windows.Forms.DrawToolTipEventArgs) Handles ToolTipMon.Draw
        e.DrawBackground()
        e.DrawBorder()
        ' The text is drawn in black with the monospaced font, inside the bounds that the Popup
        ' handler sized for that font.
        e.Graphics.DrawString(e.ToolTipText, ToolTipFont, Brushes.Black, e.Bounds)
    End Sub

    Private Sub ToolTipMon_Popup(sender As Object, e As System.Windows.Forms.PopupEventArgs) Handles ToolTipMon.Popup
        ' Calculates the correct dimensions of the ToolTip reflecting your user-defined font size
        e.ToolTipSize = TextRenderer.MeasureText(ToolTipMon.GetToolTip(e.AssociatedControl), ToolTipFont)
    End Sub
    ''' <summary>
    ''' Hex of the sample rounded to Int32, without leading zeros, unlike the eight-digit diagnostic
    ''' label: 255.0 gives 0xFF. CInt rounds halves to even and throws OverflowException outside the
    ''' Int32 range.
    ''' </summary>
    Public Function ToStringHex() As String
        Return "0x" + CInt(_Sample).ToString("X")
    End Function
    ''' <summary>
    ''' Binary digits of the rounded sample, with no prefix: 5.0 gives 101, and 2.5 rounds to 2,
    ''' giving 10. Negative values give their 32-digit two's complement form.
    ''' </summary>
    Public Function ToStringBin() As String
        Return Convert.ToString(CInt(_Sample), 2)
    End Function
    ''' <summary>
    ''' Raw sample in the current culture's default format, with no unit conversion.
    ''' </summary>
    Public Function ToStringValue() As String
        Return _Sample.ToString
    End Function

    ''' <summary>
    ''' Before the list opens, widens the drop-down to fit its longest item text, so long names and
    ''' descriptions are not cut off. When there are more items than MaxDropDownItems, the list
    ''' scrolls, so the scrollbar width is added; otherwise 10 pixels are added.
    ''' </summary>
    Private Sub AdjustWidthComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbx_Mon.DropDown
        Dim senderComboBox As ComboBox = CType(sender, ComboBox)
        Dim maxWidth As Integer

        Dim g As Graphics = senderComboBox.CreateGraphics()
        Dim itemFont As Font = senderComboBox.Font
        Dim vertScrollBarWidth As Integer =
            If(senderComboBox.Items.Count > senderComboBox.MaxDropDownItems,
                SystemInformation.VerticalScrollBarWidth, 10)
        Dim newWidth As Integer
        ' Items are cast to String; the list fills in this element add only strings.
        For Each s As String In senderComboBox.Items
            ' MeasureString's float width is rounded by CInt and the allowance added: 180.6 pixels
            ' of text with the 10-pixel allowance gives 191.
            newWidth = CInt(g.MeasureString(s, itemFont).Width) + vertScrollBarWidth
            If maxWidth < newWidth Then
                maxWidth = newWidth
            End If
        Next

        ' The Graphics from CreateGraphics is disposed once measuring is done.
        g.Dispose()
        senderComboBox.DropDownWidth = maxWidth

    End Sub
End Class
