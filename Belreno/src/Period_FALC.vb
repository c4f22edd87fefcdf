Option Compare Text

''' <summary>
''' Weighted least-squares fit at each trial frequency: one constant offset per band plus
''' mNbrHarmonics sine/cosine pairs. Each row is divided by its magnitude error.
''' </summary>
Public Class Period_FALC
	Inherits Period_Base

	Private mNbrHarmonics As Integer			' number of harmonics
	Private mNbrKnots As Long				' number of knots
	Private mNbrBands As Long				' number of bands
	''' <summary>
	''' mKnots(i) is the number of observations in band i. The fill loop in the theta function walks
	''' the observations consecutively, band by band, so the counts are expected to add up to
	''' mNbrKnots.
	''' </summary>
	Private mKnots() As Long					' knots vector

	Private mJDZero As Double
	Private mWeightedMags() As Double		' work vector	(original mags divided by errors)
	Private mReducedJD() As Double			' work vector 	(JulDates - average(JulDates))

	Private mSumWeights As Double			' sum of w_i ^2
	Private mSinCoeffs() As Double			' work vector	(sin coeff's)
	Private mCosCoeffs() As Double			' work vector	(cos coeff's)

	Public FALC_DPX As Double
	Public FALC_DP As Double
	Public FALC_DefaultMagError As Double
	Public FALC_Incr As Double				' currently used only for frequency density in the Workbench
	Public FALC_Resolution As Long			' currently used only for frequency density in the Workbench
	Private mAmplitudeConstraint As Double
	Private mBackgroundConstraint As Double

	Public FalcWorkbenchHarmonic As Boolean
	Public FalcWorkbenchAutomatic As Boolean

	''' <summary>
	''' Must run before the theta function, which reads mKnots, mWeightedMags, mReducedJD and
	''' mSumWeights from here. The work vectors are 1-based and slot 0 is unused.
	''' </summary>
	Public Overrides Sub ConditionalOverride(ByVal firstfreq As Double, ByVal lastfreq As Double, ByVal mResolution As Double)
		Dim a As Double
		Dim i As Long
		Dim j As Long
		Dim PW As ObsWindow

		Try
			PW = ParentPerWin.PerWinForm.ParentObsWin

			' Number of harmonics
			mNbrHarmonics = Nh

			' Number of knots
			mNbrKnots = BigN + 1

			' Number of bands
			mNbrBands = PW.GetVisibleObsSetsCount()

			ReDim mKnots(mNbrBands)
			For i = 1 To mNbrBands
				mKnots(i) = PW.GetNthVisibleObsSetsCount(i)
			Next

			' Fill work vectors
			ReDim mWeightedMags(BigN + 1)	' (original mags divided by errors)
			ReDim mReducedJD(BigN + 1)	' (JulDates - average(JulDates))
			mJDZero = 0.0
			mSumWeights = 0.0
			For j = 1 To BigN + 1
				' A non-positive error is overwritten in ParentPerWin.a itself with dm, so every
				' later division by mag_error in this class sees a positive value.
				If ParentPerWin.a(j - 1).mag_error <= 0 Then
					ParentPerWin.a(j - 1).mag_error = dm
				End If
				' The weight is 1/err^2, e.g. err 0.02 gives 2500.
				a = 1 / ParentPerWin.a(j - 1).mag_error ^ 2
				mJDZero += ParentPerWin.a(j - 1).jd * a
				mSumWeights += a
				mWeightedMags(j) = ParentPerWin.a(j - 1).mag / ParentPerWin.a(j - 1).mag_error
			Next

			' The weighted mean JD is sum(jd*w)/sum(w), passed through FloorToLong with a half-day shift
			' on each side. Subtracting it keeps the reduced times small, so the phase t/P keeps
			' more significant digits.
			mJDZero = FloorToLong(mJDZero / mSumWeights + 0.5) - 0.5

			For j = 1 To BigN + 1
				mReducedJD(j) = ParentPerWin.a(j - 1).jd - mJDZero
			Next

			' From here on mSumWeights holds SquareRoot(1 / sum of weights), not the sum named in its
			' declaration. It serves as the scale of the amplitude constraint.
			mSumWeights = SquareRoot(1 / mSumWeights)

		Catch ex As Exception
			LogException(ex, False)
		End Try
	End Sub

	''' <summary>
	''' Returns theta for frequency f. On a solver failure or an exception it sets ThetaError and
	''' returns -1. The Static locals keep the last two thetas across calls, so a dip can be spotted
	''' one frequency late.
	''' </summary>
	Public Overrides Function Component1(ByRef f As Double) As Double
		Static lastTheta As Double
		Static prevTheta As Double
		Static lastFreq As Double
		Dim i As Long
		Dim j As Long
		Dim k As Long
		Dim x As Long
		Dim ack1 As Double			' amplitude constraint
		Dim en() As Double
		Dim w() As Long
		Dim ier As Long
		Dim sig() As Double
		Try
			Dim tho As Double
			Dim arg As Double
			Dim z As Double
			Dim dpx As Double
			Dim theta As Double
			Dim nux As Long

			Dim ff() As Double
			Dim b() As Double

			Dim dim_n As Long
			Dim eps As Double

			' Period
			tho = 1 / f

			' Unknowns are one offset per band plus a sin and cos per harmonic, e.g. 2 bands and 3
			' harmonics give 8. eps is the degrees of freedom, e.g. 100 observations give 92.
			dim_n = mNbrBands + 2 * mNbrHarmonics
			eps = mNbrKnots - dim_n

			' Allocating work vectors
			dpx = 1 + 0.5 / eps
			' ff is the mNbrKnots by dim_n matrix stored column by column; column c starts at
			' (c-1)*mNbrKnots.
			ReDim ff(mNbrKnots * mNbrBands + 2 * mNbrHarmonics * mNbrKnots + mNbrKnots)
			ReDim b(mNbrKnots)

			' b is copied because SolveOverdetermined overwrites the array it receives with Q*b.
			' Arrays pass by reference even ByVal, so mWeightedMags stays unchanged.
			For j = 1 To mNbrKnots
				b(j) = mWeightedMags(j)
			Next

			nux = 0
			For j = 1 To mNbrBands
				k = mKnots(j)
				For i = 1 To k
					nux += 1
					' A band column is nonzero only on rows of its own band. Other rows stay 0
					' from ReDim.
					ff(mNbrKnots * (j - 1) + nux) = 1 / ParentPerWin.a(nux - 1).mag_error
					arg = FloatMod(mReducedJD(nux) / tho, 1) * 2 * Math.PI

					For x = 1 To mNbrHarmonics
						' Harmonic x fills 1-based columns bands+2x-1 (sin) and bands+2x (cos),
						' e.g. 2 bands, x=1 gives columns 3 and 4.
						ff(((mNbrBands + (2 * x - 2)) * mNbrKnots) + nux) = (Math.Sin(x * arg)) / ParentPerWin.a(nux - 1).mag_error
						ff(((mNbrBands + (2 * x - 1)) * mNbrKnots) + nux) = (Math.Cos(x * arg)) / ParentPerWin.a(nux - 1).mag_error
					Next x
				Next i
			Next j

			' One right-hand side (rho=1) and theta 0 as convergence parameter.
			SolveOverdetermined(ff, b, mNbrKnots, dim_n, 1, en, w, 0, ier, sig)

			' Any nonzero ier (m < n, rank deficiency, failure) ends the scan, because the caller
			' checks ThetaError.
			If ier <> 0 Then
				MsgBox(d.hhq, , Nothing)
				ThetaError = True
				Component1 = -1
				Exit Function
			End If

			sig(1) = SquareRoot(sig(1) / eps)

			' Amplitude constraint
			ack1 = mSumWeights * sig(1)

			' Background constraint
			z = ack1 * dpx

			theta = sig(1)

			mAmplitudeConstraint = ack1
			mBackgroundConstraint = z
			theta = theta / 2
			' Reports a local minimum: for thetas 0.8, 0.5, 0.6 in a row, the frequency of 0.5 is
			' passed to FindPeakEnd.
			If theta > lastTheta AndAlso lastTheta < prevTheta Then
				ParentPerWin.FindPeakEnd(lastFreq, lastTheta, PerWindow.SortOrder.SortDescending)
			End If
			prevTheta = lastTheta
			lastTheta = theta
			lastFreq = f
			Component1 = theta
		Catch ex As Exception
			MsgBox(d.hhs, , Nothing)
			ThetaError = True
			Component1 = -1
		End Try
	End Function


	' ********************************************************************************
	Private Sub SolveOverdetermined(ByVal a() As Double, ByVal b() As Double, ByVal m As Long, ByVal n As Long, ByVal rho As Long, ByVal sol() As Double, ByVal pivot() As Long, ByVal theta As Double, ByRef ier As Long, ByRef work() As Double)
		'routine overdetermined
		'Purpose:    To solve an overdetermined system of simultaneous
		'           linear equations by Householder transformations.
		'Parameters: a() contains the m by n matrix A in vector form
		'           by columns, i.e.
		'           a(1,1),..,a(m,1),a(1,2),..a(m,2),..,a(m,n).
		'           After execution, a() contains the orthogonal
		'           transformation Q in a coded form.
		'           b() is a vector of given data, b(i),i=1,..,m.
		'           After execution b = Q*b.
		'           m is the number of equations in the system Ax = b.
		'           n is the number of unknowns to be determined.
		'           rho, an integer divisor of m, or 1.
		'           sol() receives the solution.
		'           pivot() the column permutation effected during the
		'           triangularization process.
		'           theta A convergence parameter.
		'           ier  ier=0 means normal return.
		'           ier=-1 means that the computation failed.
		'           ier=-2 means that m is smaller than n.
		'           ier>0 is the rank found when A has rank smaller than n.
		'           work() column norms, diagonal of R and residual sums.
		' ....................................................................
		Dim mz As Long
		On Error GoTo ER
		ReDim sol(n * rho)
		ReDim pivot(n)
		' work(1..n) holds column norms, work(n+1..2n) the negated diagonal of R, and finally
		' work(1..rho) the residual sums.
		ReDim work(Base.Maximum(2 * n, rho))

		Dim j As Long
		Dim k As Long
		Dim l As Long
		Dim mq As Long
		Dim sum As Double
		Dim alpha As Double
		Dim sumMax As Double
		Dim tol As Double
		Dim beta As Double
		Dim lastRow As Long
		Dim offset As Long
		Dim col As Long
		Dim idx As Long
		Dim diag As Long
		Dim row As Long
		Dim lastIdx As Long

		If (m - n) < 0 Then
			ier = -2
			Exit Sub
		End If
		sumMax = 0.0
		mq = 0
		For j = 1 To n
			pivot(j) = j
			sum = 0.0
			k = mq + 1
			mq = mq + m
			For l = k To mq
				sum += a(l) * a(l)
			Next l
			work(j) = sum

			' mz tracks the column with the largest remaining squared norm; it is the next pivot.
			If sum - sumMax > 0 Then
				sumMax = sum
				mz = j
			End If
		Next j

		' An all-zero matrix cannot be triangularized.
		If sumMax <= 0 Then
			ier = -1
			Exit Sub
		End If
		alpha = Base.SquareRoot(sumMax)
		tol = alpha * Base.Absolute(theta)

		lastRow = rho * m
		k = -m
		For j = 1 To n
			k = k + (m + 1)
			mq = k + m - j
			l = mz - j
			If l > 0 Then
				sum = work(j)
				work(j) = work(mz)
				work(mz) = sum
				' Triangularization
				offset = l * m
				For l = k To mq
					col = l + offset
					sum = a(l)
					a(l) = a(col)
					a(col) = sum
				Next l
			End If

			If j - 1 > 0 Then
				alpha = 0.0
				For l = k To mq
					alpha += a(l) * a(l)
				Next l

				alpha = Base.SquareRoot(alpha)
				' If the best remaining column is below tol, the rank found so far is returned in
				' ier.
				If (alpha - tol) <= 0 Then
					ier = j - 1
					Exit Sub
				End If
			End If

			sum = a(k)
			' alpha takes the sign of the diagonal element so beta = sum + alpha adds like signs
			' and avoids cancellation.
			If sum < 0.0 Then alpha = -alpha
			pivot(mz) = pivot(j)
			pivot(j) = mz
			beta = sum + alpha
			a(k) = beta
			beta = 1 / (alpha * beta)
			col = n + j
			work(col) = -alpha
			If (j - n) < 0 Then
				sumMax = 0.0
				offset = 0
				diag = j + 1
				mz = diag
				For col = diag To n
					offset = offset + m
					sum = 0.0
					For l = k To mq
						idx = l + offset
						sum += a(l) * a(idx)
					Next l
					sum = beta * sum
					For l = k To mq
						idx = l + offset
						a(idx) = a(idx) - a(l) * sum
					Next l
					idx = k + offset
					' Downdates the remaining norm by the squared entry of the row just
					' eliminated, instead of recomputing it.
					sum = work(col) - a(idx) * a(idx)
					work(col) = sum
					If sum - sumMax > 0 Then
						sumMax = sum
						mz = col
					End If
				Next col
			End If

			' Applies the same reflection to each of the rho right-hand sides.
			For col = j To lastRow Step m
				sum = 0.0
				mq = col + m - j
				idx = k
				For l = col To mq
					sum += a(idx) * b(l)
					idx += 1
				Next l
				sum = beta * sum
				idx = k
				For l = col To mq
					b(l) = b(l) - a(idx) * sum
					idx += 1
				Next l
			Next col
		Next j

		ier = 0
		l = n
		lastIdx = rho * n
		' Back-substitution starts at the last unknown; work(2n) holds -alpha of the last column.
		sumMax = 1 / work(2 * n)

		For j = n To lastIdx Step n
			sol(j) = sumMax * b(l)
			l = l + m
		Next j

		If (n - 1) > 0 Then
			diag = (n - 1) * m + n
			For col = 2 To n
				diag = diag - m - 1
				j = n + n + 1 - col
				sumMax = 1 / work(j)
				row = j - n
				' Undoes the column pivoting while the solution is formed.
				offset = pivot(row) - row
				k = 2 - col
				For j = 1 To rho
					sum = b(row)
					k = k + n
					mq = k + col - 2
					idx = diag
					For l = k To mq
						idx = idx + m
						sum -= a(idx) * sol(l)
					Next l
					l = k - 1
					idx = l + offset
					sol(l) = sol(idx)
					sol(idx) = sumMax * sum
					row = row + m
				Next j
			Next col
		End If

		k = n + 1
		mq = 0
		For col = 1 To rho
			mq = mq + m
			sum = 0.0
			' After Q is applied, the residual sum of squares is the sum of b(n+1..m)^2. With m =
			' n it stays 0.
			If (m - n) > 0 Then
				For l = k To mq
					sum += b(l) * b(l)
				Next l
				k = k + m
			End If
			work(col) = sum
		Next col
		Exit Sub

