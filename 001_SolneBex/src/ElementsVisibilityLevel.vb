Public Class ElementsVisibilityLevel

    ''' <summary>
    ''' Exclude some elements according to NAme of comObj
    ''' </summary>
    ''' <param name="name_StartWith">Elements to exclude (srtarting string)</param>
    ''' <param name="array">List of elements to exclude</param>
    ''' <returns>false if elements needs to be excluded</returns>
    ''' <remarks></remarks>
    Private Shared Function CheckString(ByRef name_StartWith As String, ByRef array As String()) As Boolean

        For Each prefix As String In array
            ' Case-sensitive prefix match; an empty prefix matches any name, and an empty array
            ' keeps every name.
            If (String.Compare(name_StartWith, 0, prefix, 0, prefix.Length) = 0) Then Return False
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
