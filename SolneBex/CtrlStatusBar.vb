''' <summary>
''' Status line of the main form: the text of the running step and its progress bar.
''' </summary>
Public Class CtrlStatusBar
    Private _RelLo As Integer = 0
    Private _RelHi As Integer = 0

    ''' <summary>
    ''' Band for the next values; (0,0) clears it. See SetProgress.
    ''' </summary>
    Public Sub SetRelatives(ByVal lo As Integer, ByVal hi As Integer)
        _RelLo = lo
        _RelHi = hi
    End Sub

    ''' <summary>
    ''' Relative: value is 0-100 of a step drawn inside the band (10,40 puts 50 at 25). Otherwise
    ''' value is a count from lo to hi drawn over the whole bar. Without a band the value is the
    ''' percent itself.
    ''' </summary>
    Public Sub SetProgress(ByVal text As String, Optional ByVal value As Integer = 0, Optional ByVal Relative As Boolean = True)
        Dim pos As Double = value
        If _RelHi > _RelLo Then
            If Relative Then
                pos = _RelLo + value * (_RelHi - _RelLo) / 100
            Else
                pos = (value - _RelLo) * 100 / (_RelHi - _RelLo)
            End If
        End If
        Prb_Status.Value = CInt(Math.Max(0, Math.Min(100, pos)))
        Prb_Status.Visible = True
        Lbl_Status.Text = text
        ' The callers run on the UI thread without pumping messages, so paint now.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Hides the bar; the last text stays.
    ''' </summary>
    Public Sub EndProcess()
        Prb_Status.Visible = False
        Me.Refresh()
    End Sub
End Class
