' Handles the Help menu: an about screen that is kept in a field and brought forward while shown,
' the local user guide opened from the executable folder, shell-started web, email and
' registration links, and a dialog that lists processor identifiers. Every handler except the
' processor dialog silently discards exceptions.
Partial Public Class Belreno

    ''' <summary>
    ''' Kept between clicks so that a visible about screen is brought forward rather than opened
    ''' twice; whether it is visible is read from mSplashScreenIsVisible, not from this field.
    ''' </summary>
    Private AboutScreen As SplashScreen


    Private Sub AboutBelrenoScreenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' A new screen is placed manually. X is half the main width minus half its width, and Y is
        ' the main Top plus half the main height minus its height divided by 1.2, which puts it
        ' above center. With a 1200x800 main form at Top 100 and a 400x300 screen, the point is
        ' (400, 250).
        Try

            If mSplashScreenIsVisible Then
                AboutScreen.BringToFront()                       ' Bring it to the front if it is visible
            Else

                ' Create the new form

                AboutScreen = New SplashScreen

                ' Set the start position to manual
                AboutScreen.StartPosition = FormStartPosition.Manual

                ' Specify the location where the new form will be placed
                Dim FormLocation As New Point(CInt((Me.Width / 2) - (AboutScreen.Width / 2)), CInt(Me.Top + (Me.Height / 2) - (AboutScreen.Height / 1.2)))

                ' Set the location of the form
                AboutScreen.Location = FormLocation

                ' AboutMode is set only on a newly built screen; a screen that is already visible
                ' and brought forward keeps its current settings.
                AboutScreen.AboutMode = True

                ' Bring up SplashScreen

                AboutScreen.Show()

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The executable folder and the resource path are joined by plain concatenation, so the
    ''' resource value must supply its own leading separator.
    ''' </summary>
    Private Sub UserGuideLocalpdfToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UserGuidelocalToolStripMenuItem.Click

        Try
            ' The path is built from the executable folder, so a changed current directory does
            ' not affect where the guide is looked for.
            Help.ShowHelp(Me, Application.StartupPath & My.Resources.Constants.GuidePath)
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' The four link handlers pass a resource string to Process.Start; if the launch fails, for
    ''' example because no handler is registered, the failure is silently ignored.
    ''' </summary>
    Private Sub VisitBelrenoWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BelrenoWebsiteToolStripMenuItem.Click
        Try
            Process.Start(My.Resources.Constants.BelrenoWebSiteUrl)
        Catch ex As Exception
        End Try


    End Sub

    Private Sub UserGuideonlineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UserGuideinternetToolStripMenuItem.Click
        Try
            Process.Start(My.Resources.Constants.BelrenoUserGuideOnlineUrl)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub SendEmailToBelrenoSupportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TechnicalSupportToolStripMenuItem.Click
        Try
            Process.Start(My.Resources.Constants.LpSupportEmailUrl)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub RegisterOnlineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RegisterOnlineToolStripMenuItem.Click
        Try
            Process.Start(My.Resources.Constants.LpRegisterUrl)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub ShowHardwareFingerprintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowHWFPToolStripMenuItem.Click
        ' The three strings start as Nothing and are passed to mySiLP.CpuProcessorID to be filled;
        ' any string left as Nothing adds nothing when it is concatenated below.
        Dim CpuProcessorID As String = Nothing, ProcessorIdentifier As String = Nothing, ProcessorName As String = Nothing
        mySiLP.CpuProcessorID(CpuProcessorID, ProcessorIdentifier, ProcessorName)
        Dim Message As String = My.Resources.Constants.HwfpIs
        Dim Lines(2) As String
        Lines(0) = My.Resources.Constants.PrsHwFp & CpuProcessorID
        Lines(1) = My.Resources.Constants.PId & ProcessorIdentifier
        Lines(2) = My.Resources.Constants.PName & ProcessorName
        Dim Buttons(0) As String
        Buttons(0) = My.Resources.Constants.ButtonOk
        mySiLP.SetIsClipboardButtonVisible()
        mySiLP.ShowMessage(Message, Lines, Buttons, MessageBoxIcon.Information, My.Resources.Constants.HwFpTitle)
    End Sub
End Class
