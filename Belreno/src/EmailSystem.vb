' Keeps SMTP settings in public fields that the caller fills in, then builds an SmtpClient from
' them in Connect and uses that client in SendEmail. Connect only builds and configures the
' client; no server is contacted until a message is actually sent. The order of calls is: set the
' fields, call Connect, then call SendEmail any number of times. DisConnect drops the client, so
' changed settings take effect at the next Connect. Each outcome is reported as text from msg,
' either on an optional label or through mResult, and exceptions are not passed on to the caller.
Option Compare Text
Option Explicit On
Imports System.Net.Mail
Imports System.Net

Public Class EmailSystem

    Public IsConnected As Boolean = False

    ''' <summary>
    ''' This is Nothing before Connect succeeds and again after DisConnect, so only SendEmail's
    ''' IsConnected check keeps it from being used while unset.
    ''' </summary>
    Dim SMTP As SmtpClient

    Public EnableSSL As Boolean
    Public Authenticate As Boolean
    Public UserName As String
    Public PassWord As String
    Public SMTP_Server As String
    Public SMTP_Port As String

    Public Function Connect(Optional ByRef UpdateLabel As Label = Nothing) As Boolean
        ' An existing client is reused as it is, so field changes made after a successful Connect
        ' are ignored until DisConnect.
        If IsConnected = True Then
            Return True
        End If
        Try
            If Not IsNothing(UpdateLabel) Then
                UpdateLabel.Text = msg(1406)
                UpdateLabel.Refresh()
            End If
            SMTP = New SmtpClient(SMTP_Server)
            SMTP.EnableSsl = EnableSSL
            ' A non-numeric port, or one above 32767 such as "50000", throws here and lands in the
            ' Catch, so Connect returns False; "587" converts to 587.
            SMTP.Port = CType(SMTP_Port, Short)
            If Authenticate Then
                SMTP.UseDefaultCredentials = False
                SMTP.Credentials = New System.Net.NetworkCredential(UserName, PassWord)
            Else
                SMTP.UseDefaultCredentials = True
            End If
            ' This is set only after every setting has been applied, so a failed Connect leaves
            ' the object unconnected.
            IsConnected = True
            If Not IsNothing(UpdateLabel) Then
                UpdateLabel.Text = msg(1407)
                UpdateLabel.Refresh()
            End If
            Return True
        Catch ex As Exception
            If Not IsNothing(UpdateLabel) Then
                UpdateLabel.Text = msg(1408)
                UpdateLabel.Refresh()
            End If
            Return False
        End Try

    End Function
    Public Function DisConnect() As Boolean
        IsConnected = False
        SMTP = Nothing
        Return True
    End Function

    Public Sub SendEmail(ByVal ToAddress As String, ByVal Subject As String, ByVal Mess As String, ByVal AttachmentFile As String, ByRef mResult As String)
        If IsConnected = False Then
            mResult = msg(1409)
            Exit Sub
        End If
        ' When no connection is reported, the message is never built, so no attachment file is
        ' opened.
        Dim mHasInternet As Boolean = InternetConnectionAvailable()
        If Not mHasInternet Then
            mResult = msg(1411)
            Exit Sub
        End If
        Dim EmailMsg As New MailMessage
        Try

            EmailMsg.From = New MailAddress(Belreno.PM.MainLevel.EmailFromAddress)
            ' "a@x;b@y" gives two recipients, and a trailing ";" gives an empty entry that To.Add
            ' rejects, which ends in the send-failure text.
            Dim mToList As String() = ToAddress.Split((";"))
            For Each ToName In mToList
                EmailMsg.To.Add(ToName)
            Next
            EmailMsg.Body = Mess
            EmailMsg.BodyEncoding = Text.Encoding.UTF8
            EmailMsg.Subject = Subject
            EmailMsg.SubjectEncoding = Text.Encoding.UTF8
            EmailMsg.BodyEncoding = Text.Encoding.UTF8
            ' In VB, Nothing compares equal to "", so both values mean no attachment.
            If AttachmentFile <> "" Then
                Dim attachment As System.Net.Mail.Attachment
                attachment = New System.Net.Mail.Attachment(AttachmentFile)
                ' Only the bare file name is shown to the recipient, not the local path.
                attachment.Name = IO.Path.GetFileName(AttachmentFile)
                EmailMsg.Attachments.Add(attachment)
            End If

            SMTP.Send(EmailMsg)
            mResult = msg(1410)
        Catch ex As Exception
            ' Any failure, from a bad address through a missing attachment to the send itself,
            ' gives this same text.
            mResult = msg(1412)
        Finally
            ' This releases the file stream the attachment holds open on AttachmentFile, also after
            ' a failed send. Mono's MailMessage.Dispose does not dispose the attachments.
            EmailMsg.Attachments.Dispose()
            EmailMsg.Dispose()
        End Try


    End Sub

End Class
