''' <summary>
''' Scores evenly spaced trial frequencies by the marginal likelihood of a weighted sine-plus-offset
''' fit to the magnitudes, then turns the scores into probabilities that sum to one.
''' ConditionalOverride first fills the weight fields, then calls CalcBGLS once per frequency for a
''' prefactor and an exponent. It combines them in log10, shifts, exponentiates and normalises,
''' writing frequencies and probabilities into the parent window from index 1. Conditional runs
''' afterwards, rebuilding the same grid and feeding the stored probabilities to AddMinThetas.
''' </summary>
Public Class Period_BGLS

    Inherits Period_Base
    ''' <summary>
    ''' Per-observation weights for indices 0 to BigN, filled by ConditionalOverride and read by
    ''' CalcBGLS at every frequency, so they must be set before the first CalcBGLS call.
    ''' </summary>
    Dim wgt() As Double
    ''' <summary>
    ''' Sum of weights and weighted sum of magnitudes, used as the offset terms in every CalcBGLS
    ''' result.
    ''' </summary>
    Dim c0, ym0 As Double
    ''' <summary>
    ''' Per frequency index, the prefactor and natural-log exponent from CalcBGLS; each probability
    ''' is proportional to ym * e^c.
    ''' </summary>
    Dim ym(), c() As Double
    Dim Probs() As Double
    Private Len As Long
    ''' <summary>
    ''' The two preceding probabilities and the frequency of the later one; nothing in this class
    ''' resets them between runs.
    ''' </summary>
    Dim beste, besteold, bestf As Double

    Public Overrides Sub ConditionalOverride(ByVal firstfreq As Double, ByVal finalfreq As Double, ByVal mResolution As Double)
        'note: no equal time spacing (etc) code here!

        Try
            'code largely based on YBGLS

            ReDim wgt(BigN)
            c0 = 0.0# : ym0 = 0.0#

            Dim f, E, mm As Double
            Dim FoptData() As Double
            Dim minchi2, maxchi2, n As Double

            For i As Long = 0 To BigN
                ' A zero error, or one of magnitude exactly 9.99E+101, gets weight 1; otherwise
                ' the weight is 1/error², so an error of 0.1 gives weight 100.
                If (ParentPerWin.a(i).mag_error = 0.0# OrElse System.Math.Abs(ParentPerWin.a(i).mag_error) = 9.99E+101) Then
                    wgt(i) = 1.0#
                Else
                    wgt(i) = 1.0# / (ParentPerWin.a(i).mag_error * ParentPerWin.a(i).mag_error)
                End If
                c0 += wgt(i)
                ym0 += wgt(i) * ParentPerWin.a(i).mag
            Next

            f = firstfreq
            E = 1.0

            FreqCounter = 0
            mm = (finalfreq - firstfreq) / mResolution 'Resolution
            ' Since mm is the range divided by mResolution, Len works out to CLng(mResolution +
            ' 2); for 0.1 to 1.1 at resolution 100, mm is 0.01 and 102 frequencies run from 0.10
            ' to 1.11.
            Len = CLng((finalfreq - firstfreq) / mm + 1.0# + 1)

            ' Results are stored at FreqCounter + 1, so these arrays need Len + 1 slots and slot 0
            ' stays unused.
            ReDim ParentPerWin.Frequencies(CInt(Len))                     'Frequencies array
            ReDim ParentPerWin.Thetas(CInt(Len))               'Thetas array hold theta

            ReDim ym(CInt(Len))
            ReDim c(CInt(Len))

            Do Until FreqCounter >= Len
                If ParentPerWin.PeriodAnalysisCanceled Then
                    Exit Do
                End If

                'subroutine based on YBGLS
                CalcBGLS(f, ym(FreqCounter), c(FreqCounter))

                ' CalcBGLS raises ThetaError when its quadratic coefficient is positive; the
                ' method then leaves before any theta is written.
                If ThetaError Then
                    If ProgressBarForm IsNot Nothing Then ProgressBarForm.CloseProgressBarForm()
                    Exit Sub
                End If


                ParentPerWin.Frequencies(FreqCounter + 1) = f
                FreqCounter += 1

                If Not BatchMode Then

                    If Me.IsFormClosed(ProgressBarForm) Then
                        ParentPerWinForm = ParentPerWin.PerWinForm
                        ProgressBarForm = Me.CreateNewProgressBarForm(CInt(mResolution))
                    End If


                    If SignificanceCalcOngoing Then
                        ParentPerWinForm.PeriodSignificanceForm.ShowStatusSignificanceCalculations(FreqCounter, CInt(Len))
                    Else
                        ProgressBarForm.UpdateProgressBar(FreqCounter, False)
                        If (FreqCounter Mod 50) = 0 Then ProgressBarForm.Refresh()
                    End If
                End If

                f = f + (mm)
            Loop

            FreqCounter = 0
            ReDim FoptData(CInt(Len))
            ' maxchi2 starts at 0, so when every log value is negative the shift below is by zero.
            minchi2 = -9.99E+101 : maxchi2 = 0.0#

            Do Until FreqCounter >= Len
                If ParentPerWin.PeriodAnalysisCanceled Then Exit Do
                ' log10(ym) + c·log10(e) equals log10(ym·e^c), keeping the exponent in log form;
                ' evaluating e^c directly for a c near 800 would overflow a Double.
                FoptData(FreqCounter) = System.Math.Log10(ym(FreqCounter)) + c(FreqCounter) * System.Math.Log10(System.Math.Exp(1))
                maxchi2 = Base.Maximum(FoptData(FreqCounter), maxchi2)
                FreqCounter += 1
            Loop

            FreqCounter = 0

            Do Until FreqCounter >= Len
                If ParentPerWin.PeriodAnalysisCanceled Then Exit Do
                ' Every log value is shifted by the same maxchi2 before it is turned into a
                ' probability below.
                FoptData(FreqCounter) = (FoptData(FreqCounter) - maxchi2)
                FreqCounter += 1
            Loop

            ReDim Probs(CInt(Len))
            n = 0.0#
            FreqCounter = 0

            Do Until FreqCounter >= Len
                If ParentPerWin.PeriodAnalysisCanceled Then Exit Do
                ' After the shift no exponent is above 0, so no term exceeds 1 and none overflows;
                ' very low scores underflow to 0.
                Probs(FreqCounter) = System.Math.Pow(10.0#, FoptData(FreqCounter))
                n += Probs(FreqCounter)
                FreqCounter += 1
            Loop

            FreqCounter = 0
            Do Until FreqCounter >= Len
                If ParentPerWin.PeriodAnalysisCanceled Then Exit Do

                ' Dividing by the total n makes the probabilities over the grid sum to 1.
                Probs(FreqCounter) /= n
                E = Probs(FreqCounter)
                ParentPerWin.Thetas(FreqCounter + 1) = E

                'check previous E value
                If E < beste And beste >= besteold Then Call ParentPerWin.FindPeakEnd(bestf, beste, PerWindow.SortOrder.SortAscending)

                ' Updated only after the peak test, so beste and besteold always hold the two
                ' preceding probabilities.
                besteold = beste
                beste = E
                bestf = ParentPerWin.Frequencies(FreqCounter + 1)
                FreqCounter += 1
            Loop


            Exit Sub

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Accumulates weighted sums at frequency f, then returns, through ByRef, the prefactor and
    ''' exponent of the likelihood with amplitudes and offset integrated out. The weight fields must
    ''' already be filled.
    ''' </summary>
    Public Sub CalcBGLS(ByRef f As Double, ByRef mConstant As Double, ByRef mExponent As Double)

        Dim omega, tau, ss, sc, wym, ayCosTau, E As Double
        Dim ay, by, ty, dY, C1, C2 As Double
        Dim DD, DCC, E1 As Double

        Try
            omega = 2.0# * System.Math.PI * f

            For i As Long = 0 To BigN
                sc += wgt(i) * (System.Math.Cos((2.0# * omega * ParentPerWin.a(i).JD)))
                ss += wgt(i) * (System.Math.Sin((2.0# * omega * ParentPerWin.a(i).JD)))
            Next

            ' This tau makes the weighted cosine and sine terms orthogonal; the local sums start
            ' at 0 because VB initialises numeric locals.
            tau = 0.5 * System.Math.Atan2(ss, sc)

            For i As Long = 0 To BigN
                E = omega * (ParentPerWin.a(i).JD) - tau
                ayCosTau = System.Math.Cos(E)
                wym = System.Math.Sin(E)

                ay += (wgt(i) * ParentPerWin.a(i).mag) * ayCosTau
                by += ((wgt(i) * ParentPerWin.a(i).mag)) * wym
                ty += wgt(i) * ayCosTau
                dY += wgt(i) * wym

                C1 += wgt(i) * ayCosTau * ayCosTau
                C2 += wgt(i) * wym * wym

            Next
            ' When one of the cos² or sin² sums is zero, that component is dropped and the reduced
            ' formulas are used.
            If (C1 <> 0.0#) AndAlso (C2 <> 0.0#) Then
                DD = ((ty * ty * C2 + dY * dY * C1 - c0 * C1 * C2) / (2.0# * C1 * C2))
                DCC = ((ym0 * C1 * C2 - (ty * ay * C2) - (dY * by * C1)) / (C1 * C2))
                E1 = ((ay * ay * C2 + (by * by * C1)) / (2.0# * C1 * C2))
                mConstant = (1.0# / System.Math.Sqrt((C1 * C2 * System.Math.Abs(DD))))
            ElseIf (C1 = 0.0#) Then
                DD = ((dY * dY - c0 * C2) / (2.0# * C2))
                DCC = (ym0 * C2 - dY * by) / C2
                E1 = (by * by) / (2.0# * C2)
                mConstant = 1.0# / System.Math.Sqrt((C2 * System.Math.Abs(DD)))
            ElseIf (C2 = 0.0#) Then
                DD = (ty * ty - c0 * C1) / (2.0# * C1)
                DCC = (ym0 * C1 - ty * ay) / C1
                E1 = (ay * ay) / (2.0# * C1)
                mConstant = 1.0# / System.Math.Sqrt((C1 * System.Math.Abs(DD)))
            End If

            ' The Gaussian integral over the offset converges only for negative DD.
            If DD > 0.0# Then ThetaError = True


            ' Completing the square in the offset gives exponent E1 − DCC²/(4·DD).
            mExponent = E1 - ((DCC * DCC) / (4.0# * DD))

            Exit Sub

        Catch ex As Exception

        End Try

    End Sub

    Public Overrides Sub Conditional(ByVal firstfreq As Double, ByVal finalfreq As Double, ByVal resolution As Double)

        Try

            Dim jk As Double = firstfreq
            Dim previousY As Double = 0.0#
            FreqCounter = 0
            Dim mm As Double
            Dim Len As Long = 1

            mm = (finalfreq - firstfreq) / resolution 'Resolution
            ' Same formula as ConditionalOverride, so the rebuilt frequencies line up with the
            ' stored Thetas at index FreqCounter + 1.
            Len = CLng((finalfreq - firstfreq) / mm + 1.0# + 1)

            Do While FreqCounter < Len
                If ParentPerWin.PeriodAnalysisCanceled Then Exit Do
                previoustheta = previousY
                previousY = ParentPerWin.Thetas(FreqCounter + 1)

                AddMinThetas(jk, previousY, mm)

                FreqCounter += 1
                jk = jk + mm

            Loop

            If ParentPerWin.PeriodAnalysisCanceled = False Then
                If Not BatchMode Then
                    Call PerformEndOfThings()
                End If
            End If

        Catch ex As Exception
            Base.LogException(ex, False)

        End Try

    End Sub


    ''' <summary>
    ''' Empty body, so it returns the default 0.
    ''' </summary>
    Public Overrides Function Component1(ByRef f As Double) As Double
        Try

        Catch ex As Exception

        End Try
    End Function

    Public Overrides Sub Overriden()

    End Sub


End Class
