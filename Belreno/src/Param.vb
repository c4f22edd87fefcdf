''' <summary>
''' Holds a label that paints its text at any angle, a polynomial least-squares fitter solved by
''' Gauss-Jordan elimination, and a set of Period_Base subclasses that each score one trial
''' frequency of the observations in ParentPerWin.a. Each Component1 walks indices 0 through BigN,
''' and most work with times relative to a(0).jd and magnitudes relative to a mean. On an exception
''' each shows a message, sets ThetaError and returns −1. The scorers keep their last two results in
''' Static locals, so frequencies must arrive in scan order; when the middle of three values is an
''' extreme, its frequency goes to FindPeakEnd. GLS and ANOVA fill weights and work arrays in
''' ConditionalOverride, which must run before their Component1.
''' </summary>
Public Class RotatedText

    Inherits Label

    ''' <summary>
    ''' Angle in degrees. Any Integer is stored; it is reduced modulo 360 only for the sine and
    ''' cosine in OnPaint.
    ''' </summary>
    Private _RotationAngle As Integer

    Public Property RotationAngle() As Integer
        Get
            Return _RotationAngle
        End Get
        Set(ByVal value As Integer)
            _RotationAngle = value
            ' Refresh repaints at once, so a new angle shows without waiting for another
            ' invalidation.
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' When true, the text is pinned against the edges according to the angle's quadrant instead of
    ''' being centred.
    ''' </summary>
    Private _QuadrantMode As Boolean

    Public Property QuadrantMode() As Boolean
        Get
            Return _QuadrantMode
        End Get
        Set(ByVal value As Boolean)
            _QuadrantMode = value
            Me.Refresh()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' MeasureString gives the unrotated text box; its width and height drive both placement
        ' formulas below.
        Dim textwidth As Double = e.Graphics.MeasureString(Me.Text, Me.Font).Width
        Dim textheight As Double = e.Graphics.MeasureString(Me.Text, Me.Font).Height
        ' VB Mod keeps the dividend's sign, so −90 stays −90 and becomes −π/2, which has the same
        ' sine and cosine as 270°.
        Dim radians As Double = (_RotationAngle Mod 360) / 180 * Math.PI

        Dim foreBrush As Brush = New SolidBrush(Me.ForeColor)

        ' RotateTransform prepends by default, so the rotation turns about the translated origin;
        ' each translation picks where the text's unrotated top-left corner lands.
        If _QuadrantMode Then
            If (_RotationAngle >= 0 AndAlso _RotationAngle < 90) Or (_RotationAngle < -270 AndAlso _RotationAngle >= -360) Then
                ' Covers 0–89° and the equivalent −360 to −271. A positive angle turns clockwise
                ' on screen, swinging the text's bottom edge left by sin·height. For example, at
                ' 30° with a height of 20 the origin moves 10 px right to keep that edge inside.
                e.Graphics.TranslateTransform(CInt(Math.Sin(radians) * textheight), 0)
            ElseIf (_RotationAngle >= 90 AndAlso _RotationAngle < 180) Or (_RotationAngle < -180 AndAlso _RotationAngle >= -270) Then
                ' 90–179° and −270 to −181: the origin sits on the right edge because the text now
                ' runs leftward or downward from it.
                e.Graphics.TranslateTransform(Me.ClientRectangle.Width, CInt(textheight - (Math.Sin(radians) * textheight)))
            ElseIf (_RotationAngle >= 180 AndAlso _RotationAngle < 270) Or (_RotationAngle < -90 AndAlso _RotationAngle >= -180) Then
                ' 180–269° and −180 to −91: the text is upside down, so the origin goes to the
                ' bottom-right, pulled left by the sine term.
                e.Graphics.TranslateTransform(Me.ClientRectangle.Width + CInt(Math.Sin(radians) * textheight), Me.ClientRectangle.Height)
            Else
                ' Catches 270–359°, −90 to −1 and any other value: the origin sits on the left
                ' edge, raised by cos·height.
                e.Graphics.TranslateTransform(0, Me.ClientRectangle.Height - CInt(Math.Cos(radians) * textheight))
            End If
        Else
            ' Centring: the rotated box centre is the origin plus (w/2·cos − h/2·sin, w/2·sin +
            ' h/2·cos), so the origin is half the client size minus that. At 0° this gives
            ' ((W−w)/2, (H−h)/2); at 90° it gives ((W+h)/2, (H−w)/2).
            e.Graphics.TranslateTransform(CInt((Me.ClientRectangle.Width + (textheight * Math.Sin(radians)) - (textwidth * Math.Cos(radians))) / 2), CInt((Me.ClientRectangle.Height - (textheight * Math.Cos(radians)) - (textwidth * Math.Sin(radians))) / 2))
        End If

        ' RotateTransform takes degrees, so the raw angle is passed rather than radians.
        e.Graphics.RotateTransform(_RotationAngle)

        e.Graphics.DrawString(Me.Text, Me.Font, foreBrush, 0, 0)
        ' Clears the transforms so anything else drawing with this Graphics starts untransformed.
        e.Graphics.ResetTransform()
    End Sub
