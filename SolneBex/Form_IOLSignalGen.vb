Imports IOLink_SignalGenerator
Imports NLog


''' <summary>
''' Drives the IO-Link signal generator: shape, range and frequency of the reference written to
''' the IO-Link device, start/pause, and the state of the USB master and of the device.
''' </summary>
Public Class Form_IOLSignalGen

    ''' <summary>
    ''' One generator for the whole program: its worker thread and master connection cannot be
    ''' stopped, so a form opened again takes the same one back.
    ''' </summary>
    Private Shared Generator As SignalGenerator
    Private Shared GeneratorStarted As Boolean = False
    Private Shared LogForm As Form_IOLSignalGen
    ''' <summary>
    ''' True while the controls are filled, so that filling them changes nothing on the generator.
    ''' </summary>
    Private Loading As Boolean = True

    ''' <summary>
    ''' The generator talks to the IO-Link master, not to the board on Ref_vCom.
    ''' </summary>
    Public Sub New(ByVal Ref_vCom As SolneBex.ClsHwCom)
        ' Chiamata richiesta da Progettazione.
        InitializeComponent()

        LogForm = Me
        If IsNothing(Generator) Then
            ' Routed first, so the master's info lines of the generator's creation show too.
            Dim cfg As Config.LoggingConfiguration = If(LogManager.Configuration, New Config.LoggingConfiguration())
            cfg.AddRule(LogLevel.Info, LogLevel.Fatal, New IxdeDex.NLogCallbackTarget(New Action(Of String)(AddressOf LogLine)) With {.Name = "IOLSignalGen"}, "IOLink_SignalGenerator.*")
            LogManager.Configuration = cfg
            Generator = New SignalGenerator()
            Generator.Frequency = 1.0
            Generator.Maximum = 1.0
        End If

        Cbx_Shape.Items.AddRange([Enum].GetNames(GetType(SignalShape)))
        Cbx_Shape.SelectedIndex = CInt(Generator.OutputShape)
        Nud_Min.Value = CDec(Generator.Minimum)
        Nud_Max.Value = CDec(Generator.Maximum)
        Nud_Frequency.Value = CDec(Generator.Frequency)
        Loading = False
        ShowStatus()
    End Sub

    ''' <summary>
    ''' Log lines of the generator go to the last opened form, on its own thread.
    ''' </summary>
    Private Shared Sub LogLine(ByVal msg As String)
        Dim frm As Form_IOLSignalGen = LogForm
        If IsNothing(frm) Then Exit Sub
        If frm.IsHandleCreated Then
            frm.BeginInvoke(Sub() frm.Rtb_Log.AppendText(msg & vbNewLine))
        Else
            ' Only while the form is being built, on its own thread.
            frm.Rtb_Log.AppendText(msg & vbNewLine)
        End If
    End Sub

    Private Sub Cbx_Shape_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cbx_Shape.SelectedIndexChanged
        If Loading Then Exit Sub
        Generator.OutputShape = CType(Cbx_Shape.SelectedIndex, SignalShape)
    End Sub

    Private Sub Nud_Min_ValueChanged(sender As Object, e As EventArgs) Handles Nud_Min.ValueChanged
        If Loading Then Exit Sub
        Generator.Minimum = Nud_Min.Value
    End Sub

    Private Sub Nud_Max_ValueChanged(sender As Object, e As EventArgs) Handles Nud_Max.ValueChanged
        If Loading Then Exit Sub
        Generator.Maximum = Nud_Max.Value
    End Sub

    Private Sub Nud_Frequency_ValueChanged(sender As Object, e As EventArgs) Handles Nud_Frequency.ValueChanged
        If Loading Then Exit Sub
        ' The period follows the frequency.
        Generator.Frequency = Nud_Frequency.Value
        ShowStatus()
    End Sub

    Private Sub Btn_Start_Click(sender As Object, e As EventArgs) Handles Btn_Start.Click
        ' The first start creates the worker, which starts running at once.
        If GeneratorStarted Then
            Generator.Resume()
        Else
            Generator.Initialize()
            GeneratorStarted = True
        End If
        ShowStatus()
    End Sub

    Private Sub Btn_Pause_Click(sender As Object, e As EventArgs) Handles Btn_Pause.Click
        Generator.Pause()
        ShowStatus()
    End Sub

    Private Sub Tmr_Status_Tick(sender As Object, e As EventArgs) Handles Tmr_Status.Tick
        ShowStatus()
    End Sub

    Private Sub ShowStatus()
        Lbl_Running.Text = IIf(Generator.IsRunning, "Running", "Paused")
        Lbl_Running.BackColor = IIf(Generator.IsRunning, Color.LightGreen, Color.LightGray)
        Lbl_Master.BackColor = IIf(Generator.IsMasterConnected, Color.LightGreen, Color.LightCoral)
        Lbl_Device.BackColor = IIf(Generator.IsSlaveDeviceConnected, Color.LightGreen, Color.LightCoral)
        Lbl_Period.Text = String.Format("Period {0:0.###} s", Generator.Period)
    End Sub

    Private Sub Form_IOLSignalGen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The output stops with the window; the generator stays for the next one.
        Generator.Pause()
        Tmr_Status.Stop()
        If LogForm Is Me Then LogForm = Nothing
    End Sub

End Class

