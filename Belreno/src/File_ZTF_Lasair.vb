' Looks up objects on the Lasair service and loads their light curves into observation sets.
' ZTF_getID turns an RA, declination and radius cone into one object name, asking the user when
' several come back; ZTF_getCoords reads a position out of an object page;
' ZTF_LoadIntoObsSets_JSON downloads an object's JSON and hands it to ZTF_Lasair_ReadObsFromJSON,
' which splits the points by filter id into a g set and an r set. Every download goes through
' ZTF_getHTMLTextWithWait1, which polls a module flag set by the completion handler while the UI
' keeps processing messages. ZTFInitialize has to run first, because the wait loop and the chooser
' dialog both read the window it stores. Option Compare Text makes =, <> and InStr in this module
' case-insensitive, including the name and magkey comparisons.
Option Compare Text

Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module File_ZTF_Lasair
    ''' <summary>
    ''' Window given to ZTFInitialize; its cancel flag ends the download wait and its form owns the
    ''' chooser dialog, so downloads attempted before ZTFInitialize end in False.
    ''' </summary>
    Private G24_Win As ObsWindow
    ''' <summary>
    ''' Written by webClient_DownloadStringCompleted and read by ZTF_getHTMLTextWithWait1 once
    ''' waitdownload is set; it keeps the last successful response between calls.
    ''' </summary>
    Private G24_ResponseString As String
    ''' <summary>
    ''' Reset to False before each download and set True only by a successful completion event; the
    ''' wait loop polls it.
    ''' </summary>
    Private waitdownload As Boolean = False
    ''' <summary>
    ''' The input is split on commas into RA, declination and radius in that order; fewer than three
    ''' parts raise and the function returns False. The result is True only for a non-empty name, so
    ''' a cancelled chooser gives False.
    ''' </summary>
    Public Function ZTF_getID(ConeAsRADecl As String, ByRef ZTFName As String) As Boolean

        Try

            show_wait_cursor(True, fzd, G24_Win, "")

            Dim MyHWC As New System.Net.WebHeaderCollection
            Dim ConeCoords = ConeAsRADecl.Split(","c)
            Dim RaString As String = fzf & ConeCoords(0)
            Dim DecString As String = fzh & ConeCoords(1)
            Dim RadiusString As String = fzj & ConeCoords(2) & fzl
            ' Starts from the default token and takes the user's setting only when it is
            ' non-blank; any error reading the setting is ignored and the default stays.
            Dim ZTF_Lasair_UserToken As String = fzn
            Try
                If Belreno.PM.MainLevel.ZTFLasairUserToken.Trim.Length > 0 Then _
                                        ZTF_Lasair_UserToken = Belreno.PM.MainLevel.ZTFLasairUserToken
            Catch ex As Exception
            End Try
            Dim TokenString As String = fzp & ZTF_Lasair_UserToken & fzr
            Dim MyUrl As String = fzt & RaString & DecString & RadiusString & TokenString
            Dim ID As String
            Dim MyNames() As String
            If Not ZTF_getHTMLTextWithWait1(MyUrl, ID, MyHWC) Then
                show_wait_cursor(False, "", Nothing, "")
                Return False
            End If
            show_wait_cursor(False, "", Nothing, "")

            ' Scans the response token by token: whenever a value token's path contains fzv, the
            ' following token is read and its value kept as a name. MyNames is resized to
            ' NameCount each time, so it always has one unused slot at the end; two hits give
            ' NameCount 2 and three slots.
            Dim NamesRead As JsonTextReader = New JsonTextReader(New StringReader(ID))
            Dim NameCount As Integer = 0
            While NamesRead.Read()
                If NamesRead.Value IsNot Nothing Then
                    If (NamesRead.Path.Contains(fzv)) Then
                        NameCount += 1
                        NamesRead.Read()
                        ReDim Preserve MyNames(NameCount)
                        MyNames(NameCount - 1) = CStr(NamesRead.Value)
                    End If
                End If
            End While
            show_wait_cursor(False, "", Nothing, "")

            ' With no hits MyNames is still Nothing, so indexing it raises and the catch returns
            ' False; a single hit is taken directly without the dialog.
            If NameCount > 1 Then
                ZTFName = ZTF_ChooseObjIDFromCone(MyNames)
            Else
                ZTFName = MyNames(0)
            End If

            Return (ZTFName.Length > 0)

        Catch ex As Exception
            show_wait_cursor(False, "", Nothing, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Names comes from ZTF_getID with one trailing unused slot, so Names.Count - 1 is the number
    ''' of hits shown in the title. Returns "" when the dialog is not confirmed; if anything raises,
    ''' the String result is left as Nothing, which makes the caller's Length check raise into its
    ''' own catch and return False.
    ''' </summary>
    Private Function ZTF_ChooseObjIDFromCone(Names() As String) As String
        Try
            Dim CFOSelector As New ZTFLasairObjectSelector
            Dim listofnames As New List(Of String)
            For Each entry As String In Names
                listofnames.Add(entry)
            Next
            CFOSelector.Text = (Names.Count - 1).ToString & fzx
            CFOSelector.ObjectNames_CB.DataSource = listofnames
            CFOSelector.StartPosition = FormStartPosition.CenterParent 'Otherwise the form is hidden somewhere
            ' Preselects the first name so the combo box never starts empty.
            CFOSelector.ObjectNames_CB.SelectedIndex = 0
            If CFOSelector.ShowDialog(G24_Win.ObsWinForm) = DialogResult.OK Then Return CFOSelector.SelectedName
            Return "" 'return "" because the function messes up otherwise
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Takes the first parenthesised group after the marker gad in the page and reads its first two
    ''' comma-separated values as degrees, e.g. "123.4,-5.6" gives RA 123.4 and Dec -5.6. Returns
    ''' False when the download fails, the marker is absent, no ")" follows (Left with -1 raises) or
    ''' a value is not numeric.
    ''' </summary>
    Public Function ZTF_getCoords(ConvName As String, ByRef RADegrees As Double, ByRef DECdegrees As Double) As Boolean

        Try
            Dim Url As String = fzz & ConvName & "/"

            show_wait_cursor(True, gab, G24_Win, "")
            Dim MyHWC As New System.Net.WebHeaderCollection
            Dim ResultText As String
            If Not ZTF_getHTMLTextWithWait1(Url, ResultText, MyHWC) Then
                show_wait_cursor(False, "", Nothing, "")
                Return False
            End If
            show_wait_cursor(False, "", Nothing, "")

            Dim xs As String = gad
            ' vbTextCompare makes the marker search case-insensitive; InStr is 1-based and returns
            ' 0 when nothing is found.
            Dim i As Integer = InStr(ResultText, xs, vbTextCompare)
            If i < 1 Then Return False
            set_wait_cursor(True)

            ResultText = Mid(ResultText, i)
            ResultText = RemoveSubstrFrom(ResultText, xs & "(")
            Dim j As Integer = InStr(ResultText, ")", vbTextCompare)
            ResultText = Left(ResultText, j - 1)
            Dim Antwort = ResultText.Split(","c)
            RADegrees = CDbl(Antwort(0))
            DECdegrees = CDbl(Antwort(1))
            set_wait_cursor(False)
            Return True
        Catch ex As Exception
            show_wait_cursor(False, "", Nothing, "")
            set_wait_cursor(False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Starts an asynchronous download and waits on the UI thread, calling Application.DoEvents
    ''' every 0.1 s so the window stays responsive and the completion event can be delivered. Result
    ''' and MyHWC are written only on the True path.
    ''' </summary>
    Private Function ZTF_getHTMLTextWithWait1(Adresse As String, ByRef Result As String, ByRef MyHWC As System.Net.WebHeaderCollection) As Boolean

        Try
            Dim uri As New System.Uri(Adresse)
            Dim webClient As New System.Net.WebClient()
            ' Sets the process-wide protocol to TLS 1.2 before the request is made.
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            AddHandler webClient.DownloadStringCompleted, AddressOf webClient_DownloadStringCompleted
            ' Cleared before the download starts so a flag left over from an earlier call cannot
            ' end this wait immediately.
            waitdownload = False
            set_wait_time(20)
            webClient.DownloadStringAsync(uri)
            ' A failed or cancelled download never sets waitdownload, so then only
            ' circular_wait_cursor() turning False or the user cancelling ends this loop.
            While Not waitdownload AndAlso circular_wait_cursor() AndAlso Not G24_Win.CircularWaitCursorCanceled
                wait(0.1, False)
                Application.DoEvents()
            End While

            ' When circular_wait_cursor() is False after the loop, the download counts as failed
            ' and the user is shown an error.
            If Not circular_wait_cursor() Then
                show_wait_cursor(False, "", Nothing, "")
                MsgBox("Connection to ZTF Lasair website failed", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Error")
                Return False
            End If
            hide_wait_cursor()
            If G24_Win.CircularWaitCursorCanceled Then Return False
            ' Copies the module-level response stored by the completion handler.
            Result = G24_ResponseString
            MyHWC = webClient.ResponseHeaders
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub ZTFInitialize(mParentObsWin As ObsWindow)
        G24_Win = mParentObsWin
    End Sub
    ''' <summary>
    ''' Builds the object URL from gah, the name, gaj and the token, downloads it and parses it into
    ''' the two sets. Returns True once the download succeeds, whatever the parser finds, because
    ''' the parser swallows its own errors; exceptions here are logged and give False.
    ''' </summary>
    Public Function ZTF_LoadIntoObsSets_JSON(ByRef rObsSet As ObsSet, ByRef gObsSet As ObsSet, ObjectName As String, Optional ApparentMags As Boolean = False) As Boolean

        Try
            show_wait_cursor(True, gaf, G24_Win, "")
            Dim Url As String = gah & ObjectName & gaj
            Dim ZTF_Lasair_UserToken As String = gal
            Try
                If Belreno.PM.MainLevel.ZTFLasairUserToken.Trim.Length > 0 Then _
                   ZTF_Lasair_UserToken = Belreno.PM.MainLevel.ZTFLasairUserToken
            Catch ex As Exception
            End Try

            Dim TokenString As String = gan & ZTF_Lasair_UserToken & gap
            Dim FullUrl As String = Url & TokenString
            Dim MyHWC As New System.Net.WebHeaderCollection
            Dim MyAnswer As String


            If Not ZTF_getHTMLTextWithWait1(FullUrl, MyAnswer, MyHWC) Then
                show_wait_cursor(False, "", Nothing, "")
                Return False
            End If

            show_wait_cursor(False, "", Nothing, "")
            set_wait_cursor(True)
            ZTF_Lasair_ReadObsFromJSON(MyAnswer, rObsSet, gObsSet, ApparentMags)
            set_wait_cursor(False)
            show_wait_cursor(False, "", Nothing, "")

            Return True

        Catch ex As Exception
            show_wait_cursor(False, "", Nothing, "")
            set_wait_cursor(False)
            LogException(ex, False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills only the sets whose Key passes IsValidKey, resetting each such set's obs array first.
    ''' A record is skipped when its name field differs from a valid set's StarName. Entries with
    ''' fid "1" go to gObsSet and fid "2" to rObsSet; other fid values are ignored. An error outside
    ''' the per-record Try leaves the sets as filled so far.
    ''' </summary>
    Public Sub ZTF_Lasair_ReadObsFromJSON(JsonString As String, ByRef rObsSet As ObsSet, ByRef gObsSet As ObsSet, Optional ApparentMags As Boolean = False)

        Try
            Dim MyData As ArrayList = JsonConvert.DeserializeObject(Of ArrayList)(JsonString)

            If IsValidKey(gObsSet.Key) Then
                ReDim gObsSet.obs(0)
            End If
            If IsValidKey(rObsSet.Key) Then
                ReDim rObsSet.obs(0)
            End If
            ' Counters run one ahead: obs is resized to the counter before index counter - 1 is
            ' written, leaving one spare slot that is trimmed after the loop.
            Dim gPointCount As Long = 1
            Dim rPointCount As Long = 1
            For Each record As JToken In MyData
                Dim objectname As String = record.SelectToken(gar)
                If IsValidKey(gObsSet.Key) AndAlso (objectname <> gObsSet.StarName) Then
                    Continue For
                End If
                If IsValidKey(rObsSet.Key) AndAlso (objectname <> rObsSet.StarName) Then
                    Continue For
                End If
                ' An error inside a record's entries skips its remaining entries; points already
                ' added from it stay.
                Try
                    Dim Jsonarray As JArray = record(gat)
                    For Each entry As JObject In Jsonarray
                        Dim myJD As Double = entry(gav)
                        Dim fid As String = entry(gax)
                        Dim mMag, mMagErr As Double
                        Dim mFlux, mFluxErr As Double
                        Dim mMagZP As Double
                        Dim mFlux_orig_ZP, mFluxErr_orig_ZP As Double
                        Dim magkey As String

                        ' With ApparentMags the raw values are read and the magnitude is computed
                        ' later by ZTF_CalcMagNew; otherwise the magnitude is read directly.
                        If ApparentMags Then

                            'Apparent mag
                            mFlux = entry(gaz)
                            mFluxErr = entry(gbb)
                            mFlux_orig_ZP = entry(gbd)
                            mFluxErr_orig_ZP = entry(gbf)
                            mMagZP = entry(gbh)
                            magkey = entry(gbj)
                        Else

                            'Mag is provided
                            mMag = entry(gbl)
                            magkey = entry(gbj)
                            Try
                                mMagErr = entry(gbn)
                            Catch ex As Exception
                                ' A missing or unreadable error is stored as the sentinel
                                ' -9.99E+101.
                                mMagErr = -9.99E+101
                            End Try
                        End If

                        ' Never set True, so every stored point has FainterThan False.
                        Dim mFaintMag As Boolean = False
                        If fid = "1" AndAlso IsValidKey(gObsSet.Key) Then
                            If ApparentMags Then ZTF_CalcMagNew(1, mFlux, mFluxErr, mFlux_orig_ZP, mFluxErr_orig_ZP, mMagZP, magkey, mMag, mMagErr)
                            ReDim Preserve gObsSet.obs(gPointCount)
                            gObsSet.obs(gPointCount - 1).jd = myJD
                            gObsSet.obs(gPointCount - 1).mag = mMag
                            gObsSet.obs(gPointCount - 1).Filter = "P"
                            ' Points default to filter "P"; when magnitudes are read directly, a
                            ' magkey of "f" in either case marks the point "N".
                            If Not ApparentMags AndAlso magkey = "f" Then gObsSet.obs(gPointCount - 1).Filter = "N"
                            gObsSet.obs(gPointCount - 1).Active = True
                            gObsSet.obs(gPointCount - 1).mag_error = mMagErr
                            gObsSet.obs(gPointCount - 1).FainterThan = mFaintMag
                            gObsSet.obs(gPointCount - 1).ObsCode = gbp
                            gObsSet.obs(gPointCount - 1).ObsSetKey = gObsSet.Key
                            gObsSet.SetMinMaxJD(myJD)
                            gObsSet.SetMinMaxMag(mMag)
                            gPointCount += 1
                        ElseIf fid = "2" AndAlso IsValidKey(rObsSet.Key) Then
                            If ApparentMags Then ZTF_CalcMagNew(2, mFlux, mFluxErr, mFlux_orig_ZP, mFluxErr_orig_ZP, mMagZP, magkey, mMag, mMagErr)
                            ReDim Preserve rObsSet.obs(rPointCount)
                            rObsSet.obs(rPointCount - 1).jd = myJD
                            rObsSet.obs(rPointCount - 1).mag = mMag
                            rObsSet.obs(rPointCount - 1).Filter = "P"
                            If Not ApparentMags AndAlso magkey = "f" Then rObsSet.obs(rPointCount - 1).Filter = "N"
                            rObsSet.obs(rPointCount - 1).Active = True
                            rObsSet.obs(rPointCount - 1).mag_error = mMagErr
                            rObsSet.obs(rPointCount - 1).FainterThan = mFaintMag
                            rObsSet.obs(rPointCount - 1).ObsCode = gbr
                            rObsSet.obs(rPointCount - 1).ObsSetKey = rObsSet.Key
                            rObsSet.SetMinMaxJD(myJD)
                            rObsSet.SetMinMaxMag(mMag)
                            rPointCount += 1
                        End If
                    Next
                Catch ex As Exception
                    Continue For
                End Try
            Next
            ' Drops the spare slot: three r points leave rPointCount at 4, so obs is resized to
            ' upper bound 2 and keeps elements 0 to 2; with no points the upper bound -1 leaves an
            ' empty array.
            If IsValidKey(rObsSet.Key) Then
                ReDim Preserve rObsSet.obs(rPointCount - 2)
                rObsSet.Observer = gbt
            End If
            If IsValidKey(gObsSet.Key) Then
                ReDim Preserve gObsSet.obs(gPointCount - 2)
                gObsSet.Observer = gbv
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Turns two magnitude-style inputs into fluxes relative to a zero point, adds them when magkey
    ''' is "t" or subtracts them when it is "f", and converts the result back into a magnitude with
    ''' the two flux errors combined.
    ''' </summary>
    Private Sub ZTF_CalcMagNew(mFid As Integer, mFlux As Double, mFluxErr As Double, mFlux_orig_ZP As Double,
                               mFluxErr_orig_ZP As Double, mMagZP As Double, magkey As String, ByRef mMag As Double, ByRef mMagErr As Double)

        Dim MAG_ZP As Double
        ' fid 1 uses 26.325; any other fid uses 26.275.
        If mFid = 1 Then
            MAG_ZP = 26.325
        Else
            MAG_ZP = 26.275
        End If

        Dim deltamag As Double = MAG_ZP - mFlux_orig_ZP
        ' The magnitude difference is capped at 12, so factor never exceeds 10^4.8; the same cap
        ' applies to factor2 below.
        If deltamag > 12 Then deltamag = 12
        Dim factor As Double = 10 ^ (0.4 * deltamag)
        Dim flux_Force As Double = mFluxErr_orig_ZP / 1.0857 * factor

        ' A zero point of exactly zero is replaced by the filter's MAG_ZP.
        If mMagZP = 0.0 Then mMagZP = MAG_ZP
        deltamag = mMagZP - mFlux
        If deltamag > 12 Then deltamag = 12
        Dim factor2 As Double = 10 ^ (0.4 * deltamag)
        Dim fluxErrIn As Double = mFluxErr / 1.0857 * factor2

        Dim fluxIn As Double
        ' Example: fid 1, mMagZP 0, mFlux_orig_ZP 20.325 and mFlux 21.325 give factor 10^2.4 ≈
        ' 251.2 and factor2 100; "t" gives fluxIn 351.2 and mMag ≈ 26.325 - 2.5 × 2.546 ≈ 19.96,
        ' "f" gives 151.2 and mMag ≈ 20.88. Any other magkey leaves fluxIn at 0.
        If magkey = "t" Then fluxIn = factor + factor2 Else If magkey = "f" Then fluxIn = factor - factor2
        ' The two flux errors are added in quadrature.
        Dim flux_err As Double = Math.Sqrt((fluxErrIn ^ 2 + flux_Force ^ 2))

        ' A zero or negative combined flux has no logarithm, so the zero point itself becomes the
        ' magnitude and mFluxErr the error.
        If fluxIn > 0 Then
            mMag = mMagZP - 2.5 * Math.Log10(fluxIn)
            mMagErr = flux_err / fluxIn * 1.0857
        Else
            mMag = mMagZP
            mMagErr = mFluxErr
        End If

    End Sub

    ''' <summary>
    ''' Raises the flag and stores the text only when the download was neither cancelled nor failed.
    ''' </summary>
    Private Sub webClient_DownloadStringCompleted(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs)

        If Not e.Cancelled AndAlso e.Error Is Nothing Then
            waitdownload = True
            G24_ResponseString = e.Result
        End If
    End Sub


    ' The module's hidden strings: each is an opaque token, its own name.
    Private Const fzd As String = "fzd"
    Private Const fzf As String = "fzf"
    Private Const fzh As String = "fzh"
    Private Const fzj As String = "fzj"
    Private Const fzl As String = "fzl"
    Private Const fzn As String = "fzn"
    Private Const fzp As String = "fzp"
    Private Const fzr As String = "fzr"
    Private Const fzt As String = "fzt"
    Private Const fzv As String = "fzv"
    Private Const fzx As String = "fzx"
    Private Const fzz As String = "fzz"
    Private Const gab As String = "gab"
    Private Const gad As String = "gad"
    Private Const gaf As String = "gaf"
    Private Const gah As String = "gah"
    Private Const gaj As String = "gaj"
    Private Const gal As String = "gal"
    Private Const gan As String = "gan"
    Private Const gap As String = "gap"
    Private Const gar As String = "gar"
    Private Const gat As String = "gat"
    Private Const gav As String = "gav"
    Private Const gax As String = "gax"
    Private Const gaz As String = "gaz"
    Private Const gbb As String = "gbb"
    Private Const gbd As String = "gbd"
    Private Const gbf As String = "gbf"
    Private Const gbh As String = "gbh"
    Private Const gbj As String = "gbj"
    Private Const gbl As String = "gbl"
    Private Const gbn As String = "gbn"
    Private Const gbp As String = "gbp"
    Private Const gbr As String = "gbr"
    Private Const gbt As String = "gbt"
    Private Const gbv As String = "gbv"
End Module
