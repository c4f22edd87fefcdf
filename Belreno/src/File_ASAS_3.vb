' Connects the program to the ASAS online catalogue. ConifigSearchStringForASAS turns sky
' coordinates into the ASAS identifier form. GetASASFile downloads the light curve for such an
' identifier into a temporary file and returns its path. DownloadASASResult posts the catalogue
' search form and extracts an identifier from the reply. The module fields hold a window set by
' ConnectASASFileToObsWin and the outcome of an asynchronous download taken by
' ASASDownloadStringCompleted; each of the three functions returns False on any exception instead
' of throwing.
Option Compare Text

Imports System.Net
Imports System.Net.Http
Imports System.IO, System.Text

Module File_ASAS_3
    Private aObsWin As ObsWindow
    Private asasdata As String
    Private downloaded As Boolean = False
    ''' <summary>
    ''' Builds an identifier of the form hhmmss±ddmm.m from either two decimal-degree tokens or six
    ''' sexagesimal tokens "h m s d m s". Example: "12 34 56.4 -12 30 30" gives RA "123456", degrees
    ''' "-12" and arcminutes "30.5", so ASASidName = "123456-1230.5". Fewer than six usable tokens
    ''' or non-numeric values make it return False.
    ''' </summary>
    Public Function ConifigSearchStringForASAS(ConeAsRADecl As String, ByRef ASASidName As String) As Boolean
        Try
            Dim tParams As String()
            Dim tObjRA, tObjRAHour, tObjRAMin, tObjRASec, tObjDeclMin, tObjDeclSec As String
            Dim tObjDeclDegAsDbl As Double
            Dim tDoesDeclDegStartsWithMinusSign As Boolean
            tParams = RemoveExtraSpacesFromString(ConeAsRADecl).Trim.Split(" ")
            ' For decimal input, RA degrees divided by 15 become hours, and colons become spaces
            ' so both input forms continue with six tokens.
            If tParams.Length = 2 Then
                Dim aRAString As String = RAorDeclStringfromDouble(CDbl(tParams(0)) / 15, 2)
                Dim aDeclString As String = RAorDeclStringfromDouble(CDbl(tParams(1)), 2)
                aRAString = Replace(aRAString, ":", " ")
                aDeclString = Replace(aDeclString, ":", " ")
                tParams = (aRAString & " " & aDeclString).Trim.Split(" ")
            End If
            tObjRAHour = tParams(0)
            If tObjRAHour.Length = 1 Then
                tObjRAHour = "0" & tObjRAHour
            End If
            tObjRAMin = tParams(1)
            If tObjRAMin.Length = 1 Then
                tObjRAMin = "0" & tObjRAMin
            End If
            ' RA seconds are rounded to whole seconds, which can produce "60".
            tObjRASec = Math.Round(CDbl(tParams(2)), 0).ToString
            If tObjRASec.Length = 1 Then
                tObjRASec = "0" & tObjRASec
            End If
            ' A rounded 60 carries upward: "23 59 59.7" gives 00 seconds, 00 minutes and hour (23
            ' + 1) Mod 24 = 0, so the RA part is "000000".
            If tObjRASec = "60" Then
                tObjRASec = "00"
                tObjRAMin = (CInt(tObjRAMin) + 1).ToString("00")
                If tObjRAMin = "60" Then
                    tObjRAMin = "00"
                    tObjRAHour = ((CInt(tObjRAHour) + 1) Mod 24).ToString("00")
                End If
            End If
            tObjRA = tObjRAHour & tObjRAMin & tObjRASec
            tObjDeclDegAsDbl = DeclDegMinSecToDouble(tParams(3) & " " & tParams(4) & " " & tParams(5))
            ' Only the fractional degrees are kept and turned into arcminutes with one decimal.
            ' The input's minutes and seconds enter solely through this value, so tObjDeclSec
            ' holds arcminutes and tObjDeclMin holds whole degrees.
            Dim tDeclDifference As Double = Math.Abs(tObjDeclDegAsDbl) - Int(Math.Abs(tObjDeclDegAsDbl))
            tObjDeclSec = Math.Round(tDeclDifference * 60, 1).ToString
            If InStr(tObjDeclSec, ".") = 0 Then
                tObjDeclSec = tObjDeclSec & ".0"
            End If
            ' Pads to two integer digits: "5.0" becomes "05.0".
            If tObjDeclSec.Length = 3 Then
                tObjDeclSec = "0" & tObjDeclSec
            End If
            ' A fraction rounding to 60.0 carries one degree away from zero and keeps a negative
            ' sign: "-12 59 58" becomes "-13" and "00.0".
            If tObjDeclSec = "60.0" Then
                tObjDeclSec = "00.0"
                If Left(tParams(3), 1) = "-" Then
                    tParams(3) = "-" & (Math.Abs(CInt(tParams(3))) + 1).ToString
                Else
                    tParams(3) = (CInt(tParams(3)) + 1).ToString
                End If
            End If
            tObjDeclMin = tParams(3)
            ' The sign is read from the text so "-0" stays negative. A negative degree gets a zero
            ' after the sign ("-5" to "-05"); a positive one is padded and prefixed ("5" to
            ' "+05").
            tDoesDeclDegStartsWithMinusSign = (Left(tParams(3), 1) = "-")
            If tDoesDeclDegStartsWithMinusSign Then
                If tObjDeclMin.Length = 2 Then
                    tObjDeclMin = "-0" & Mid(tObjDeclMin, 2, 1)
                End If
            Else ' does not start with minus
                If tObjDeclMin.Length = 1 Then
                    tObjDeclMin = "0" & tObjDeclMin
                End If
                If Left(tObjDeclMin, 1) <> "+" Then
                    tObjDeclMin = "+" & tObjDeclMin
                End If
            End If
            ASASidName = tObjRA & tObjDeclMin & tObjDeclSec

            Return True
        Catch ex As Exception

            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fetches the catalogue file for an identifier with a GET request and saves the whole reply
    ''' body as text, returning the path in FileName. HttpWebRequest.GetResponse throws on error
    ''' status codes, so a network failure or error reply ends in False before any file is written.
    ''' </summary>
    Public Function GetASASFile(ASASIdName As String, ByRef FileName As String) As Boolean
        Try
            Dim tAddress As String
            Dim HttpWReq As Net.HttpWebRequest
            Dim HttpWResp As Net.HttpWebResponse
            Dim HttpWRespStream As IO.Stream
            tAddress = ASASWebAddress & ASASIdName & ASASFileExt

            HttpWReq = WebRequest.Create(New Uri(tAddress))
            HttpWReq.Method = WebRequestMethods.Http.Get
            HttpWReq.Accept = htmlAcceptContentType
            Dim tResult As String
            HttpWResp = HttpWReq.GetResponse
            Using HttpWResp
                HttpWRespStream = HttpWResp.GetResponseStream
                Using vStreamReader As New StreamReader(HttpWRespStream)
                    ' read to the end of stream
                    tResult = vStreamReader.ReadToEnd
                End Using
            End Using
            ' Path.GetTempPath ends with a directory separator, so appending the random name
            ' directly yields a file inside the temporary folder.
            FileName = Path.Combine(Path.GetTempPath()) & GenerateRandomAlphanumericString() & ASASFileExt
            File.WriteAllText(FileName, tResult)
            Return True
        Catch ex As Exception

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Posts the catalogue search form for eventname with cooknum as the search cookie; on success
    ''' result is replaced by the identifier found in the reply. The form requests an identifier
    ''' query on the asas3 archive in filter V with photometry and download set.
    ''' </summary>
    Private Function DownloadASASResult(ASASAdress As String, eventname As String, cooknum As String, ByRef result As String) As Boolean
        Try
            Dim httpClient As New HttpClient()

            Dim myHttpWebRequest As HttpWebRequest = WebRequest.Create(ASASAdress)
            myHttpWebRequest.Method = HttpMethod.Post.Method
            ' The cookie goes into a new container keyed by the request URI and attached to this
            ' request alone; its expiry lies 1000 days ahead.
            Dim myCookie As New Cookie
            myCookie.Name = ASASsearchCookieKey
            myCookie.Value = cooknum
            myCookie.Expires = Today.AddDays(1000)
            ' Create the Cookie Container.
            Dim myCookieContainer As New CookieContainer
            ' Add the cookie to the container/collection for the url.
            myCookieContainer.Add(New Uri(ASASAdress), myCookie)
            myHttpWebRequest.CookieContainer = myCookieContainer

            myHttpWebRequest.ContentType = ASASSearchHeadContentType
            myHttpWebRequest.UserAgent = ASASSearchHeadUserAgent
            myHttpWebRequest.Accept = ASASSearchAcceptContentType
            myHttpWebRequest.Referer = ASASSearchHeadRefererContent

            Dim dictionary As New Dictionary(Of String, String)
            dictionary.Add(ASASEventNameKey, eventname)
            dictionary.Add(ASASAddFilterKey, "2")
            dictionary.Add(ASASQueryByASASIDKey, ASASSearchQueryByASASidFlag)
            dictionary.Add(ASASVisualToolKey, ASASSearchVisualToolFlag)
            dictionary.Add(ASASPhotometryKey, ASASSearchPhotometryFlag)
            dictionary.Add(ASASFilterKey, ASASSearchFilterFlag)
            dictionary.Add(ASASFrameKey, "0")
            dictionary.Add(ASASGroupKey, ASASSearchGroupFlag)
            dictionary.Add(ASASArchiveKey, ASASSearchArchiveFlag)
            dictionary.Add(ASASDownloadKey, ASASSearchDownloadFlag)
            dictionary.Add(ASASSubmitKey, ASASSearchSubmitFlag)

            ' The body is copied into the request stream, and the Using block closes that stream
            ' before GetResponse sends the request; Wait makes the asynchronous copy finish first.
            Dim formContent = New FormUrlEncodedContent(dictionary)

            Using dataStream As Stream = myHttpWebRequest.GetRequestStream
                formContent.CopyToAsync(dataStream).Wait()
            End Using
            Using myWebResponse As WebResponse = myHttpWebRequest.GetResponse()
                Dim ReceiveStream As Stream = myWebResponse.GetResponseStream()
                Using sr As New StreamReader(ReceiveStream)

                    result = sr.ReadToEnd()
                End Using
            End Using

            'check if asasid searh succeeded
            If InStr(result, ASASAsasIdNotFound, CompareMethod.Text) <> 0 Then
                ' Reached only when the reply contains "asas_id". The value FindTagValue returns
                ' for that tag loses its first three characters, the " = " of "asas_id = <id>
                ' ...", and is cut at its first space: " = 123456-1230.5 V" leaves
                ' "123456-1230.5". With no space left, Mid gets a negative length and the
                ' exception path returns False.
                Dim startpos As Long = InStr(result, TextIfASASIdNotFound, CompareMethod.Text)
                Dim tAsasIDString As String = Base.FindTagValue(result, Left(result, startpos - 1))
                tAsasIDString = Mid(FindTagValue(tAsasIDString, ASASAsasIdStartTag), 4)
                Dim tPos As Long = InStr(tAsasIDString, " ", CompareMethod.Text)
                result = Mid(tAsasIDString, 1, tPos - 1)
            Else
                ' A reply without "asas_id" is a failed search; result then still holds the raw
                ' reply text.
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Only this method sets the module field aObsWin.
    ''' </summary>
    Public Sub ConnectASASFileToObsWin(mParentObsWin As ObsWindow)
        aObsWin = mParentObsWin
    End Sub
    ''' <summary>
    ''' Has the WebClient.DownloadStringCompleted signature. Only a download that was neither
    ''' cancelled nor failed sets downloaded and stores the text in asasdata; after a failure both
    ''' keep their previous values.
    ''' </summary>
    Private Sub ASASDownloadStringCompleted(sender As Object, e As DownloadStringCompletedEventArgs)
        If Not e.Cancelled AndAlso e.Error Is Nothing Then
            downloaded = True
            asasdata = e.Result
        End If
    End Sub

    ' The id reply is read as text; the search form is posted URL-encoded.
    Private Const htmlAcceptContentType As String = "text/html"
    Private Const ASASSearchHeadContentType As String = "application/x-www-form-urlencoded"
    Private Const ASASSearchAcceptContentType As String = "text/html"

    ' The ASAS catalogue search form (DownloadASASResult): its cookie, headers, field names and values.
    Private Const ASASsearchCookieKey As String = "asas_search"
    Private Const ASASSearchHeadUserAgent As String = "Mozilla/5.0 (compatible; Belreno)"
    Private Const ASASSearchHeadRefererContent As String = "http://www.astrouw.edu.pl/asas/?page=aasc"
    Private Const ASASEventNameKey As String = "eventname"
    Private Const ASASAddFilterKey As String = "addfilter"
    Private Const ASASQueryByASASIDKey As String = "querybyasasid"
    Private Const ASASVisualToolKey As String = "visualtool"
    Private Const ASASPhotometryKey As String = "photometry"
    Private Const ASASFilterKey As String = "filter"
    Private Const ASASFrameKey As String = "frame"
    Private Const ASASGroupKey As String = "group"
    Private Const ASASArchiveKey As String = "archive"
    Private Const ASASDownloadKey As String = "download"
    Private Const ASASSubmitKey As String = "submit"
    Private Const ASASSearchQueryByASASidFlag As String = "1"
    Private Const ASASSearchVisualToolFlag As String = "0"
    Private Const ASASSearchPhotometryFlag As String = "1"
    Private Const ASASSearchFilterFlag As String = "V"
    Private Const ASASSearchGroupFlag As String = "0"
    Private Const ASASSearchArchiveFlag As String = "asas3"
    Private Const ASASSearchDownloadFlag As String = "1"
    Private Const ASASSearchSubmitFlag As String = "Search"
    ' A reply that found the star holds, after "<pre>", a line "asas_id = <id> ...".
    Private Const ASASAsasIdNotFound As String = "asas_id"
    Private Const TextIfASASIdNotFound As String = "<pre>"
    Private Const ASASAsasIdStartTag As String = "asas_id"

    ''' <summary>
    ''' "d m s" as decimal degrees: "-5 30 0" gives -5.5. The sign of the degree token applies to
    ''' the whole value, also for "-0".
    ''' </summary>
    Private Function DeclDegMinSecToDouble(ByVal DegMinSec As String) As Double
        Dim Parts As String() = RemoveExtraSpacesFromString(DegMinSec).Split(" "c)
        ' The degree token's absolute value is used before minutes and seconds are added, and the
        ' sign is applied once at the end; adding 0.5 to a signed -5 would give -4.5 instead of
        ' -5.5.
        Dim Value As Double = Math.Abs(CDbl(Parts(0))) + CDbl(Parts(1)) / 60.0 + CDbl(Parts(2)) / 3600.0
        Return If(Left(Parts(0), 1) = "-", -Value, Value)
    End Function
End Module
