' Stands in for the mail server set in the program's Settings > Email (SMTP): listens on 127.0.0.1,
' accepts any login (AUTH LOGIN or PLAIN) and stores each message it receives as an .eml file in a
' folder. No TLS: leave "SSL" unchecked in the settings.
'   mono SmtpServer.exe [port, default 2525] [folder, default ./mail]
Imports System.Net
Imports System.Net.Sockets

Public Class SmtpServer
    Private ReadOnly Listener As TcpListener
    Private Count As Integer
    Public ReadOnly Folder As String

    ''' <summary>Starts listening at once.</summary>
    Public Sub New(Port As Integer, Folder As String)
        Me.Folder = Directory.CreateDirectory(Folder).FullName
        Listener = New TcpListener(IPAddress.Loopback, Port)
        Listener.Start()
        Call New Threading.Thread(AddressOf AcceptClients) With {.IsBackground = True}.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub [Stop]()
        Listener.Stop()
    End Sub

    Private Sub AcceptClients()
        Try
            Do
                Dim Client As TcpClient = Listener.AcceptTcpClient()
                ' A dropped connection only ends its own thread, never the process.
                Call New Threading.Thread(Sub()
                                              Try
                                                  Serve(Client)
                                              Catch ex As IOException
                                              End Try
                                          End Sub) With {.IsBackground = True}.Start()
            Loop
        Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
        End Try
    End Sub

    Private Sub Serve(Client As TcpClient)
        Using Connection As TcpClient = Client, Stream As NetworkStream = Client.GetStream(), Reader As New StreamReader(Stream, Text.Encoding.ASCII),
              Writer As New StreamWriter(Stream, Text.Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
            Writer.WriteLine("220 127.0.0.1 SMTP stand-in")
            Do
                Dim Line As String = Reader.ReadLine()
                If Line Is Nothing Then Exit Do
                Dim Words As String() = Line.Split(" "c)
                Select Case Words(0).ToUpperInvariant
                    Case "EHLO"
                        Writer.WriteLine("250-127.0.0.1")
                        Writer.WriteLine("250 AUTH LOGIN PLAIN")
                    Case "AUTH"
                        ' LOGIN asks for the user name (unless it came on the line) and the password;
                        ' PLAIN without its argument asks for it. Whatever comes is accepted.
                        If Words(1).ToUpperInvariant = "LOGIN" AndAlso Words.Length < 3 Then Writer.WriteLine("334 VXNlcm5hbWU6") : Reader.ReadLine()
                        If Words(1).ToUpperInvariant = "LOGIN" Then Writer.WriteLine("334 UGFzc3dvcmQ6") : Reader.ReadLine()
                        If Words(1).ToUpperInvariant = "PLAIN" AndAlso Words.Length < 3 Then Writer.WriteLine("334 ") : Reader.ReadLine()
                        Writer.WriteLine("235 Authentication succeeded")
                    Case "HELO", "MAIL", "RCPT", "RSET", "NOOP"
                        Writer.WriteLine("250 OK")
                    Case "DATA"
                        Writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                        Dim Message As New Text.StringBuilder
                        Do
                            Line = Reader.ReadLine()
                            If Line Is Nothing OrElse Line = "." Then Exit Do
                            Message.Append(If(Line.StartsWith(".."), Line.Substring(1), Line)).Append(vbCrLf)
                        Loop
                        Dim Name As String = Now.ToString("yyyyMMdd-HHmmss-") & Threading.Interlocked.Increment(Count) & ".eml"
                        File.WriteAllText(Path.Combine(Folder, Name), Message.ToString)
                        Writer.WriteLine("250 OK stored as " & Name)
                    Case "QUIT"
                        Writer.WriteLine("221 Bye")
                        Exit Do
                    Case Else
                        Writer.WriteLine("502 Command not implemented")
                End Select
            Loop
        End Using
    End Sub

    Public Shared Sub Main(Args As String())
        Dim Server As New SmtpServer(If(Args.Length > 0, CInt(Args(0)), 2525), If(Args.Length > 1, Args(1), "mail"))
        Console.WriteLine("SMTP stand-in on 127.0.0.1:" & Server.Port & ", messages stored in " & Server.Folder)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Class