ER:
		ier = -1
	End Sub

	''' <summary>
	''' Period in hours from cycles per day, e.g. 2 gives 12.
	''' </summary>
	Private Function PeriodInHours(ByVal a As Double) As Double
		PeriodInHours = 1 / a * 24
	End Function

	Private Function FrequencyPerHour(ByVal a As Double) As Double
		FrequencyPerHour = 1 / PeriodInHours(a)
	End Function

	''' <summary>
	''' Scans from finalfreq downward: each step lengthens the period in hours. For example, 12 h
	''' plus a 0.1 h step gives 12.1 h, i.e. 1.983 per day. The point count is fixed, not tied to
	''' reaching firstfreq.
	''' </summary>
	Public Overrides Sub Conditional(ByVal firstfreq As Double, ByVal finalfreq As Double, ByVal resolution As Double)
		Dim freq As Double
		Dim theta As Double
		Dim tho As Double
		Try
			FreqCounter = 0

			freq = finalfreq

			' ofo is the frequency step; nbrfreq equals resolution + 2.
			Dim ofo As Double = (finalfreq - firstfreq) / resolution
			Dim nbrfreq As Long = (finalfreq - firstfreq) / ofo + 1 + 1
			' Constant period step in hours, e.g. 1..2 per day spans 24 h to 12 h, giving
			' 12/resolution.
			FALC_Incr = Math.Abs(PeriodInHours(finalfreq) - PeriodInHours(firstfreq)) / resolution

			ReDim ParentPerWin.Frequencies(nbrfreq)
			ReDim ParentPerWin.Thetas(nbrfreq)
			ReDim ParentPerWin.FALC_U1(nbrfreq)
			ReDim ParentPerWin.FALC_U2(nbrfreq)

			FALC_DP = Belreno.PM.FALCWB.Increment
			' Growth factor for automatic mode, e.g. step 0.1 h at a 12 h period gives 1.01667.
			' Steps then grow geometrically.
			FALC_DPX = 1 + 2 * FALC_DP / (1 / finalfreq * 24)

			Do While FreqCounter < nbrfreq And Not ParentPerWin.PeriodAnalysisCanceled

				previoustheta = theta
				theta = Component1(freq)
				If ThetaError Then ' Theta Error ?
					If ProgressBarForm IsNot Nothing Then ProgressBarForm.CloseProgressBarForm()
					Exit Sub
				End If
				AddMinThetas(freq, theta, ofo)

				FreqCounter += 1
				ParentPerWin.Frequencies(FreqCounter) = freq
				ParentPerWin.Thetas(FreqCounter) = theta
				ParentPerWin.FALC_U1(FreqCounter) = mAmplitudeConstraint
				ParentPerWin.FALC_U2(FreqCounter) = mBackgroundConstraint

				If Not SignificanceCalcOngoing Then
					If Not FalcWorkbenchHarmonic Then
						ProgressBarForm.UpdateProgressBar(FreqCounter, True)
					End If
				End If
				tho = FrequencyPerHour(freq)
				If FalcWorkbenchAutomatic Then
					FALC_DP *= FALC_DPX
					tho = 1 / (1 / tho + FALC_DP)
				Else
					tho = 1 / (1 / tho + FALC_Incr)
				End If
				freq = tho * 24
			Loop

			If Not ParentPerWin.PeriodAnalysisCanceled Then
				PerformEndOfThings()
			End If

		Catch ex As Exception
			LogException(ex, False)
		End Try

	End Sub

	''' <summary>
	''' Period reached after Steps-1 geometric steps as in automatic mode, e.g. 12, 0.1, 3 gives
	''' 12.1017, then 12.2050. Returns 0 on an exception.
	''' </summary>
	Public Function FindMaxPeriod(ByVal StartFreq As Double, ByVal Increment As Double, ByVal Steps As Integer) As Double
		Dim dpx As Double
		Dim i As Integer
		Dim dp As Double
		Dim f As Double
		Try
			dpx = 1 + 2 * Increment / StartFreq
			dp = Increment
			f = StartFreq

			For i = 1 To Steps - 1
				dp = dp * dpx
				f += dp
			Next
			Return f
		Catch ex As Exception

		End Try
	End Function

	''' <summary>
	''' In harmonic workbench mode this analysis removes its own window entry and disposes the form.
	''' </summary>
	Public Overrides Sub Overriden()
		Try
			If FalcWorkbenchHarmonic Then
				ParentPerWin.PerWinForm.ParentObsWin.PerWins.RemoveAll(Function(perw) perw.Key = ParentPerWin.Key)
				ParentPerWin.PerWinForm.Dispose()
			End If
		Catch ex As Exception

		End Try
	End Sub
	Public Overrides Function CreateNewProgressBarForm(Resolution As Integer) As PeriodAnalysisProgressForm
		If FalcWorkbenchHarmonic Then
			Return Nothing
		Else
			Return MyBase.CreateNewProgressBarForm(Resolution)
		End If
	End Function

	Public Overrides Sub PerformEndOfThings()
		If FalcWorkbenchHarmonic Then
			Exit Sub
		Else
			MyBase.PerformEndOfThings()
		End If
	End Sub

End Class
