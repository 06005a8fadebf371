Namespace Global.clsMLMath

    ''' <summary>
    ''' Numeric helpers for the curve editors.
    ''' </summary>
    Public Class ClsMLMath

        ''' <summary>
        ''' Polynomial least squares fit: y ≈ Σ coef(k)·x^k, k = 0 … UBound(coef). The caller sizes
        ''' coef to the order it wants. x is scaled to ±1 before the normal equations are solved, so
        ''' the wide ranges of the editors (±32767) keep their precision; a degree the points cannot
        ''' fix gets a zero coefficient.
        ''' </summary>
        Public Sub Poli_LLS_coef(ByVal x() As Double, ByVal y() As Double, ByRef coef() As Double)
            Dim n As Integer = UBound(coef) + 1
            Dim np As Integer = Math.Min(x.Length, y.Length)
            Dim s As Double = 0
            For i As Integer = 0 To np - 1
                s = Math.Max(s, Math.Abs(x(i)))
            Next
            If s = 0 Then s = 1

            ' Normal equations A·b = r on t = x / s.
            Dim A(n - 1, n) As Double
            For i As Integer = 0 To np - 1
                Dim t As Double = x(i) / s
                Dim pw(2 * n) As Double
                pw(0) = 1
                For k As Integer = 1 To 2 * n
                    pw(k) = pw(k - 1) * t
                Next
                For r As Integer = 0 To n - 1
                    For c As Integer = 0 To n - 1
                        A(r, c) += pw(r + c)
                    Next
                    A(r, n) += pw(r) * y(i)
                Next
            Next

            ' Gauss-Jordan elimination with partial pivoting.
            For c As Integer = 0 To n - 1
                Dim p As Integer = c
                For r As Integer = c + 1 To n - 1
                    If Math.Abs(A(r, c)) > Math.Abs(A(p, c)) Then p = r
                Next
                If Math.Abs(A(p, c)) < 0.000000000001 Then Continue For
                For k As Integer = 0 To n
                    Dim tmp As Double = A(c, k) : A(c, k) = A(p, k) : A(p, k) = tmp
                Next
                For r As Integer = 0 To n - 1
                    If r <> c Then
                        Dim f As Double = A(r, c) / A(c, c)
                        For k As Integer = c To n
                            A(r, k) -= f * A(c, k)
                        Next
                    End If
                Next
            Next

            For k As Integer = 0 To n - 1
                If Math.Abs(A(k, k)) < 0.000000000001 Then
                    coef(k) = 0
                Else
                    coef(k) = A(k, n) / A(k, k) / s ^ k
                End If
            Next
        End Sub

    End Class

End Namespace
