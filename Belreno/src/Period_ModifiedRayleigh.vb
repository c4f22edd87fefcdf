''' <summary>
''' Computes a periodogram statistic for a trial frequency and finds its peaks. For each harmonic,
''' it compares the mean cosine and sine of the sampled phases with their continuous-time means over
''' the data span. It then weights that deviation by the inverse of their covariance matrix and sums
''' the results over harmonics. Component1 keeps the last two results between calls so that it can
''' report each local maximum to the parent window. DetectSignals later flags stored peaks whose
''' chi-square false-alarm probability falls below a threshold.
''' </summary>
Public Class Period_ModifiedRayleigh
    Inherits Period_Base

    Private lastTheta As Double
    Private prevTheta As Double
    Private lastFreq As Double

    ''' <summary>
    ''' The period is 1/f. Because a maximum is recognised one call after it occurs, frequencies
    ''' must arrive in scan order.
    ''' </summary>
    Public Overrides Function Component1(ByRef f As Double) As Double
        Try
            Dim r As Double = CalcAllHarmonics(1 / f, Harmonic)
            ' The previous value is a peak when it is at least the one before it and above the
            ' current one. For example, prev 2, last 5 and r 4 report lastFreq with 5.
            If (r < lastTheta And lastTheta >= prevTheta) Then ParentPerWin.FindPeakEnd(lastFreq, lastTheta, PerWindow.SortOrder.SortAscending)
            prevTheta = lastTheta
            lastTheta = r
            lastFreq = f
            Return r
        Catch ex As Exception
            MsgBox(d.hhu)
            ThetaError = True
            Return -1
        End Try
    End Function

    Public Function CalcHarmonicTerm(period As Double, harmonic As Integer) As Double
        Try
            Dim n As Long = BigN + 1
            Dim w As Double = 2 * Math.PI / period
            Dim Wd As Double = harmonic * w

            Dim t0 As Double = 0
            Dim tn As Double = ParentPerWin.a(BigN).jd - ParentPerWin.a(0).jd
            Dim Datalength As Double = tn - t0

            ' Times count from the first observation, so t0 is 0 and tn is the span T. Despite
            ' their names, ss1 is the mean of cos(Wd t) over [0, T] and cc1 is the mean of sin(Wd
            ' t).
            Dim ss1 As Double = (Math.Sin(Wd * tn) - Math.Sin(Wd * t0)) / (Wd * Datalength)
            Dim cc1 As Double = (Math.Cos(Wd * t0) - Math.Cos(Wd * tn)) / (Wd * Datalength)
            Dim scc1 As Double = ((Math.Sin(Wd * tn) * Math.Cos(Wd * tn)) - (Math.Sin(Wd * t0) * Math.Cos(Wd * t0))) / (2 * Wd * Datalength)
            ' These are the variance of cos, the variance of sin and their covariance over [0, T],
            ' each divided by n = BigN + 1.
            Dim cc_N As Double = (0.5 + scc1 - Math.Pow(ss1, 2)) / n
            Dim ss_N As Double = (0.5 - scc1 - Math.Pow(cc1, 2)) / n
            Dim cs_N As Double = ((Math.Pow(Math.Sin(Wd * tn), 2) - Math.Pow(Math.Sin(Wd * t0), 2)) / (2 * Wd * Datalength) - ss1 * cc1) / n

            Dim ccsum As Double = 0 'sum for cos coefficient
            Dim sssum As Double = 0 'sum for sin coefficient
            For r As Long = 0 To BigN
                Dim qr As Double = (ParentPerWin.a(r).jd - ParentPerWin.a(0).jd) / period
                Dim fr As Double = qr - Math.Floor(qr)
                Dim Fi2 As Double = 2 * Math.PI * fr
                ccsum += Math.Cos(harmonic * Fi2) / n
                sssum += Math.Sin(harmonic * Fi2) / n
            Next
            ' Sampled means minus continuous means. Below, this becomes F^T S^-1 F.
            Dim ccd As Double = ccsum - ss1
            Dim ssd As Double = sssum - cc1

            Dim mF(1, 0) As Double
            mF(0, 0) = ccd 'sum over n of Cmn-C1m for cc terms, first element of mF
            mF(1, 0) = ssd 'sum over n of Smn-S1m for ss terms, 2nd element of mF
            Dim mT(0, 1) As Double 'Will be first matrix
            mT = Accord.Math.Matrix.Transpose(mF)

            Dim mS(1, 1) As Double 'Will be second matrix
            mS(0, 0) = cc_N 'chi1-1
            mS(0, 1) = cs_N 'chi1-2
            mS(1, 0) = cs_N 'chi2-1
            mS(1, 1) = ss_N 'chi2-2

            Dim mSinvert(1, 1) As Double
            mSinvert = Accord.Math.Matrix.Inverse(mS)

            Dim mM(0, 1) As Double
            mM = Accord.Math.Matrix.Dot(mT, mSinvert)

            Dim AoV As Double = mM(0, 0) * mF(0, 0) + mM(0, 1) * mF(1, 0)
            Return AoV
        Catch ex As Exception
        End Try
    End Function

    Public Function CalcAllHarmonics(ByVal period As Double, ByVal NbrHarmonics As Integer) As Double
        Try
            Dim cSum As Double = 0
            For ih As Integer = 1 To NbrHarmonics
                cSum += CalcHarmonicTerm(period, ih)
            Next
            Return cSum
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Marks as visible the peaks whose power has a false-alarm probability below FalseAlarmLevel.
    ''' The power summed over Harmonic harmonics is taken as chi-square distributed with
    ''' DegreesPerHarmonic * Harmonic degrees of freedom (even).
    ''' </summary>
    Public Sub DetectSignals(ByVal FalseAlarmLevel As Double, ByVal DegreesPerHarmonic As Integer)
        Try
            ' With 2 degrees per harmonic and 3 harmonics, HalfDof is 6 \ 2 = 3; an odd product
            ' rounds down, and the result is never below 1.
            Dim HalfDof As Integer = Math.Max(1, DegreesPerHarmonic * Math.Max(1, Harmonic) \ 2)
            Dim Found As Boolean = False
            For i As Integer = 1 To ParentPerWin.NumberOfSignificantPeriods
                ' A zero frequency marks an unused peak slot.
                If ParentPerWin.PeakMatrix(i).Freq = 0 Then Continue For
                ' exp(-x) times the sum of x^k/k! for k below HalfDof is the chi-square tail
                ' probability. For example, power 10 with HalfDof 2 gives exp(-5)*6, about 0.040.
                Dim x As Double = ParentPerWin.PeakMatrix(i).power / 2
                Dim Term As Double = 1, Sum As Double = 1
                For k As Integer = 1 To HalfDof - 1
                    Term *= x / k
                    Sum += Term
                Next
                If Math.Exp(-x) * Sum < FalseAlarmLevel Then
                    ParentPerWin.PeakMatrix(i).Visible = True
                    Found = True
                End If
            Next
            If Found And Not BatchMode Then ParentPerWin.PerWinForm.RefreshFormForParameters()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

End Class
