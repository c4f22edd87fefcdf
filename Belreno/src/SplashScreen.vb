#Region "Imported Namespaces"

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
#End Region


''' <summary>
''' One form serves as both the startup splash and the About box. AboutMode must be set before the
''' form loads, because Load reads it to pick the behaviour.
''' </summary>
Public Class SplashScreen

#Region "Global Variables"
    ''' <summary>
    ''' True: Splash Screen mode when program is starting. False: About Box mode when the 'About' Menu
    ''' is selected.
    ''' </summary>
    Public AboutMode As Boolean = False

    ''' <summary>
    ''' Time (in seconds) the splash screen will be visible during the program starting phase before
    ''' becoming invisible. 
    ''' That time has to be lower than the time (in tenth of seconds) being requested by the Shown event
    ''' of the Belreno Main program, modulo the initialization time required before this event is
    ''' triggered. If Shown event stops immediatly the OnLoad sequence of the Splash Screen, this would
    ''' happen as the new form would immediatly erase the existing one
    ''' </summary>
    Private SplashScreenTime As Integer = 5

    ''' <summary>
    ''' Belreno registered version label
    ''' </summary>
    Private ReadOnly zzyListed As String = LanguageTools.MlStrings(Str1511)

    ''' <summary>
    ''' User registered label
    ''' </summary>
    Private ReadOnly zzyUser As String = LanguageTools.MlStrings(Str1513)

    ''' <summary>
    ''' User's organization label
    ''' </summary>
    Private ReadOnly zzyOrganization As String = LanguageTools.MlStrings(Str1515)

    ''' <summary>
    ''' Window title
    ''' </summary>
    Private ReadOnly zzyWindowTitle As String = LanguageTools.MlStrings(DefaultBelreno)

    ''' <summary>
    ''' The image being displayed by the Splash Screen
    ''' </summary>
    Private zzyImage As Bitmap

    ''' <summary>
    ''' Number of timer ticks (tenth of seconds) since the splash screen was shown
    ''' </summary>
    Private zzyCounter As Short = 0

    ''' <summary>
    ''' Program name and version, e.g. "Belreno 3.044"
    ''' </summary>
    Private ReadOnly Property zDisplayTitle As String
        Get
            Return zzyWindowTitle & " " & My.Forms.Belreno.BelrenoVersionNumber
        End Get
    End Property

#End Region

    ' The MDI parent is set before the handle exists: set in Load, Mono recreates the handle, runs
    ' Load twice and leaves an orphan window that is painted after Dispose (ObjectDisposedException).
    Public Sub New()
        InitializeComponent()
        Me.MdiParent = My.Forms.Belreno
    End Sub

#Region "Timer1"
    Private Sub Timer1_CounterBase_Tick(ByVal sender As Object,
                                        ByVal e As System.EventArgs) Handles Timer1.Tick

        zzyCounter += 1

        ' Timer1 ticks every 100 ms, so the count is in tenths of a second. With SplashScreenTime
        ' = 5 the splash closes on tick 50, about five seconds after loading. The test is for
        ' equality, so it fires once.
        If zzyCounter = 10 * SplashScreenTime Then
            zzyImage.Dispose()
            Dispose()
            My.Forms.Belreno.mSplashScreenIsVisible = False
            Timer1.Enabled = False
        End If

    End Sub
#End Region

#Region "Form Loading Sequence"
    Private Sub SplashScreen_OnLoad(ByVal sender As Object,
                                    ByVal e As EventArgs) Handles MyBase.Load

        ' Any failure here is swallowed. Every later step is then skipped, including starting the
        ' timer and setting mSplashScreenIsVisible.
        Try

            ' Define the main form as the parent of this form to get the Belreno icon at the top left
            ' of the title bar
            Me.MdiParent = My.Forms.Belreno

            ' Define the image that will be on the panel
            zzyImage = New Bitmap(Me.Width, Me.Height)

            ' Draw the splash image on top of the image
            Dim S1 As Graphics = Graphics.FromImage(zzyImage)

            S1.SmoothingMode = SmoothingMode.HighQuality
            S1.InterpolationMode = InterpolationMode.HighQualityBicubic
            S1.PixelOffsetMode = PixelOffsetMode.HighQuality

            ' The resource image is scaled to the form's current size, so it fills the window
            ' exactly.
            S1.DrawImage(My.Resources.SplashImage2, New Rectangle(0, 0, Me.Width, Me.Height))
            S1.Dispose()

            ' Set the image on the panel as the form's background
            Me.BackgroundImage = zzyImage

            ' Make sure we will not get into any weird state with updating the form
            Application.DoEvents()

            ' Set the labels background color
            Version_Lbl.BackColor = Color.Transparent
            Copyright_Lbl.BackColor = Color.Transparent
            User_Lbl.BackColor = Color.Transparent
            Organization_Lbl.BackColor = Color.Transparent

            ' Set texts
            Version_Lbl.Text = zDisplayTitle
            Copyright_Lbl.Text = LanguageTools.MlStrings(Title_CoreCopyright)
            User_Lbl.Text = zzyUser & Environment.UserName

            ' Set text for MS Windows based Organization Name
            Organization_Lbl.Text = zzyOrganization & Environment.UserDomainName

            ' Check version registration
            Registration_Lbl.Text = zzyListed & My.Forms.Belreno.mySiLP.RegistrationInfoDetermination()

            ' Emergency Close button becomes visible when AboutMode is True
            Close_Btn.Visible = AboutMode

            ' About mode has no timer, so the form stays open until the button is used. The border
            ' and title make it a movable dialog.
            If AboutMode Then
                FormBorderStyle = FormBorderStyle.FixedDialog
                Text = zzyWindowTitle
            Else
                ' Start timer
                Timer1.Interval = 100
                Timer1.Start()
            End If

            Application.DoEvents()

            ' Show the Splash Screen
            Show()

            ' Show the splash screen and indicate its state to retarget the user at any time on the splash
            ' screen if whenever is randomly hidden
            My.Forms.Belreno.mSplashScreenIsVisible = True

        Catch ex As Exception
            ' Continue
        End Try

    End Sub
#End Region

#Region "Forcing closure"
    Private Sub SplashScreen_MouseClick(ByVal sender As Object,
                                        ByVal e As MouseEventArgs) Handles MyBase.MouseClick

        ' In about mode a click on the background does nothing; only Close_Btn closes the form.
        If AboutMode Then
            Exit Sub
        End If

        ' Destroy the Splash Screen
        zzyImage.Dispose()
        Dispose()

        ' Indicate that the splash screen is not visible
        My.Forms.Belreno.mSplashScreenIsVisible = False

    End Sub

    ''' <summary>
    ''' Closed from its title bar: the next Help > About makes a new screen.
    ''' </summary>
    Private Sub SplashScreen_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        My.Forms.Belreno.mSplashScreenIsVisible = False
    End Sub

    ''' <summary>
    ''' This button is only visible in about mode, and it ends the whole program rather than just
    ''' this window.
    ''' </summary>
    Private Sub Close_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Close_Btn.Click

        ' Destroy the Splash Screen
        zzyImage.Dispose()
        Dispose()

        ' Indicate that the splash screen is not visible
        My.Forms.Belreno.mSplashScreenIsVisible = False

        ' Exit from Belreno
        ExitProgram()

    End Sub

    ''' <summary>
    ''' Closing the main form runs its quit sequence (settings saved) and ends the program.
    ''' </summary>
    Private Sub ExitProgram()
        My.Forms.Belreno.Close()
    End Sub
#End Region

End Class
