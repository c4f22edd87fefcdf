Imports System.Text

''' <summary>
''' A light curve as comma-separated rows (time, value, error[, flag or filter]). Rows are kept
''' without spaces, because the readers turn line feeds into spaces and split on spaces.
''' </summary>
Public Class LightCurveCsvModel
    Inherits BaseLightCurveModel

    Public Const NEW_LINE As String = vbLf

    Private ReadOnly mRows As New List(Of String)

    Public Property Title As String = String.Empty
    Public Property Notes As String = String.Empty
    Public Property Extra As New Dictionary(Of String, Object)

    ''' <summary>
    ''' Every row ends with NEW_LINE; an empty light curve gives an empty string.
    ''' </summary>
    Public ReadOnly Property AsCsvString As String
        Get
            Dim sb As New StringBuilder
            For Each row In mRows
                sb.Append(row).Append(NEW_LINE)
            Next
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Reads one row per line, fields separated by commas; blank space around fields and blank
    ''' lines are dropped. Without append the rows read before are replaced.
    ''' </summary>
    Public Sub InitFromText(text As StringBuilder, append As Boolean)
        If Not append Then mRows.Clear()
        For Each line In text.ToString.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            If line.Trim.Length = 0 Then Continue For
            mRows.Add(String.Join(",", line.Split(","c).Select(Function(f) f.Trim.Replace(" ", String.Empty))))
        Next
    End Sub

End Class