End Class

Public Class PolynomialFit

    ''' <summary>
    ''' Coefficients are in ascending powers; xi holds x^i. For example, coeffs {1, 2, 3} at x = 2
    ''' give 1 + 2·2 + 3·4 = 17.
    ''' </summary>
    Function Polynomial(ByVal coeffs As List(Of Double), ByVal x As Double) As Double
        Try
            Dim z As Double = 0
            Dim xi As Double = 1
            For i As Integer = 0 To coeffs.Count - 1
                z += xi * coeffs(i)
                xi *= x
            Next
            Return z
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Sum of squared vertical residuals of the points against the polynomial, a measure of fit
    ''' quality.
    ''' </summary>
    Function PolynomialLSF(ByVal points As List(Of PointF), ByVal coeffs As List(Of Double)) As Double
        Try
            Dim dev As Double = 0
            For Each p As PointF In points
                Dim diff As Double = p.Y - Polynomial(coeffs, p.X)
                dev += diff * diff
            Next
            Return dev
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Builds the normal equations Σ_j c_j·Σx^(i+j) = Σx^i·y with both sides negated, which leaves
    ''' the solution unchanged. For example, degree 1 with points (0,1) and (1,3) gives rows [−2, −1
    ''' | −4] and [−1, −1 | −3], solved as c0 = 1 and c1 = 2, so y = 1 + 2x.
    ''' </summary>
    Function PolynomialLeastSquaresFit(ByVal points As List(Of PointF), ByVal degree As Integer) As List(Of Double)
        Try
            ' Upper bounds make this degree+1 rows by degree+2 columns; the last column is the
            ' right-hand side.
            Dim m(degree, degree + 1) As Double
            For i As Integer = 0 To degree
                m(i, degree + 1) = 0
                For Each p As PointF In points
                    m(i, degree + 1) -= (p.X ^ i) * p.Y
                Next
                For j As Integer = 0 To degree
                    m(i, j) = 0
                    For Each p As PointF In points
                        m(i, j) -= p.X ^ (j + i)
                    Next
                Next
            Next
            Dim coeffs() As Double
            ' Arrays pass by reference even ByVal, so the solver overwrites m in place.
            coeffs = LinSimqSolve(m)
            Return coeffs.ToList
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Gauss-Jordan elimination on an augmented matrix. After the loop the left block is the
    ''' identity and the last column holds the unknowns.
    ''' </summary>
    Private Function LinSimqSolve(ByVal a(,) As Double) As Double()
        Try
            ' Both values are last indexes: nRows is the last equation, and nColumns is the
            ' right-hand-side column.
            Dim nRows As Integer = a.GetUpperBound(0)
            Dim nColumns As Integer = a.GetUpperBound(1)
            Dim i, j, k As Integer
            Dim Pivot, T, Multiplier As Double
            For k = 0 To nRows
                ' Only an exactly zero pivot triggers a row swap; small pivots are used as they
                ' are.
                If a(k, k) = 0 Then
                    For i = k + 1 To nRows
                        If Not (a(i, k) = 0) Then
                            ' The swap starts at column k because, at this stage, both rows are
                            ' already zero to the left of k.
                            For j = k To nColumns
                                T = a(k, j)
                                a(k, j) = a(i, j)
                                a(i, j) = T
                            Next
                            Exit For
                        End If
                    Next
                End If
                Pivot = a(k, k)
                ' No row at or below k has a non-zero entry in column k, so the system has no
                ' unique solution.
                If Pivot = 0 Then Throw New ArithmeticException(String.Format(ResStrings.EquationsHaveNoUniqueSolution, a.GetUpperBound(0) - 1))
                For j = k To nColumns
                    a(k, j) /= Pivot
                Next
                ' Every other row is cleared in column k, both above and below, which removes the
                ' need for back-substitution.
                For i = 0 To nRows
                    If Not (i = k) Then
                        Multiplier = a(i, k)
                        For j = 0 To nColumns
                            a(i, j) -= a(k, j) * Multiplier
                        Next
                    End If
                Next
            Next
            Dim X(nRows) As Double
            For i = 0 To nRows
                X(i) = a(i, nColumns)
            Next
            Return X
        Catch ex As Exception
        End Try
    End Function

End Class

Public Class Period_LombScargle
    Inherits Period_Base
    ''' <summary>
    ''' Lomb-Scargle power at frequency f: a sine-cosine fit with a time shift that decouples the
    ''' sine and cosine terms, normalised by the magnitude variance.
    ''' </summary>
    Public Overrides Function Component1(ByRef f As Double) As Double
        ' Static locals in an instance method persist per object between calls: norm_val1 is the
        ' previous power and norm_val2 the one before it.
        Static norm_val1 As Double
        Static norm_val2 As Double
        Static f_best As Double
        Try
            Dim norm_val As Double
            Dim xw As Double, xwc As Double, cos_arg As Double
            Dim sum_sin2 As Double, sum_cos2 As Double, sw As Double
            Dim sin_wc As Double, cos_wc As Double
            Dim sum_cc As Double, sum_ss As Double, sum_ycw As Double, sum_yw As Double

            xw = 2.0 * Math.PI * f
            For i = 0 To BigN
                ' The doubled angle feeds the time-shift formula, where the tangent of 2ωτ is the
                ' ratio of the summed sines and cosines.
                xwc = 2.0 * xw * (ParentPerWin.a(i).jd - ParentPerWin.a(0).jd)
                sum_sin2 += Math.Sin(xwc)
                sum_cos2 += Math.Cos(xwc)
            Next i
            ' sw is the shift τ in days. Subtracting it makes Σ sin·cos vanish, so the power
            ' splits into separate cosine and sine terms.
            sw = ArcTan2(sum_sin2, sum_cos2) / (2.0 * xw)
            For i = 0 To BigN
                cos_arg = xw * (ParentPerWin.a(i).jd - ParentPerWin.a(0).jd - sw)
                cos_wc = Math.Cos(cos_arg)
                sin_wc = Math.Sin(cos_arg)
                sum_cc += cos_wc * cos_wc
                sum_ss += sin_wc * sin_wc
                sum_ycw += (ParentPerWin.a(i).mag - mean_mag) * cos_wc
                sum_yw += (ParentPerWin.a(i).mag - mean_mag) * sin_wc
            Next i
            ' Multiplying by 1/(2·variance_mag) puts the power in units of the data variance.
            norm_val = 1 / (2 * variance_mag)
            norm_val *= sum_ycw * sum_ycw / sum_cc + sum_yw * sum_yw / sum_ss
            ' Static locals keep the last two powers between calls. When the previous value is at
            ' least the one before it and above the current one, the previous frequency is a local
            ' maximum and goes to FindPeakEnd.
            If norm_val < norm_val1 And norm_val1 >= norm_val2 Then
                ParentPerWin.FindPeakEnd(f_best, norm_val1, PerWindow.SortOrder.SortAscending)
            End If
            norm_val2 = norm_val1
            norm_val1 = norm_val
            f_best = f
            Component1 = norm_val
        Catch e As Exception
            MsgBox(ResStrings.ErrorinCalculatingThetaofLombScargle)
            ThetaError = True
            Component1 = -1
        End Try
    End Function
End Class

Public Class Period_LombScargleGLS
    Inherits Period_Base
    ''' <summary>
    ''' Per-observation arrays, sized in ConditionalOverride and indexed 0 through BigN.
    ''' </summary>
    Private weight_array As Double()
    Private difference_array As Double()
    Private fitrcos_array As Double()
    Private fitrsin_array As Double()
    Private fitfcos_array As Double()
    Private fitfsin_array As Double()
    Private sum_weigh_YY As Double
    Private i_dummy As Long = 0

    ''' <summary>
    ''' Generalised Lomb-Scargle setup: normalised weights, weighted mean and weighted variance. It
    ''' must run before Component1, which reads these arrays.
    ''' </summary>
    Public Overrides Sub ConditionalOverride(ByVal firstfreq As Double, ByVal lastfreq As Double, ByVal mResolution As Double)
        Try
            ReDim weight_array(CInt(BigN))
            ReDim difference_array(CInt(BigN))
            ReDim fitrcos_array(CInt(BigN))
            ReDim fitrsin_array(CInt(BigN))
            ReDim fitfcos_array(CInt(BigN))
            ReDim fitfsin_array(CInt(BigN))
            Dim frequency_p2 = (lastfreq - firstfreq) / mResolution
            Dim sum_weigh As Double
            Dim sum_weigh_YDY As Double
            For i = 0 To BigN
                ' A zero error, or one whose absolute value is 9.99E+101, gets unit weight; any
                ' other error e gets 1/e².
                If ParentPerWin.a(i).mag_error = 0 OrElse Math.Abs(ParentPerWin.a(i).mag_error) = 9.99E+101 Then
                    weight_array(i) = 1.0
                Else
                    weight_array(i) = 1.0 / (ParentPerWin.a(i).mag_error * ParentPerWin.a(i).mag_error)
                End If
                sum_weigh += weight_array(i)
            Next
            For i = 0 To BigN
                ' After this the weights sum to one. For example, errors 0.1 and 0.2 give raw
                ' weights 100 and 25, which become 0.8 and 0.2.
                weight_array(i) /= sum_weigh
                sum_weigh_YDY += weight_array(i) * ParentPerWin.a(i).mag
            Next

            For i = 0 To BigN
                ' The residual from the weighted mean is squared into the weighted variance, then
                ' stored already multiplied by its weight. Component1 can therefore form
                ' Σw(y−ȳ)·cos directly.
                difference_array(i) = ParentPerWin.a(i).mag - sum_weigh_YDY
                sum_weigh_YY += weight_array(i) * difference_array(i) * difference_array(i)
                difference_array(i) *= weight_array(i)
                fitfcos_array(i) = Math.Cos(2.0 * Math.PI * frequency_p2 * (ParentPerWin.a(i).jd - ParentPerWin.a(0).jd))
                fitfsin_array(i) = Math.Sin(2.0 * Math.PI * frequency_p2 * (ParentPerWin.a(i).jd - ParentPerWin.a(0).jd))
            Next
        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' GLS power: a weighted fit of a sine, a cosine and an offset at f, normalised by the weighted
    ''' variance held in sum_weigh_YY.
    ''' </summary>
    Public Overrides Function Component1(ByRef f As Double) As Double
        Static norm_val As Double
        Static norm_val1 As Double
        Static f_best As Double
        Try
            Dim YY_fit As Double, YC_fit As Double, YS_fit As Double
            Dim CC_fit As Double, SS_fit As Double, CS_fit As Double
            Dim SS2_fit As Double, ssq_CS_fit As Double, Chi_var As Double
            For i = 0 To BigN
                fitrcos_array(i) = Math.Cos(2.0 * Math.PI * f * (ParentPerWin.a(i).jd - ParentPerWin.a(0).jd))
                fitrsin_array(i) = Math.Sin(2.0 * Math.PI * f * (ParentPerWin.a(i).jd - ParentPerWin.a(0).jd))
                CC_fit += weight_array(i) * fitrcos_array(i)
                SS_fit += weight_array(i) * fitrsin_array(i)
                YC_fit += difference_array(i) * fitrcos_array(i)
                YS_fit += difference_array(i) * fitrsin_array(i)
                ' YY_fit temporarily holds Σw·cos² here; it is reused below as the cosine
                ' variance.
                YY_fit += weight_array(i) * fitrcos_array(i) * fitrcos_array(i)
                CS_fit += weight_array(i) * fitrcos_array(i) * fitrsin_array(i)
            Next
            ' The weights sum to one, so 1 − Σw·cos² equals Σw·sin² and no separate sine-square
            ' sum is needed.
            SS2_fit = 1.0 - YY_fit
            ' Subtracting the products of the weighted means turns raw moments into covariances.
            ' YC and YS need no such step because the weighted residuals already sum to zero.
            YY_fit -= CC_fit * CC_fit
            SS2_fit -= SS_fit * SS_fit
            CS_fit -= CC_fit * SS_fit
            ssq_CS_fit = YY_fit * SS2_fit - CS_fit * CS_fit
            ' The numerator is the explained variance of the two-term fit, divided by the
            ' determinant ssq_CS_fit and the data variance.
            Chi_var = (SS2_fit * YC_fit * YC_fit + YY_fit * YS_fit * YS_fit - 2.0 * CS_fit * YC_fit * YS_fit) / (sum_weigh_YY * ssq_CS_fit)
            ' In this class norm_val is the previous value and norm_val1 the one before it.
            If Chi_var < norm_val And norm_val >= norm_val1 Then
                ParentPerWin.FindPeakEnd(f_best, norm_val, PerWindow.SortOrder.SortAscending)
            End If
            norm_val1 = norm_val
            norm_val = Chi_var
            f_best = f
            Component1 = Chi_var
        Catch e As Exception
            MsgBox(ResStrings.ErrorinCalculatingThetaofLombScargleGLS)
            ThetaError = True
            Component1 = -1
        End Try

    End Function


    ''' <summary>
    ''' Stores the power levels for significance 0.1, 0.05 and 0.01 in ParentPerWin.
    ''' </summary>
    Public Overrides Sub Overriden()
        ParentPerWin.GLS_FAP10 = FAP(0.1)
        ParentPerWin.GLS_FAP5 = FAP(0.05)
        ParentPerWin.GLS_FAP1 = FAP(0.01)
    End Sub
    ''' <summary>
    ''' Returns 1 − prob^(2/(num_data−3)), where prob = 1 − (1−ssq_delta)^(1/num_delta_f). For
    ''' example, ssq_delta 0.01, num_delta_f 100 and num_data 23 give prob ≈ 0.0001005 and a result
    ''' of ≈ 0.602.
    ''' </summary>
    Private Function FAP(ByVal ssq_delta As Double) As Double
        Try
            Dim num_data As Integer
            num_data = CInt(BigN)
            Dim timespan = (ParentObsWinForm.ParentObsWin.GetObsWinMaxJD - ParentObsWinForm.ParentObsWin.GetObsWinMinJD)
            Dim one_per_start = 1 / StartVal
            Dim one_per_end = 1 / EndVal
            ' The difference of the reciprocals of StartVal and EndVal, multiplied by the
            ' observation time span.
            Dim num_delta_f As Double = (one_per_start - one_per_end) * timespan
            Dim prob As Double
            prob = 1 - (1 - ssq_delta) ^ (1 / num_delta_f)
            FAP = 1 - prob ^ (2 / (num_data - 3))
        Catch ex As Exception
        End Try
    End Function
