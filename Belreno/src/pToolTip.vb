' A small MDI child form serves as a tooltip window: it is parked off-screen on load and draws a
' one-pixel black border. It can be raised above other windows together with the form held in
' aRenewToolTip. Clearing shrinks it to zero size and parks it again.
Option Compare Text

Public Class pToolTip
    Dim aInit As Boolean = False
    Dim aRenewToolTip As Form

    Private Sub pToolText_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(-300, -300)
        Me.MdiParent = Belreno
    End Sub
    Private Sub ToolTipWin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = False
    End Sub
    '*********************************************************************************************
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(e)
        ' Subtracting 1 keeps the right and bottom edges inside the client area.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, 0, Me.ClientSize.Width - 1, Me.ClientSize.Height - 1))
    End Sub
    '*********************************************************************************************
    Private Function CntCh(ByVal Text As String, ByVal Part As String) As Integer      'number of times Part occurs in Text
        If String.IsNullOrEmpty(Text) OrElse String.IsNullOrEmpty(Part) Then Return 0
        ' Removes each occurrence and divides the lost length by Part's length; for Text "a,b,c"
        ' and Part "," it gives (5 - 3) \ 1 = 2.
        Return (Text.Length - Text.Replace(Part, "").Length) \ Part.Length
    End Function
    Public Sub SetToolTipWinOnTop()                                     '9-22-2023
        Me.Refresh()
        Me.BringToFront()
        If IsValidKey(aRenewToolTip) Then aRenewToolTip.BringToFront()          '9-22-2023
    End Sub
    Public Sub ClearToolTipReallocateMemory()
        Me.Size = New Size(0, 0)
        Me.Location = New Point(-300, -300)
    End Sub
End Class
