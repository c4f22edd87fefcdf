''' <summary>
''' Tracks successive Component1 values across calls and reports the previous frequency to
''' FindPeakEnd when the value drops after rising or holding. Errors show a message, set ThetaError
''' and return -1.
''' </summary>
Public Class Period_ModifiedZ
    Inherits Period_Base

    Private lastTheta As Double
    Private prevTheta As Double
    Private lastFreq As Double

    Public Overrides Function Component1(ByRef f As Double) As Double
        Try

            Dim r As Double
            If (r < lastTheta And lastTheta >= prevTheta) Then ParentPerWin.FindPeakEnd(lastFreq, lastTheta, PerWindow.SortOrder.SortAscending)
            prevTheta = lastTheta
            lastTheta = r
            lastFreq = f
            Return r
        Catch ex As Exception
            MsgBox(d.hhw)
            ThetaError = True
            Return -1
        End Try
    End Function

End Class
