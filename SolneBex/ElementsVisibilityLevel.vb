Public Class ElementsVisibilityLevel

    ''' <summary>
    ''' Exclude some elements according to NAme of comObj
    ''' </summary>
    ''' <param name="name">Name to check</param>
    ''' <param name="prefixes">Name prefixes to exclude</param>
    ''' <returns>false if elements needs to be excluded</returns>
    ''' <remarks></remarks>
    Private Shared Function CheckString(ByRef name As String, ByRef prefixes As String()) As Boolean

        For Each prefix As String In prefixes
            ' Case-sensitive prefix match; an empty prefix matches any name, and an empty array
            ' keeps every name.
            If (String.Compare(name, 0, prefix, 0, prefix.Length) = 0) Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' A Nothing obj or Mon throws before any check.
    ''' </summary>
    Public Shared Function VerifyVisibility(ByRef obj As ClsHwCom.MonitorSubscription) As Boolean

        Return VerifyVisibility(obj.Mon.Name)

    End Function

    Public Shared Function VerifyVisibility(ByRef obj As ClsHwCom.Stc_TraceRow) As Boolean

        Return VerifyVisibility(obj.Trace.Name)

    End Function

    Public Shared Function VerifyVisibility(ByVal StrName As String) As Boolean

        ' ### CODE NOT USED BY SOLNEBEX.VBP PROJECT ###
        Return True

    End Function

End Class
