' Writes a plain-text diagnostic log, but only while the main form's DebugLogger flag is set.
' ActivateDebugLogger builds the log path in the documents folder from the current Julian date,
' and on its first call appends a block of machine and environment details. DebugLog then opens
' the file in append mode for each entry, writes UTF-8 without a byte-order mark, and closes it
' again, so no handle stays open between calls. The path is shared module state, so
' ActivateDebugLogger must run before DebugLog has a file to write to.
Imports System.IO
Imports Microsoft
Imports System.Text
Imports System.Management


Module DebugLogger
   Private DL As StreamWriter
   Private DebugFile As String
   ''' <summary>
   ''' Makes the system-information block appear once per run; a later activation that builds a new
   ''' file name does not repeat it there.
   ''' </summary>
   Private ToolActivated As Boolean = False

   Public Sub ActivateDebugLogger()
      Try
         If Not My.Forms.Belreno.DebugLogger Then Exit Sub
         ' Rounding to three decimals gives thousandths of a day, about 86.4 seconds, so
         ' activations within that span reuse the same file name.
         DebugFile = My.Forms.Belreno.DocumentsFolder & d.azy & Math.Round(GetJulianDateNow(), 3).ToString & d.baa
         If ToolActivated = False Then Call DebugLoggerSysInfo() : ToolActivated = True
      Catch ex As Exception
      End Try
   End Sub

   Public Sub DebugLog(ByVal CallerName As String, Optional ByVal ExprStr As String = "")
      Try
         If Not My.Forms.Belreno.DebugLogger Then Exit Sub
         Dim encodingWithNoBom = New UTF8Encoding(False)
         DL = My.Computer.FileSystem.OpenTextFileWriter(DebugFile, True, encodingWithNoBom)
         DL.WriteLine(d.bac & CallerName & d.bae & ExprStr)
         DL.Close()
      Catch ex As Exception
         ' When the first write fails, the entry is written again with a different prefix and
         ' without the caller name; an exception here is not caught and reaches the caller.
         Dim encodingWithNoBom = New UTF8Encoding(False)
         DL = My.Computer.FileSystem.OpenTextFileWriter(DebugFile, True, encodingWithNoBom)
         DL.WriteLine(d.bag & ExprStr)
         DL.Close()
      End Try
   End Sub

   ''' <summary>
   ''' Empties the current log file so the lines logged next start it; with no log file yet, one is
   ''' started as ActivateDebugLogger does.
   ''' </summary>
   Public Sub Clear()
      Try
         If String.IsNullOrEmpty(DebugFile) Then
            ActivateDebugLogger()
         ElseIf My.Forms.Belreno.DebugLogger Then
            File.WriteAllText(DebugFile, String.Empty)
         End If
      Catch ex As Exception
      End Try
   End Sub

   Private Function appPath() As String
      Return Application.StartupPath
   End Function

   Private Sub DebugLoggerSysInfo()
      Try
         Dim OSbitness As String = d.bai
         Dim tz As TimeZone = TimeZone.CurrentTimeZone
         Dim ts As TimeSpan = tz.GetUtcOffset(DateTime.Now)
         Dim encodingWithNoBom = New UTF8Encoding(False)
         DL = My.Computer.FileSystem.OpenTextFileWriter(DebugFile, True, encodingWithNoBom)
         ' OSbitness keeps its default label unless this registry value contains the marker; a
         ' missing key jumps to the Catch before any line is written.
         If My.Computer.Registry.LocalMachine.OpenSubKey(d.bak).GetValue(d.bam).ToString.Contains(d.bao) Then OSbitness = d.baq

         DL.WriteLine(d.bas & My.Computer.Info.OSFullName & " " & OSbitness)
         DL.WriteLine(d.bau & My.Computer.Info.OSVersion.ToString)
         DL.WriteLine(d.baw & My.Computer.Name.ToString)
         DL.WriteLine(d.bay & System.Globalization.CultureInfo.CurrentCulture.DisplayName)

         ' Bytes are divided by 1024 twice, then by 1000 for display, so 16 GiB gives 16384 and is
         ' printed as 16.4.
         Dim mb As Integer = CInt(My.Computer.Info.TotalPhysicalMemory / 1024 / 1024)
         DL.WriteLine(d.bba & (Math.Round(mb / 1000, 1)).ToString & d.bbc)
         DL.WriteLine(d.bbe & System.Windows.Forms.Screen.AllScreens.Count.ToString)

         Dim w As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
         Dim h As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
         DL.WriteLine(d.bbg & w & d.bbi & h)
         ' This figure uses decimal units instead, so the same 16 GiB prints as 17.2.
         DL.WriteLine(d.bbk & Math.Round((CType(My.Computer.Info.TotalPhysicalMemory, Double) / 1000000000), 1).ToString & d.bbm)
         DL.WriteLine(d.bbo & Math.Round((My.Computer.Info.TotalVirtualMemory / 1000000000), 1).ToString & d.bbq)

         DL.WriteLine(d.bbs & Math.Round((CType(My.Computer.Info.AvailablePhysicalMemory, Double) / 1000000000), 1).ToString & d.bbu)
         DL.WriteLine(d.bbw & Math.Round((CType(My.Computer.Info.AvailableVirtualMemory, Double) / 1000000000), 1).ToString & d.bby)

         DL.WriteLine(d.bca & DateTime.Now.ToLongDateString & d.bcc & DateTime.Now.ToLongTimeString)
         DL.WriteLine(d.bce & ts.ToString)
         DL.WriteLine(d.bcg & GetGPUname())
         DL.WriteLine(d.bci)
         DL.WriteLine(d.bck & Environment.UserName)
         DL.WriteLine(d.bcm & Environment.UserDomainName)
         DL.WriteLine(d.bco & appPath())
         DL.WriteLine(d.bcq & My.Forms.Belreno.DocumentsFolder)
         DL.WriteLine(" ")
         DL.Close()
      Catch ex As Exception
         ' Closes the writer opened above so a failed step does not leave the file locked for the
         ' next DebugLog call.
         If DL IsNot Nothing Then DL.Close()
      End Try
   End Sub


   ''' <summary>
   ''' Takes the two properties from the first result only; if the query returns nothing, the
   ''' function returns Nothing.
   ''' </summary>
   Private Function GetGPUname() As String
      Try
         Dim s As ManagementObjectSearcher = New ManagementObjectSearcher(d.bcs, d.bcu)
         For Each oReturn As ManagementObject In s.Get()
            GetGPUname = oReturn(d.bcw) + " " + oReturn(d.bcy).ToString()
            Exit For
         Next
      Catch ex As Exception
         GetGPUname = d.bda
      End Try
   End Function

End Module
