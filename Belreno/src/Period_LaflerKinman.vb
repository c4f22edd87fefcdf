''' <summary>
''' Lafler–Kinman string-length statistic. For each trial frequency, every point gets a phase and
''' HeapSort(0, BigN) is called. The sum of squared differences between neighbouring magnitudes is
''' then divided by the sum of squared deviations from mean_mag. Smaller values mean a smoother
''' folded curve, so local minima are reported to FindPeakEnd with descending order.
''' </summary>
Public Class Period_LaflerKinman
    Inherits Period_Base

    Public Overrides Function Component1(ByRef f As Double) As Double
        Static bestdefuse1 As Double
        Static bestdefuse2 As Double
        Static bestfreq1 As Double

        Try
            Dim defuse As Double
            Dim dl As Double
            Dim dco As Double
            Dim i As Long

            For i = 0 To BigN
                ParentPerWin.a(i).phi = CalculatePhase(ParentPerWin.a(i).jd, f)
            Next i

            HeapSort(0, BigN)

            dl = 0
            dco = 0
            For i = 0 To BigN - 1
                dl += SquareMyVariableWithoutLosingSign(ParentPerWin.a(i).mag - ParentPerWin.a(i + 1).mag)
                dco += SquareMyVariableWithoutLosingSign(ParentPerWin.a(i).mag - mean_mag)
            Next
            ' The loop stops at BigN-1, so the last point's deviation is added here.
            dco += SquareMyVariableWithoutLosingSign(ParentPerWin.a(BigN).mag - mean_mag)

            defuse = dl / dco

            ' The previous value lies below both neighbours, so the previous frequency is a local
            ' minimum.
            If defuse > bestdefuse1 And bestdefuse1 < bestdefuse2 Then ParentPerWin.FindPeakEnd(bestfreq1, bestdefuse1, PerWindow.SortOrder.SortDescending)
            bestdefuse2 = bestdefuse1
            bestdefuse1 = defuse
            bestfreq1 = f
            Return defuse

        Catch ex As Exception
            MsgBox(My.Resources.laa)
            ThetaError = True
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' x squared by multiplication, so the result is never negative (-0.3 gives 0.09).
    ''' </summary>
    Private Function SquareMyVariableWithoutLosingSign(ByVal x As Double) As Double
        Return x * x
    End Function
End Class
