Option Compare Text

''' <summary>
''' Mails an observations file (by default the LP report file of the active observation window)
''' through the SMTP server of the program's settings (Belreno.EmailServer). Recipients, subject,
''' body and the mark-as-mailed choice are kept in PM.MailObsFile.
''' </summary>
Public Class MailObsFileForm

    Private Const MailedMark As String = "# Mailed "

    ' MDI parent given before the window exists, as in JDcalculatorForm (in Load it crashed Mono).
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub MailObsFileForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
    End Sub

    Private Sub MailObsFileForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            StoreSettings()
            Belreno.PM.SaveMemoryNow()
            Belreno.MailObsFileFormVisible = False
            Belreno.UpdateMainMenuItemsAndMainToolStripItemsVisibility()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MailObsFileForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub

    Public Sub InitializeForm()
        With Belreno.PM.MailObsFile
            Recipient1_CB.Checked = .Recipient1Checked
            Recipient2_CB.Checked = .Recipient2Checked
            Recipient3_CB.Checked = .Recipient3Checked
            Recipient1_TB.Text = .Recipient1Address
            Recipient2_TB.Text = .Recipient2Address
            Recipient3_TB.Text = .Recipient3Address
            Subject_TB.Text = .Subject
            Body_TB.Text = .Body
            MarkAsMailed_CB.Checked = .MarkFileAsMailed
        End With
        Dim ObsWinForm As ObsWindowForm = TryCast(My.Forms.Belreno.ActiveMdiChild, ObsWindowForm)
        If ObsWinForm IsNot Nothing AndAlso ObsWinForm.ParentObsWin IsNot Nothing Then File_TB.Text = ObsWinForm.ParentObsWin.LPReportFile
        Status_Lbl.Text = ""
    End Sub

    Private Sub StoreSettings()
        With Belreno.PM.MailObsFile
            .Recipient1Checked = Recipient1_CB.Checked
            .Recipient2Checked = Recipient2_CB.Checked
            .Recipient3Checked = Recipient3_CB.Checked
            .Recipient1Address = Recipient1_TB.Text.Trim
            .Recipient2Address = Recipient2_TB.Text.Trim
            .Recipient3Address = Recipient3_TB.Text.Trim
            .Subject = Subject_TB.Text
            .Body = Body_TB.Text
            .MarkFileAsMailed = MarkAsMailed_CB.Checked
        End With
    End Sub

    ''' <summary>The checked recipient addresses, separated by semicolons as EmailSystem.SendEmail expects.</summary>
    Private Function GetRecipients() As String
        Dim Recipients As New List(Of String)
        For Each Pair In {Tuple.Create(Recipient1_CB, Recipient1_TB), Tuple.Create(Recipient2_CB, Recipient2_TB), Tuple.Create(Recipient3_CB, Recipient3_TB)}
            If Pair.Item1.Checked AndAlso Pair.Item2.Text.Trim <> "" Then Recipients.Add(Pair.Item2.Text.Trim)
        Next
        Return String.Join(";", Recipients)
    End Function

    Private Sub Browse_Btn_Click(sender As Object, e As EventArgs) Handles Browse_Btn.Click
        Using Dialog As New OpenFileDialog
            Dialog.Title = "Observations file to mail"
            Dialog.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            If File_TB.Text <> "" Then Dialog.InitialDirectory = IO.Path.GetDirectoryName(File_TB.Text)
            If Dialog.ShowDialog(Me) = DialogResult.OK Then File_TB.Text = Dialog.FileName
        End Using
    End Sub

    Private Sub Send_Btn_Click(sender As Object, e As EventArgs) Handles Send_Btn.Click
        Try
            Dim Recipients As String = GetRecipients()
            If Recipients = "" OrElse Not Recipients.Split(";"c).All(Function(a) Base.IsValidEmail(a)) Then
                MsgBox("Check at least one recipient with a valid e-mail address.", MsgBoxStyle.Exclamation, Me.Text)
                Exit Sub
            End If
            If Not IO.File.Exists(File_TB.Text) Then
                MsgBox("The file " & File_TB.Text & " was not found.", MsgBoxStyle.Exclamation, Me.Text)
                Exit Sub
            End If
            If Belreno.PM.MainLevel.EmailSMTP = "" OrElse Belreno.PM.MainLevel.EmailFromAddress = "" Then
                MsgBox("Set the mail server and the sender address first (Settings, Email).", MsgBoxStyle.Exclamation, Me.Text)
                Exit Sub
            End If
            StoreSettings()
            Dim Result As String = ""
            Base.set_wait_cursor(True)
            Belreno.SetEmailSystemVariables()
            If Belreno.EmailServer.Connect(Status_Lbl) Then
                Belreno.EmailServer.SendEmail(Recipients, Subject_TB.Text, Body_TB.Text, File_TB.Text, Result)
            Else
                Result = Status_Lbl.Text
            End If
            Belreno.EmailServer.DisConnect()
            Base.set_wait_cursor(False)
            Status_Lbl.Text = Result
            If Result = msg(1410) Then
                If MarkAsMailed_CB.Checked Then MarkFileAsMailed(File_TB.Text, Recipients)
                MsgBox(Result, MsgBoxStyle.OkOnly, Me.Text)
            Else
                MsgBox(Result, MsgBoxStyle.Critical, Me.Text)
            End If
        Catch ex As Exception
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a "# Mailed" line with the date and the recipients after the file's second line, the
    ''' place where the LP report readers skip free text (as the cleaned mark does).
    ''' </summary>
    Private Sub MarkFileAsMailed(FilePath As String, Recipients As String)
        Dim Lines As New List(Of String)(IO.File.ReadAllLines(FilePath))
        Lines.Insert(Math.Min(2, Lines.Count), MailedMark & Now.ToString("yyyy-MM-dd HH:mm") & " to " & Recipients)
        IO.File.WriteAllLines(FilePath, Lines)
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Me.Close()
    End Sub

End Class
