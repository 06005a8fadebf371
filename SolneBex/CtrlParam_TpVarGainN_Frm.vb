''' <summary>
''' Borrows a parameter control from elsewhere for display in this form. Link saves the control's
''' geometry, moves it into the form and stretches it to fill all but the bottom 87 pixels. On
''' closing, preview is turned on and releaseCtrl restores and detaches it, so Link must run before
''' the form closes.
''' </summary>
Public Class CtrlParam_TpVarGainN_Frm

    ''' <summary>
    ''' Pre-Link geometry of the control, put back by releaseCtrl.
    ''' </summary>
    Private _Height As Integer
    Private _Width As Integer
    Private _Top As Integer
    Private _Left As Integer

    Private _Ct As CtrlParam_TpVarGainN

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub


    Public Sub Link(ByRef Ct As CtrlParam_Tp)

        _Ct = Ct

        _Height = _Ct.Height
        _Width = _Ct.Width
        _Left = _Ct.Left
        _Top = _Ct.Top

        Me.Controls.Add(_Ct)
        ' Anchoring on all sides keeps this 87-pixel bottom margin as the form resizes.
        _Ct.Height = Me.Height - 87
        _Ct.Width = Me.Width
        _Ct.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        _Ct.Top = 0
        _Ct.Left = 0

    End Sub

    Private Sub CtrlParam_TpVarGainN_Frm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        _Ct.SetPreview(True)
        releaseCtrl()
        MyBase.Dispose()

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub releaseCtrl()

        _Ct.Height = _Height
        _Ct.Width = _Width
        _Ct.Top = _Top
        _Ct.Left = _Left
        ' Detached before the form is disposed, so form disposal leaves the borrowed control
        ' intact.
        Me.Controls.Remove(_Ct)

        _Ct = Nothing

    End Sub

End Class
