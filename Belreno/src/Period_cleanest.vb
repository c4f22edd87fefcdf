''' <summary>
''' Refines several frequencies at once on top of the DCDFT base and turns the resulting fit into
''' peak data, model values and residuals. HillClimbPeriods snaps each test frequency's period to a
''' grid and does coordinate ascent on the power returned by CalcThetaDCDFT. It then calls
''' CalcMultiFrequencyFit, which fills PeakMatrix with amplitudes, phases and error estimates.
''' AddFrequencyAndEstimateErrors fits, adds one frequency and reruns Conditional over the window's
''' range. ComputeFitValues, ComputeResiduals and WriteResidualsFile run CalcThetaDCDFT first, then
''' evaluate the model at each observation through CalcDTTau and EvaluateFit.
''' </summary>
Public Class Period_CLEANest
	Inherits Period_DCDFT

	''' <summary>
	''' Receives each observation's JD at indices 0 to BigN, written by ComputeFitValues and
	''' ComputeResiduals.
	''' </summary>
	Public X() As Double
	''' <summary>
	''' Holds the model value or the residual for the same index, depending on which of the two ran
	''' last.
	''' </summary>
	Public Y() As Double

	Public Sub HillClimbPeriods()
		Dim a1() As Double
		Dim u() As Double

		Dim i As Integer
		Dim ip As Integer		' index of the current frequency f to be stepped
		Dim p As Double			' power of Z(w)
		Dim fac As Double		' initial frequency interval
		Dim j As Double			' max. power , value of it - when done with
		' that frequency
		Dim amp2 As Double
		Dim k As Integer		' curent size of done vector
		Dim lst As Integer		' minimum dimension of array T to store the last
		Dim lp As Long			' index for last
		Dim h As Double			' work variable
		Dim freq As Double
		Dim ifre As Integer		' value found for forward direction last time
		Dim ir As Integer		' value found for reverse direction last time

		Try
			NbrFrequencies = ParentPerWin.NbrFrequencies
			ReDim a1(NbrFrequencies)
			ReDim u(NbrFrequencies)
			' fac acts as a frequency step; since dP = P²·df, u(i) is a tenth of it turned into a
			' period step, so longer periods get larger steps.
			fac = 1 / SquareRoot(12 * variance_time) / 4

			For i = 1 To NbrFrequencies ' Calculate a good  period grid
				a1(i) = 1 / (ParentPerWin.FreqToTest(i))
				u(i) = fac * a1(i) ^ 2 / 10
				RoundToNiceStep(u(i), a1(i)) ' nearest (1, 2, 5) times 10 ^ n
			Next

			lst = NbrFrequencies
			lp = 0
			j = 0.0
			For i = 1 To NbrFrequencies
				' The rounded periods replace the tested frequencies before the first power is
				' computed, so j starts from the gridded values.
				ParentPerWin.FreqToTest(i) = 1 / a1(i)
			Next

			FreqToTest = ParentPerWin.FreqToTest
			CalcThetaDCDFT(NbrFrequencies, p, amp2)

			j = p
			' A rejected step sets p to 0 and the step loops end on p < j, so with j = 0 they
			' would never end.
			If j = 0 Then j = 1
			ifre = 0
			ir = 0
			ip = 0
			k = 0
			' ifre counts indices in a row that gave no gain and drops back to 0 after any gain,
			' so the search stops once lst indices in a row are left unchanged.
			Do
				' After a gain, ip and k go to Base.Swap when k is set; otherwise the gaining
				' index is kept in k and ip advances, wrapping from lst to 1.
				If (ir < 0) And (k > 0) Then
					Base.Swap(ip, k)
				Else
					If ir < 0 Then
						k = ip
					End If
					ip = ip + 1
					If ip > lst Then
						ip = 1
					End If
				End If
				ir = 0
				' Steps the period up by u(ip) while power rises, accepting each gain into a1(ip)
				' and j; a1(0) is only a scratch slot for the trial period.
				Do
					lp = lp + 1
					a1(0) = a1(ip) + u(ip)
					ParentPerWin.FreqToTest(ip) = 1 / a1(0)
					CalcThetaDCDFT(NbrFrequencies, p, amp2)
					If p > j Then
						j = p
						a1(ip) = a1(0)
						ir = -1
						ifre = -1
					Else
						p = 0
					End If
				Loop Until p < j

				' The downward search runs only when no upward step gained.
				If ir = 0 Then
					Do
						lp = lp + 1
						a1(0) = a1(ip) - u(ip)
						ParentPerWin.FreqToTest(ip) = 1 / a1(0)
						CalcThetaDCDFT(NbrFrequencies, p, amp2)
						If p > j Then
							j = p
							a1(ip) = a1(0)
							ifre = -1
							ir = -1
						Else
							p = 0
						End If
					Loop Until p < j
				End If

				' The last trial was rejected but left its period in FreqToTest, so the accepted
				' period is written back.
				ParentPerWin.FreqToTest(ip) = 1 / a1(ip)
				ifre = ifre + 1
			Loop While (ifre < lst)

			h = j
			' Every refined frequency is reported with the same final power j.
			For i = 1 To NbrFrequencies
				freq = 1 / a1(i)
				ParentPerWin.FindPeakEnd(freq, h, PerWindow.SortOrder.SortAscending)
			Next

			CalcMultiFrequencyFit(NbrFrequencies, j, amp2)		'for the last time

		Catch ex As Exception
			LogException(ex, False)
		End Try
	End Sub

	Public Sub AddFrequencyAndEstimateErrors()
		Dim dummy1 As Double
		Dim dummy2 As Double
		Try
			' now calc the fourier coefficients after the last multiple DCDFT
			CalcMultiFrequencyFit(NbrFrequencies, dummy1, dummy2)
			' The squared amplitude is kept in DFourAmp2 only for the Conditional run below, then
			' reset to 0.
			DFourAmp2 = dummy2

			NbrFrequencies += 1

			' estimate the errors of the frequencies just found
			If (ParentPerWin.UnitIsTime) Then
				' Time ranges are periods, so the long end gives the first frequency; hours are
				' divided by 24 first, e.g. 12 to 48 hours becomes 0.5 to 2 per day.
				If (ParentPerWin.BaseIsDays) Then
					Conditional(1 / ParentPerWin.RangeEnd, 1 / ParentPerWin.RangeStart, ParentPerWin.RangeSteps)
				Else
					Conditional(1 / (ParentPerWin.RangeEnd / 24), 1 / (ParentPerWin.RangeStart / 24), ParentPerWin.RangeSteps)
				End If
			Else
				If (ParentPerWin.BaseIsDays) Then
					Conditional(ParentPerWin.RangeStart, ParentPerWin.RangeEnd, ParentPerWin.RangeSteps)
				Else
					'CustomFreq
					Conditional(ParentPerWin.RangeStart * 24, ParentPerWin.RangeEnd * 24, ParentPerWin.RangeSteps)
				End If
			End If

			Overriden()

			DFourAmp2 = 0

		Catch ex As Exception
			LogException(ex, False)

		End Try
	End Sub

	Public Sub ComputeFitValues()
		Dim f As Double
		Dim fitval As Double
		Dim dummy As Double
		Dim dummy2 As Double

		Try
			' The power outputs are discarded; the call runs with the current NbrFrequencies
			' before EvaluateFit reads DCOEF.
			CalcThetaDCDFT(NbrFrequencies, dummy, dummy2)

			ReDim X(BigN + 1)
			ReDim Y(BigN + 1)

			For k As Long = 0 To BigN
				f = CalcDTTau(ParentPerWin.a(k).jd)
				EvaluateFit(f, fitval)
				X(k) = ParentPerWin.a(k).jd
				Y(k) = fitval
			Next

		Catch ex As Exception
			LogException(ex, False)

		End Try
	End Sub

	Public Sub ComputeResiduals()
		Dim f As Double
		Dim fitval As Double
		Dim dummy As Double
		Dim dummy2 As Double

		Try
			CalcThetaDCDFT(NbrFrequencies, dummy, dummy2)

			ReDim X(BigN + 1)
			ReDim Y(BigN + 1)

			For k As Long = 0 To BigN
				f = CalcDTTau(ParentPerWin.a(k).jd)
				EvaluateFit(f, fitval)
				X(k) = ParentPerWin.a(k).jd
				' The residual is shifted back by mean_mag, e.g. mag 12.3, fit 12.1 and mean 12.0
				' give 12.2.
				Y(k) = (ParentPerWin.a(k).mag - fitval) + mean_mag
			Next

		Catch ex As Exception
			LogException(ex, False)

		End Try
	End Sub

	Public Sub WriteResidualsFile(ByVal aFile As String)

		Dim mUTF8 As New System.Text.UTF8Encoding(False)
		Dim mWriter As System.IO.StreamWriter

		'use utf-8 without BOM
		mWriter = My.Computer.FileSystem.OpenTextFileWriter(aFile, False, mUTF8)
		Dim i As Double
		Dim j As Double

		Try
			Dim s As String
			Dim f As Double
			Dim fitval As Double
			Dim t As Integer
			Dim t2 As Integer
			Dim sep As String = " "

			t = Belreno.PM.MainLevel.TimeSignificantDigits
			t2 = Belreno.PM.MainLevel.BrightnessSignificantDigits

			'set separator
			sep = PerWinExportForm.Separator_Selector(Belreno.PM.ExportForm.ExportSeparator)

			' DCDFT( Amax,A1,Ncof,Np,imax )
			CalcThetaDCDFT(NbrFrequencies, i, j)

			' Each line holds JD, residual plus mean, original magnitude and model value; JD is
			' rounded to the time digits, the rest to the brightness digits.
			For k As Long = 0 To BigN

				f = CalcDTTau(ParentPerWin.a(k).jd)
				EvaluateFit(f, fitval)

				' Show Obs: JD, mag (shifted) , Orig Mag
				s = FormatDecimals(Math.Round(ParentPerWin.a(k).jd, t), t) & sep
				s = s & FormatDecimals(Math.Round(ParentPerWin.a(k).mag - fitval + mean_mag, t2), t2) & sep
				s = s & FormatDecimals(Math.Round(ParentPerWin.a(k).mag, t2), t2) & sep
				s = s & FormatDecimals(Math.Round(fitval, t2), t2)
				mWriter.WriteLine(s)

			Next
			mWriter.Close()

		Catch ex As Exception
			' The writer is opened before the Try, so it is closed on both paths.
			mWriter.Close()
			LogException(ex, False)
		End Try

	End Sub

	''' <summary>
	''' Model value at a: a polynomial of degree Poly in tr plus a cosine and sine pair per
	''' frequency. With Poly = 2 and two frequencies, DCOEF(3) and DCOEF(4) belong to the first,
	''' DCOEF(5) and DCOEF(6) to the second.
	''' </summary>
	Private Sub EvaluateFit(ByVal a As Double, ByRef b As Double)
		Dim IT As Integer
		Dim ISIN As Integer
		Dim WT As Double
		Dim tr As Double		' scaled

		Try
			tr = ((a - DtZero) / DtScale)
			b = DCOEF(0)

			For IT = 1 To Poly
				b = b + DCOEF(IT) * tr ^ IT
			Next

			ISIN = Poly
			For IT = 1 To NbrFrequencies
				ISIN = ISIN + 2
				' DtScale cancels against tr, so the phase is 2·pi·f·(a - DtZero) in unscaled
				' time.
				WT = 2 * Math.PI * FreqToTest(IT) * DtScale * tr
				b = b + (DCOEF(ISIN - 1) * Math.Cos(WT))
				b = b + (DCOEF(ISIN) * Math.Sin(WT))
			Next

		Catch ex As Exception
			LogException(ex, False)
		End Try
	End Sub

	''' <summary>
	''' Turns a into a step of 1, 2 or 5 times a power of ten and rounds b to the nearest multiple
	''' of it. Example: a = 0.0037 scales to 3.7 with inta = -3 and becomes 0.002; b = 1.2345 is
	''' 617.25 steps, giving 1.234.
	''' </summary>
	Private Sub RoundToNiceStep(ByRef a As Double, ByRef b As Double)
		Dim inta As Integer

		Try
			If a = 0 Then Exit Sub
			inta = 0
			If a < 1 Then
				' With <=, a value reaching exactly 1 goes on to 10, so 0.1 becomes 10, then 5,
				' giving 0.05.
				Do While a <= 1
					a = a * 10
					inta = inta - 1
				Loop
			Else
				Do While a >= 10
					a = a / 10
					inta = inta + 1
				Loop
			End If

			' The ranges overlap and the first match wins, so exactly 2 gives 1 and exactly 5
			' gives 2.
			Select Case a
				Case 1 To 2
					a = 1
				Case 2 To 5
					a = 2
				Case Else
					a = 5
			End Select
			a = a * 10 ^ inta

			b = b / a
			b = a * Int(b + 0.5)
		Catch ex As Exception
			LogException(ex, False)
		End Try
	End Sub

	Public Sub CalcMultiFrequencyFit(ByVal NbrFrequencies As Integer, ByRef Power As Double, ByRef amp2 As Double)
		Dim CanditatePeriod As Double
		Dim isin As Integer
		Dim Isinp As Integer
		Dim tJD As Double
		Dim OrbFreqErr As Double
		Dim yisvar As Double
		Dim t43 As Double
		Dim t54 As Double
		Dim pvar As Double
		Dim SinPhaseErr As Double
		Dim i As Integer
		Dim PhaseJ As Double
		Dim ferrj As Double
		Dim perj As Double

		Try
			CalcThetaDCDFT(NbrFrequencies, Power, amp2)

			isin = Poly
			For i = 1 To NbrFrequencies
				isin = isin + 2
				Isinp = isin - 1
				' CanditatePeriod holds the squared amplitude; the cosine sits at isin - 1, the
				' sine at isin.
				CanditatePeriod = DCOEF(Isinp) ^ 2 + DCOEF(isin) ^ 2
				ParentPerWin.PeakMatrix(i).ampl = SquareRoot(CanditatePeriod)
				ParentPerWin.PeakMatrix(i).sini = DCOEF(isin)
				ParentPerWin.PeakMatrix(i).cosi = DCOEF(Isinp)
			Next

			' calculate the errors
			' the orbital frequency
			tJD = ParentPerWin.a(BigN).jd - ParentPerWin.a(0).jd
			yisvar = SampleStandardDeviation(variance_mag, BigN + 1) ^ 2
			' The variance is scaled by (BigN - 2·Power)/(BigN - 3·NbrFrequencies), clamped at
			' zero, then rooted to s.
			yisvar = yisvar * (BigN - 2 * Power) / (BigN - 3 * NbrFrequencies) 'powrat
			If yisvar < 0 Then yisvar = 0
			yisvar = SquareRoot(yisvar)
			' With N = BigN + 1 observations and span T, the amplitude error is 2·s·sqrt(2/N) and
			' the frequency error is 2·s·sqrt(6/N)/(pi·T), divided by each amplitude.
			t43 = 2 / (BigN + 1)
			pvar = yisvar * SquareRoot(t43)
			t43 = 6 / (BigN + 1)
			t54 = yisvar * SquareRoot(t43) / tJD / Math.PI
			pvar = 2.0# * pvar
			t54 = 2.0# * t54

			For i = 1 To NbrFrequencies
				OrbFreqErr = 1 / ParentPerWin.PeakMatrix(i).Freq
				ferrj = t54 / ParentPerWin.PeakMatrix(i).ampl
				' The period error is the frequency error times P², with P = 1/Freq.
				perj = ferrj * OrbFreqErr * OrbFreqErr
				' Phase is atan(-sin/cos)/(2·pi), moved half a cycle when cos < 0 and folded into
				' [0, 1); cos = 1 and sin = 1 give -1/8, stored as 0.875. A zero cosine is handled
				' apart.
				If Not (ParentPerWin.PeakMatrix(i).cosi = 0) Then
					t43 = -ParentPerWin.PeakMatrix(i).sini / ParentPerWin.PeakMatrix(i).cosi
					SinPhaseErr = Math.Atan(t43)
					SinPhaseErr = PrincipalArcTangent(-ParentPerWin.PeakMatrix(i).sini, ParentPerWin.PeakMatrix(i).cosi)
					PhaseJ = SinPhaseErr / 2.0# / Math.PI
				ElseIf ParentPerWin.PeakMatrix(i).sini > 0 Then
					PhaseJ = -0.25
				Else
					PhaseJ = 0.25
				End If
				If ParentPerWin.PeakMatrix(i).cosi < 0 Then PhaseJ = PhaseJ + 1 / 2
				If PhaseJ < 0 Then PhaseJ = PhaseJ + 1

				ParentPerWin.PeakMatrix(i).freqerr = Absolute(ferrj)

				ParentPerWin.PeakMatrix(i).pererr = Absolute(perj)

				ParentPerWin.PeakMatrix(i).amplerr = Absolute(pvar)

				ParentPerWin.PeakMatrix(i).Phase = PhaseJ
				ParentPerWin.PeakMatrix(i).detailed_info = True
			Next
		Catch ex As Exception
			LogException(ex, False)
		End Try
	End Sub

	''' <summary>
	''' Standard deviation of n values with the population variance v, with the n - 1 divisor.
	''' </summary>
	Private Function SampleStandardDeviation(ByVal v As Double, ByVal n As Long) As Double
		' For n below 2 the correction is skipped, so n = 1 does not divide by zero; v = 4, n = 5
		' gives sqrt(5).
		If n < 2 Then Return SquareRoot(v)
		Return SquareRoot(v * n / (n - 1))
	End Function

	''' <summary>
	''' Principal arc tangent of y / x, in (-pi/2, pi/2); the caller folds the quadrant.
	''' </summary>
	Private Function PrincipalArcTangent(ByVal y As Double, ByVal x As Double) As Double
		Return Math.Atan(y / x)
	End Function

End Class
