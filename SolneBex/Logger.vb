' Adapts the IxdeDex ILogger interface to a FrmComMsg window. Each enabled call builds a lambda
' that calls msgTx, msgRx, msgOut or msgRxBad, and queues it with BeginInvoke as a DelPrintMsg.
' IsActive is read on the calling thread at call time, so switching it affects only later calls,
' not ones already queued.
Imports IxdeDex
Imports IxdeDex.Communication.LINBus
Imports IxdeDex.Communication.SOLVETROProtocol

''' <summary>
''' Forwards log calls to the message form through BeginInvoke, so callers never wait and the
''' form prints on its own UI thread. Nothing is logged until IsActive is set, and the SOLVETRO
''' message calls do nothing.
''' </summary>
Public Class Logger
    Implements ILogger

    ''' <summary>
    ''' Defaults to False, so a new Logger drops everything until this is set. The two SOLVETRO
    ''' methods ignore it.
    ''' </summary>
    Public IsActive As Boolean


    Public MsgForm As FrmComMsg


    Public Sub New(ByVal _MsgForm As FrmComMsg)
        MsgForm = _MsgForm
    End Sub


    Public Sub LogLinFrameSent(ByVal frame As LINFrame) Implements ILogger.LogLinFrameSent
        If IsActive Then
            MsgForm.BeginInvoke(New DelPrintMsg(Sub() MsgForm.msgTx(frame)))
        End If
    End Sub

    Public Sub LogLinFrameReceived(ByVal frame As LINFrame) Implements ILogger.LogLinFrameReceived
        If IsActive Then
            MsgForm.BeginInvoke(New DelPrintMsg(Sub() MsgForm.msgRx(frame)))
        End If
    End Sub

    Public Sub LogSOLVETROMessageSent(ByVal message As SOLVETROMessage) Implements ILogger.LogSOLVETROMessageSent
    End Sub

    Public Sub LogSOLVETROMessageReceived(ByVal message As SOLVETROMessage) Implements ILogger.LogSOLVETROMessageReceived
    End Sub

    Public Sub LogError(ByVal errorMessage As String) Implements ILogger.LogError
        If IsActive Then
            ' Text gets a level prefix and ends with a space and CRLF, for example "ERROR: timeout
            ' " plus CRLF, so each call prints one line.
            MsgForm.BeginInvoke(New DelPrintMsg(Sub() MsgForm.msgOut(String.Format("ERROR: {0} {1}", errorMessage, MSG_END_OF_LINE))))
        End If
    End Sub

    Public Sub LogWarning(ByVal message As String) Implements ILogger.LogWarning
        If IsActive Then
            MsgForm.BeginInvoke(New DelPrintMsg(Sub() MsgForm.msgOut(String.Format("WARNING: {0} {1}", message, MSG_END_OF_LINE))))
        End If
    End Sub



    Private Const MSG_END_OF_LINE As String = vbCrLf
    Public Sub LogSerialMessageSent(ByVal bytes() As Byte) Implements ILogger.LogSerialMessageSent
        If IsActive Then
            ' The array is captured, so its contents and Length are read only when the queued call
            ' runs on the form's thread.
            MsgForm.BeginInvoke(New DelPrintMsg(Sub() MsgForm.msgTx(bytes, bytes.Length)))
        End If
    End Sub

    Public Sub LogSerialMessageReceived(ByVal bytes() As Byte) Implements ILogger.LogSerialMessageReceived
        If IsActive Then
            MsgForm.BeginInvoke(New DelPrintMsg(Sub() MsgForm.msgRx(bytes, bytes.Length)))
        End If
    End Sub

    Public Sub Log(ByVal message As String) Implements ILogger.Log
        If IsActive Then
            MsgForm.BeginInvoke(New DelPrintMsg(Sub() MsgForm.msgOut(String.Format("INFO: {0} {1}", message, MSG_END_OF_LINE))))
        End If
    End Sub


#Region "Bad message"
    ''' <summary>
    ''' Friend and not part of ILogger, so only this assembly can call it. len comes from the caller
    ''' rather than rxBuf.Length.
    ''' </summary>
    Friend Sub LogMsgRxBad(ByVal rxBuf() As Byte, ByVal len As Integer)
        If IsActive Then
            MsgForm.BeginInvoke(New DelPrintMsg(Sub() MsgForm.msgRxBad(rxBuf, len)))
        End If
    End Sub
#End Region
End Class 'class Logger
