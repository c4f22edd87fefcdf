''' <summary>
''' Box-fitting search for transit-like dips. ConditionalOverride sets window limits in bins
''' (minbin, maxbin) and in points (mintr), resets best and sizes the bin arrays. For each
''' frequency, Component1 folds every point into Nb phase bins, summing counts and deviations from
''' mean_mag. It then tries every window of consecutive bins, wrapping past phase 1, and returns the
''' square root of the largest mean²/(p(N-p)). When that reaches the best so far, the window's bins,
''' phases, fractional length and depth go to ParentPerWin. Period_AoVTransit switches Period_AoV to
''' its single-window transit statistic.
''' </summary>
Public Class Period_EEBLS
    Inherits Period_Base
    Dim minbin As Long
    Dim maxbin As Long
    Dim mintr As Long
    Dim iArray() As Long
    Dim sArray() As Double
    Dim best As Double
    Public in1 As Long
    Public in2 As Long
    Public qtran As Double
    Public depth As Double

    Public Overrides Function Component1(ByRef f As Double) As Double
        Static bestdefuse1 As Double
        Static bestdefuse2 As Double
        Static bestfreq1 As Double

        Try

            Dim s As Double
            Dim j5 As Long
            Dim r As Double
            Dim bin As Integer
            Dim kbin As Integer
            Dim jbin As Integer
            Dim rn As Double
            Dim p As Double
            Dim s3 As Double
            Dim kin1 As Long
            Dim kin2 As Long
            Dim mean As Double
            Dim nfin As Double
            Dim bls As Double
            Dim newbls As Boolean
            Dim r3 As Double
            Dim i As Long
            Dim j As Integer
            Dim l As Integer

            For l = 1 To Nb
                sArray(l) = 0
                iArray(l) = 0
            Next l
            For i = 0 To BigN

                r = f * (ParentPerWin.a(i).jd - ParentPerWin.a(0).jd)
                r = r - Int(r)
                ' Example: Nb=100 and a phase of 0.237 land in bin 1+23=24; bins run 1..Nb.
                j5 = 1 + Int(Nb * r)
                iArray(j5) = iArray(j5) + 1
                sArray(j5) = sArray(j5) + ParentPerWin.a(i).mag - mean_mag
            Next i

            ' Bins Nb+1..Nb+maxbin repeat the first maxbin bins so a window may run past phase 1
            ' into phase 0.
            For j = Nb + 1 To Nb + maxbin
                bin = j - Nb
                iArray(j) = iArray(bin)
                sArray(j) = sArray(bin)
            Next j
            s = 0
            For kbin = 1 To Nb
                mean = 0
                rn = 0
                nfin = 0
                ' Each window starts at kbin and grows to at most maxbin+1 bins; rn counts bins,
                ' nfin points and mean the summed deviations.
                jbin = kbin + maxbin
                For i = kbin To jbin
                    rn = rn + 1
                    nfin = nfin + iArray(i)
                    mean = mean + sArray(i)
                    If rn >= minbin Then
                        If nfin >= mintr Then
                            p = nfin
                            ' Squared summed deviation over p(N-p) is larger for a window holding
                            ' many points far from the mean.
                            bls = mean * mean / (p * (BigN - p))
                            If bls >= s Then
                                s = bls
                                kin1 = kbin
                                kin2 = i
                                r3 = p
                                s3 = mean
                            End If
                        End If
                    End If
                Next i
            Next kbin
            s = SquareRoot(s)
            newbls = False
            Component1 = s
            ' best persists across calls until ConditionalOverride resets it, so ParentPerWin
            ' holds only the strongest window found so far.
            If s >= best Then
                best = s
                newbls = True
            End If


            If newbls = True Then
                in1 = kin1
                in2 = kin2
                qtran = r3 / BigN
                ' qtran is the fraction of points inside the window; depth rescales the window's
                ' summed deviation by the same counts.
                depth = Math.Abs(s3 * BigN / (r3 * (BigN - r3)))

                ParentPerWin.qtran = qtran
                ParentPerWin.depth = depth
                ParentPerWin.EEBLS_in = in1
                ParentPerWin.EEBLS_out = in2
                ParentPerWin.EEBLS_inPhase = getphase(in1, f)
                ParentPerWin.EEBLS_outPhase = getphase(in2, f)
            End If

            ' A wrapped window can end past Nb, so its end bin is folded back into 1..Nb.
            If in2 > Nb Then
                in2 -= Nb
                ParentPerWin.EEBLS_out = in2
            End If

            ''' for frequency search
            If Component1 < bestdefuse1 And bestdefuse1 >= bestdefuse2 Then
                ParentPerWin.FindPeakEnd(bestfreq1, bestdefuse1, PerWindow.SortOrder.SortAscending)

            End If
            bestdefuse2 = bestdefuse1
            bestdefuse1 = Component1
            bestfreq1 = f

        Catch ex As Exception

            MsgBox(My.Resources.lev)
            ThetaError = True
            Return -1

        End Try

    End Function
    ''' <summary>
    ''' Returns the phase of the first observation, in array order, that falls in the given bin at
    ''' this frequency, or 9.99E+101 if none does; bins above Nb are folded back first.
    ''' </summary>
    Private Function getphase(binNumber As Integer, frequency As Double) As Double
        Try
            If binNumber > Nb Then binNumber -= Nb

            For j As Long = 0 To BigN
                Dim variable As Double = frequency * (ParentPerWin.a(j).jd - ParentPerWin.a(0).jd)
                variable -= Int(variable)
                Dim bvo As Long = 1 + Int(Nb * variable)
                If bvo = binNumber Then

                    Return variable
                End If
            Next
            Return 9.99E+101
        Catch ex As Exception
        End Try
    End Function

    Public Overrides Sub ConditionalOverride(firstfreq As Double, lastfreq As Double, mResolution As Double)

        Try
            ' Example: Nb=200, MinFrac=0.01 and MaxFrac=0.1 give minbin 2 and maxbin 21; with 300
            ' points mintr is 3, raised to 5.
            minbin = Int(MinFrac * Nb)
            If minbin < 1 Then
                minbin = 1
            End If
            maxbin = Int(MaxFrac * Nb) + 1
            mintr = Int((BigN + 1) * MinFrac)
            If mintr < 5 Then
                mintr = 5

            End If
            best = 0
            ' Sized for Nb bins plus maxbin wrap-around copies.
            ReDim sArray(Nb + maxbin)
            ReDim iArray(Nb + maxbin)
        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

End Class

Public Class Period_AoVTransit
    Inherits Period_AoV

    Public Overrides Function Component1(ByRef f As Double) As Double
        ' Set before each call so the base class takes its transit branch.
        Transits = True
        Return MyBase.Component1(f)
    End Function
End Class
