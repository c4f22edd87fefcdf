Imports System.Xml.Serialization

''' <summary>
''' Phase dispersion analysis: each point is binned into Nb phase bins, once for each of Nc covers,
''' and theta is the scatter left within the bins.
''' </summary>
Public Class Period_PDM
    Inherits Period_Base
    Public SumX(,) As Double
    Public Sumn(,) As Double

    Public Overrides Function Component1(ByRef f As Double) As Double
        ' Static, so these keep the last two theta values and the last frequency between calls on
        ' this instance, including from one search into the next.
        Static therme1 As Double
        Static therme2 As Double
        Static therfreq1 As Double

        Try
            Dim j As Integer
            Dim L As Integer
            Dim theta As Double

            ' Each point is counted once per cover, so the starting total is scaled by Nc to match
            ' the Nc bin sums subtracted below.
            Dim varianceOfData As Double = sumsquare * Nc
            DoCalculationsPDM(f)

            For j = 1 To Nb
                For L = 1 To Nc
                    ' Empty bins are skipped to avoid dividing by zero.
                    If Sumn(j, L) <> 0 Then varianceOfData = varianceOfData - SumX(j, L) * SumX(j, L) / Sumn(j, L)
                Next
            Next
            theta = varianceOfData / (divider)
            ''' for frequency search
            If theta > therme1 AndAlso therme1 < therme2 Then ParentPerWin.FindPeakEnd(therfreq1, therme1, PerWindow.SortOrder.SortDescending)
            therme2 = therme1
            therme1 = theta
            therfreq1 = f
            Return theta
        Catch ex As Exception
            MsgBox(My.Resources.srh)
            ThetaError = True
            Return -1
        End Try
    End Function

    Public Sub DoCalculationsPDM(f As Double)

        Try

            Dim j As Integer
            Dim I As Integer
            Dim i0 As Long

            ' A zero Nb or Nc is replaced with 5 bins and 2 covers, and the shared fields keep the
            ' new values.
            If Nb = 0 Then Nb = 5
            If Nc = 0 Then Nc = 2
            ReDim SumX(Nb, Nc)
            ReDim Sumn(Nb, Nc)

            For j = 1 To Nb
                For I = 1 To Nc
                    SumX(j, I) = 0
                    Sumn(j, I) = 0
                Next
            Next

            For i0 = 0 To BigN
                ' Overwrites the stored phase of every observation.
                ParentPerWin.a(i0).phi = CalculatePhase(ParentPerWin.a(i0).jd, f)
                For I = 1 To Nc
                    j = FloorToInt((I - 1) / Nc + ParentPerWin.a(i0).phi * Nb) Mod Nb + 1
                    SumX(j, I) = SumX(j, I) + ParentPerWin.a(i0).mag
                    Sumn(j, I) = Sumn(j, I) + 1

                Next
            Next i0
        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' The frequency CalculateStatMin bins the observations at.
    ''' </summary>
    Public Frequency As Double

    Public Sub SetFrequency(ByVal f As Double)
        Frequency = f
    End Sub

    ''' <summary>
    ''' For a window without its own observation copy (the WWZ map): reads them from
    ''' ParentObsWinForm. Empty settings get 5 bins and 2 covers, and there are never more bins than
    ''' observations.
    ''' </summary>
    Public Sub New_InitNbrBinsUsed()
        If IsNothing(ParentPerWin.a) OrElse ParentPerWin.a.Length = 0 Then GetDataAndSort()
        BigN = ParentPerWin.BigN
        If Nb <= 0 Then Nb = 5
        If Nc <= 0 Then Nc = 2
        If Nb > BigN + 1 Then Nb = CInt(Math.Max(1, BigN + 1))
    End Sub

    ''' <summary>
    ''' Statistics of the observations (mean, extremes) and their phase bins at Frequency, for the
    ''' mean curve of a phase plot. The epoch the caller set is kept.
    ''' </summary>
    Public Sub CalculateStatMin()
        Try
            Dim KeepEpoch As Double = Epoch
            PreCalcStatistics()
            Epoch = KeepEpoch
            DoCalculationsPDM(Frequency)
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

End Class