End Class

Public Class Period_Bloomfield
    Inherits Period_Base
    ''' <summary>
    ''' Bloomfield amplitude: least-squares cosine and sine coefficients of the mean-subtracted
    ''' magnitudes at f, combined as √(a²+b²).
    ''' </summary>
    Public Overrides Function Component1(ByRef f As Double) As Double
        Static norm_val As Double
        Static norm_val1 As Double
        Static f_best As Double
        Try
            Dim i As Long
            Dim phase_time As Double, phase As Double, cos_wt As Double, sin_wt As Double
            Dim sum_cc As Double, sum_ss As Double, sum_cs As Double
            Dim sum_yc As Double, sum_ys As Double, chi_var As Double, chi_sin As Double, chi_cos As Double, denom As Double

            For i = 0 To BigN
                phase_time = f * (ParentPerWin.a(i).jd - ParentPerWin.a(0).jd)
                ' Only the fractional phase matters; for example, 3.25 cycles gives 0.25, so cos =
                ' 0 and sin = 1.
                phase = phase_time - Int(phase_time)
                cos_wt = Math.Cos(2.0 * Math.PI * phase)
                sin_wt = Math.Sin(2.0 * Math.PI * phase)
                sum_yc += (ParentPerWin.a(i).mag - mean_mag) * cos_wt
                sum_ss += sin_wt * sin_wt
                sum_ys += (ParentPerWin.a(i).mag - mean_mag) * sin_wt
                sum_cs += cos_wt * sin_wt
                sum_cc += cos_wt * cos_wt
            Next
            If f <> 0 Then
                ' Cramer's rule on the 2×2 normal equations. A zero determinant, or f = 0, gives
                ' an amplitude of 0 instead of a division.
                denom = sum_cc * sum_ss - sum_cs * sum_cs
                If denom <> 0 Then
                    chi_cos = (sum_yc * sum_ss - sum_ys * sum_cs) / denom
                    chi_sin = (sum_ys * sum_cc - sum_yc * sum_cs) / denom
                    chi_var = SquareRoot(chi_cos * chi_cos + chi_sin * chi_sin)
                Else
                    chi_var = 0.0
                End If
            Else
                chi_var = 0.0
            End If
            ' Amplitudes above 100 are reported as 0.
            If chi_var > 100.0 Then
                chi_var = 0.0
            End If

            ' norm_val is the previous amplitude and norm_val1 the one before it.
            If chi_var < norm_val And norm_val >= norm_val1 Then
                ParentPerWin.FindPeakEnd(f_best, norm_val, PerWindow.SortOrder.SortAscending)
            End If
            norm_val1 = norm_val
            norm_val = chi_var
            f_best = f
            Component1 = chi_var
        Catch e As Exception
            MsgBox(ResStrings.ErrorinCalculatingThetaofBloomfield)
            ThetaError = True
            Component1 = -1
        End Try


    End Function
