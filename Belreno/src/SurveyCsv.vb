Imports System.Net

''' <summary>
''' Search and light-curve downloads of the surveys that answer plain CSV with one header line.
''' </summary>
Public NotInheritable Class SurveyCsv

    ''' <summary>
    ''' Rows of trimmed comma-separated fields; the header lines and blank lines are dropped.
    ''' </summary>
    Public Shared Function ReadRows(csv As String, Optional headerLines As Integer = 1) As List(Of String())
        Return csv.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).
            Where(Function(l) l.Trim.Length > 0).Skip(headerLines).
            Select(Function(l) l.Split(","c).Select(Function(f) f.Trim.Trim(""""c)).ToArray()).ToList()
    End Function

    ''' <summary>
    ''' Downloads a search reply and turns each row into a record; makeRecord returns Nothing for a
    ''' row it does not take. A failed download or row sets LOAD_FAILED and ErrorMsg.
    ''' </summary>
    Public Shared Function Search(Of T)(url As String, ra As Double, dec As Double, radius As Double, makeRecord As Func(Of String(), T)) As AstroSurveySearchResult(Of T)
        Dim sres As New AstroSurveySearchResult(Of T) With {.RAcenter = ra, .DECcenter = dec, .Radius = radius}
        Try
            sres.Records.AddRange(ReadRows(WebUtil.GetStringFromUrl(url, "GET")).Select(makeRecord).Where(Function(r) r IsNot Nothing))
            sres.Status = SurveyRequestStatus.LOAD_SUCCESS
        Catch ex As Exception
            sres.ErrorMsg = ex.Message
            sres.Status = SurveyRequestStatus.LOAD_FAILED
        End Try
        Return sres
    End Function

    ''' <summary>
    ''' Downloads a light curve; makeRow turns a reply row into a "time,value,error[,code]" row or
    ''' Nothing to drop it.
    ''' </summary>
    Public Shared Function LoadLightCurve(url As String, title As String, notes As String, makeRow As Func(Of String(), String)) As AstroSurveyRecord(Of LightCurveCsvModel)
        Dim rec As New AstroSurveyRecord(Of LightCurveCsvModel)
        rec.LC.Title = title
        rec.LC.Notes = notes
        Try
            rec.LC.InitFromText(ToText(ReadRows(WebUtil.GetStringFromUrl(url, "GET")), makeRow), False)
            rec.Status = SurveyRequestStatus.LOAD_SUCCESS
        Catch ex As Exception
            rec.ErrorMsg = ex.Message
            rec.Status = SurveyRequestStatus.LOAD_FAILED
        End Try
        Return rec
    End Function

    Public Shared Function ToText(rows As List(Of String()), makeRow As Func(Of String(), String)) As Text.StringBuilder
        Dim sb As New Text.StringBuilder
        For Each row In rows
            Dim line = makeRow(row)
            If line IsNot Nothing Then sb.AppendLine(line)
        Next
        Return sb
    End Function

    Public Shared Function Q(value As Object) As String
        Return WebUtility.UrlEncode(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
    End Function

End Class
