' Stand-in for the survey archives on the internet: the program's web requests for "http://" and
' "https://" addresses, registered in its .config file (see README), are sent to the SurveyServer
' stub at the address of the appSetting "SurveyServer" as http://127.0.0.1:PORT/<host>/<path and query>.
Imports System.Net

Public Class SurveyRedirect
    Implements IWebRequestCreate

    Private ReadOnly Server As String

    Public Sub New()
        Me.New(System.Configuration.ConfigurationManager.AppSettings("SurveyServer"))
    End Sub

    Public Sub New(server As String)
        Me.Server = server.TrimEnd("/"c)
    End Sub

    ' WebRequest.CreateHttp looks up only the scheme ("http:"), which the framework's own creator
    ' keeps; addresses on this machine are left as they are.
    Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
        If uri.IsLoopback Then Return WebRequest.CreateHttp(uri)
        Return WebRequest.CreateHttp(Server & "/" & uri.Host & uri.PathAndQuery)
    End Function

End Class
