' Stands in for Digitalis.GUI.Controls (InteractiveToolTip, ToolTipContent): a popup window without
' border or activation that shows a content control at a point of another control.
Namespace Digitalis.GUI.Controls

    Public Class InteractiveToolTip
        Inherits System.ComponentModel.Component

        Private mPopup As PopupForm

        ' x, y are client coordinates of window, as with ToolTip.Show.
        Public Sub Show(content As Control, window As Control, x As Integer, y As Integer)
            Hide()
            mPopup = New PopupForm()
            mPopup.ClientSize = New Size(content.Width + 2, content.Height + 2)
            content.Location = New Point(1, 1)
            mPopup.Controls.Add(content)
            mPopup.Location = window.PointToScreen(New Point(x, y))
            mPopup.Show(window.FindForm())
        End Sub

        Public Sub Hide()
            If mPopup IsNot Nothing Then
                mPopup.Dispose()
                mPopup = Nothing
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Hide()
            MyBase.Dispose(disposing)
        End Sub

        Private Class PopupForm
            Inherits Form

            Public Sub New()
                FormBorderStyle = FormBorderStyle.None
                StartPosition = FormStartPosition.Manual
                ShowInTaskbar = False
                TopMost = True
                BackColor = SystemColors.Info
                ForeColor = SystemColors.InfoText
            End Sub

            Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
                Get
                    Return True
                End Get
            End Property

            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                MyBase.OnPaint(e)
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.WindowFrame, ButtonBorderStyle.Solid)
            End Sub
        End Class

    End Class

    ' The content of an InteractiveToolTip: a text label that follows the control's width.
    Public Class ToolTipContent
        Inherits UserControl

        Public label1 As Label

        Public Sub New()
            label1 = New Label()
            label1.AutoSize = False
            label1.BackColor = Color.Transparent
            label1.Bounds = New Rectangle(0, 0, Width, Height)
            label1.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            Controls.Add(label1)
        End Sub
    End Class

End Namespace
