' Searches trial periods equal to the time span divided by a whole number of cycles, from the
' longest down to the shortest the frequency range allows. For each period, Component1 gives every
' observation time a rounded cycle count. It then fits a straight line of time against cycle count
' and scores the fit by the inverse of its squared residuals; the fitted slope supplies the
' recorded frequency. ConditionalOverride must run first to set the starting cycle count, the
' starting period and the result arrays, which Conditional then advances one cycle at a time.
Option Strict Off
Option Explicit On

Public Class Period_EASolver
    Inherits Period_Base
    Dim mdeltaFreq As Double
    ''' <summary>
    ''' Current whole number of cycles across timespan; Conditional adds one per step.
    ''' </summary>
    Dim N As Double

    Dim times(), sjw() As Double
    Dim Len As Long
    Dim beste, besteold, bestf As Double

    Public Overrides Sub ConditionalOverride(ByVal firstfreq As Double, ByVal lastfreq As Double, ByVal mResolution As Double)
        Try
            'code largely based on BaSPL
            ReDim times(BigN + 1)
            ReDim sjw(BigN + 1)
            N = System.Math.Round(timespan / (1 / firstfreq), 0)
            mdeltaFreq = timespan / N

            ' Rounding can leave the period below 1/firstfreq; one fewer cycle lengthens it. For
            ' timespan 100 and firstfreq 0.095, Math.Round gives N = 10 (halves go to even),
            ' period 10 < 10.53, so 100/9 ≈ 11.11 is used.
            If mdeltaFreq < 1 / (firstfreq) Then
                mdeltaFreq = timespan / (N - 1)
            End If

            ' Counts the whole cycle numbers between the ends, e.g. timespan 100 and frequencies
            ' 0.1 to 0.5 give 50 − 10 + 1 = 41.
            Len = System.Math.Round(timespan / (1.0# / lastfreq), 0) - System.Math.Round(timespan / (1.0# / firstfreq), 0) + 1.0#
            ReDim ParentPerWin.Frequencies(Len)
            ReDim ParentPerWin.Thetas(Len)

        Catch
            MsgBox(d.hhm)
            ThetaError = True
            Exit Sub
        End Try
    End Sub

    Public Overrides Function Component1(ByRef f As Double) As Double
        Try
            Dim theta As Double
            Dim BJ As Double = f
            Dim Alpha, Beta As Double

            Dim SumT As Double = 0.0
            Dim SumNuT As Double = 0.0
            Dim JD_M As Double = 0.0

            For F_Counter As Long = 0 To BigN
                ' Cycle number of each observation at trial period BJ, counted from the first
                ' observation.
                times(F_Counter) = System.Math.Round((ParentPerWin.a(F_Counter).JD - ParentPerWin.a(0).JD) / BJ, 0)
                SumNuT = SumNuT + times(F_Counter)
                JD_M = JD_M + ParentPerWin.a(F_Counter).JD
            Next

            SumNuT = SumNuT / (BigN + 1)
            JD_M = JD_M / (BigN + 1)

            Dim AX As Double = 0.0
            Dim BX As Double = 0.0
            For F_Counter As Long = 0 To BigN

                AX = AX + (((ParentPerWin.a(F_Counter).JD) - JD_M) * (times(F_Counter) - SumNuT))
                BX = BX + Base.Square((times(F_Counter) - SumNuT))

            Next

            ' Least-squares slope of time against cycle number, i.e. the refined period.
            Beta = AX / BX
            Alpha = JD_M - (Beta * SumNuT)

            For F_Counter As Long = 0 To BigN
                sjw(F_Counter) = ParentPerWin.a(F_Counter).JD - Alpha - (times(F_Counter) * Beta)
                SumT = SumT + (sjw(F_Counter) * sjw(F_Counter))
            Next
            ' ByRef, so the caller's trial period is replaced with the fitted frequency.
            f = 1.0# / Beta

            theta = 1.0# / SumT

            'check previous value
            If theta < beste And beste >= besteold Then Call ParentPerWin.FindPeakEnd(bestf, beste, PerWindow.SortOrder.SortAscending)

            besteold = beste
            beste = theta
            bestf = f

            Return theta
        Catch
            MsgBox(d.hho)
            ThetaError = True
            Return -1
        End Try
    End Function


    Public Overrides Sub Conditional(ByVal firstfreq As Double, ByVal finalfreq As Double, ByVal resolution As Double)
        Dim thetas As Double
        Dim sd As Double
        Try
            thetas = 1.0# 'just needed for a placeholder
            FreqCounter = 0
            Dim Len As Long = 1
            While mdeltaFreq > 1 / (finalfreq) AndAlso Not ParentPerWin.PeriodAnalysisCanceled

                previoustheta = thetas
                ' mdeltaFreq comes back holding 1/Beta, which is stored as the frequency below
                ' before it is reset from N.
                thetas = Component1(mdeltaFreq)
                If ThetaError Then
                    If ProgressBarForm IsNot Nothing Then ProgressBarForm.CloseProgressBarForm()
                    Exit Sub 'Exit if error
                End If

                AddMinThetas(mdeltaFreq, thetas, sd)
                FreqCounter += 1
                ParentPerWin.Frequencies(FreqCounter) = mdeltaFreq
                ParentPerWin.Thetas(FreqCounter) = thetas

                If Not BatchMode Then
                    If Me.IsFormClosed(ProgressBarForm) Then
                        ParentPerWinForm = ParentPerWin.PerWinForm
                        ProgressBarForm = Me.CreateNewProgressBarForm(CInt(resolution))
                    End If

                    If SignificanceCalcOngoing Then
                        ParentPerWinForm.PeriodSignificanceForm.ShowStatusSignificanceCalculations(FreqCounter, CInt(Len))
                    Else
                        ProgressBarForm.UpdateProgressBar(FreqCounter, True)
                    End If
                End If
                N = N + 1.0#
                ' The next shorter trial period; the loop stops once it falls to 1/finalfreq or
                ' below.
                mdeltaFreq = timespan / N

            End While

            If ParentPerWin.PeriodAnalysisCanceled = False Then
                If Not BatchMode Then
                    Call PerformEndOfThings()
                End If
            End If
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

End Class
