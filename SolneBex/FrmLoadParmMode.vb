''' <summary>
''' Asks a developer how a parameter file is loaded: Cbx_LoadMode 0 = by name, 1 = by index;
''' Cbx_LoadTypeSet 0 = parameters, 1 = calibration, 2 = both. ClsFileMng reads the two indexes
''' after ShowDialog returns OK.
''' </summary>
Public Class FrmLoadParmMode

    Private Sub FrmLoadParmMode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cbx_LoadMode.SelectedIndex = 0
        Cbx_LoadTypeSet.SelectedIndex = 0
    End Sub

    Private Sub Btn_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Ok.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
