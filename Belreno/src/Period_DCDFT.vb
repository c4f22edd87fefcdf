Option Strict Off
Option Explicit On

''' <summary>
''' Date-compensated DFT: at each trial frequency a least-squares fit of a polynomial in time
''' plus a cosine and sine per frequency; power comes from the variance the fit explains. With
''' Poly = 0 and one frequency this is mean + cosine + sine, a 3 x 3 system.
''' </summary>
Public Class Period_DCDFT

    Inherits Period_Base

    'Note: This method calculates "theta", the string length to be minimized, for the DC-DFT method.
    'Note that this method will be greatly simplified relative to the other theta calculators
    'The constant frequency term will be constant amplitude (no decay)
    '-----Declarations for Arrays----
    'The following are used as internal storage in CalcThetaDCDFT:
    Private Const MAX_ORDER As Integer = 50 'maximum matrix order
    Private Const MAX_FREQ As Integer = 20 'maximum number of frequencies
    ''' <summary>
    ''' Filled from index 1 because the loops over frequencies start at 1. NbrFreq must stay
    ''' within MAX_FREQ, and Poly + 2 * NbrFreq within MAX_ORDER.
    ''' </summary>
    Public FreqToTest(MAX_FREQ) As Double
    ''' <summary>
    ''' These are fields, not locals, so CalcThetaDCDFT must zero them at the start of every
    ''' call.
    ''' </summary>
    Private b(MAX_ORDER), a(MAX_ORDER, MAX_ORDER) As Double 'for DTTLSF
    Public DCOEF(MAX_ORDER) As Double 'for DTTLSF

    Public Poly As Integer  'polynomial order = 0 for DCDFT

    Public NbrFrequencies As Integer

    Public DFourAmp2 As Double '= a constant to subtract from amp^2 for the theta calculation

    Private beste, besteold, bestf, bestp As Double

    Public Overrides Sub ConditionalOverride(ByVal firstfreq As Double,
                    ByVal lastfreq As Double, ByVal mResolution As Double)

        Try

            Poly = 0 'constant amplitude requires polynomial order = 0

            NbrFrequencies = 1

            DFourAmp2 = 0

            Exit Sub

        Catch ex As Exception
            Base.LogException(ex, False)

        End Try

    End Sub

    Public Overrides Function Component1(ByRef f As Double) As Double

        Try

            'this function calls CalcThetaDCDFT to get the power and amplitude
            'for the given frequency f, and returns the power

            Dim NbrCos, NbrSin As Integer
            Dim thisamp2 As Double
            Dim thisamp As Double
            Dim power As Double

            ' The single trial frequency goes in slot NbrFrequencies, which setup fixes at 1.
            FreqToTest(NbrFrequencies) = f
            CalcThetaDCDFT(NbrFrequencies, power, thisamp2)

            thisamp = Base.SquareRoot(2.0# * (thisamp2 - DFourAmp2))

            NbrCos = Poly + 1
            NbrSin = NbrCos + 1

            'now find theta based on peak
            If thisamp < beste AndAlso beste >= besteold Then Call ParentPerWin.FindPeakEnd(bestf, bestp, PerWindow.SortOrder.SortAscending)

            ' The test above reports the previous frequency when the amplitude falls after not
            ' falling, so that frequency was a local maximum. Shifting beste into besteold has
            ' to come after that test.
            besteold = beste

            beste = thisamp
            bestf = f
            bestp = power
            Return power

        Catch ex As Exception
            MsgBox(d.hhk)
            ' Callers are expected to check ThetaError; -1 is not a valid power.
            ThetaError = True
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Builds the normal equations X^T X (in a) and X^T y (in b) over observations 0..BigN,
    ''' inverts them and returns power and amp2 ByRef.
    ''' </summary>
    Public Sub CalcThetaDCDFT(ByVal NbrFreq As Integer, ByRef power As Double, ByRef amp2 As Double)

        'This function calculates the power for the DCDFT method.

        Try

            Dim c(Poly) As Double
            Dim g(NbrFreq) As Double
            Dim TCos(NbrFreq), TSin(NbrFreq) As Double
            Dim n, i, j, k, k2 As Long
            ' x is the last index, not the count. For Poly = 0 and NbrFreq = 1, x = 2:
            ' constant, cosine and sine.
            Dim x As Long = Poly + 2 * NbrFreq
            Dim js As Long
            Dim FStat As Double
            Dim holdw As Double = 0.0#
            Dim thissin As Double

            'Clean out vectors
            For i = 0 To x
                b(i) = 0.0#
                For j = 0 To x
                    a(i, j) = 0.0#
                Next
            Next

            'create array of values representing omega t, cached for efficiency
            For k = 1 To NbrFreq
                ' The angular frequency is multiplied by DtScale because DtTau below is
                ' divided by it. The product g(k) * DtTau therefore stays 2*pi*f times the
                ' unscaled time offset.
                g(k) = 2.0# * Math.PI * FreqToTest(k) * Me.DtScale
                For k2 = k + 1 To NbrFreq
                    ' Two trial frequencies closer than 1e-8 give near-identical columns and a
                    ' singular matrix, so zero power is returned instead.
                    If Base.Absolute(FreqToTest(k) - FreqToTest(k2)) < 1.0E-08 Then
                        FStat = 0.0#
                        power = 0.0#
                        amp2 = 0.0#
                        Exit Sub
                    End If
                Next
            Next

            'Next, calculate X^t * X and X^t * g, the results of which we store in vectors b and a

            'set constant coefficents as unity at t = 0, corresponding to mean value of g
            c(0) = 1.0#

            For n = 0 To BigN

                ' Every observation counts once here; magnitude errors play no part.
                holdw += 1.0#
                Dim DtTau As Double = CalcDTTau(ParentPerWin.a(n).JD)
                DtTau = (DtTau - DtZero) / DtScale
                Dim g2 As Double = ParentPerWin.a(n).mag

                'need to calculate c values - simple c^i formulation
                For js = 1 To Poly
                    c(js) = c(js - 1) * DtTau
                Next

                'find cosine, sine values corresponding to partial frequencies
                For k = 1 To NbrFreq
                    thissin = g(k) * DtTau
                    TCos(k) = Math.Cos(thissin)
                    TSin(k) = Math.Sin(thissin)
                Next

                'Part 1 - from calcXtX
                'fill in constant column(s) and diagonal
                For js = 0 To Poly
                    a(0, js) = a(0, js) + c(js)

                    If js > 0 Then
                        a(js, Poly) = a(js, Poly) + c(js) * c(Poly)
                    End If

                    b(js) = b(js) + g2 * c(js)

                    j = Poly
                    For k = 1 To NbrFreq
                        ' The cosine column for frequency k is Poly + 2k - 1 and the sine
                        ' column is Poly + 2k. With Poly = 0, k = 1 uses columns 1 and 2.
                        j = j + 2 'subtract 1 in next two
                        a(js, j - 1) = a(js, j - 1) + c(js) * TCos(k)
                        a(js, j) = a(js, j) + c(js) * TSin(k)
                    Next
                Next

                'end of calcsxtx Part 1


                'now calculate X^tg
                'done differently here - fill in one observation at a time
                i = Poly
                For k = 1 To NbrFreq
                    j = i
                    i = i + 2
                    'First, the constant frequency terms
                    b(i - 1) = b(i - 1) + g2 * TCos(k)
                    b(i) = b(i) + g2 * TSin(k)

                    'Now, the additional frequency terms (beyond the first one)
                    For k2 = k To NbrFreq
                        j = j + 2
                        a(i - 1, j - 1) = a(i - 1, j - 1) + TCos(k) * TCos(k2)
                        a(i - 1, j) = a(i - 1, j) + TCos(k) * TSin(k2)
                        a(i, j - 1) = a(i, j - 1) + TSin(k) * TCos(k2)
                        a(i, j) = a(i, j) + TSin(k) * TSin(k2)
                    Next
                Next

            Next

            'normalize the matrices
            For i = 1 To Poly - 1
                For j = i To Poly - 1
                    ' A polynomial-block entry depends only on i + j (a sum of t^(i+j)), so
                    ' entries are copied along anti-diagonals rather than summed. Nothing
                    ' happens when Poly < 2.
                    a(i, j) = a(i - 1, j + 1)
                Next
            Next

            ' Dividing by the observation count turns the sums into means, upper triangle
            ' only.
            For i = 0 To x
                b(i) /= holdw
                For j = i To x

                    a(i, j) /= holdw
                Next
            Next
            'part of CalcSolve for DTTLSF

            a(0, 0) = 1.0#
            For i = 1 To x
                For j = 0 To i - 1
                    a(i, j) = a(j, i)
                Next
            Next

            'CalcSolve from CalcThetaDTTLSF:
            Call MatrixInvert(a, x)
            amp2 = 0.0#
            For i = 0 To x
                DCOEF(i) = 0.0#
                For j = 0 To x
                    DCOEF(i) += a(i, j) * b(j)
                Next
                amp2 += DCOEF(i) * b(i)
            Next
            ' b . DCOEF is the mean square of the fitted model. Removing mean_mag^2 leaves the
            ' share due to the periodic terms; rounding can make it slightly negative, hence
            ' the clamp.
            amp2 -= mean_mag ^ 2

            If amp2 < 0.0# Then amp2 = 0.0#
            FStat = 0.0#
            If x > 0 Then FStat = BigN * amp2 / variance_mag / x

            ' With DFourAmp2 = 0 this is BigN * amp2 / (2 * variance). Example: BigN = 100,
            ' amp2 = 0.02, variance 0.04 gives 25.
            power = BigN * (amp2 - DFourAmp2)
            power /= (variance_mag - Me.DFourAmp2)
            power = power / 2

        Catch ex As Exception
            Base.LogException(ex, False)

        End Try
    End Sub

    ''' <summary>
    ''' Gauss-Jordan on an (N+1) x (N+1) matrix. am starts as the identity and receives the same
    ''' row operations, ending as the inverse.
    ''' </summary>
    Private Sub MatrixInvert(ByRef a(,) As Double, ByVal N As Long)
        'inverts a matrix using Gauss-Jordan method
        Try

            If Not IsArray(a) Then Exit Sub

            Dim j, k, i As Long
            Dim am(,) As Double
            ReDim am(N, N)
            Dim amean As Double
            For j = 0 To N
                am(j, j) = 1.0#
            Next

            For j = 0 To N
                ' For a zero pivot, a later row with a nonzero entry in column j is added to
                ' row j. If none exists the matrix is singular; a is cleared and the routine
                ' returns, so the caller gets zero coefficients.
                If a(j, j) = 0.0# Then
                    If j = N Then
                        Array.Clear(a, 0, a.Length)
                        Exit Sub
                    End If
                    For k = j + 1 To N
                        If a(k, j) <> 0.0# Then
                            Exit For
                        ElseIf k = N Then
                            Array.Clear(a, 0, a.Length)
                            Exit Sub
                        End If
                    Next
                    For i = 0 To N
                        a(j, i) = a(j, i) + a(k, i)
                        am(j, i) = am(j, i) + am(k, i)
                    Next
                End If
                amean = a(j, j)
                For k = 0 To N
                    a(j, k) /= amean
                    am(j, k) /= amean
                Next
                For k = 0 To N
                    If k <> j Then
                        ' Clears column j in every other row using the now unit pivot row.
                        amean = a(k, j)
                        For i = 0 To N
                            a(k, i) -= a(j, i) * amean
                            am(k, i) -= am(j, i) * amean
                        Next
                    End If
                Next
            Next

            For j = 0 To N
                For k = 0 To N
                    a(j, k) = am(j, k)
                Next
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Time counted from the integer part of the first observation's JD, plus DtCorr. Example:
    ''' first JD 2459000.7 and jd 2459003.2 with DtCorr 0 give 3.2.
    ''' </summary>
    Public Function CalcDTTau(ByVal jd As Double) As Double

        CalcDTTau = jd - Int(ParentPerWin.a(0).JD) + DtCorr

    End Function


End Class
