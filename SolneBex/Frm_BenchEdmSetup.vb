Imports IxdeDex.Communication.SOLVETROProtocol
Imports IxdeDex.Utils

''' <summary>
''' Bench setup of an EDM board: a target set read from an .amt file is checked against the
''' board's configuration table and, on request, uploaded, applied and saved on the board.
''' </summary>
Public Class Frm_BenchEdmSetup

    Private vCom As ClsHwCom
    Private Bench As BenchEdmSetup
    Private TargetSet As IxdeDex.FirmwareConfig.ParametersSet

    Public Sub New(ByVal Ref_vCom As ClsHwCom)
        ' Chiamata richiesta da Progettazione.
        InitializeComponent()

        vCom = Ref_vCom
        Bench = New BenchEdmSetup(vCom.ComManager)
        EnableButtons()
    End Sub

    ''' <summary>
    ''' Reads the target set from an .amt file as a demo load, so the board record is not touched.
    ''' </summary>
    Public Function LoadTarget(ByVal FileName As String) As Boolean
        Dim RecPa As New ClsStoreSet
        If FrmMain.Instance.FileMan.LoadByFileName(FileName, RecPa, True, 0, False, False) <> ClsFileMng.eFileResult.OK Then Return False
        TargetSet = RecPa.ToParameterSet()
        Txb_File.Text = FileName
        Lsv_Diff.Items.Clear()
        EnableButtons()
        Return True
    End Function

    ''' <summary>
    ''' Checks the board against the target set; with upLoad the differing set is uploaded, applied
    ''' and saved, then checked again. The differences left are listed.
    ''' </summary>
    Public Async Function RunApply(ByVal upLoad As Boolean) As Task
        Btn_Check.Enabled = False
        Btn_Upload.Enabled = False
        Btn_SelectFile.Enabled = False
        Tmr_Status.Start()
        Await Bench.Apply(TargetSet, upLoad)
        Tmr_Status.Stop()
        ShowStatus()
        ShowDifferences()
        Btn_SelectFile.Enabled = True
        EnableButtons()
    End Function

    Private Sub ShowStatus()
        Lbl_Status.Text = Bench.Status
        Lbl_Status.ForeColor = IIf(Bench.HasError, Color.Red, Color.DarkGreen)
    End Sub

    ''' <summary>
    ''' Lists the board rows whose value differs from the target, by the comparison the library
    ''' makes (function tables are not compared).
    ''' </summary>
    Private Sub ShowDifferences()
        Lsv_Diff.Items.Clear()
        If IsNothing(Bench.LastTable) Then Exit Sub
        For Each par As Stc_ParRow In Bench.LastTable.Rows
            If par.VarType = en_CfgVarType.FRM_VAR_TP_LINT_FNCT Then Continue For
            Dim tgt As Stc_ParRow = TargetSet.Parameters.FirstOrDefault(Function(p) p.Name = par.Name AndAlso p.TabType = par.TabType)
            If IsNothing(tgt) OrElse Not tgt.VariableValue.GetBytes().SequenceEqual(par.VariableValue.GetBytes()) Then
                Lsv_Diff.Items.Add(New ListViewItem({par.Name, par.ConvertedValue, IIf(IsNothing(tgt), "---", tgt?.ConvertedValue)}))
            End If
        Next
    End Sub

    Private Sub EnableButtons()
        Btn_Check.Enabled = Not IsNothing(TargetSet)
        Btn_Upload.Enabled = Not IsNothing(TargetSet)
    End Sub

    Private Sub Btn_SelectFile_Click(sender As Object, e As EventArgs) Handles Btn_SelectFile.Click
        OpenFileDialog1.Filter = "File SOLVETRO Parameters(*.amt;*.amty) | *.amt;*.amty"
        OpenFileDialog1.Title = "Load Target Set"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            If Not LoadTarget(OpenFileDialog1.FileName) Then MsgBox("File not loaded: " & OpenFileDialog1.FileName)
        End If
    End Sub

    Private Async Sub Btn_Check_Click(sender As Object, e As EventArgs) Handles Btn_Check.Click
        Await RunApply(False)
    End Sub

    Private Async Sub Btn_Upload_Click(sender As Object, e As EventArgs) Handles Btn_Upload.Click
        Await RunApply(True)
    End Sub

    Private Sub Tmr_Status_Tick(sender As Object, e As EventArgs) Handles Tmr_Status.Tick
        ShowStatus()
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        Me.Close()
    End Sub

    Private Sub Frm_BenchEdmSetup_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The board is left half set up if the window closes while the library works.
        e.Cancel = Bench.IsBusy
    End Sub

End Class
