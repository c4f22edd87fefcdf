Option Compare Text

''' <summary>
''' Time of an extremum by the method of Kwee and van Woerden (1956): the curve is interpolated on
''' an even grid, reflected about trial times T, and S(T), the sum of squared differences of the
''' reflected pairs, is taken at three neighbouring grid times. A parabola through them gives T0 at
''' its minimum and the error from its shape.
''' </summary>
Public Module KweeVanWoerden

    Const SecondsPerDay As Double = 86400.0

    ''' <summary>
    ''' t(0..N) are offsets in seconds from X0 (any order), y(0..N) the values. FindMinimum asks
    ''' for a minimum of y, otherwise a maximum; the other kind is reported as failure. On success
    ''' ErrMsg is empty and the extremum and its error are in the units of X0 (offsets / 86400).
    ''' </summary>
    Public Sub UNIFIED_EXTREMUM_FIND(ByVal N As Integer, ByVal X0 As Double, ByVal t() As Double, ByVal y() As Double,
                                     ByVal FindMinimum As Boolean, ByRef ErrMsg As String,
                                     ByRef ExtremumX As Double, ByRef ExtremumXErr As Double)
        ErrMsg = ""
        Dim Count As Integer = N + 1
        If Count < 5 Then
            ErrMsg = "At least 5 points are needed between the margins."
            Exit Sub
        End If

        Dim ts(N) As Double
        Dim ys(N) As Double
        Array.Copy(t, ts, Count)
        Array.Copy(y, ys, Count)
        Array.Sort(ts, ys)
        If ts(N) <= ts(0) Then
            ErrMsg = "The points span no time."
            Exit Sub
        End If

        ' Linear interpolation on Count equidistant grid times g(j) = ts(0) + j * dt.
        Dim dt As Double = (ts(N) - ts(0)) / (Count - 1)
        Dim g(N) As Double
        Dim seg As Integer = 0
        For j As Integer = 0 To N
            Dim tj As Double = ts(0) + j * dt
            While seg < N - 1 AndAlso ts(seg + 1) < tj
                seg += 1
            End While
            Dim w As Double = ts(seg + 1) - ts(seg)
            If w > 0 Then
                g(j) = ys(seg) + (ys(seg + 1) - ys(seg)) * (tj - ts(seg)) / w
            Else
                g(j) = (ys(seg) + ys(seg + 1)) / 2
            End If
        Next

        ' First trial time at the lowest (highest) grid value, then step to the neighbour with the
        ' smaller S until the middle one is smallest. The three sums use the same pair count K,
        ' which only shrinks (near an edge): a K growing back let the walk swing to and fro.
        Dim c As Integer = 0
        For j As Integer = 1 To N
            If (FindMinimum AndAlso g(j) < g(c)) OrElse (Not FindMinimum AndAlso g(j) > g(c)) Then c = j
        Next
        c = Math.Min(Math.Max(c, 2), N - 2)

        Dim K As Integer = N
        Dim S1, S2, S3 As Double
        For iter As Integer = 0 To N
            K = Math.Min(K, Math.Min(c - 1, N - 1 - c))
            S1 = ReflectedSum(g, c - 1, K)
            S2 = ReflectedSum(g, c, K)
            S3 = ReflectedSum(g, c + 1, K)
            If S1 < S2 AndAlso S1 <= S3 AndAlso c > 2 Then
                c -= 1
            ElseIf S3 < S2 AndAlso c < N - 2 Then
                c += 1
            Else
                Exit For
            End If
        Next
        K = Math.Min(K, Math.Min(c - 1, N - 1 - c))
        S1 = ReflectedSum(g, c - 1, K)
        S2 = ReflectedSum(g, c, K)
        S3 = ReflectedSum(g, c + 1, K)
        If S2 > S1 OrElse S2 > S3 Then
            ErrMsg = "No extremum found between the margins."
            Exit Sub
        End If

        ' Kind check: the inner half of the reflected window lies below (minimum) or above
        ' (maximum) its outer half.
        Dim SumIn, SumOut As Double
        Dim nIn, nOut As Integer
        For i As Integer = -K To K
            If 2 * Math.Abs(i) <= K Then
                SumIn += g(c + i)
                nIn += 1
            Else
                SumOut += g(c + i)
                nOut += 1
            End If
        Next
        If (SumIn / nIn < SumOut / nOut) <> FindMinimum Then
            If FindMinimum Then
                ErrMsg = "No minimum found between the margins."
            Else
                ErrMsg = "No maximum found between the margins."
            End If
            Exit Sub
        End If

        ' S(T) = a*x^2 + b*x + S2 with x = T - g(c), through x = -dt, 0, dt.
        Dim a As Double = (S1 - 2 * S2 + S3) / (2 * dt * dt)
        Dim b As Double = (S3 - S1) / (2 * dt)
        If a <= 0 Then
            ErrMsg = "The reflected sums have no minimum (flat curve)."
            Exit Sub
        End If

        ' Z, the number of independent pairs, is a quarter of the observations in the window.
        Dim nObs As Integer = 0
        Dim tLow As Double = ts(0) + (c - K) * dt
        Dim tHigh As Double = ts(0) + (c + K) * dt
        For j As Integer = 0 To N
            If ts(j) >= tLow AndAlso ts(j) <= tHigh Then nObs += 1
        Next
        Dim Z As Double = nObs / 4.0
        If Z <= 1 Then
            ErrMsg = "Too few points around the extremum for an error estimate."
            Exit Sub
        End If

        Dim T0 As Double = ts(0) + c * dt - b / (2 * a)
        Dim Variance As Double = (4 * a * S2 - b * b) / (4 * a * a * (Z - 1))
        ExtremumX = X0 + T0 / SecondsPerDay
        ExtremumXErr = Math.Sqrt(Math.Max(0, Variance)) / SecondsPerDay
    End Sub

    ''' <summary>
    ''' Sum of (g(c + i) - g(c - i))^2 for i = 1..K.
    ''' </summary>
    Private Function ReflectedSum(ByVal g() As Double, ByVal c As Integer, ByVal K As Integer) As Double
        Dim S As Double = 0
        For i As Integer = 1 To K
            S += (g(c + i) - g(c - i)) ^ 2
        Next
        Return S
    End Function

End Module
