' Fetches a light curve for a sky position. CSDR2_Import turns an "RA Dec radius" string into a
' multipart POST, searches the HTML reply for a link to a CSV file, downloads that file
' asynchronously into the temp folder, and reads it through Excel interop. CSDR2_ObjectsFound
' lists the distinct IDs in the file, and the user picks one when there are several.
' CSDR2_ReadCSVexcel collects that ID's rows, and CSDR2_ImportIntern copies them into the ObsSet.
' CSDR2_Init must run first, because the wait dialog and the selector use ParentObsWin as their
' parent. Option Compare Text makes the string comparisons case-insensitive.
Option Compare Text

Module File_CSDR2
	
	''' <summary>
	''' Token built into the request's content type, into every part separator and into the closing
	''' trailer, so all three use the same value.
	''' </summary>
	Dim CSDR2_Url As String = d.fot
	''' <summary>
	''' Shared between the download handler and the polling loop in CSDR2_Import: set only on a
	''' successful download, and reset before each one.
	''' </summary>
	Dim CSDR2_DownloadComplete As Boolean = False
	''' <summary>
	''' One CSV row for the chosen ID: time as MJD, magnitude and magnitude error.
	''' </summary>
	Private Structure CSDR2_Observation
		Dim mjd As Double
		Dim mag As Double
		Dim mag_error As Double
	End Structure
	Private ParentObsWin As ObsWindow
	Sub CSDR2_Init(ByVal mParentObsWin As ObsWindow)
		
		ParentObsWin = mParentObsWin
		
	End Sub
	
	''' <summary>
	''' ObjectName needs at least three space-separated numbers: RA and Dec in degrees, then a
	''' radius. On success ObjectName is replaced by the chosen ID. The function returns False on
	''' any exception, on a marker hit, on timeout, on cancel, or when no ID is chosen.
	''' </summary>
	Function CSDR2_Import(ByRef gObsSet As ObsSet, ByRef ObjectName As String) As Boolean
		
		' Get observations from CSDR2
		Try
			
			Base.set_wait_cursor(True)
            
			Dim Words As String()
			Words = ObjectName.Split(" ")
			' RA is divided by 15 to turn degrees into hours before formatting, so 150 becomes 10.
			Dim ra As String = Base.RAorDeclStringfromDouble((Words(0) / 15.0), 2)
			Dim dec As String = Base.RAorDeclStringfromDouble(Words(1), 2)
			' Only positive declinations get an explicit plus sign; zero gets none.
			If Words(1) > 0 Then dec = "+" + dec
			' The radius is scaled by 1/60, so 30 becomes 0.5.
			Dim radius As String = (Words(2) / 60.0).ToString
			
			' Request
			Dim Client As New System.Net.Http.HttpClient()
			Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.CreateHttp(d.fov)
			request.Method = System.Net.Http.HttpMethod.Post.Method
			' The content type embeds CSDR2_Url, which must match the separators that
			' CSDR2_CreatePostName writes.
			request.ContentType = d.fox & CSDR2_Url
			request.UserAgent = d.foz
			request.Accept = d.fpb
			request.Referer = d.fpd
			' Send names/values
			Using Writer As IO.Stream = request.GetRequestStream()
				' The whole body must be written and the request stream closed before GetResponse
				' is called.
				CSDR2_CreatePostRequest(Writer, ra, dec, radius)
			End Using
			' Get response
			Dim response As System.Net.WebResponse = request.GetResponse()
			Dim reader As IO.Stream = response.GetResponseStream()
			Dim readerText As New IO.StreamReader(reader)
			Dim str As String = readerText.ReadToEnd()
			readerText.Close()
			reader.Close()
			response.Close()
			
			' Test, if there are objects within FOV found
			If CSDR2_ObjectsFounded(str) Then
				Base.set_wait_cursor(False)
				Return False
			End If
			' Get link to CSV file
			Dim sCSVfile As String = CSDR2_GetCSVfile(str)
			str = Nothing
			
			' Download, unzip and load CSV file with the objects within the chosen FOV
			Dim tmpFile As String = IO.Path.GetTempPath & Left(Base.GenerateRandomAlphanumericString, 10) & d.fpf
			Try
				If IO.File.Exists(tmpFile) Then
					IO.File.Delete(tmpFile)
				End If
			Catch ex As Exception
			End Try
			Base.show_wait_cursor(True, d.fph, ParentObsWin, "")
			' Reset before starting. The completion handler sets this only on success, so a failed
			' or cancelled download keeps the loop waiting until Base.circular_wait_cursor() is False or the user
			' cancels.
			CSDR2_DownloadComplete = False
			Base.set_wait_time(600)
			Using DownloadClient As Net.WebClient = New Net.WebClient()
				' Specify the Completed event handler.
				AddHandler DownloadClient.DownloadFileCompleted, AddressOf CSDR2_DownloadFileCompleted
				
				DownloadClient.DownloadFileAsync(New Uri(sCSVfile), tmpFile)
			End Using
			' Polls every 0.1 until the handler reports success, the wait cursor stops running, or
			' the user cancels. The two checks below decide which message is shown.
			Do Until CSDR2_DownloadComplete OrElse Not Base.circular_wait_cursor() OrElse ParentObsWin.CircularWaitCursorCanceled
				Base.wait(0.1, False)
			Loop
			If Not Base.circular_wait_cursor() Then
				Base.show_wait_cursor(False, "", Nothing, "")
				MsgBox(d.fpj, MsgBoxStyle.Critical, d.fpl)
				Return False
			End If
			Base.hide_wait_cursor()
			If ParentObsWin.CircularWaitCursorCanceled Then
				Base.show_wait_cursor(False, "", Nothing, "")
				MsgBox(d.fpn, MsgBoxStyle.Critical, d.fpp)
				Return False
			End If
			Base.show_wait_cursor(False, "", Nothing, "")
			Base.set_wait_cursor(True)
			
			' If the CSV cannot be parsed this is Nothing, and the Count call throws into the
			' outer Catch, which returns False.
			Dim PSIDs As List(Of Long) = CSDR2_ObjectsFound(tmpFile)
			Dim PSID As Long
			' With a single ID, index 0 is used without asking; the dialog appears only for two or
			' more IDs.
			If PSIDs.Count > 1 Then
				PSID = CSDR2_SelectOneObjectFromHitList(PSIDs)
			Else
				PSID = 0
			End If
			
			Base.set_wait_cursor(True)
			
			Dim result As Boolean
			Dim items As New List(Of File_CSDR2.CSDR2_Observation)
			' A value of -1 from the selector means the user made no choice.
			If PSID >= 0 Then
				result = CSDR2_ReadCSVexcel(PSIDs.Item(PSID), tmpFile, items)
				' ObjectName is ByRef, so the caller sees the numeric ID in place of the
				' coordinate string.
				ObjectName = PSIDs.Item(PSID)
			Else
				MsgBox(d.fpr, MsgBoxStyle.Critical, d.fpt)
				result = False
			End If
			Try
				IO.File.Delete(tmpFile)
			Catch ex As Exception
			End Try
			
			' The ObsSet import below runs only if reading succeeded, so a failed read leaves
			' gObsSet unchanged.
			Base.set_wait_cursor(True)
			
			' Import objects into Obs
			result = result AndAlso CSDR2_ImportIntern(items, gObsSet)
			
			items = Nothing
			
			Base.set_wait_cursor(False)
			
			Return result
			
			' An error occured
		Catch ex As Exception
			
			Base.set_wait_cursor(False)
			Return False
			
		End Try
		
	End Function
	
	''' <summary>
	''' Writes each item into gObsSet.obs from index 0. For 3 items, obs is sized to 4 slots, slots
	''' 0 to 2 are filled, poffs ends at 4, and the final ReDim to poffs-2 = 2 leaves exactly 3
	''' entries. Any exception returns False.
	''' </summary>
	Private Function CSDR2_ImportIntern(ByVal TheObs As List(Of File_CSDR2.CSDR2_Observation), ByRef gObsSet As ObsSet) As Boolean
		
		Try
			
			Dim poffs, ObsCount As Long
			
			poffs = 1
			ReDim Preserve gObsSet.obs(TheObs.Count)
			For Each item In TheObs
				' Adding 2400000.5 turns the MJD into a Julian Date; the same value feeds
				' SetMinMaxJD below.
				gObsSet.obs(poffs - 1).jd = item.mjd + 2400000.5
				gObsSet.obs(poffs - 1).mag = item.mag
				gObsSet.obs(poffs - 1).mag_error = item.mag_error
				gObsSet.obs(poffs - 1).Filter = d.fpv
				gObsSet.obs(poffs - 1).Active = True
				gObsSet.obs(poffs - 1).FainterThan = False
				gObsSet.obs(poffs - 1).ObsCode = d.fpx
				gObsSet.obs(poffs - 1).ObsSetKey = gObsSet.Key
				gObsSet.SetMinMaxJD(CDbl(item.mjd) + 2400000.5)
				gObsSet.SetMinMaxMag(item.mag)
				poffs = poffs + 1
			Next
			ReDim Preserve gObsSet.obs(CLng(poffs - 2))
			
			gObsSet.Observer = d.fpz
			
			Return True
			
		Catch ex As Exception
			
			Return False
			
		End Try
		
	End Function
	
	''' <summary>
	''' Adds to Items every row whose first column equals mPSID. Column 6 becomes the MJD, column 2
	''' the magnitude and column 3 its error. Items keeps any entries it already held.
	''' </summary>
	Private Function CSDR2_ReadCSVexcel(ByVal mPSID As Long, ByVal CSVFile As String, ByRef Items As List(Of File_CSDR2.CSDR2_Observation)) As Boolean
		
		Try
			
			Dim xlApp As New Microsoft.Office.Interop.Excel.Application
			Dim xlBook As Microsoft.Office.Interop.Excel.Workbook
			Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet
			Dim xlRange As Microsoft.Office.Interop.Excel.Range
			
			' The sheet is looked up by the file name without path or extension, because Excel
			' names the single sheet of an opened CSV after the file.
			Dim SheetName As String = Base.RemoveSubstrFrom(CSVFile, Base.GetFilePath(CSVFile))
			SheetName = Base.CleanNumberText(Base.FileNameWithoutExtension(SheetName))
			
			xlBook = xlApp.Workbooks.Open(CSVFile)
			xlSheet = xlBook.Sheets(SheetName)
			
			Try
				Dim arr(,) As Object
				' Range.Value returns a 1-based two-dimensional array, hence indexes starting at
				' 1.
				arr = xlSheet.Range(d.fqb).Value
				' Reusing one variable works because a Structure is copied into the list on Add.
				Dim item As New File_CSDR2.CSDR2_Observation
				Dim j As Long
				' Rows 1 to 99998 are scanned no matter how many rows hold data.
				For j = 1 To 99998
					If arr(j, 1) = mPSID Then
						item.mjd = arr(j, 6)
						item.mag = arr(j, 2)
						item.mag_error = arr(j, 3)
						Items.Add(item)
					End If
				Next
				arr = Nothing
			Catch ex As Exception
				xlApp.Quit()
				Return False
			End Try
			
			xlBook.Close()
			xlApp.Quit()
			
			' Clean up
			xlRange = Nothing
			xlSheet = Nothing
			xlApp = Nothing
			
			Return True
			
		Catch ex As Exception
			
			Return False
			
		End Try
		
	End Function
	
	''' <summary>
	''' Shows the IDs in a modal dialog and returns the chosen ID's position in PSIDs. It returns -1
	''' on cancel, when no name matches, or on an exception.
	''' </summary>
	Private Function CSDR2_SelectOneObjectFromHitList(ByVal PSIDs As List(Of Long)) As Short
		
		Try
			
			Dim objectSelector As New ZTFLasairObjectSelector
			Dim names As New List(Of String)
			For Each item As Long In PSIDs
				names.Add(CStr(item))
			Next
			objectSelector.Text = names.Count.ToString & d.fqd
			objectSelector.ObjectNames_CB.DataSource = names
			objectSelector.StartPosition = FormStartPosition.CenterParent
			Dim dr As DialogResult = objectSelector.ShowDialog(ParentObsWin.ObsWinForm)
			If dr = DialogResult.OK Then
				Dim offs As Short = 0
				For Each item As Long In PSIDs
					' The choice is mapped back to an index by comparing each ID's string form
					' with the selected name.
					If CStr(item) = objectSelector.SelectedName Then
						Return offs
					Else
						offs = offs + 1
					End If
				Next
			Else
				Return -1
			End If
			
			' No object selected
			Return -1
			
		Catch ex As Exception
			Return -1
		End Try
		
	End Function
	
	''' <summary>
	''' Returns True if either marker string occurs anywhere in the reply; both sides are uppercased
	''' first.
	''' </summary>
	Private Function CSDR2_ObjectsFounded(ByVal mText As String) As Boolean
		
		Dim StartPos As Integer = InStr(mText.ToUpper, d.fqf.ToUpper)
		If StartPos > 0 Then
			Return True
		Else
			StartPos = InStr(mText.ToUpper, d.fqh.ToUpper)
			If StartPos > 0 Then
				Return True
			Else
				Return False
			End If
		End If
		
	End Function
	
	''' <summary>
	''' Returns the distinct IDs from column 1, skipping the range's first row. It returns Nothing
	''' if reading the range fails.
	''' </summary>
	Private Function CSDR2_ObjectsFound(ByVal mCSVFile As String) As List(Of Long)
		
		Dim xlApp As New Microsoft.Office.Interop.Excel.Application
		Dim xlBook As Microsoft.Office.Interop.Excel.Workbook
		Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet
		Dim xlRange As Microsoft.Office.Interop.Excel.Range
		
		Dim SheetName As String = Base.RemoveSubstrFrom(mCSVFile, Base.GetFilePath(mCSVFile))
		SheetName = Base.CleanNumberText(Base.FileNameWithoutExtension(SheetName))
		
		xlBook = xlApp.Workbooks.Open(mCSVFile)
		xlSheet = xlBook.Sheets(SheetName)
		
		Dim Items As New List(Of Long)
		
		Try
			
			Dim arr(,) As Object
			arr = xlSheet.Range(d.fqj).Value
			
			' Slot 0 is never filled, so it stays 0.
			Dim Array As Long() = New Long(99999) {}
			Dim j As Long
			For j = 1 To 99998
				Array(j) = arr(j + 1, 1)
			Next
			' Distinct keeps first-occurrence order, so the unfilled 0 in slot 0 always comes
			' first. For example, {0,5,5,7,0} becomes {0,5,7}, and removing the first entry leaves
			' {5,7}.
			Items = Array.Distinct.ToList
			Items.RemoveRange(0, 1)
			
			arr = Nothing
			
		Catch ex As Exception
			
			xlApp.Quit()
			Return Nothing
			
		End Try
		
		xlBook.Close()
		xlApp.Quit()
		
		' Clean up
		xlRange = Nothing
		xlSheet = Nothing
		xlApp = Nothing
		
		Return Items
		
	End Function
	
	''' <summary>
	''' Takes the text after the located marker, removes a fixed substring, and cuts at the first
	''' "&gt;". If there is no "&gt;", Mid gets length -1 and throws, which CSDR2_Import turns into
	''' False.
	''' </summary>
	Private Function CSDR2_GetCSVfile(ByVal s As String) As String
		
		Dim k1 As Integer = InStr(s, d.fql, CompareMethod.Text)
		Dim n1 As String = Mid(s, k1 + d.fqn.Length + 1)
		n1 = Base.RemoveSubstrFrom(n1, d.fqp)
		Dim k2 As Integer = InStr(n1, ">", CompareMethod.Text)
		n1 = Mid(n1, 1, k2 - 1)
		
		Return n1
		
	End Function
	
	''' <summary>
	''' Writes nine name/value parts in fixed order and then the trailer. The trailer bytes are
	''' built first but must be written last.
	''' </summary>
	Private Sub CSDR2_CreatePostRequest(ByVal mStream As IO.Stream, ByVal mNameRA As String, ByVal mDec As String, ByVal mRadius As String)
		
		Dim dataByteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(d.fqr & CSDR2_Url & d.fqt)
		CSDR2_CreatePostName(mStream, d.fqv, mNameRA)
		CSDR2_CreatePostName(mStream, d.fqx, mDec)
		CSDR2_CreatePostName(mStream, d.fqz, mRadius)
		CSDR2_CreatePostName(mStream, d.frb, d.frd)
		CSDR2_CreatePostName(mStream, d.frf, d.frh)
		CSDR2_CreatePostName(mStream, d.frj, d.frl)
		CSDR2_CreatePostName(mStream, d.frn, d.frp)
		CSDR2_CreatePostName(mStream, d.frr, d.frt)
		CSDR2_CreatePostName(mStream, d.frv, d.frx)
		CSDR2_WriteToStream(mStream, dataByteArray)
		
	End Sub
	
	''' <summary>
	''' Each part is a separator containing CSDR2_Url, followed by a header that wraps the name and
	''' the value.
	''' </summary>
	Private Sub CSDR2_CreatePostName(ByVal mStream As IO.Stream, ByVal mName As String, ByVal mvalue As String)
		
		Dim boundary As String = d.frz & CSDR2_Url & d.fsb
		Dim header As String = d.fsd & mName & d.fsf & mvalue & d.fsh
		Dim dataByteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(boundary)
		
		CSDR2_WriteToStream(mStream, dataByteArray)
		CSDR2_WriteToStream(mStream, header)
		
	End Sub
	
	Private Sub CSDR2_WriteToStream(ByVal mStream As IO.Stream, ByVal mDataByteArray() As Byte)
		
		mStream.Write(mDataByteArray, 0, mDataByteArray.Length)
		
	End Sub
	
	''' <summary>
	''' String overload: UTF-8 encodes the text and then writes the bytes.
	''' </summary>
	Private Sub CSDR2_WriteToStream(ByVal mStream As IO.Stream, ByVal mData As String)
		
		Dim dataByteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(mData)
		mStream.Write(dataByteArray, 0, dataByteArray.Length)
		
	End Sub
	
	''' <summary>
	''' Runs when the async download ends. On cancel or error it leaves the flag False, so the loop
	''' in CSDR2_Import keeps waiting.
	''' </summary>
	Private Sub CSDR2_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
		
		If e.Cancelled OrElse e.Error IsNot Nothing Then
			Return
		End If
		
		' Everything's OK
		CSDR2_DownloadComplete = True
		
	End Sub
	
End Module
