Public Class Form_Trace

    Private _Height As Integer
    Private _Width As Integer
    Private _Top As Integer
    Private _Left As Integer
    Private _Ct As CltTraceGph

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Saves the chart's bounds before moving it here so releaseCtrl can restore them; adding it
    ''' here detaches it from its previous parent.
    ''' </summary>
    Public Sub Link(ByRef Ct As CltTraceGph)

        _Ct = Ct
        ' Save initial dimensions of the control
        _Height = _Ct.Height
        _Width = _Ct.Width
        _Left = _Ct.Left
        _Top = _Ct.Top


        Me.Controls.Add(_Ct)

        ' Fit size to form
        _Ct.Height = Me.Height - 87
        _Ct.Width = Me.Width - 15

        ' Anchoring after sizing makes the chart follow the form when it is resized.
        _Ct.Anchor = System.Windows.Forms.AnchorStyles.Top Or _
                     System.Windows.Forms.AnchorStyles.Bottom Or _
                     System.Windows.Forms.AnchorStyles.Left Or _
                     System.Windows.Forms.AnchorStyles.Right


        _Ct.Top = 0
        _Ct.Left = 0

        _Ct.Btn_Zoom.Enabled = False

        ' Position "Sampling [sec]"-Lable appropriately relative to the chart
        _Ct.Lbl_Sec.Top = _Ct.Cht_Sample.Top + _Ct.Cht_Sample.Height * 0.887
        _Ct.Lbl_Sec.Left = _Ct.Cht_Sample.Left + _Ct.Cht_Sample.Width * 0.830


    End Sub
    Private Sub Form_Trace_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' The chart is removed first; otherwise disposing the form would also dispose it as a
        ' child control.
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

        ' Restore size and position of the control
        _Ct.Height = _Height
        _Ct.Width = _Width
        _Ct.Top = _Top
        _Ct.Left = _Left

        ' Re-enable zoom button usage
        _Ct.Btn_Zoom.Enabled = True

        ' Position "Sampling [sec]"-Lable appropriately relative to the chart
        _Ct.Lbl_Sec.Top = _Ct.Cht_Sample.Top + _Ct.Cht_Sample.Height * 0.895
        _Ct.Lbl_Sec.Left = _Ct.Cht_Sample.Left + _Ct.Cht_Sample.Width * 0.780

        Me.Controls.Remove(_Ct)
        ' Cleared, so calling this again without Link throws.
        _Ct = Nothing

    End Sub


End Class
