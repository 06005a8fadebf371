''' <summary>
''' A user control that sends jog and force commands through a ClsHwCom communicator. Two check
''' boxes pick velocity or position jog, and each one clears the other. In velocity mode the plus
''' and minus buttons set a stored direction, and a 250 ms timer keeps resending the jog command
''' with that direction. In position mode the buttons step the value box by one within 0 to 100.
''' Text, track bar and force stay in step through the change-event chain TextChanged, then
''' ValueChanged, then the force handler. SetCommunicator and Set_Ctrls must be called before
''' position jog is checked, because that handler reads _CtrlMonitorElm.
''' </summary>
Public Class Ctr_jog
    Dim vCom As ClsHwCom
    Dim Ct_enable As Boolean = False
    Dim JogDir As Integer = 0
    Dim _CtrlMonitorElm As CrlMonitorElm
    Public Sub SetCommunicator(ByRef comm As ClsHwCom)
        vCom = comm
    End Sub
    Public Sub Set_Ctrls(ByVal Ref_CrlMonitorElm As CrlMonitorElm)
        _CtrlMonitorElm = Ref_CrlMonitorElm
    End Sub
    Public Property Enable() As Boolean
        Get
            Return Ct_enable
        End Get
        Set(ByVal value As Boolean)
            Ct_enable = value
            If IsNothing(vCom) = False Then
                Txb_CmdForce.Enabled = value
                Cbx_ForceReftype.Enabled = value
                For Each element As Control In Me.Controls
                    element.Enabled = value
                Next
            End If
        End Set
    End Property

    Private Sub Button_Cmd_ForceRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cmd_ForceRef.Click
        ' Forcing is sent only in position jog mode and with numbers in the value and time boxes,
        ' so slider and text edits do nothing otherwise.
        If (IsNothing(vCom) = False) And (Chb_Jog_Pos.Checked = True) And IsNumeric(Txb_CmdForce.Text) And IsNumeric(Txb_CmdFrzTime.Text) Then
            ' The selected index chooses the scaling. A percentage is mapped onto a full scale of
            ' 24000, so 50 becomes 12000.
            Select Case Cbx_ForceReftype.SelectedIndex
                Case 0, 3, 4, 10, 11, 12, 13 'Reference, FOrce_CMDREF0, FORCE_Cmdref1
                    ' CInt rounds the text, so "1.00" becomes 1.
                    Dim val_cmd As Integer = CInt(Txb_CmdForce.Text)
                    val_cmd = Math.Min(val_cmd, 100)
                    val_cmd = Math.Max(val_cmd, -100)
                    val_cmd = 24000 * val_cmd / 100
                    ' The time box holds seconds and is sent as milliseconds, so 0.1 becomes 100.
                    vCom.Cmd_ForceRef(True, Cbx_ForceReftype.SelectedIndex, val_cmd, Txb_CmdFrzTime.Text * 1000)
                Case 1, 5  'Outputs
                    Dim val_cmd As Integer = CInt(Txb_CmdForce.Text)
                    ' These types allow up to ±120 percent, so 120 becomes 28800.
                    val_cmd = Math.Min(val_cmd, 120)
                    val_cmd = Math.Max(val_cmd, -120)
                    val_cmd = 24000 * val_cmd / 100
                    vCom.Cmd_ForceRef(True, Cbx_ForceReftype.SelectedIndex, val_cmd, Txb_CmdFrzTime.Text * 1000)
                Case Else
                    ' Other types get the raw integer and a time of -1.
                    vCom.Cmd_ForceRef(True, Cbx_ForceReftype.SelectedIndex, CInt(Txb_CmdForce.Text), -1)
            End Select
            ' Yellow marks that a force has been sent. Releasing the force restores the colour.
            Button_Cmd_ForceRef.BackColor = Color.Yellow
        End If
    End Sub

    Private Sub Button_Cmd_ForceNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cmd_ForceNo.Click
        Try
            ' The Try absorbs failures, such as when no communicator has been set. Val gives 0 for
            ' text that is not a number.
            vCom.Cmd_ForceRef(False, Cbx_ForceReftype.SelectedIndex, Val(Txb_CmdForce.Text), -1)
        Catch ex As Exception

        End Try
        Button_Cmd_ForceRef.BackColor = Button_Cmd_ForceNo.BackColor
    End Sub

    Private Sub Txb_CmdForce_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txb_CmdForce.TextChanged
        Try
            ' The track bar follows the text only while the value is inside its range. Non-numeric
            ' text throws here and the exception is swallowed. Changing the value raises
            ' ValueChanged, which resends the force.
            If (CDbl(Txb_CmdForce.Text) <= TrackBar_Cmd.Maximum) And (CDbl(Txb_CmdForce.Text) >= TrackBar_Cmd.Minimum) Then
                TrackBar_Cmd.Value = CInt(Txb_CmdForce.Text)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TrackBar_Cmd_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_Cmd.Scroll
        ' Writing the text fires TextChanged. That handler finds the bar already at this value, so
        ' no second change follows.
        Txb_CmdForce.Text = CStr(TrackBar_Cmd.Value)
    End Sub

    Private Sub TrackBar_Cmd_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_Cmd.ValueChanged
        ' Every change of the track bar value resends the force, subject to the checks in the
        ' click handler.
        Call Button_Cmd_ForceRef_Click(sender, e)
    End Sub

    Private Sub Cbx_ForceReftype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_ForceReftype.SelectedIndexChanged

        ' Only type 1 shows the time box. Other types still read its text while it is hidden.
        If Cbx_ForceReftype.SelectedIndex = 1 Then
            Txb_CmdFrzTime.Visible = True
            Label3.Visible = True
        Else
            Txb_CmdFrzTime.Visible = False
            Label3.Visible = False

        End If
    End Sub

    Private Sub Ctr_Jog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting the index fires SelectedIndexChanged, which hides the time box.
        Cbx_ForceReftype.SelectedIndex = 0
        Txb_CmdFrzTime.Text = FormatNumber(0.1, 3)
        Txb_CmdForce.Text = FormatNumber(1, 2)
    End Sub

    Private Sub Btn_Minus_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Btn_Minus.MouseDown
        ' In velocity mode, pressing the button stores direction -1 and starts the repeat timer.
        ' In position mode it steps the value down by one.
        If (Chb_Jog_Vel.Checked = True) Then Call JogCmdVel(True, -1, True)
        If (Chb_Jog_Pos.Checked = True) Then Call JogCmdPos(True, -1, True)
    End Sub

    Private Sub Btn_Minus_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Btn_Minus.MouseUp
        ' Releasing the button sets the direction to 0 but keeps the timer and jog active.
        ' Position mode does nothing on release.
        If (Chb_Jog_Vel.Checked = True) Then Call JogCmdVel(True, 0, True)

    End Sub

    Private Sub Btn_Plus_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Btn_Plus.MouseDown
        If (Chb_Jog_Vel.Checked = True) Then Call JogCmdVel(True, +1, True)
        If (Chb_Jog_Pos.Checked = True) Then Call JogCmdPos(True, 1, True)
    End Sub

    Private Sub Btn_Plus_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Btn_Plus.MouseUp
        If (Chb_Jog_Vel.Checked = True) Then Call JogCmdVel(True, 0, True)

    End Sub

    Private Sub Ctr_jog_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
    End Sub

    Private Sub Ctr_jog_KeyDwn(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    End Sub

    Private Sub TimerRepeat_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRepeat.Tick
        ' Passing False keeps the stored JogDir, so the last direction is resent every 250 ms.
        Call JogCmdVel(True, 0, False)
    End Sub
    Public Sub JogDisablel()
        ' Each assignment fires its CheckedChanged handler, which stops that mode's command.
        Chb_Jog_Pos.Checked = False
        Chb_Jog_Vel.Checked = False
    End Sub
    Private Sub JogCmdVel(ByVal enable As Boolean, ByVal val As Integer, ByVal sett As Boolean)
        If enable = True Then
            TimerRepeat.Interval = 250
            TimerRepeat.Enabled = True
            If sett = True Then JogDir = val
            ' JogDir is sent with the time converted from seconds to milliseconds.
            If IsNumeric(Txb_CmdFrzTime.Text) And IsNothing(vCom) = False Then vCom.Cmd_ForceJog(True, 0, JogDir, Txb_CmdFrzTime.Text * 1000)
            ' Yellow means jog is on but stopped. Orange means it is moving.
            If JogDir = 0 Then Me.BackColor = Color.Yellow
            If JogDir <> 0 Then Me.BackColor = Color.Orange
        Else
            Me.BackColor = System.Windows.Forms.Control.DefaultBackColor
            TimerRepeat.Enabled = False
            If IsNothing(vCom) = False Then vCom.Cmd_ForceJog(False, 0, 0, 0)
        End If

    End Sub


    Private Sub JogCmdPos(ByVal enable As Boolean, ByVal val As Integer, ByVal sett As Boolean)
        If enable = True Then
            ' Without a number in the box there is no position to move from.
            If IsNumeric(Txb_CmdForce.Text) = False Then Return
            Dim CmdRef As Single = CSng(Txb_CmdForce.Text)
            ' val is the step, and 0 resends the current value. For example, 99.5 + 1 gives 100.5,
            ' which is clamped to 100.
            Dim newRef As Single = CmdRef + val
            newRef = Math.Min(newRef, 100.0F)
            newRef = Math.Max(newRef, 0.0F)
            CmdRef = newRef
            ' If the formatted text would not change, for example at a limit or with step 0, no
            ' TextChanged chain would run. So the force is sent directly here instead.
            If FormatNumber(Txb_CmdForce.Text, 2) = FormatNumber(CmdRef, 2) Then
                Call Button_Cmd_ForceRef_Click(Me, New System.EventArgs)
            Else
                Txb_CmdForce.Text = FormatNumber(CmdRef, 2)
            End If
        Else
            Call Button_Cmd_ForceNo_Click(Me, New System.EventArgs)
        End If


    End Sub


    Private Sub Chb_Jog_Vel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_Jog_Vel.CheckedChanged
        If Chb_Jog_Vel.Checked = True Then
            ' Clearing the other box runs its handler, which stops that mode. That handler leaves
            ' the buttons enabled, because this box is already checked.
            Chb_Jog_Pos.Checked = False
            JogCmdVel(True, 0, True)
            Btn_Minus.Enabled = True
            Btn_Plus.Enabled = True
        Else
            JogCmdVel(False, 0, False)
            If Chb_Jog_Pos.Checked = False Then
                Btn_Minus.Enabled = False
                Btn_Plus.Enabled = False
            End If
        End If

    End Sub

    Private Sub Chb_Jog_Pos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_Jog_Pos.CheckedChanged
        If Chb_Jog_Pos.Checked = True Then
            Chb_Jog_Vel.Checked = False
            Txb_CmdForce.Enabled = True
            TrackBar_Cmd.Enabled = True
            TrackBar_Cmd.BackColor = Color.Orange
            ' The value box is seeded with the monitor's displayed reading, so the step-0 call
            ' below forces from the current value.
            Txb_CmdForce.Text = _CtrlMonitorElm.Txb_Mon.Text

            JogCmdPos(True, 0, True)
            Btn_Minus.Enabled = True
            Btn_Plus.Enabled = True
        Else
            Txb_CmdForce.Enabled = False
            TrackBar_Cmd.Enabled = False
            TrackBar_Cmd.BackColor = System.Windows.Forms.Control.DefaultBackColor
            JogCmdPos(False, 0, False)
            If Chb_Jog_Vel.Checked = False Then
                Btn_Minus.Enabled = False
                Btn_Plus.Enabled = False
            End If
        End If


    End Sub
End Class
