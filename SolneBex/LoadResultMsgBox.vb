''' <summary>
''' Dialog where each of three buttons sets a distinct DialogResult and closes it: OK, No, or Retry
''' for the convert button. The caller then reads that result, and the convert choice is blocked
''' when the constructor receives False.
''' </summary>
Public Class LoadResultMsgBox

    Private allowConvert As Boolean

    Public Sub New(ByVal allowConvert As Boolean)
        Me.allowConvert = allowConvert
        ' This call is required by the designer.
        InitializeComponent()
        ' This check has to come after InitializeComponent, because ConvertButton does not exist
        ' until then.
        If Not allowConvert Then
            ConvertButton.Enabled = False
        End If
    End Sub

    Private Sub Btn_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Ok.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Btn_No_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_No.Click
        DialogResult = Windows.Forms.DialogResult.No
        Close()
    End Sub

    Private Sub ConvertButton_Click(sender As System.Object, e As System.EventArgs) Handles ConvertButton.Click
        ' Retry stands for the convert choice, so callers must check for Retry rather than a
        ' dedicated result.
        DialogResult = Windows.Forms.DialogResult.Retry
        Close()
    End Sub
End Class
