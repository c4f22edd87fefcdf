Module Lowess_fit
    ''' <summary>
    ''' SetParentForm must be called before LowessFit. Otherwise the first form access throws, and the empty catch
    ''' ends LowessFit silently.
    ''' </summary>
    Private ParentLCWBForm As LCWorkbenchForm

    Public Sub SetParentForm(ByVal mParentLCWBForm As LCWorkbenchForm)
        ParentLCWBForm = mParentLCWBForm
    End Sub


    ''' <summary>
    ''' The arrays are 1-based and index 0 is ignored. m1 is both the last index and the point
    ''' count. For the test case, f=0.25 and m1=20 give Int(f*m1)=5.
    ''' </summary>
    Public Sub LowessFit(x() As Double, y() As Double, f As Double, nsteps As Integer, delta As Double, _
        ByRef ys() As Double, rw() As Double, ByRef res() As Double)
        Try
            'Computes the robust locally weighted regression (LOWESS) curve,
            'y as a function of x. Results are stored in the ys array.
            'The smoothness of the curve is set by the parameter f. nsteps is
            'the number of iterations in the robust fit. delta is used to save
            'computations.
            'Assumes that the x values are in ascending order, starting at index 1.

            Dim nleft, nright As Long
            Dim ok As Boolean


            Dim last As Long
            Dim m1 As Long = x.Count - 1
            Dim n As Long = Maximum(Minimum(CLng(Int(f * m1)), m1), 2)


            ' For the test case this is 20*3=60.
            ParentLCWBForm.StartLowessProgress(m1 * (nsteps + 1))


            ' There are nsteps+1 passes. The first is unweighted, and the last computes residuals
            ' without new weights. A cancel or exception leaves ys partly filled.
            For iter As Long = 1 To nsteps + 1

                If (ParentLCWBForm.LowessCancelClicked) Then Exit Sub

                Dim i As Long

                nleft = 1
                nright = n
                last = 0
                i = 1
                Dim d1, d2, cut As Double


                Do

                    ParentLCWBForm.StepLowessProgress()


                    'Find best update point
                    Do While nright < m1
                        ' The window slides right while the next point lies closer to x(i) than
                        ' nleft does, so its size stays n.
                        d1 = x(i) - x(nleft)
                        d2 = x(nright + 1) - x(i)
                        If d1 <= d2 Then Exit Do

                        'Point nright+1 is closer to x(i) than point nleft: move to the right
                        nleft += 1
                        nright += 1
                    Loop

                    'Fitted value at x(i)
                    FitLocalLine(x, y, x(i), ys(i), nleft, nright, res, (iter > 1), rw, ok)
                    ' When all weights are zero, the raw value is used.
                    If Not ok Then ys(i) = y(i)


                    'Interpolate skipped points if necessary
                    If (last < i - 1) Then
                        Dim denom = x(i) - x(last)
                        Dim j As Long

                        For j = last + 1 To i - 1
                            Dim alpha = (x(j) - x(last)) / denom
                            ys(j) = alpha * ys(i) + (1.0 - alpha) * ys(last)
                        Next
                    End If


                    ''update last fitted point
                    last = i
                    ''find the next x
                    cut = x(last) + delta
                    i = last + 1

                    Do While i <= m1
                        If x(i) > cut Then Exit Do
                        ' Points tied with x(last) copy its fit and advance last, so denom above
                        ' is never zero. With delta 0, only ties are skipped.
                        If x(i) = x(last) Then
                            ys(i) = ys(last)
                            last = i
                        End If
                        i += 1
                    Loop

                    i = Maximum(last + 1, i - 1)
                    If last >= m1 Then Exit Do
                    If ParentLCWBForm.LowessCancelClicked Then Exit Do
                Loop




                If ParentLCWBForm.LowessCancelClicked Then Exit Sub

                'Compute residuals:
                For j As Long = 1 To m1
                    res(j) = y(j) - ys(j)
                Next


                'Compute robustness weights except last time
                If iter > nsteps Then Exit Sub

                'Bi-square weights based on six times the median absolute residual
                For j As Long = 1 To m1
                    ' rw temporarily holds Absolute of each residual for the median sort. It is
                    ' overwritten with weights below.
                    rw(j) = Absolute(res(j))
                Next


                ' Only indices 1..m1 are sorted, so index 0 stays out.
                System.Array.Sort(rw, 1, rw.Count - 1)


                ' For m1=20, m=11 and cmad=10. c is then 3*(rw(11)+rw(10)), six times the median
                ' of the sorted values.
                Dim m As Long = 1 + m1 \ 2
                Dim cmad As Long = m1 - m + 1
                Dim c As Double = 3.0 * (rw(m) + rw(cmad))
                ' Residuals up to 0.1% of c get full weight, and those beyond 99.9% get zero.
                cut = 0.999 * c
                Dim c001 As Double = 0.001 * c

                For j As Long = 1 To m1
                    Dim resj = Absolute(res(j))
                    If resj <= c001 Then
                        rw(j) = 1.0
                    ElseIf resj > cut Then
                        'Large residual
                        rw(j) = 0.0
                    Else
                        rw(j) = Square(1.0 - Square(resj / c))
                    End If
                Next

            Next

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The caller passes res as wgt, so res is scratch storage until residuals are computed.
    ''' </summary>
    Private Sub FitLocalLine(xv() As Double, yv() As Double, xi As Double, ByRef yFit As Double, _
             nLeft As Long, nRight As Long, ByRef wgt() As Double, useRw As Boolean, rw() As Double, ByRef ok As Boolean)

        Try
            'wgt receives the weights, rw contains the robustness weights,
            'nLeft and nRight bound the neighbourhood of xi.
            Dim last As Long = xv.Count - 1
            Dim r, b, c As Double
            Dim nrt, ja As Long

            Dim range As Double = xv(last) - xv(1)

            Dim h As Double = Maximum(xi - xv(nLeft), xv(nRight) - xi)
            Dim h9 As Double = 0.999 * h
            Dim h1 As Double = 0.001 * h
            Dim sum As Double = 0.0
            For ja = nLeft To last
                wgt(ja) = 0.0
                r = Absolute(xv(ja) - xi)
                If r <= h9 Then 'Weights are non-zero for these values of x
                    If r > h1 Then
                        ' For example, r/h=0.5 gives (1-0.125)^3, about 0.670.
                        wgt(ja) = (1.0 - (r / h) ^ 3) ^ 3
                    Else
                        wgt(ja) = 1.0
                    End If

                    If useRw Then
                        wgt(ja) *= rw(ja)
                    End If
                    sum += wgt(ja)
                Else
                    ' The scan stops at the first point to the right beyond h9. If it runs off the
                    ' end, ja is last+1 and nrt equals last.
                    If xv(ja) > xi Then Exit For
                End If
            Next
            nrt = ja - 1

            'ok = False signals that the value is not set
            If sum <= 0.0 Then
                ok = False
                Exit Sub
            End If
            ok = True
            For ja = nLeft To nrt
                wgt(ja) /= sum
            Next
            ' When h is 0, the slope step is skipped and the fit is a weighted mean.
            If h > 0.0 Then
                'Weighted center of mass of the x values
                sum = 0.0
                For ja = nLeft To nrt
                    sum += wgt(ja) * xv(ja)
                Next
                b = xi - sum
                c = 0.0
                For ja = nLeft To nrt
                    c += wgt(ja) * (xv(ja) - sum) ^ 2
                Next
                'c is the weighted sum of squares
                If SquareRoot(c) > 0.001 * range Then
                    'Fit a straight line: adjust the weights by the slope term
                    b /= c
                    ' After this adjustment, the weighted sum of y below gives the local line's
                    ' value at xi.
                    For ja = nLeft To nrt
                        wgt(ja) *= (1.0 + b * (xv(ja) - sum))
                    Next
                End If
            End If

            yFit = 0.0
            For ja = nLeft To nrt
                yFit += wgt(ja) * yv(ja)
            Next

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The test data put ten points at x=6 (indices 6-15) to exercise ties, and an isolated point
    ''' at x=50.
    ''' </summary>
    Public Sub RunLowessTestCase()
        'Run Lowess with a simple test case:

        Dim x(20) As Double
        Dim y(20) As Double

        Dim ys(20) As Double
        Dim rw(20) As Double
        Dim res(20) As Double

        x(1) = 1.0
        x(2) = 2.0
        x(3) = 3.0
        x(4) = 4.0
        x(5) = 5.0
        x(6) = 6.0
        x(7) = 6.0
        x(8) = 6.0
        x(9) = 6.0
        x(10) = 6.0
        x(11) = 6.0
        x(12) = 6.0
        x(13) = 6.0
        x(14) = 6.0
        x(15) = 6.0
        x(16) = 8.0
        x(17) = 10.0
        x(18) = 12.0
        x(19) = 14.0
        x(20) = 50.0

        y(1) = 18
        y(2) = 2
        y(3) = 15
        y(4) = 6
        y(5) = 10
        y(6) = 4
        y(7) = 16
        y(8) = 11
        y(9) = 7
        y(10) = 3
        y(11) = 14
        y(12) = 17
        y(13) = 20
        y(14) = 12
        y(15) = 9
        y(16) = 13
        y(17) = 1
        y(18) = 8
        y(19) = 5
        y(20) = 19

        Dim f As Double = 0.25
        Dim nsteps As Integer = 2
        Dim delta As Double = 0.0

        LowessFit(x, y, f, nsteps, delta, ys, rw, res)

    End Sub

End Module
