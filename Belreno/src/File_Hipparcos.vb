' Downloads a Hipparcos photometry listing for one star and copies it into an ObsSet.
' Hipparcos_Import gets an HD number, either directly from the object string or by looking it up
' from RA, Dec and radius through Base.FindHipparcosHDNumber. It then starts an asynchronous
' download and polls until Hipparcos_DownloadStringCompleted sets the flag and stores the page in
' Data. The text is split into lines, the first two pieces are dropped, and Hipparcos_ImportIntern
' parses the rest. Hipparcos_Init must run first so the wait dialog has a parent.
Option Compare Text

Imports System.Net

Module File_Hipparcos
	
	Private ParentObsWin As ObsWindow
	Dim HipparcosLightCurveDownloaded As Boolean = False
	''' <summary>
	''' Holds the downloaded page from the handler until Hipparcos_Import splits it; it is cleared
	''' right after.
	''' </summary>
	Private Data As String
	
	Sub Hipparcos_Init(ByVal mParentObsWin As ObsWindow)
		
		ParentObsWin = mParentObsWin
		
	End Sub
	
	Function Hipparcos_Import(ByRef gobsset As ObsSet, ByRef ObjectName As String) As Boolean
		
		' Reading data from Hipparcos_Main
		
		Try
			
			Base.set_wait_cursor(True)
			
			' Get Hipparcos_Main identification
			Dim HDNumber As String
			
			' Read with pure HDE
			If Left(ObjectName, 3) = d.cex Then
				' Get HD number
				Dim words As String() = ObjectName.Split(" ")
				' When the prefix test matches (case-insensitive under Option Compare Text), the
				' second space-separated word is taken as the HD number.
				HDNumber = words(1).Trim
			Else
				' Calculate HDE
				Dim words As String() = ObjectName.Split(" ")
				Dim ra As Double = CDbl(words(0))
				Dim dec As Double = CDbl(words(1))
				' For example, a third word of 30 becomes 0.5.
				Dim Radius As Double = CDbl(words(2)) / 60.0 ' d
				If Not Base.FindHipparcosHDNumber(ra, dec, Radius, HDNumber) Then
					Base.set_wait_cursor(False)
					Return False
				End If
			End If
			
			Dim url As String = d.cez & HDNumber & "h"
			Dim MyHipparcosWebClient As New Base.CookieAwareWebClient
			
			Base.show_wait_cursor(True, d.cfb, ParentObsWin, "")
			' Get coming back from the website if success
			ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
			' The handler is attached and the flag reset before the download starts, so a fast
			' completion cannot be missed.
			AddHandler MyHipparcosWebClient.DownloadStringCompleted, AddressOf Hipparcos_DownloadStringCompleted
			HipparcosLightCurveDownloaded = False
			Base.set_wait_time(60)
			' The timer is restarted after its limit is set, so this request gets the full 60.
			Base.restart_wait_time()
			MyHipparcosWebClient.DownloadStringAsync(New Uri(url))
			Do Until HipparcosLightCurveDownloaded OrElse Not Base.circular_wait_cursor OrElse ParentObsWin.CircularWaitCursorCanceled
				Base.wait(0.1, False)
			Loop
			If Not Base.circular_wait_cursor() Then
				Base.show_wait_cursor(False, "", Nothing, "")
				MyHipparcosWebClient.Dispose()
				MsgBox(d.cfd, MsgBoxStyle.Critical, d.cff)
				Return False
			End If
			Base.hide_wait_cursor()
			If ParentObsWin.CircularWaitCursorCanceled Then
				Base.show_wait_cursor(False, "", Nothing, "")
				MyHipparcosWebClient.Dispose()
				MsgBox(d.cfh, MsgBoxStyle.Critical, d.cfj)
				Return False
			End If
			Base.show_wait_cursor(False, "", Nothing, "")
			' The client is disposed on each exit path after the wait.
			MyHipparcosWebClient.Dispose()
			
			Dim arr As String() = Split(Data, d.cfl)
			Data = Nothing
			Dim obsdata As String()
			' With 10 pieces, obsdata gets 8 slots, filled from pieces 2 to 9.
			ReDim Preserve obsdata(arr.Length - 3)
			Array.Copy(arr, 2, obsdata, 0, arr.Length - 2)
			arr = Nothing
			
			' Redim obs array
			Hipparcos_Import = Hipparcos_ImportIntern(gobsset, obsdata)
			
			Base.set_wait_cursor(False)
			Return Hipparcos_Import
			
		Catch ex As Exception
			
			Base.set_wait_cursor(False)
			Return False
			
		End Try
		
	End Function
	
	''' <summary>
	''' Parses "time magnitude error" lines into mObsSet.obs, stopping at the first empty line. For
	''' 8 lines with the fifth empty, four entries are written, offs ends at 5, and ReDim to 3 keeps
	''' exactly those four.
	''' </summary>
	Private Function Hipparcos_ImportIntern(ByRef mObsSet As ObsSet, ByVal mLines As String()) As Boolean
		
		' Wertezuweisung
		
		Try
			
			Dim offs As Long = 1
			Dim arr As String()
			ReDim Preserve mObsSet.obs(mLines.Count)
			For Each Zeile In mLines
				If Zeile.Length = 0 Then Exit For
				Zeile = Base.RemoveExtraSpacesFromString(Zeile)
				arr = Split(Zeile, " ")
				' The first column is offset by 2440000 days to form the stored JD.
				mObsSet.obs(offs - 1).jd = arr(0) + 2440000.0
				mObsSet.obs(offs - 1).mag = arr(1)
				mObsSet.obs(offs - 1).mag_error = arr(2)
				mObsSet.obs(offs - 1).Filter = d.cfn
				mObsSet.obs(offs - 1).Active = True
				mObsSet.obs(offs - 1).FainterThan = False
				mObsSet.obs(offs - 1).ObsCode = d.cfp
				mObsSet.obs(offs - 1).ObsSetKey = mObsSet.Key
				' Compute primary and secondary key
				mObsSet.SetMinMaxJD(CDbl(arr(0)) + 2440000.0)
				mObsSet.SetMinMaxMag(arr(1))
				offs = offs + 1
			Next
			arr = Nothing
			ReDim Preserve mObsSet.obs(CLng(offs - 2))
			mObsSet.Observer = d.cfr
			
			Return True
			
		Catch ex As Exception
			
			Return False
			
		End Try
		
	End Function
	
	Private Sub Hipparcos_DownloadStringCompleted(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs)
		
		If e.Cancelled OrElse e.Error IsNot Nothing Then
			Return
		End If
		
		' Everything's OK
		HipparcosLightCurveDownloaded = True
		
		' Data is assigned only on success; on error or cancel the import times out or is
		' cancelled instead.
		Data = e.Result
		
	End Sub
	
End Module
