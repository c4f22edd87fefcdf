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
        Dim main = FileFormatTests.MainForm()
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

    ' Cleans the report file with the window holding these observations (inactive ones are removed).
    Private Shared Function CleanReport(file As String, lines As String(), observations As ObsSet.Observation(), mark As Boolean, comment As String) As Integer
        FileFormatTests.MainForm()
        IO.File.WriteAllLines(file, lines)
        Dim win As New ObsWindow
        win.ObsSets.Add(New ObsSet With {.Key = "k1", .obs = observations})
        Using f As New CleanLPReportFileForm, wf As New ObsWindowForm With {.ParentObsWin = win}
            GetType(CleanLPReportFileForm).GetField("ParentObsWinForm", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, wf)
            CType(Ctl(f, "MarkAsCleaned_CB"), CheckBox).Checked = mark
            Ctl(f, "Comment_TB").Text = comment
            Return f.CleanReportFile(file)
        End Using
    End Function

    Private Shared Function Obs(jd As Double, filter As String, active As Boolean) As ObsSet.Observation
        Return New ObsSet.Observation With {.jd = jd, .mag = 12, .Filter = filter, .Active = active}
    End Function

    ' Inactive observations of the window are taken out of the report's data lines; the mark and
    ' the comment go after the second line.
    <Fact>
    Public Sub CleaningAnLPReportRemovesInactiveLinesAndMarksTheFile()
        Dim file = Path.GetTempFileName()
        Try
            Assert.Equal(1, CleanReport(file, {"LP report", "Star: RR Lyr", "T (JD)     Mag    Err", "2459000.50000 12.10 0.01", "2459000.60000 12.20 0.01", ""},
                                        {Obs(2459000.5, "", False), Obs(2459000.6, "", True)}, True, "checked by hand"))
            Dim lines = IO.File.ReadAllLines(file)
            Assert.StartsWith("# Cleaned ", lines(2))
            Assert.Equal("# checked by hand", lines(3))
            Assert.Equal({"LP report", "Star: RR Lyr", "T (JD)     Mag    Err", "2459000.60000 12.20 0.01", ""}, lines.Take(2).Concat(lines.Skip(4)))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ' A report in the AAVSO extended format (the one File > Open reads as an LP report): JD and
    ' filter are its 2nd and 5th fields, so an active observation of another filter at the same JD stays.
    <Fact>
    Public Sub CleaningAnAAVSOFormatReportMatchesJDAndFilter()
        Dim file = Path.GetTempFileName()
        Try
            Dim header = {"#DELIM=,", "#TYPE=EXTENDED", "#OBSCODE=XYZ", "#SOFTWARE=Delimited AAVSO File", "#DATE=JD", "#OBSTYPE=CCD", "#STARID,DATE,MAGNITUDE,MAGERR,FILTER,TRANS,MTYPE,CNAME,CMAG,KNAME,KMAG,AMASS,GROUP,CHART,NOTES"}
            Dim data = {"RR LYR,2459000.5,7.5,0.005,V,NO,STD,na,na,na,na,na,na,X1,na", "RR LYR,2459000.5,8.0,0.005,B,NO,STD,na,na,na,na,na,na,X1,na", "RR LYR,2459000.6,7.6,0.005,V,NO,STD,na,na,na,na,na,na,X1,na"}
            Assert.Equal(1, CleanReport(file, header.Concat(data).ToArray, {Obs(2459000.5, "V", False), Obs(2459000.5, "B", True), Obs(2459000.6, "V", True)}, False, ""))
            Assert.Equal(header.Concat(data.Skip(1)), IO.File.ReadAllLines(file))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ' Heliocentric correction of all sets (Observations Window > Observation Sets): Apply, with the
    ' star position given, corrects each set not corrected yet and leaves a corrected one as it is.
    <Fact>
    Public Sub HeliocentricCorrectionOfAllSetsCorrectsEachSetOnce()
        FileFormatTests.MainForm()
        Dim open As ObsSet = New ObsSet With {.Key = "a", .obs = {Obs(2460211.0, "V", True)}}
        Dim done As ObsSet = New ObsSet With {.Key = "b", .HeliocentricCorrected = True, .obs = {Obs(2460211.0, "V", True)}}
        Dim win As New ObsWindow
        win.ObsSets.AddRange({open, done})
        Using f As New HeliocentricCorrectAllForm, wf As New ObsWindowForm With {.ParentObsWin = win}
            f.StartHelioCorrectAll1(wf)
            f.StartHelioCorrectAll2(0, 0)       ' a star at the equinox point, seen on 2023 Sep 23
            GetType(HeliocentricCorrectAllForm).GetMethod("Apply_Btn_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
        End Using
        Assert.InRange(open.obs(0).jd - 2460211.0, 0.0054, 0.0059)
        Assert.True(open.HeliocentricCorrected)
        Assert.Equal(2460211.0, done.obs(0).jd)
    End Sub

    ' A sent message reaches the SMTP stand-in (stubs/SmtpServer) with the observation file attached.
    <Fact>
    Public Sub ObservationFileIsMailedAsAttachment()
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' The settings keep the port as a Short, so the server takes a free port below 32768.
        Dim server As SmtpServer = Nothing
        For port = 20000 + New Random().Next(5000) To 32767
            Try
                server = New SmtpServer(port, folder)
                Exit For
            Catch ex As Net.Sockets.SocketException
            End Try
        Next
        Dim file = Path.Combine(Path.GetTempPath(), "RRLyr_obs.txt")
        Dim main = FileFormatTests.MainForm()
        Dim level = main.PM.MainLevel
        Dim saved = (level.ByPassInternetCheck, level.EmailFromAddress)
        Try
            IO.File.WriteAllText(file, "2459000.5 12.1")
            level.ByPassInternetCheck = True
            level.EmailFromAddress = "observer@example.org"
            Dim mail As New EmailSystem With {.SMTP_Server = "127.0.0.1", .Authenticate = True, .UserName = "observer", .PassWord = "secret", .SMTP_Port = CStr(server.Port)}
            Assert.True(mail.Connect())
            Dim result As String = ""
            mail.SendEmail("aavso@example.org", "Observations", "Attached.", file, result)
            Assert.Equal(ProgramConstants.msg(1410), result)
            Dim stored = IO.File.ReadAllText(Directory.GetFiles(folder, "*.eml").Single)
            Assert.Contains("To: aavso@example.org", stored)
            Assert.Contains("filename=RRLyr_obs.txt", stored)
            Assert.Contains(Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("2459000.5 12.1")), stored)
        Finally
            level.ByPassInternetCheck = saved.ByPassInternetCheck
            level.EmailFromAddress = saved.EmailFromAddress
            server.Stop()
            IO.File.Delete(file)
            Directory.Delete(folder, True)
        End Try
    End Sub

    ' A send that fails (no server on port 1) leaves the attached observation file free to be written again.
    <Fact>
    Public Sub AfterAFailedSendTheAttachedFileCanBeWrittenAgain()
        Dim file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim level = FileFormatTests.MainForm().PM.MainLevel
        Dim saved = (level.ByPassInternetCheck, level.EmailFromAddress)
        Try
            IO.File.WriteAllText(file, "2459000.5 12.1")
            level.ByPassInternetCheck = True
            level.EmailFromAddress = "observer@example.org"
            Dim mail As New EmailSystem With {.SMTP_Server = "127.0.0.1", .Authenticate = True, .UserName = "observer", .PassWord = "secret", .SMTP_Port = "1"}
            Assert.True(mail.Connect())
            Dim result As String = ""
            mail.SendEmail("aavso@example.org", "Observations", "Attached.", file, result)
            Assert.Equal(ProgramConstants.msg(1412), result)
            IO.File.WriteAllText(file, "2459000.6 12.2")
            Assert.Equal("2459000.6 12.2", IO.File.ReadAllText(file))
        Finally
            level.ByPassInternetCheck = saved.ByPassInternetCheck
            level.EmailFromAddress = saved.EmailFromAddress
            IO.File.Delete(file)
        End Try
    End Sub
End Class
