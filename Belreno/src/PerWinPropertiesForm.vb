''' <summary>
''' Titles, colours and periodogram line width of one period window. Apply copies the values to
''' the window and redraws it; the title boxes follow changes made on the window itself.
''' </summary>
Public Class PerWinPropertiesForm

    Private ParentPerWinForm As PerWindowForm

    ' Mono fails to activate a form whose MdiParent is first set inside its Load.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub PerWinPropertiesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        MdiParent = Belreno
    End Sub

    Private Sub PerWinPropertiesForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsNothing(ParentPerWinForm) Then ParentPerWinForm.PerWinPropertiesFormVisible = False
    End Sub

    Private Sub PerWinPropertiesForm_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        BringToFront()
    End Sub

    ''' <summary>Binds the form to a period window and shows the window's current values.</summary>
    Public Sub Initialize_Form(ByVal PerWinForm As PerWindowForm)
        Try
            ParentPerWinForm = PerWinForm
            ParentPerWinForm.PerWinPropertiesFormVisible = True
            Text = "Properties of " & ParentPerWinForm.Text
            PeriodLineColor_Btn.BackColor = ParentPerWinForm.PeriodLineColor
            PeriodLineSize_NUD.Value = Math.Max(PeriodLineSize_NUD.Minimum, Math.Min(PeriodLineSize_NUD.Maximum, ParentPerWinForm.PeriodLineSize))
            PeaksColor_Btn.BackColor = ParentPerWinForm.PeaksColor
            FreqCursorColor_Btn.BackColor = ParentPerWinForm.FrequencyIndicatorColor
            GridColor_Btn.BackColor = ParentPerWinForm.GridColor
            Toolbar_CB.Checked = ParentPerWinForm.ToolStrip1.Visible
            UpdatePerWinForm_Text()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The title boxes take the texts the period window shows now (it calls this whenever it lays
    ''' out its labels).
    ''' </summary>
    Public Sub UpdatePerWinForm_Text()
        If IsNothing(ParentPerWinForm) OrElse Title_TB.Focused OrElse XAxisTitle_TB.Focused OrElse YAxisTitle_TB.Focused Then Exit Sub
        Title_TB.Text = ParentPerWinForm.TitleLabel.Text
        XAxisTitle_TB.Text = ParentPerWinForm.XAxisTitleLabelPrefix
        YAxisTitle_TB.Text = ParentPerWinForm.YAxisTitleLabelPrefix
    End Sub

    Private Sub ColorButton_Click(sender As Object, e As EventArgs) Handles PeriodLineColor_Btn.Click, PeaksColor_Btn.Click, FreqCursorColor_Btn.Click, GridColor_Btn.Click
        Dim Btn As Button = CType(sender, Button)
        Using Dlg As New ColorDialog
            Dlg.Color = Btn.BackColor
            If Dlg.ShowDialog(Me) = DialogResult.OK Then Btn.BackColor = Dlg.Color
        End Using
    End Sub

    Private Sub Apply_Btn_Click(sender As Object, e As EventArgs) Handles Apply_Btn.Click
        Try
            If IsNothing(ParentPerWinForm) OrElse ParentPerWinForm.IsDisposed Then Exit Sub
            ParentPerWinForm.PeriodLineColor = PeriodLineColor_Btn.BackColor
            ParentPerWinForm.PeriodLineSize = CInt(PeriodLineSize_NUD.Value)
            ParentPerWinForm.PeaksColor = PeaksColor_Btn.BackColor
            ParentPerWinForm.FrequencyIndicatorColor = FreqCursorColor_Btn.BackColor
            ParentPerWinForm.GridColor = GridColor_Btn.BackColor
            ParentPerWinForm.TitleLabel.Text = Title_TB.Text
            ParentPerWinForm.TitleLabel.Visible = Title_TB.Text.Trim.Length > 0
            ParentPerWinForm.XAxisTitleLabelPrefix = XAxisTitle_TB.Text
            ParentPerWinForm.YAxisTitleLabelPrefix = YAxisTitle_TB.Text
            ParentPerWinForm.ToolStrip1.Visible = Toolbar_CB.Checked
            ParentPerWinForm.RefreshFormForParameters()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
