Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Blocking text downloads for the survey providers; TLS 1.0-1.2 are enabled by the providers.
''' </summary>
Public NotInheritable Class WebUtil

    ''' <summary>
    ''' Sends the request with the given method and no body and returns the reply as UTF-8 text.
    ''' Errors are thrown to the caller.
    ''' </summary>
    Public Shared Function GetStringFromUrl(url As String, method As String) As String
        Dim request As HttpWebRequest = WebRequest.Create(url)
        request.Method = method
        Using response As WebResponse = request.GetResponse()
            Using reader As New IO.StreamReader(response.GetResponseStream(), Encoding.UTF8)
                Return reader.ReadToEnd()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Downloads a page and returns the text of all matches of pattern, one after the other.
    ''' </summary>
    Public Shared Function GrabPageDoc(url As String, pattern As String) As String
        Dim sb As New StringBuilder
        For Each m As Match In Regex.Matches(GetStringFromUrl(url, "GET"), pattern)
            sb.Append(m.Value)
        Next
        Return sb.ToString
    End Function

End Class
