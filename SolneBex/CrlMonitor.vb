' A user control that shows a row of monitor elements, gives each one the same subscription list
' and hardware communicator, and polls the device on a timer. UpdateComm rebuilds the device-side
' monitor list from the elements that have an active request, registering each element's Sample as
' its callback. On each tick the control requests fresh values and, if logging is checked, writes
' one header row and then one data row per tick to a recorder. The conversion combo pushes its
' chosen conversion to every element, and AppSetting and AppSettingUpdate copy element and
' checkbox state to and from a stored settings object. ListAddMon or SetCommunicator must supply
' the communicator before UpdateComm or the timer runs.
Imports IxdeDex.Communication.SOLVETROProtocol
Imports IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit
Imports System.Management

Public Class CrlMonitor

    ''' <summary>
    ''' Number of elements created on first load; AppSettingElements looks up the same five by the
    ''' suffixes _0 to _4.
    ''' </summary>
    Private Const MAX_MONITOR_COUNT As Integer = 5
    ''' <summary>
    ''' Pixel gap between neighbouring elements and below the conversion combo.
    ''' </summary>
    Private Const SPACER As Integer = 5
    ''' <summary>
    ''' Shared copy of the subscriptions fed to every element; it stays Nothing until ListClear or
    ''' ListAddMon runs, and AddControl skips feeding a new element while it is Nothing.
    ''' </summary>
    Private _MonRow() As ClsHwCom.MonitorSubscription
    Private _MonClt As New List(Of CrlMonitorElm)
    Private vCom As ClsHwCom

    ''' <summary>
    ''' Guards element creation in the load handler, so update_datasource only rebuilds the combo on
    ''' later calls.
    ''' </summary>
    Private FirstTimeLoadDone As Boolean = False
    ''' <summary>
    ''' When set, UpdateComm forces the timer on at 200 ms.
    ''' </summary>
    Public SetForAutomatedTest As Boolean = False

    ''' <summary>
    ''' Single slot holding the cyclic checkbox state between Monitor_push and Monitor_pop, so a
    ''' second push overwrites the first.
    ''' </summary>
    Private _MemMonitorSet As Boolean
    ''' <summary>
    ''' When true the tick handler returns after stopping the timer, so polling halts until
    ''' something enables the timer again, such as re-checking the cyclic box.
    ''' </summary>
    Private _MonitorSuspend As Boolean = False

    ''' <summary>
    ''' Combo item holding the shown description, the conversion value and the item's position in
    ''' the list.
    ''' </summary>
    Private Class clsSelItem
        Private _idx As Integer
        Private _desc As String
        Private _value As Integer
        Sub New(ByVal idx As Integer, ByVal value As Integer, ByVal desc As String)
            _idx = idx
            _value = value
            _desc = desc
        End Sub
        Public Overrides Function ToString() As String
            Return _desc
        End Function
        Public Property SelIdx As String
            Get
                Return _idx
            End Get
            Set(value As String)
                _idx = value
            End Set
        End Property
        Public Property SelValue As Integer
            Get
                Return _value
            End Get
            Set(value As Integer)
                _value = value
            End Set
        End Property
        Public Property Desc As String
            Get
                Return _desc
            End Get
            Set(value As String)
                _desc = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' True means the next logged tick must build the header and open a new recorder; it is cleared
    ''' after that and set again when logging is toggled or UpdateComm runs.
    ''' </summary>
    Private _LogHeadsToDo As Boolean = True
    Private Logs As Cls_Recorder


    Private _show_Alias As Boolean = False
    Private _Boardtype As ClsHwCom.enBoardType = ClsHwCom.enBoardType.Unknow
    Private _Boardtype_EDM_Type As ClsHwCom.enBoardType_Edm_Type = ClsHwCom.enBoardType_Edm_Type.Unknow
    Private _Boardtype_EDM_Mode As ClsHwCom.enBoardType_Edm_Mode = ClsHwCom.enBoardType_Edm_Mode.Unknow


    ''' <summary>
    ''' Empties the shared array to zero length rather than Nothing, so AddControl still hands later
    ''' elements an empty list.
    ''' </summary>
    Public Sub ListClear()
        ReDim _MonRow(-1)
        For Each Element In _MonClt
            Element.ListClear()
        Next
    End Sub

    Public Sub ListAddMon(ByRef comm As ClsHwCom, ByVal ParamArray MonRow() As ClsHwCom.MonitorSubscription)
        vCom = comm
        _Boardtype = vCom.BoardType
        _Boardtype_EDM_Type = vCom.FWmode_EDM_Type
        _Boardtype_EDM_Mode = vCom.FWmode_EDM_Mode
        ' Entries go into a new array, so replacing entries in the caller's array later does not
        ' change this list; the subscription objects themselves are shared.
        ReDim _MonRow(MonRow.Length - 1)
        Array.Copy(MonRow, _MonRow, MonRow.Length)
        ListUpdateMon()
    End Sub

    Public Property AliasMod As Boolean
        Get
            Return _show_Alias
        End Get
        Set(value As Boolean)
            _show_Alias = value
            For Each Element In _MonClt
                If IsNothing(Element) = False Then
                    Element.AliasMod = value
                End If
            Next
        End Set
    End Property


    ''' <summary>
    ''' Looks the monitor up by trimmed name; names that match nothing are ignored.
    ''' </summary>
    Public Sub SetAbsolute(ByVal MonName As String, ByVal Sunit As String, ByVal K As Single, ByVal O As Single, ByVal dec As Integer, ByVal min As Single, ByVal max As Single)
        Dim Rec As ClsHwCom.MonitorSubscription = SearchMonitor(MonName)
        If Rec IsNot Nothing Then
            Rec.Mon.Units.SetAbsoluteParm(Sunit, K, O, dec, min, max)
        End If
    End Sub

    Public Sub Monitor_Suspend(state As Boolean)
        _MonitorSuspend = state
    End Sub

    ''' <summary>
    ''' Changing Checked fires Ckb_Cyclic_CheckedChanged, which enables or disables the timer;
    ''' Monitor_pop restores the state remembered here.
    ''' </summary>
    Public Sub Monitor_push(state As Boolean)
        _MemMonitorSet = Ckb_Cyclic.Checked
        Ckb_Cyclic.Checked = state
    End Sub

    Public Sub Monitor_pop()
        Ckb_Cyclic.Checked = _MemMonitorSet
    End Sub


    Public Sub ListUpdateMon()
        For Each Element In _MonClt
            Element.ListAddMon(vCom, _MonRow)
        Next
    End Sub

    ''' <summary>
    ''' The communicator is set first; an element already in the list is not added twice, and when a
    ''' list is known the element is cleared and reloaded with it.
    ''' </summary>
    Public Sub AddControl(ByRef control As CrlMonitorElm)
        control.SetCommunicator(vCom)
        If _MonClt.Contains(control) = False Then
            _MonClt.Add(control)
        End If
        If _MonRow IsNot Nothing Then
            control.ListClear()
            control.ListAddMon(vCom, _MonRow)
        End If
    End Sub

    Public Sub RemoveControl(ByRef control As CrlMonitorElm)
        _MonClt.Remove(control)
    End Sub

    ''' <summary>
    ''' Both names are trimmed before comparing; the first match wins, and Nothing is returned when
    ''' none matches.
    ''' </summary>
    Public Function SearchMonitor(name As String) As ClsHwCom.MonitorSubscription
        For Each elm In _MonRow
            If elm.Mon.Name.Trim = name.Trim Then
                Return elm
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Order matters: clear the device list, add each active element's monitor, then commit with
    ''' Cmd_SetMon. The null-conditional yields Nothing for elements without a request, which the If
    ''' treats as false.
    ''' </summary>
    Public Sub UpdateComm()
        vCom.Cmd_MonClear()
        Dim crlelm As CrlMonitorElm
        For Each crlelm In _MonClt
            If crlelm.MonRowReq?.Active Then
                vCom.Cmd_MonAdd(crlelm.MonRowReq.Mon, AddressOf crlelm.Sample)
            End If
        Next
        vCom.Cmd_SetMon()
        If SetForAutomatedTest Then
            Tmr_Monitor.Enabled = True
            Tmr_Monitor.Interval = 200
        End If
        ' Shows the interval actually in use.
        Txb_CycTime.Text = Tmr_Monitor.Interval

        Try
            ' Closes an open log so the next logged tick opens a new recorder with a fresh header.
            If Ckb_Logs.Checked = True And _LogHeadsToDo = False Then
                Logs.Close()
            End If
            _LogHeadsToDo = True
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stopping first keeps ticks from overlapping while the request and logging run; the timer is
    ''' restarted at the end.
    ''' </summary>
    Private Sub Tmr_Monitor_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tmr_Monitor.Tick
        Tmr_Monitor.Stop()

        If _MonitorSuspend Then
            Return
        End If

        vCom.Cmd_ReqMon()

        ' -------------------------
        '       DATA LOGGER 
        ' -------------------------
        If Ckb_Logs.Checked = True Then
            Dim str As String = ""

            ' The header lists active element names in the same order as the data rows, so columns
            ' line up; two active elements named A and B give "A ;B ;".
            If _LogHeadsToDo Then
                'Leggo COMPLETE HEAD  - means that logs file will consists: HEAD+ DATA (FROM TIMER)
                For Each crlelm In _MonClt
                    If crlelm.MonRowReq?.Active Then
                        str += crlelm.MonRowReq.Mon.Name + " ;"
                    End If
                Next
                Logs = New Cls_Recorder("Monitor", "Monitor", str)

                _LogHeadsToDo = False
            End If

            str = ""
            ' Each value is formatted through its monitor's units from the element's last sample.
            For Each crlelm In _MonClt
                If crlelm.MonRowReq?.Active Then
                    'Scrivo DATI in campi
                    str += crlelm.MonRowReq.Mon.Units.ValFormatted(crlelm.GetSample) + " ;"
                End If
            Next
            Logs.RegDataOnStorage(str)
        End If

        Tmr_Monitor.Start()

    End Sub

    Private Sub Ckb_Cyclic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ckb_Cyclic.CheckedChanged
        ' Checking sends Cmd_SetMon first so the device has the list before polling starts;
        ' unchecking, or having no communicator, turns the timer off.
        If DirectCast(sender, CheckBox).Checked And vCom IsNot Nothing Then
            vCom.Cmd_SetMon()
            Tmr_Monitor.Enabled = True
        Else
            Tmr_Monitor.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the selected conversion as the default for every element.
    ''' </summary>
    Private Sub Cbx_Conversion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_Conversion.SelectedIndexChanged
        If Cbx_Conversion.SelectedIndex >= 0 Then
            Dim itm As clsSelItem = TryCast(Cbx_Conversion.Items(Cbx_Conversion.SelectedIndex), clsSelItem)
            If (_MonClt) IsNot Nothing Then
                For Each Element In _MonClt
                    Element.MonitorConvertionUnitDefault = itm.SelValue
                Next

            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns the stored position of the first item whose value matches, or -1, which clears the
    ''' selection. With the four-item list (Raw, Scaled, Normalized, Absolute), Absolute gives 3.
    ''' </summary>
    Private Function Cbx_Conversion_ValToIndex(ByVal _Val As DataConversion) As Integer
        Dim ind As Integer = -1
        For i As Integer = 0 To Cbx_Conversion.Items.Count - 1
            Dim itm As clsSelItem = TryCast(Cbx_Conversion.Items(i), clsSelItem)
            If itm.SelValue = _Val Then
                ind = itm.SelIdx
                Exit For
            End If
        Next
        Return ind
    End Function

    ''' <summary>
    ''' Finds the five elements created on load by name and selects a monitor in each.
    ''' </summary>
    Public Sub AppSettingElements(ByVal NameElm_0 As String,
                               ByVal NameElm_1 As String,
                               ByVal NameElm_2 As String,
                               ByVal NameElm_3 As String,
                               ByVal NameElm_4 As String)

        Dim elem_0 As CrlMonitorElm = Me.Controls("CrlMonitorElm_0")
        elem_0.SelMonitorByName(NameElm_0)

        Dim elem_1 As CrlMonitorElm = Me.Controls("CrlMonitorElm_1")
        elem_1.SelMonitorByName(NameElm_1)

        Dim elem_2 As CrlMonitorElm = Me.Controls("CrlMonitorElm_2")
        elem_2.SelMonitorByName(NameElm_2)

        Dim elem_3 As CrlMonitorElm = Me.Controls("CrlMonitorElm_3")
        elem_3.SelMonitorByName(NameElm_3)

        Dim elem_4 As CrlMonitorElm = Me.Controls("CrlMonitorElm_4")
        elem_4.SelMonitorByName(NameElm_4)

    End Sub


    ''' <summary>
    ''' Clears the selection first; element i takes entry i of ISet, and a failure on one element is
    ''' swallowed so the others still load.
    ''' </summary>
    Public Sub AppSetting(ByVal AppSet As ClsStoreApp_Mon)
        Cbx_Conversion.SelectedIndex = -1

        If (_MonClt) IsNot Nothing Then
            For i As Integer = 0 To _MonClt.Count - 1
                Try
                    _MonClt.Item(i).AppSetting(AppSet.ISet(i))
                Catch ex As Exception

                End Try
            Next

        End If
        ' Low user levels always get Absolute and cyclic on. Setting False before the target value
        ' makes CheckedChanged fire even when the box already held that value, so Cmd_SetMon is
        ' sent again.
        If FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel <= 0 Then
            Cbx_Conversion_ValToIndex(DataConversion.Absolute)
            Cbx_Conversion.SelectedIndex = Cbx_Conversion_ValToIndex(DataConversion.Absolute)
            Ckb_Cyclic.Checked = False
            Ckb_Cyclic.Checked = True
        Else
            Cbx_Conversion.SelectedIndex = Cbx_Conversion_ValToIndex(AppSet.Cbx_Conversion)
            Ckb_Cyclic.Checked = False
            Ckb_Cyclic.Checked = AppSet.Ckb_Cyclic
        End If


    End Sub

    ''' <summary>
    ''' Reverse of AppSetting; if reading the combo fails, -1 is stored as the conversion.
    ''' </summary>
    Public Sub AppSettingUpdate(ByVal AppSet As ClsStoreApp_Mon)
        For i As Integer = 0 To _MonClt.Count - 1
            AppSet.ISet(i) = _MonClt.Item(i).AppSettingUpdate()
        Next
        AppSet.Ckb_Cyclic = Ckb_Cyclic.Checked

        Try
            If Cbx_Conversion.SelectedIndex > -1 Then
                Dim itm As clsSelItem = TryCast(Cbx_Conversion.Items(Cbx_Conversion.SelectedIndex), clsSelItem)
                AppSet.Cbx_Conversion = itm.SelValue
            End If
        Catch ex As Exception
            AppSet.Cbx_Conversion = -1
        End Try

    End Sub

    ''' <summary>
    ''' Re-runs the load handler to rebuild the combo for the current user level; the elements are
    ''' not recreated.
    ''' </summary>
    Public Sub update_datasource()
        CrlMonitor_Load(Me, Nothing)
    End Sub

    Private Sub CrlMonitor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If FirstTimeLoadDone = False Then
            ' Elements are laid out left to right below the combo; with element width w, element i
            ' sits at x = 5 + i*(w+5), so the third starts at 5 + 2*(w+5).
            Dim leftPos As Integer = SPACER
            Dim topPos As Integer = Cbx_Conversion.Height + SPACER
            For i As Integer = 0 To MAX_MONITOR_COUNT - 1
                Dim elm As CrlMonitorElm = New CrlMonitorElm
                ' The suffix _i is appended to each element's default name, giving the names
                ' AppSettingElements looks up.
                elm.Name = elm.Name + "_" + i.ToString
                AddControl(elm)
                elm.Location = New Point(leftPos, topPos)
                leftPos += elm.Width + SPACER
                Me.Controls.Add(elm)
            Next
            FirstTimeLoadDone = True

        End If


        Cbx_Conversion.DataSource = Nothing
        Cbx_Conversion.Items.Clear()

        ' User level 0 or below gets only Percentage (the Scaled value) and Absolute; higher
        ' levels get four choices. Each item stores its list position as its index.
        If FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel <= 0 Then
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.Scaled, "Percentage"))
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.Absolute, "Absolute"))

        Else
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.Raw, "Raw"))
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.Scaled, "Scaled"))
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.Normalized, "Normalized"))
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.Absolute, "Absolute"))

        End If

        Cbx_Conversion.DisplayMember = "Desc"
        Cbx_Conversion.ValueMember = "SelValue"
        Cbx_Conversion.Enabled = True

    End Sub

    ''' <summary>
    ''' Also passes the communicator to every element already added.
    ''' </summary>
    Public Sub SetCommunicator(ByRef comm As ClsHwCom)
        vCom = comm
        For Each Element In _MonClt
            Element.SetCommunicator(comm)
        Next
    End Sub

    Public Sub SetReference(Enb As Boolean, sel As Integer, val As Long)
        vCom.Cmd_ForceRef(Enb, sel, val, -1)
    End Sub

    ''' <summary>
    ''' Unchecking while a recorder is open closes it; any other change marks the header as due, so
    ''' logging restarts with a new recorder. Exceptions here are swallowed.
    ''' </summary>
    Private Sub Ckb_Logs_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_Logs.CheckedChanged

        Try
            If Ckb_Logs.Checked = False And _LogHeadsToDo = False Then
                Logs.Close()
            Else
                _LogHeadsToDo = True
            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Runs on Leave, Click and Validating. Only numeric text above 200 is accepted as the interval
    ''' in ms, and the box is then reset to the real interval, so "150" reverts and "500" sets 500.
    ''' </summary>
    Private Sub Txb_CycTime_TextChanged(sender As Object, e As EventArgs) Handles Txb_CycTime.Leave, Txb_CycTime.Click, Txb_CycTime.Validating
        If IsNumeric(Txb_CycTime.Text) Then
            If CDbl(Txb_CycTime.Text) > 200 Then
                Tmr_Monitor.Interval = CInt(Txb_CycTime.Text)
            End If
        End If
        Txb_CycTime.Text = Tmr_Monitor.Interval
    End Sub


End Class
