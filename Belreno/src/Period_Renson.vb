''' <summary>
''' Renson (1978): a weighted string length. Squared magnitude steps between neighbours in phase
''' are weighted by their phase gap and compared with the scatter about the mean.
''' </summary>
Public Class Period_Renson
    Inherits Period_Base

    Public Overrides Function Component1(ByRef f As Double) As Double
        Static theta1 As Double
        Static theta2 As Double
        Static freq1 As Double

        Try
            Dim theta As Double
            Dim dphi As Double
            Dim w As Double
            Dim sumw As Double = 0
            Dim sumwd As Double = 0
            Dim i, j As Long

            For i = 0 To BigN
                ParentPerWin.a(i).phi = CalculatePhase(ParentPerWin.a(i).jd, f)
            Next i
            HeapSort(0, BigN)

            ' The string is closed: the last point is followed by the first one, one cycle later.
            ' A wide phase gap may hold a large magnitude step, so its weight is reduced; epsilon
            ' (from PreCalcStatistics) is twice the range over the observational error dm.
            For i = 0 To BigN
                j = If(i < BigN, i + 1, 0)
                dphi = ParentPerWin.a(j).phi - ParentPerWin.a(i).phi
                If j = 0 Then dphi += 1.0
                w = 1.0 / (1.0 + epsilon * dphi)
                sumwd += w * Square(ParentPerWin.a(j).mag - ParentPerWin.a(i).mag)
                sumw += w
            Next i

            ' Weighted mean squared step over the variance (divider is (BigN+1)*variance_mag):
            ' near 2 for no period, small at a good one.
            theta = (sumwd / sumw) * (BigN + 1) / divider

            ' A minimum marks a candidate period.
            If theta > theta1 AndAlso theta1 < theta2 Then ParentPerWin.FindPeakEnd(freq1, theta1, PerWindow.SortOrder.SortDescending)
            theta2 = theta1
            theta1 = theta
            freq1 = f
            Return theta
        Catch ex As Exception
            LogException(ex, False)
            ThetaError = True
            Return -1
        End Try
    End Function

End Class
