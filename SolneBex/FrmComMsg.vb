Imports IxdeDex.Communication.LINBus

''' <summary>
''' Logger posts each print with BeginInvoke through this delegate.
''' </summary>
Public Delegate Sub DelPrintMsg()

''' <summary>
''' Window of the raw link traffic: frames and byte blocks sent (blue) and received (green), bad
''' replies (red) and the log lines. Logger calls it on this window's thread while it is open.
''' </summary>
Public Class FrmComMsg

    Public Sub msgTx(ByVal frame As LINFrame)
        PrintMsg("TX  ", frame.ToString, Color.Blue)
    End Sub

    Public Sub msgRx(ByVal frame As LINFrame)
        PrintMsg("RX  ", frame.ToString, Color.Green)
    End Sub

    Public Sub msgTx(ByVal buf() As Byte, ByVal len As Integer)
        PrintMsg("TX  ", ToHex(buf, len), Color.Blue)
    End Sub

    Public Sub msgRx(ByVal buf() As Byte, ByVal len As Integer)
        PrintMsg("RX  ", ToHex(buf, len), Color.Green)
    End Sub

    Public Sub msgRxBad(ByVal buf() As Byte, ByVal len As Integer)
        PrintMsg("RX BAD  ", ToHex(buf, len), Color.Red)
    End Sub

    ''' <summary>
    ''' The Logger lines already end with a line break.
    ''' </summary>
    Public Sub msgOut(ByVal msg As String)
        PrintMsg("", msg, Color.Black)
    End Sub

    Private Shared Function ToHex(ByVal buf() As Byte, ByVal len As Integer) As String
        Return BitConverter.ToString(buf, 0, Math.Min(len, buf.Length)).Replace("-", " ")
    End Function

    Private Sub PrintMsg(ByVal head As String, ByVal msg As String, ByVal col As Color)
        If Not msg.EndsWith(vbLf) Then msg &= vbCrLf
        Rtb_Msg.SelectionStart = Rtb_Msg.TextLength
        Rtb_Msg.SelectionColor = col
        Rtb_Msg.AppendText(Now.ToString("HH:mm:ss.fff") & "  " & head & msg)
        Rtb_Msg.ScrollToCaret()
    End Sub

    Private Sub Btn_Clear_Click(sender As Object, e As EventArgs) Handles Btn_Clear.Click
        Rtb_Msg.Clear()
    End Sub
End Class
