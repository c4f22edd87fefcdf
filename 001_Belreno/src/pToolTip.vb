Option Compare Text

''' <summary>
''' Borderless popup that shows the text for the data point under the pointer and sizes itself to
''' that text.
''' </summary>
Public Class pToolTip
    Dim aInit As Boolean = False
    Dim aRenewToolTip As Form

    Private Sub pToolText_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.Manual
        ' Parked off screen until the caller moves it to the pointer.
        Me.Location = New Point(-300, -300)
        Me.MdiParent = Belreno
    End Sub
    Private Sub ToolTipWin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = False
    End Sub
    '*********************************************************************************************
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(e)
        ' Width and height minus 1, because DrawRectangle covers one pixel more than its size, so
        ' the right and bottom edges stay visible.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, 0, Me.ClientSize.Width - 1, Me.ClientSize.Height - 1))
    End Sub
    '*********************************************************************************************
    Public Sub ShowPointInfo(ByVal mLabel As String)                'update the point data information in the pointer tool tip win
        Dim labelSize As Size
        Dim maxWidth As Integer = -1
        Label1.Text = mLabel
        ' Line count is the number of LF characters plus 1.
        Dim numRows As Integer = CntCh(mLabel, vbLf) + 1
        Dim lines() As String = mLabel.Split(vbLf)

        For i = 0 To lines.Count - 1
            labelSize = TextRenderer.MeasureText(lines(i), Label1.Font)
            If labelSize.Width > maxWidth Then maxWidth = labelSize.Width
        Next

        ' Shown only on the first call. After that only the text and size change.
        If aInit = False Then
            Me.Location = New Point(-300, -300)
            Me.Show()
            aInit = True
            ' Keeps the remembered window above the popup.
            If IsValidKey(aRenewToolTip) Then aRenewToolTip.BringToFront()          '9-22-2023
        End If
        ' Height leaves room for one extra line. For example, 2 lines with a 13-pixel font give 7
        ' + 13*3 = 46.
        Me.Size = New Size(maxWidth + X(10), (Label1.Top + (Label1.Font.Height * (numRows + 1))))
    End Sub
    Public Sub SetToolTipWinOnTop()                                     '9-22-2023
        Me.Refresh()
        Me.BringToFront()
        If IsValidKey(aRenewToolTip) Then aRenewToolTip.BringToFront()          '9-22-2023
    End Sub
    Public Sub ClearToolTipReallocateMemory()
        ' Shrinks and parks the popup instead of closing it, so the next ShowPointInfo reuses it.
        Me.Size = New Size(0, 0)
        Me.Location = New Point(-300, -300)
    End Sub
End Class