End Class

Public Class Period_Deeming
    Inherits Period_Base
    ''' <summary>
    ''' Classical Deeming power: squared magnitude of the discrete Fourier sum of mean-subtracted
    ''' magnitudes, divided by BigN.
    ''' </summary>
    Public Overrides Function Component1(ByRef f As Double) As Double
        Static norm_val1 As Double
        Static norm_val2 As Double
        Static f_best As Double
        Try
            Dim norm_val As Double
            Dim cos_wt As Double
            Dim sum_cos As Double
            Dim sum_sin As Double
            Dim i As Long

            sum_cos = 0.0 : sum_sin = 0.0

            For i = 0 To BigN

                cos_wt = 2.0 * Math.PI * f * (ParentPerWin.a(i).jd - ParentPerWin.a(0).jd)
                sum_sin = sum_sin + (ParentPerWin.a(i).mag - mean_mag) * Math.Sin(cos_wt)
                sum_cos = sum_cos + (ParentPerWin.a(i).mag - mean_mag) * Math.Cos(cos_wt)
            Next i

            norm_val = (sum_cos * sum_cos + sum_sin * sum_sin) / BigN



            If norm_val < norm_val1 And norm_val1 >= norm_val2 Then
                ParentPerWin.FindPeakEnd(f_best, norm_val1, PerWindow.SortOrder.SortAscending)
            End If
            norm_val2 = norm_val1
            norm_val1 = norm_val
            f_best = f
            Component1 = norm_val
        Catch e As Exception
            MsgBox(ResStrings.ErrorinCalculatingThetaofDeeming)
            ThetaError = True
            Component1 = -1
        End Try

    End Function
