' Stands in for Accord.NET's Accord.Math.Matrix (not available here): the matrix functions the program calls.
Namespace Accord.Math

    Public NotInheritable Class Matrix

        Public Shared Function Transpose(a As Double(,)) As Double(,)
            Dim t(a.GetLength(1) - 1, a.GetLength(0) - 1) As Double
            For i As Integer = 0 To a.GetLength(0) - 1
                For j As Integer = 0 To a.GetLength(1) - 1
                    t(j, i) = a(i, j)
                Next
            Next
            Return t
        End Function

        Public Shared Function Dot(a As Double(,), b As Double(,)) As Double(,)
            If a.GetLength(1) <> b.GetLength(0) Then Throw New ArgumentException("Matrix dimensions do not match.")
            Dim r(a.GetLength(0) - 1, b.GetLength(1) - 1) As Double
            For i As Integer = 0 To a.GetLength(0) - 1
                For j As Integer = 0 To b.GetLength(1) - 1
                    Dim s As Double = 0
                    For k As Integer = 0 To a.GetLength(1) - 1
                        s += a(i, k) * b(k, j)
                    Next
                    r(i, j) = s
                Next
            Next
            Return r
        End Function

        ' Gauss-Jordan elimination with partial pivoting.
        Public Shared Function Inverse(a As Double(,)) As Double(,)
            Dim n As Integer = a.GetLength(0)
            If a.GetLength(1) <> n Then Throw New ArgumentException("Matrix must be square.")
            Dim m As Double(,) = CType(a.Clone(), Double(,))
            Dim inv(n - 1, n - 1) As Double
            For i As Integer = 0 To n - 1
                inv(i, i) = 1
            Next
            For c As Integer = 0 To n - 1
                Dim p As Integer = c
                For r As Integer = c + 1 To n - 1
                    If System.Math.Abs(m(r, c)) > System.Math.Abs(m(p, c)) Then p = r
                Next
                If m(p, c) = 0 Then Throw New InvalidOperationException("Matrix is singular.")
                For k As Integer = 0 To n - 1
                    Dim t As Double = m(c, k) : m(c, k) = m(p, k) : m(p, k) = t
                    t = inv(c, k) : inv(c, k) = inv(p, k) : inv(p, k) = t
                Next
                Dim d As Double = m(c, c)
                For k As Integer = 0 To n - 1
                    m(c, k) /= d
                    inv(c, k) /= d
                Next
                For r As Integer = 0 To n - 1
                    If r <> c AndAlso m(r, c) <> 0 Then
                        Dim f As Double = m(r, c)
                        For k As Integer = 0 To n - 1
                            m(r, k) -= f * m(c, k)
                            inv(r, k) -= f * inv(c, k)
                        Next
                    End If
                Next
            Next
            Return inv
        End Function

    End Class

End Namespace
