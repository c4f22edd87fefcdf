Public Class WaitCursorNoWheel

    Public ParentObsWin As ObsWindow

    ' Given before the window exists: set first in Load, Mono left the wait window unshown.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.StartPosition = FormStartPosition.Manual
        ' The top-left corner goes to the primary screen's far corner, so the form opens out of
        ' view.
        Dim tmpPoint As New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        Me.Location = tmpPoint

        Me.MdiParent = Belreno
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

    End Sub

    Private Sub WaitCursorNoWheel_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

        ' With no border style, this black outline is the form's only visible frame.
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, Color.Black, ButtonBorderStyle.Solid)

    End Sub

    ''' <summary>Escape cancels the wait: the owner's download loop stops at its next check.</summary>
    Private Sub WaitCursorNoWheel_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape AndAlso ParentObsWin IsNot Nothing Then ParentObsWin.CircularWaitCursorCanceled = True

    End Sub

End Class