End Class

Public Class Period_Anova
    Inherits Period_Base
    ''' <summary>
    ''' npoints is the harmonic count; m and k are the model degrees of freedom and m1 the residual
    ''' ones; avesq is the total sum of squares.
    ''' </summary>
    Private npoints As Integer, m As Integer, m1 As Integer, k As Integer
    Private data_mean As Double, uj As Double, avesq As Double
    Private phase As cComplex.pComplex()
    Private coef As cComplex.pComplex()
    Private sqphas As cComplex.pComplex()
    Private wksp1 As cComplex.pComplex()
    Private wksp2 As cComplex.pComplex()

    Public Overrides Sub ConditionalOverride(ByVal firstfreq As Double, ByVal finalfreq As Double, ByVal resolution As Double)
        Try
            ' With N = BigN + 1 observations, m = 2·Nh and m1 = N − m − 1. For example, Nh = 2 and
            ' 51 points give m = k = 4 and m1 = 46.
            npoints = Nh
            m = npoints * 2
            m1 = CInt(BigN + 1 - m - 1)
            k = m
            data_mean = 0.0
            For n = 0 To BigN
                data_mean += ParentPerWin.a(n).mag
            Next
            data_mean /= BigN + 1
            avesq = 0.0
            For n = 0 To BigN
                uj = ParentPerWin.a(n).mag - data_mean
                ' avesq is the undivided sum of squared deviations, the total that the fit's
                ' explained sum is compared with.
                avesq += uj * uj
            Next
            ReDim phase(CInt(BigN))
            ReDim sqphas(CInt(BigN))
            ReDim wksp1(CInt(BigN))
            ReDim wksp2(CInt(BigN))
            ' coef has m+1 entries, matching the 0 to npoints·2 loop in Component1.
            ReDim coef(m)
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Multiharmonic ANOVA statistic, built from complex orthogonal polynomials on the unit circle
    ''' by a recurrence. The squared projections of the data give the explained sum of squares.
    ''' </summary>
    Public Overrides Function Component1(ByRef f As Double) As Double
        Static norm_val As Double
        Static norm_val1 As Double
        Static f_best As Double
        Try
            Dim j As Long
            Dim n As Long
            Dim zero As Boolean = False
            Dim theta_sum As Double
            theta_sum = 0.0
            Dim w As cComplex.pComplex = cComplex.Complex(0.0, 0.0)
            Dim wave As Double = 2.0 * Math.PI * f
            Dim temp As Double
            Dim sumc As cComplex.pComplex
            Dim sumcos As cComplex.pComplex
            Dim sumsin As cComplex.pComplex
            Dim sums As cComplex.pComplex
            Dim z As cComplex.pComplex
            Dim c As cComplex.pComplex
            Dim d As cComplex.pComplex

            For j = 0 To BigN
                ' Uses absolute jd, reduced modulo 2π before exponentiating, unlike the other
                ' scorers.
                temp = FloatMod(wave * ParentPerWin.a(j).jd, 2.0 * Math.PI)
                phase(j) = cComplex.ComplexExp(cComplex.Complex(0.0, temp))
                sqphas(j) = cComplex.ComplexConjugate(phase(j))
                wksp1(j) = sqphas(j)
                temp = npoints * temp
                ' Multiplying the residual by exp(i·Nh·φ) shifts the harmonic range so the fitted
                ' orders centre on zero.
                wksp2(j) = cComplex.ComplexMult(cComplex.Complex(ParentPerWin.a(j).mag - data_mean, 0.0), cComplex.ComplexExp(cComplex.Complex(0.0, temp)))
            Next
            For j = 0 To npoints * 2
                sumc = cComplex.Complex(0.0, 0.0)
                sumcos = cComplex.Complex(0.0, 0.0)
                sumsin = cComplex.Complex(0.0, 0.0)
                sums = cComplex.Complex(0.0, 0.0)
                For n = 0 To BigN
                    z = wksp1(n)
                    c = cComplex.ComplexMult(phase(n), z)
                    d = cComplex.ComplexMult(w, sqphas(n))
                    d = cComplex.ComplexMult(d, cComplex.ComplexConjugate(z))
                    ' The recurrence is z ← phase·z − w·sqphas·conj(z), using w from the previous
                    ' pass; w is zero on the first pass.
                    z = cComplex.ComplexSubtract(c, d)
                    wksp1(n) = z
                    z = cComplex.ComplexConjugate(z)
                    ' |z|²; summed into sumsin, it is the squared norm used to normalise the
                    ' coefficient.
                    temp = cComplex.ComplexMult(z, cComplex.ComplexConjugate(z)).Real
                    sumsin = cComplex.ComplexAdd(sumsin, cComplex.Complex(temp, 0.0))
                    c = cComplex.ComplexMult(wksp2(n), z)
                    sums = cComplex.ComplexAdd(sums, c)
                    sqphas(n) = cComplex.ComplexMult(sqphas(n), phase(n))
                    c = cComplex.ComplexMult(z, z)
                    d = cComplex.ComplexMult(sqphas(n), c)
                    sumcos = cComplex.ComplexAdd(sumcos, d)
                    c = cComplex.ComplexMult(phase(n), cComplex.Complex(temp, 0.0))
                    sumc = cComplex.ComplexAdd(sumc, c)
                Next
                ' A near-zero norm means this order adds nothing; its coefficient and w are zeroed
                ' so later orders restart cleanly.
                If cComplex.GetPowerSpectrum(sumcos) + cComplex.GetPowerSpectrum(sumsin) <= 0.000001 Then
                    w = cComplex.Complex(0.0, 0.0)
                    coef(j) = cComplex.Complex(0.0, 0.0)
                    zero = True
                Else
                    ' w becomes the next pass's recurrence factor, and coef(j) is the projection
                    ' of the data onto the normalised polynomial.
                    w = cComplex.ComplexDiv(sumc, sumcos)
                    coef(j) = cComplex.ComplexDiv(sums, cComplex.ComplexSquareRoot(sumsin))
                End If
                theta_sum += cComplex.ComplexMult(coef(j), cComplex.ComplexConjugate(coef(j))).Real
            Next
            ' An F-like ratio of explained to residual sum of squares. For example, m1 = 46, k =
            ' 4, theta_sum 3 and avesq 5 give 46·3/(4·2) = 17.25. Maximum with 1.0E-32 bounds the
            ' divisor.
            theta_sum = m1 * theta_sum / (k * Maximum(avesq - theta_sum, 1.0E-32))
            If theta_sum < norm_val AndAlso norm_val >= norm_val1 Then
                ParentPerWin.FindPeakEnd(f_best, norm_val, PerWindow.SortOrder.SortAscending)
            End If
            norm_val1 = norm_val
            norm_val = theta_sum
            f_best = f
            Component1 = theta_sum
        Catch e As Exception
            MsgBox(ResStrings.ErrorinCalculatingThetaofAnovaLinear)
            ThetaError = True
            Component1 = -1
        End Try
    End Function
