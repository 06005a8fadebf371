''' <summary>
''' Forces a signal or output of the board to a value (Ctr_jog without the jog). The list holds the
''' force selections of ClsHwCom, sent by their code.
''' </summary>
Public Class Ctr_ForceValue
    ''' <summary>
    ''' Stays Nothing until SetCommunicator is called; until then Enable only stores its flag and
    ''' the force button sends nothing.
    ''' </summary>
    Dim vCom As ClsHwCom
    Dim Ct_enable As Boolean = False
    ''' <summary>
    ''' Set only when a force click passes its checks and cleared by the stop button; while it is
    ''' set, each slider value change sends again.
    ''' </summary>
    Dim ForceOn As Boolean = False
    Public Sub SetCommunicator(ByRef comm As ClsHwCom)
        vCom = comm
    End Sub
    Public Property Enable() As Boolean
        Get
            Return Ct_enable
        End Get
        Set(ByVal value As Boolean)
            Ct_enable = value
            If IsNothing(vCom) = False Then
                For Each element As Control In Me.Controls
                    element.Enabled = value
                Next
            End If
        End Set
    End Property

    Private Sub Button_Cmd_ForceRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cmd_ForceRef.Click
        ' A value or time that is not a number is refused: nothing is sent.
        If IsNothing(vCom) = False And IsNumeric(Txb_CmdForce.Text) And IsNumeric(Txb_CmdFrzTime.Text) Then
            Dim sel As ClsHwCom.en_CMD_DEVICE_SELECTION = CType(Cbx_ForceReftype.SelectedItem, ClsHwCom.en_CMD_DEVICE_SELECTION)
            Select Case sel
                Case ClsHwCom.en_CMD_DEVICE_SELECTION.Cref0, ClsHwCom.en_CMD_DEVICE_SELECTION.Cref1,
                     ClsHwCom.en_CMD_DEVICE_SELECTION.FORCE_CMDREF0, ClsHwCom.en_CMD_DEVICE_SELECTION.FORCE_CMDREF1,
                     ClsHwCom.en_CMD_DEVICE_SELECTION.FORCE_CH0, ClsHwCom.en_CMD_DEVICE_SELECTION.FORCE_CH1,
                     ClsHwCom.en_CMD_DEVICE_SELECTION.FORCE_CH2, ClsHwCom.en_CMD_DEVICE_SELECTION.FORCE_CH3
                    Dim val_cmd As Integer = CInt(Txb_CmdForce.Text)
                    val_cmd = Math.Min(val_cmd, 100)
                    ' Clamps the typed percent, so 150 becomes 100 and -250 becomes -100 before
                    ' scaling.
                    val_cmd = Math.Max(val_cmd, -100)
                    ' Percent to the drive's range: 50 gives 12000, -100 gives -24000.
                    val_cmd = 24000 * val_cmd / 100
                    ' The time text is multiplied by 1000, so the default "0.100" sends 100.
                    vCom.Cmd_ForceRef(True, sel, val_cmd, Txb_CmdFrzTime.Text * 1000)
                Case ClsHwCom.en_CMD_DEVICE_SELECTION.Monitor0, ClsHwCom.en_CMD_DEVICE_SELECTION.Monitor1,
                     ClsHwCom.en_CMD_DEVICE_SELECTION.FORCE_OUTMON0
                    Dim val_cmd As Integer = CInt(Txb_CmdForce.Text)
                    val_cmd = Math.Min(val_cmd, 120)
                    val_cmd = Math.Max(val_cmd, -120)
                    ' The wider clamp lets the monitor outputs reach ±28800.
                    val_cmd = 24000 * val_cmd / 100
                    vCom.Cmd_ForceRef(True, sel, val_cmd, Txb_CmdFrzTime.Text * 1000)
                Case Else
                    ' Other selections send the typed number unscaled, with -1 as the time.
                    vCom.Cmd_ForceRef(True, sel, CInt(Txb_CmdForce.Text), -1)
            End Select
            ' Reached only after a send, so a refused value leaves the previous force state and
            ' colour as they were.
            ForceOn = True
            Button_Cmd_ForceRef.BackColor = Color.Yellow
        End If
    End Sub

    Private Sub Button_Cmd_ForceNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cmd_ForceNo.Click
        Try
            ' Val reads only the leading number, so "12abc" gives 12 and "abc" gives 0. The empty
            ' Catch swallows any failure, such as a missing communicator, so the button state
            ' below is always reset.
            vCom.Cmd_ForceRef(False, Cbx_ForceReftype.SelectedItem, Val(Txb_CmdForce.Text), -1)
        Catch ex As Exception

        End Try
        ForceOn = False
        Button_Cmd_ForceRef.BackColor = Button_Cmd_ForceNo.BackColor
    End Sub

    Private Sub Txb_CmdForce_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txb_CmdForce.TextChanged
        Try
            ' Text that is not a number throws in CDbl and is ignored. CInt rounds, so "12.6"
            ' moves the slider to 13. Text outside the slider range leaves the slider where it is.
            If (CDbl(Txb_CmdForce.Text) <= TrackBar_Cmd.Maximum) And (CDbl(Txb_CmdForce.Text) >= TrackBar_Cmd.Minimum) Then
                TrackBar_Cmd.Value = CInt(Txb_CmdForce.Text)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TrackBar_Cmd_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_Cmd.Scroll
        Txb_CmdForce.Text = CStr(TrackBar_Cmd.Value)
    End Sub

    ''' <summary>
    ''' While a force is on, moving the slider sends the new value.
    ''' </summary>
    Private Sub TrackBar_Cmd_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_Cmd.ValueChanged
        ' The click handler reads the text box rather than the slider. A typed value that moves
        ' the slider also resends through this path.
        If ForceOn Then Call Button_Cmd_ForceRef_Click(sender, e)
    End Sub

    Private Sub Cbx_ForceReftype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_ForceReftype.SelectedIndexChanged
        ' Only the monitor outputs use the time: ClsHwCom holds the monitor route that long.
        Select Case CType(Cbx_ForceReftype.SelectedItem, ClsHwCom.en_CMD_DEVICE_SELECTION)
            ' The time box is hidden for every other selection. The force click still requires its
            ' text to be numeric, so the value set in Load must stay valid.
            Case ClsHwCom.en_CMD_DEVICE_SELECTION.Monitor0, ClsHwCom.en_CMD_DEVICE_SELECTION.FORCE_OUTMON0
                Txb_CmdFrzTime.Visible = True
                Label3.Visible = True
            Case Else
                Txb_CmdFrzTime.Visible = False
                Label3.Visible = False
        End Select
    End Sub

    Private Sub Ctr_ForceValue_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Distinct keeps enum members that share a value from appearing twice in the list.
        For Each sel As ClsHwCom.en_CMD_DEVICE_SELECTION In [Enum].GetValues(GetType(ClsHwCom.en_CMD_DEVICE_SELECTION)).Cast(Of ClsHwCom.en_CMD_DEVICE_SELECTION).Distinct()
            Cbx_ForceReftype.Items.Add(sel)
        Next
        ' Selecting the first item raises SelectedIndexChanged, which sets the initial visibility
        ' of the time field.
        Cbx_ForceReftype.SelectedIndex = 0
        Txb_CmdFrzTime.Text = FormatNumber(0.1, 3)
        ' Setting this text raises TextChanged, which moves the slider to 0 when 0 is within its
        ' range.
        Txb_CmdForce.Text = FormatNumber(0, 2)
    End Sub
End Class
