''' <summary>
''' Scores one trial frequency for the period search by binning the phased points into a
''' phase-by-magnitude grid and summing an entropy-style term over its cells. Component1 runs once
''' per frequency and keeps the last two scores and the previous frequency in fields, so when the
''' score turns upward after falling, the preceding frequency is passed to ParentPerWin.FindPeakEnd.
''' Bin counts come from ParentPerWin.Nb and Nc, and the points from ParentPerWin.a(0 To BigN).
''' </summary>
Public Class Period_ConditionalEntropy
    Inherits Period_Base

    ''' <summary>
    ''' All start at zero; m_chisquare is the previous call's score, m_lastchisquare the one before
    ''' it, and m_firstFreq the previous call's frequency.
    ''' </summary>
    Private m_chisquare As Double, m_lastchisquare As Double, m_firstFreq As Double

    Public Overrides Sub ConditionalOverride(firstfreq As Double, lastfreq As Double, mResolution As Double)

    End Sub

    Public Overrides Function Component1(ByRef f As Double) As Double

        Try
            Dim mincount As Double = 9.99E+101
            Dim maxcount As Double = -9.99E+101
            Dim NumXBin As Integer = ParentPerWin.Nb
            Dim NumYBin As Integer = ParentPerWin.Nc
            Dim H(0 To NumXBin - 1, 0 To NumYBin - 1) As Integer
            Dim Hs(0 To NumXBin - 1, 0 To NumYBin - 1) As Double
            Dim denominator(0 To NumXBin - 1, 0 To NumYBin - 1) As Double
            Dim numerator(0 To NumXBin - 1, 0 To NumYBin - 1) As Double
            Dim tempscal(BigN) As Double
            Dim scaldatr(BigN) As Double
            Dim PhaseBin(BigN) As Double
            Dim MagBin(BigN) As Double
            Dim Hps(0 To NumYBin - 1) As Double
            Dim Mid_Sub As Integer, Mag_Sub As Integer
            Dim Hp(0 To NumYBin - 1) As Integer
            Dim thetorCount As Integer
            Dim sum As Double
            Dim y As Integer, z As Integer
            Dim j As Long

            'determine the minimum and maximum mags in the array
            For j = 0 To BigN
                tempscal(j) = Frac(ParentPerWin.a(j).jd * f)
                mincount = Minimum(mincount, ParentPerWin.a(j).mag)
                maxcount = Maximum(maxcount, ParentPerWin.a(j).mag)
            Next
            'normalize the magnitudes
            maxcount = maxcount - mincount
            For j = 0 To BigN
                scaldatr(j) = (ParentPerWin.a(j).mag - mincount) / maxcount
            Next

            'now populate a 2-D histogram array
            For j = 0 To BigN
                ' Mod keeps a phase of exactly 1 inside the array, in bin 0; a scaled
                ' magnitude of exactly 1 is kept in the top bin.
                PhaseBin(j) = Int(NumXBin * tempscal(j)) Mod NumXBin
                MagBin(j) = Math.Min(Int(NumYBin * scaldatr(j)), NumYBin - 1)
            Next

            ' With 10 phase bins and 5 magnitude bins, a phase of 0.37 lands in column 3, and a
            ' scaled magnitude of 1 gives Int 5, clipped to row 4.
            For j = 0 To BigN
                Mid_Sub = CInt(PhaseBin(j))
                Mag_Sub = CInt(MagBin(j))
                H(Mid_Sub, Mag_Sub) += 1
            Next j
            'Sum the Hp
            thetorCount = 0
            ' Hp(y) counts the points in magnitude row y across all phase columns; thetorCount
            ' ends as the total number of points binned.
            For y = 0 To NumYBin - 1
                For z = 0 To NumXBin - 1
                    Hp(y) += H(z, y)
                Next z
                thetorCount += Hp(y)
            Next y
            'calculate H, Hx, Hy
            For z = 0 To NumXBin - 1
                For y = 0 To NumYBin - 1
                    Hs(z, y) = H(z, y) / thetorCount
                Next y
            Next z

            For y = 0 To NumYBin - 1
                Hps(y) = Hp(y) / thetorCount
            Next

            ' Empty cells get denominator 1 only to avoid dividing by zero; their Hs is 0, so they
            ' add nothing to the sum.
            For z = 0 To NumXBin - 1
                For y = 0 To NumYBin - 1
                    If Hs(z, y) = 0 Then
                        denominator(z, y) = 1
                    Else
                        denominator(z, y) = Hs(z, y)
                    End If
                Next
            Next

            For z = 0 To NumXBin - 1
                For y = 0 To NumYBin - 1
                    ' Each cell adds p(z,y) × ln(p_y / p(z,y)), where p_y is the row share held in
                    ' Hps.
                    numerator(z, y) = Hs(z, y) * Math.Log(Hps(y) / denominator(z, y))
                Next
            Next

            For z = 0 To NumXBin - 1
                For y = 0 To NumYBin - 1
                    sum += numerator(z, y)
                Next
            Next

            ' The previous score is a local minimum when it fell below the one before it and the
            ' current score rises above it; scores 0.9, 0.7, 0.8 report the frequency that gave
            ' 0.7.
            If sum > m_chisquare AndAlso m_chisquare < m_lastchisquare Then
                ParentPerWin.FindPeakEnd(m_firstFreq, m_chisquare, PerWindow.SortOrder.SortDescending)
            End If
            m_lastchisquare = m_chisquare
            m_chisquare = sum
            m_firstFreq = f
            Return sum
        Catch ex As Exception
            ' On any error the user sees grs, ThetaError is set and -1 is returned as the score.
            MsgBox(grs)
            ThetaError = True
            Return -1
        End Try
    End Function

    Public Overrides Sub Overriden()

    End Sub

    Private Const grs As String = "grs"
End Class