End Class

Public Class Period_Jurkewich
    Inherits Period_Base
    Public Overrides Function Component1(ByRef f As Double) As Double
        Static norm_val1 As Double
        Static norm_val2 As Double
        Static f_best As Double
        Try
            Dim norm_val As Double
            Dim delta1 As Double, delta2 As Double, delta3 As Double
            Dim n1 As Double, n2 As Double, n3 As Double
            ' These values set the bins for the three sets: 1/3 for each bin.
            Dim bin1 As Double = 1.0 / 3.0, bin2 As Double = 2.0 / 3.0

            Dim phase As Double
            Dim fraction As Double
            For i = 0 To BigN ' loop over all observations in sample
                ' Phase in cycles since the first observation; only its fractional part picks the
                ' bin.
                phase = f * (ParentPerWin.a(i).jd - ParentPerWin.a(0).jd)
                fraction = phase - Int(phase)
                If fraction <= bin1 Then
                    n1 += 1
                    ' Running mean: for values 2 then 4, the mean goes from 2 to 2 − (2−4)/2 = 3.
                    ' A fraction of exactly 1/3 falls in bin 1, and exactly 2/3 in bin 2.
                    delta1 = delta1 - (delta1 - (ParentPerWin.a(i).mag - mean_mag)) / n1
                End If
                If (fraction > bin1 AndAlso fraction <= bin2) Then
                    n2 += 1
                    delta2 = delta2 - (delta2 - (ParentPerWin.a(i).mag - mean_mag)) / n2
                End If
                If fraction > bin2 Then
                    n3 += 1
                    delta3 = delta3 - (delta3 - (ParentPerWin.a(i).mag - mean_mag)) / n3
                End If
            Next
            ' The sum of count times squared bin mean is the variance between bins, then scaled by
            ' π/BigN.
            norm_val = n1 * delta1 * delta1 + n2 * delta2 * delta2 + n3 * delta3 * delta3
            norm_val = norm_val * Math.PI / BigN

            If norm_val < norm_val1 And norm_val1 >= norm_val2 Then
                ParentPerWin.FindPeakEnd(f_best, norm_val1, PerWindow.SortOrder.SortAscending)
            End If
            norm_val2 = norm_val1
            norm_val1 = norm_val
            f_best = f
            Component1 = norm_val
        Catch e As Exception
            MsgBox(ResStrings.ErrorinCalculatingThetaofJurkewich)
            ThetaError = True
            Component1 = -1
        End Try


    End Function
