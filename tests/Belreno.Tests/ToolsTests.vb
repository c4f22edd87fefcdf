Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports Belreno

' The checks and conversions behind the Tools menu: JD calculator, transit calculator and the
' e-mail of observation files.
<Collection("Main form")>
Public Class ToolsTests
    <Fact>
    Public Sub JulianDaysConvertBothWaysToTheSecond()
        Dim JD As Double = 2459000.123456
        Dim t As Date = Base.JDToDate(JD)
        Dim OneSecond As Double = 1 / 86400.0
        Assert.InRange(JD - Base.DateToJD(t.Year, t.Month, t.Day, t.Hour, t.Minute, t.Second), 0.0, OneSecond)
        Dim Now As Date = Date.UtcNow
        Assert.InRange(Base.GetJulianDateNow() - Base.DateToJD(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second), 0.0, 2 * OneSecond)
    End Sub

    <Fact>
    Public Sub OnlyFullJulianDatesAreAcceptedAsEpochs()
        Assert.True(Base.IsValidJD("2459000.5"))
        Assert.True(Base.IsValidJD(" 2451545 "))
        Assert.False(Base.IsValidJD("59000.5"))
        Assert.False(Base.IsValidJD("JD 2459000"))
    End Sub

    <Fact>
    Public Sub MailAddressesAndTheSentMessage()
        Assert.True(Base.IsValidEmail("observer@example.org"))
        Assert.False(Base.IsValidEmail("observer.example.org"))
        Assert.False(Base.IsValidEmail("observer@localhost"))
        Assert.False(Base.IsValidEmail("two words@example.org"))
        ' The settings' test e-mail counts as sent only when the sender returns this text.
        Assert.Equal("Your email has been succesfully sent.", ProgramConstants.msg(1410))
    End Sub

    ' The program's main form (My.Forms.Belreno), whose PM holds the settings the tools read.
    Private Shared Function MainForm() As Object
        Dim my = GetType(ObsSet).Assembly.GetType("Belreno.My.MyProject")
        Dim forms = my.GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return forms.GetType().GetProperty("Belreno").GetValue(forms)
    End Function

    Private Shared Function Ctl(f As Form, name As String) As Control
        Return f.Controls.Find(name, True).Single
    End Function

    ' Transits listed for T0 + n P within [start, end): cycles before and after T0, and none when
    ' no transit falls in the range.
    <Fact>
    Public Sub TransitTimesAreTheCyclesInsideTheDateRange()
        Dim Transits = Function(T0 As String, P As String, first As Date, last As Date) As Double()
                           Using f As New TransitEphemerisCalculator
                               f.DoInit()
                               Ctl(f, "StarName_TB").Text = "WASP-T"
                               Ctl(f, "Epoch_TB").Text = T0
                               Ctl(f, "E_TB").Text = P
                               Ctl(f, "E2_TB").Text = "0"
                               CType(Ctl(f, "StartDate_DTP"), DateTimePicker).Value = first.Date
                               CType(Ctl(f, "StartTime_DTP"), DateTimePicker).Value = first
                               CType(Ctl(f, "EndDate_DTP"), DateTimePicker).Value = last.Date
                               CType(Ctl(f, "EndTime_DTP"), DateTimePicker).Value = last
                               GetType(TransitEphemerisCalculator).GetMethod("CalcButton_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
                               Dim n = CInt(GetType(TransitEphemerisCalculator).GetField("mTransitCounter", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                               Return f.TransitEpochs.Take(n).ToArray
                           End Using
                       End Function
        ' The calculator saves the settings; they go to a folder of the test.
        Dim main = MainForm()
        Dim savedFolder As String = main.DocumentsFolder
        main.DocumentsFolder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BelrenoToolsTests")).FullName
        Try
            Dim JD0 As Date = Base.JDToDate(2459001.0)
            Assert.Equal({2459002.5, 2459005.0, 2459007.5}, Transits("2459000.0", "2.5", JD0, JD0.AddDays(9)))
            Assert.Equal({2459002.5, 2459005.0}, Transits("2459010.0", "2.5", JD0, JD0.AddDays(6)))
            Assert.Empty(Transits("2459000.0", "10", JD0, JD0.AddDays(4)))
        Finally
            Directory.Delete(main.DocumentsFolder, True)
            main.DocumentsFolder = savedFolder
        End Try
    End Sub

    ' Inactive observations of the window are taken out of the report's data lines; the mark and
    ' the comment go after the second line.
    <Fact>
    Public Sub CleaningAnLPReportRemovesInactiveLinesAndMarksTheFile()
        Dim file = Path.GetTempFileName()
        Try
            IO.File.WriteAllLines(file, {"LP report", "Star: RR Lyr", "T (JD)     Mag    Err", "2459000.50000 12.10 0.01", "2459000.60000 12.20 0.01", ""})
            Dim s As New ObsSet With {.Key = "k1", .obs = {
                New ObsSet.Observation With {.jd = 2459000.5, .mag = 12.1, .Filter = "", .Active = False},
                New ObsSet.Observation With {.jd = 2459000.6, .mag = 12.2, .Filter = "", .Active = True}}}
            Dim win As New ObsWindow
            win.ObsSets.Add(s)
            Using f As New CleanLPReportFileForm, wf As New ObsWindowForm With {.ParentObsWin = win}
                GetType(CleanLPReportFileForm).GetField("ParentObsWinForm", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, wf)
                CType(Ctl(f, "MarkAsCleaned_CB"), CheckBox).Checked = True
                Ctl(f, "Comment_TB").Text = "checked by hand"
                Assert.Equal(1, f.CleanReportFile(file))
            End Using
            Dim lines = IO.File.ReadAllLines(file)
            Assert.StartsWith("# Cleaned ", lines(2))
            Assert.Equal("# checked by hand", lines(3))
            Assert.Equal({"LP report", "Star: RR Lyr", "T (JD)     Mag    Err", "2459000.60000 12.20 0.01", ""}, lines.Take(2).Concat(lines.Skip(4)))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ' A sent message reaches the SMTP server with the observation file attached.
    <Fact>
    Public Sub ObservationFileIsMailedAsAttachment()
        ' The settings keep the port as a Short, so the listener takes a free port below 32768.
        Dim listener As TcpListener = Nothing
        For port = 20000 + New Random().Next(5000) To 32767
            Try
                listener = New TcpListener(IPAddress.Loopback, port)
                listener.Start()
                Exit For
            Catch ex As SocketException
            End Try
        Next
        Dim received As New Text.StringBuilder
        Dim server As New Threading.Thread(
            Sub()
                Using client = listener.AcceptTcpClient(), stream = client.GetStream(),
                      reader As New StreamReader(stream), writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                    writer.WriteLine("220 localhost")
                    Do
                        Dim line = reader.ReadLine()
                        If line Is Nothing Then Exit Do
                        If line.StartsWith("DATA") Then
                            writer.WriteLine("354 go on")
                            Do
                                line = reader.ReadLine()
                                If line Is Nothing OrElse line = "." Then Exit Do
                                received.AppendLine(line)
                            Loop
                            writer.WriteLine("250 queued")
                        ElseIf line.StartsWith("QUIT") Then
                            writer.WriteLine("221 bye")
                            Exit Do
                        Else
                            writer.WriteLine("250 localhost")
                        End If
                    Loop
                End Using
            End Sub) With {.IsBackground = True}
        server.Start()
        Dim file = Path.Combine(Path.GetTempPath(), "RRLyr_obs.txt")
        Dim main = MainForm()
        Dim level = main.PM.MainLevel
        Dim saved = (level.ByPassInternetCheck, level.EmailFromAddress)
        Try
            IO.File.WriteAllText(file, "2459000.5 12.1")
            level.ByPassInternetCheck = True
            level.EmailFromAddress = "observer@example.org"
            Dim mail As New EmailSystem With {.SMTP_Server = "127.0.0.1", .Authenticate = True, .UserName = "observer", .PassWord = "secret", .SMTP_Port = CStr(CType(listener.LocalEndpoint, IPEndPoint).Port)}
            Assert.True(mail.Connect())
            Dim result As String = ""
            mail.SendEmail("aavso@example.org", "Observations", "Attached.", file, result)
            Assert.Equal(ProgramConstants.msg(1410), result)
            ' The message is complete once the server accepted it (the client keeps its connection).
            Assert.Contains("aavso@example.org", received.ToString)
            Assert.Contains("RRLyr_obs.txt", received.ToString)
        Finally
            level.ByPassInternetCheck = saved.ByPassInternetCheck
            level.EmailFromAddress = saved.EmailFromAddress
            listener.Stop()
            IO.File.Delete(file)
        End Try
    End Sub
End Class
