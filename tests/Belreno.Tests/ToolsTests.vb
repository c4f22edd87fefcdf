Imports Belreno

' The checks and conversions behind the Tools menu: JD calculator, transit calculator and the
' e-mail of observation files.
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
End Class