End Class

Public Class Period_Dworetsky
    Inherits Period_Base
    Public Overrides Function Component1(ByRef f As Double) As Double
        Static norm_val1 As Double
        Static norm_val2 As Double
        Static f_best As Double
        Try
            Dim norm_val As Double
            Dim j As Long
            For j = 0 To BigN
                ' Each observation's phase is stored on the observation itself, so it is
                ' overwritten at every trial frequency.
                ParentPerWin.a(j).phi = CalculatePhase(ParentPerWin.a(j).jd, f)
            Next
            ' HeapSort reorders ParentPerWin.a in place over indexes 0 through BigN; the string
            ' length below sums distances between neighbouring entries in that order.
            HeapSort(0, BigN)
            ' The segment from the last entry back to the first closes the string; epsilon weights
            ' phase differences against magnitude differences.
            norm_val = SquareRoot(Square(ParentPerWin.a(BigN).mag - ParentPerWin.a(0).mag) + epsilon * Square(ParentPerWin.a(BigN).phi - ParentPerWin.a(0).phi))
            For j = 0 To BigN - 1
                norm_val += SquareRoot(Square(ParentPerWin.a(j).mag - ParentPerWin.a(j + 1).mag) + epsilon * Square(ParentPerWin.a(j).phi - ParentPerWin.a(j + 1).phi))
            Next
            norm_val = (norm_val - Theta0) / divider
            ' Here the best frequency is a minimum, so the test looks for a dip, and
            ' SortDescending goes to FindPeakEnd.
            If (norm_val > norm_val1 And norm_val1 < norm_val2) Then
                ParentPerWin.FindPeakEnd(f_best, norm_val1, PerWindow.SortOrder.SortDescending)
            End If
            norm_val2 = norm_val1
            norm_val1 = norm_val
            f_best = f
            Component1 = norm_val
        Catch e As Exception
            MsgBox(ResStrings.ErrorinCalculatingThetaofDworetsky)
            ThetaError = True
            Component1 = -1
        End Try

    End Function
End Class
