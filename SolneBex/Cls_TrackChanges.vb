''' <summary>
''' Keeps a ClsHwCom.TrackChanges record of code marker, revision number and date in step with its
''' colon-delimited text. Setting FullString marks the record implemented and parses up to three
''' fields; a failed conversion is swallowed, and fields already set keep their values. When
''' implemented, update_Date_Rev stamps the current time, increments the revision and rebuilds the
''' text, so revision 4 becomes "00005". The time uses dots, so the rebuilt text still splits into
''' three fields.
''' </summary>
Public Class Cls_TrackChanges
    Private info As ClsHwCom.TrackChanges

    Public Property FullString() As String
        Get
            FullString = info.FullString
        End Get
        Set(ByVal value As String)
            info.Flg = True
            info.FullString = value
            Try
                'The delimiter is ":"
                Dim buffer() As String = value.Split(":")
                If buffer.Length >= 1 Then
                    info.CodeMarker = buffer(0)
                End If

                If buffer.Length >= 2 Then
                    info.NrevI = CLng(buffer(1))
                End If

                If buffer.Length >= 3 Then
                    info.SDate = CDate(buffer(2))
                End If

            Catch e As Exception
                'nothing doing on error
            End Try
        End Set
    End Property

    Public Property Implemented() As Boolean
        Get
            Implemented = info.Flg
        End Get
        Set(ByVal value As Boolean)
            info.Flg = value
        End Set
    End Property

    Public Sub update_Date_Rev()
        If info.Flg Then
            info.SDate = Now
            info.NrevI += 1
            FullString = info.CodeMarker & ":" & Format(info.NrevI, "00000") & ":" & _
                Format(info.SDate, "yyyy/MM/dd HH.mm.ss")
        End If
    End Sub

End Class
