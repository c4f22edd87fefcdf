''' <summary>
''' Spectral window of the sampling times: for each frequency, unit phasors at angle 2πf(t−t0) are
''' summed and their squared length is divided by the squared point count. The result is 1 at f=0
''' and small where the sampling has no periodicity at f. The two previous values persist across
''' calls so local maxima can be reported to FindPeakEnd.
''' </summary>
Public Class Period_SpectralWindow
    Inherits Period_Base

    Public Overrides Function Component1(ByRef f As Double) As Double
        Static bestdefuse1 As Double
        Static bestdefuse2 As Double
        Static bestfreq1 As Double

        Try
            Dim arg As Double

            Dim sinda As Double
            Dim cosda As Double
            Dim defuse As Double
            Dim i As Long

            cosda = 0
            sinda = 0
            For i = 0 To BigN
                arg = 2 * Math.PI * f * (ParentPerWin.a(i).jd - ParentPerWin.a(0).jd)
                sinda += Math.Sin(arg)
                cosda += Math.Cos(arg)
            Next

            ' The sum has BigN+1 terms, so at f=0 this is ((BigN+1)/(BigN+1))^2. Example: with 100
            ' points it is 100²/100² = 1.
            defuse = (sinda * sinda + cosda * cosda) / (BigN + 1) / (BigN + 1)

            If defuse < bestdefuse1 And bestdefuse1 >= bestdefuse2 Then
                ParentPerWin.FindPeakEnd(bestfreq1, bestdefuse1, PerWindow.SortOrder.SortAscending)


            End If
            bestdefuse2 = bestdefuse1
            bestdefuse1 = defuse
            bestfreq1 = f

            Return defuse

        Catch ex As Exception
            MsgBox(My.Resources.srj)
            ThetaError = True
            Return -1
        End Try


    End Function

End Class
