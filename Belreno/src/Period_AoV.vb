''' <summary>
''' Analysis-of-variance period search. ConditionalOverride turns BigN into a point count and stores
''' 1-based centered times (gf) and magnitudes (yy) with their total sum of squares ssq1; Overriden
''' undoes the count increment. For each trial frequency, Component1 folds the points into TrN =
''' TrNb*TrNc narrow phase bins. It then sums counts and magnitudes over every run of TrNc
''' neighbouring bins, wrapping past phase 1, and forms a ratio of explained to residual variance.
''' Local maxima of that ratio are reported to ParentPerWin.FindPeakEnd.
''' </summary>
Public Class Period_AoV
    Inherits Period_Base
    Public Transits As Boolean = False
    Dim TrN As Long
    Dim SortCount As Long
    Dim xx() As Long
    Dim phasett() As Long
    Dim sxavp As Double
    Dim syavp As Double
    Dim yind() As Double
    Dim ystore() As Double
    Dim gf() As Double
    Dim yy() As Double
    Dim BigNph As Double
    Dim bla2 As Double
    Dim ssq1 As Double
    Const MinPointsPerBin As Integer = 5

    Public Overrides Function Component1(ByRef f As Double) As Double
        ' The last two values and the previous frequency persist across calls, so a local maximum
        ' is recognised one step after it occurs.
        Static bestaov1 As Double
        Static bestaov2 As Double
        Static bestfreq1 As Double

        Try
            Dim i As Long
            Dim ibin As Integer
            Dim tvf As Double
            Dim J As Long
            Dim i1 As Integer
            Dim i2 As Integer
            Dim i3 As Integer
            Dim nrot As Short
            Dim j1 As Long
            Dim i4 As Integer
            Dim i5 As Integer
            Dim ntrs As Integer

            nrot = 0


            ' At most two passes: the first bins by phase, and if any window then holds fewer than
            ' MinPointsPerBin points the second bins by rank so counts become nearly equal. The
            ' wrap slots above TrN need no clearing because they are rewritten below.
            Do ' *T loop for bins tooo small
                For i1 = 1 To TrN
                    ystore(i1) = 0
                    phasett(i1) = 0
                Next i1

                'itte 1 bin, 0 N*T bins for Theta and Strings
                If nrot = 0 Then

                    For J = 1 To BigN
                        tvf = gf(J) * f
                        bla2 = tvf - FloorToLong(tvf)
                        yind(J) = bla2

                        ' Phase is in [0,1), so ibin runs 1..TrN; example: TrN=30 and phase 0.5
                        ' give floor(15)+1=16. yind keeps the phases for a possible rank pass.
                        ibin = FloorToLong(bla2 * BigNph) + 1
                        ystore(ibin) = ystore(ibin) + yy(J)
                        phasett(ibin) = phasett(ibin) + 1
                    Next J
                Else
                    SortCount += 1
                    For i = 0 To BigN - 1
                        xx(i) = i
                    Next i

                    FastSort(yind, xx)

                    'strings for theta
                    For I = 1 To BigN
                        ' Assigns bins by rank. Example: BigN=100, TrN=20, I=50 gives
                        ' floor(49*20/100)+1=10.
                        ibin = FloorToLong(((I - 1) * TrN) / BigN) + 1
                        ystore(ibin) = ystore(ibin) + yy(xx(I))
                        phasett(ibin) = phasett(ibin) + 1
                    Next I

                End If

                'itterate for all bins
                For i2 = 1 To TrNc
                    ' Copies the first TrNc counts past TrN so windows starting near phase 1 wrap
                    ' into phase 0.
                    phasett(i2 + TrN) = phasett(i2)
                Next i2

                j1 = 0
                ' Suffix sums: each entry now holds the count from that bin to the end of the
                ' extended array.
                For i4 = TrNc + TrN To 1 Step -1
                    j1 = j1 + phasett(i4)
                    phasett(i4) = j1
                Next i4

                ' The difference of two suffix sums is the count in bins i3..i3+TrNc-1. Example:
                ' TrNb=10 and TrNc=3 give TrN=30, and window 29 covers bins 29, 30 and 1.
                For i3 = 1 To TrN
                    phasett(i3) = phasett(i3) - phasett(i3 + TrNc)
                Next i3


                ' ntrs starts at 0, so the binning is accepted once all TrN windows each
                ' hold at least MinPointsPerBin points.
                ntrs = 0
                For i5 = 1 To TrN


                    If phasett(i5) < MinPointsPerBin Then
                        Exit For
                    End If

                    ntrs = ntrs + 1
                Next i5
                If ntrs >= TrN Then Exit Do
                nrot = nrot + 1
            Loop Until nrot > 1

            'finally the residuals
            For i4 = 1 To TrNc

                ' The same wrap and window-difference steps on the magnitude sums leave ystore(i)
                ' as the summed centered magnitude of window i.
                ystore(i4 + TrN) = ystore(i4)
            Next i4
            bla2 = 0
            For i5 = TrNc + TrN To 1 Step -1
                bla2 += ystore(i5)
                ystore(i5) = bla2
            Next i5
            For i3 = 1 To TrN
                ystore(i3) = ystore(i3) - ystore(i3 + TrNc)
            Next i3

            'now calculate var
            If Transits = True Then

                ' Transit mode turns the sums into window means and keeps the one window with the
                ' highest mean, the last one on ties.
                For i = 1 To TrN
                    ystore(i) = ystore(i) / phasett(i)
                Next i

                bla2 = ystore(1) / phasett(1)
                For i = 1 To TrN
                    If ystore(i) >= bla2 Then
                        bla2 = ystore(i)
                        i3 = i
                    End If
                Next i
                bla2 = ystore(i3)
                bla2 = bla2 * bla2 * phasett(i3) * BigN / (BigN - phasett(i3)) 'the last two terms are a correction for the transit bins
                ' If that window accounts for all the variance or more, 0 is returned instead of
                ' dividing by zero or a negative residual.
                If ssq1 <= bla2 Then
                    Component1 = 0
                Else
                    Component1 = bla2 / (ssq1 - bla2) * (BigN - 2)
                End If
            Else
                bla2 = 0
                For i = 1 To TrN
                    bla2 += ystore(i) * ystore(i) / phasett(i)
                Next i
                ' Each point lies in TrNc overlapping windows, so the summed S²/n is divided by
                ' TrNc to give the between-group sum of squares.
                bla2 /= TrNc
                If ssq1 <= bla2 Then
                    Component1 = 0
                Else
                    ' Between-group mean square over residual mean square, with TrNb-1 and
                    ' BigN-TrNb degrees of freedom.
                    Component1 = bla2 / (TrNb - 1) / (ssq1 - bla2) * (BigN - TrNb)
                End If
            End If

            ''' for frequency search
            If Component1 < bestaov1 And bestaov1 >= bestaov2 Then
                ' The previous value exceeded the current one and was at least the one before it,
                ' so its frequency is a local maximum. Example: values 1, 3, 2 report the
                ' frequency that gave 3.
                ParentPerWin.FindPeakEnd(bestfreq1, bestaov1, PerWindow.SortOrder.SortAscending)

            End If
            bestaov2 = bestaov1
            bestaov1 = Component1
            bestfreq1 = f
            Return Component1


        Catch ex As Exception
            If Transits = True Then
                MsgBox(My.Resources.ldw)
                ThetaError = True
            Else
                MsgBox(My.Resources.ldy)
                ThetaError = True
            End If

            Return -1
        End Try

    End Function
    Public Overrides Sub ConditionalOverride(firstfreq As Double, lastfreq As Double, mResolution As Double)

        Try
            'mBigN needs to be >=5 * TrNb
            BigN += 1
            If BigN <= TrNb + TrNb Or BigN < 5 * TrNb Then
                MsgBox(My.Resources.lea, vbCritical, My.Resources.lec)
                ThetaError = True
                Return
            End If
            ReDim phasett((TrNb + 1) * Nc)
            ReDim xx(BigN)
            ReDim yind(BigN)
            ReDim ystore((Nb + 1) * TrNc)
            ReDim gf(BigN)
            ReDim yy(BigN)
            TrN = TrNb * TrNc
            BigNph = TrN
            SortCount = 0
            sxavp = 0 : syavp = 0
            ssq1 = 0
            Dim i As Long
            Dim j As Long

            ' Times are taken relative to the first observation, and the mean offset is then
            ' subtracted so gf is centered.
            For i = 0 To BigN - 1
                sxavp += ParentPerWin.a(i).jd - ParentPerWin.a(0).jd
                syavp += ParentPerWin.a(i).mag
            Next i
            sxavp = sxavp / BigN
            syavp = syavp / BigN

            For j = 1 To BigN
                gf(j) = (ParentPerWin.a(j - 1).jd - ParentPerWin.a(0).jd - sxavp)
                bla2 = (ParentPerWin.a(j - 1).mag - syavp)
                yy(j) = bla2
                ssq1 += bla2 * bla2
            Next j
        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub
    Public Overrides Sub Overriden()
        BigN -= 1
    End Sub

    ''' <summary>
    ''' Comb sort of a(1..UBound(a)) ascending, with the gap shrinking by 1.3 and a gap of 9 or 10
    ''' raised to 11. ind is reset to 1..UBound and swapped alongside, so ind(k) ends as the
    ''' original position of the k-th smallest value; element 0 is not sorted.
    ''' </summary>
    Sub FastSort(ByRef a() As Double, ind() As Long)
        Try

            Dim i As Long, JG As Integer, ib As Double, M As Boolean, L As Long, k As Integer
            Dim ibl As Long
            JG = UBound(a)
            M = True
            For i = 1 To JG
                ind(i) = i
            Next


            ' M records whether the last pass swapped; sorting ends once the gap is 1 and a pass
            ' makes no swap.
            Do While (JG > 1) Or M = True
                JG = Int(JG * 10 / 13)

                If JG = 9 Or JG = 10 Then JG = 11
                If JG < 1 Then JG = 1
                M = False
                For L = 1 To UBound(a) - JG
                    k = L + JG
                    If a(L) > a(k) Then
                        ib = a(L)
                        a(L) = a(k)
                        a(k) = ib
                        ibl = ind(L)
                        ind(L) = ind(k)
                        ind(k) = ibl
                        M = True
                    End If
                Next
            Loop
        Catch ex As Exception
        End Try
    End Sub

End Class
