' The members of Base that need the main form's fields or the observation window; this file
' builds once Belreno (main form), ObsWindow and WaitCursorNoWheel compile.
Partial Public Module Base

    ''' <summary>A horizontal size in pixels at 96 DPI, scaled to the screen's DPI (the main form's ScaleX).</summary>
    Public Function ScaleX(Pixels As Integer) As Integer
        Return CInt(Math.Round(Pixels * My.Forms.Belreno.ScaleX))
    End Function

    ''' <summary>A vertical size in pixels at 96 DPI, scaled to the screen's DPI (the main form's ScaleY).</summary>
    Public Function ScaleY(Pixels As Integer) As Integer
        Return CInt(Math.Round(Pixels * My.Forms.Belreno.ScaleY))
    End Function

    ''' <summary>A square tool strip icon size, scaled by the smaller DPI factor so the icon fits both ways.</summary>
    Public Function ScaleIconSize(Pixels As Integer) As Integer
        Return CInt(Math.Round(Pixels * Math.Min(My.Forms.Belreno.ScaleX, My.Forms.Belreno.ScaleY)))
    End Function

    Private WaitWindow As WaitCursorNoWheel

    ''' <summary>
    ''' Show True opens the wait window over Owner with Message and the title Caption, and clears
    ''' Owner's cancel flag; Show False closes it. A download loop runs while it is open.
    ''' </summary>
    Public Sub show_wait_cursor(Show As Boolean, Message As String, Owner As ObsWindow, Caption As String)
        If Show Then
            If WaitWindow Is Nothing OrElse WaitWindow.IsDisposed Then WaitWindow = New WaitCursorNoWheel
            Owner.CircularWaitCursorCanceled = False
            WaitWindow.ParentObsWin = Owner
            WaitWindow.Text = Caption
            WaitWindow.Wait_Lbl.Text = Message
            WaitWindow.Show()
            SetWindowPlacement(My.Forms.Belreno, WaitWindow, eWindowPlacementMethod.cCenteredPlacement)
            WaitWindow.BringToFront()
            Application.DoEvents()
        ElseIf WaitWindow IsNot Nothing Then
            WaitWindow.Close()
            WaitWindow = Nothing
        End If
    End Sub

    ''' <summary>Puts the program in its locked state: the licence counts as expired (main form's LE flag).</summary>
    Public Sub LockS()
        My.Forms.Belreno.LE = True
    End Sub

    ''' <summary>True when a network is up, or always when the user chose to bypass the check (Settings).</summary>
    Public Function InternetConnectionAvailable() As Boolean
        If My.Forms.Belreno.PM.MainLevel.ByPassInternetCheck Then Return True
        Return System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable()
    End Function

End Module
