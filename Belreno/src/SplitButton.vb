''' <summary>
''' A button with a drop-down arrow at its right edge; a left click opens its ContextMenuStrip
''' below the button.
''' </summary>
Public Class SplitButton
    Inherits Button

    Private Const ArrowWidth As Integer = 16

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        If ContextMenuStrip IsNot Nothing AndAlso e.Button = MouseButtons.Left Then
            ContextMenuStrip.Show(Me, New Point(0, Height))
        Else
            MyBase.OnMouseUp(e)
        End If
    End Sub

    Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
        MyBase.OnPaint(pevent)
        Dim x As Integer = Width - ScaleX(ArrowWidth)
        Dim y As Integer = Height \ 2
        Using Separator As New Pen(SystemColors.ControlDark)
            pevent.Graphics.DrawLine(Separator, x, 4, x, Height - 4)
        End Using
        Dim Arrow As Point() = {New Point(x + ScaleX(4), y - 2), New Point(x + ScaleX(12), y - 2), New Point(x + ScaleX(8), y + 2)}
        pevent.Graphics.FillPolygon(If(Enabled, SystemBrushes.ControlText, SystemBrushes.GrayText), Arrow)
    End Sub
End Class
