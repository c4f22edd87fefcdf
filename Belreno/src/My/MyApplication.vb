Namespace My
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomainOnUnhandledException
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ApplicationOnThreadException
        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            LogUnhandledException(e.Exception, d.ax)
            ' The application keeps running after the error has been reported.
            e.ExitApplication = False
        End Sub

        Private Sub CurrentDomainOnUnhandledException(sender As Object, e As UnhandledExceptionEventArgs)
            LogUnhandledException(DirectCast(e.ExceptionObject, Exception), d.az)
        End Sub

        Private Sub ApplicationOnThreadException(sender As Object, e As Threading.ThreadExceptionEventArgs)
            ' The handler re-runs itself on the UI thread before it touches the logger or shows a
            ' message box.
            If MainForm.InvokeRequired Then
                MainForm.Invoke(New ThreadExceptionEventHandler(AddressOf ApplicationOnThreadException), sender, e)
                Exit Sub
            End If
            LogUnhandledException(e.Exception, d.bb)
        End Sub

        Private Delegate Sub ThreadExceptionEventHandler(sender As Object, e As Threading.ThreadExceptionEventArgs)

        Private Sub LogUnhandledException(ByVal ex As Exception, ByVal source As String)
            ' Errors inside the handler are ignored, so a failing log write cannot throw again
            ' from the exception path.
            On Error Resume Next
            Dim wasLogging = My.Forms.Belreno.DebugLogger
            ' Logging is forced on so the report is written even when the user has it off; the
            ' previous setting is restored afterwards.
            My.Forms.Belreno.DebugLogger = True
            DebugLogger.Clear()
            DebugLogger.DebugLog(Base.FormatMethodName("LogUnhandledException"), d.bd & source)
            DebugLogger.DebugLog(Base.FormatMethodName("LogUnhandledException"), d.bf & ex.Message)
            DebugLogger.DebugLog(Base.FormatMethodName("LogUnhandledException"), d.bh & ex.StackTrace)
            If ex.Message.Contains(d.bj) Then
                Base.LockS()
            End If
            My.Forms.Belreno.DebugLogger = wasLogging
            MsgBox(d.bl, MsgBoxStyle.Critical, d.bn)
        End Sub
    End Class
End Namespace
