Imports OBVOTIX.ErrorHandler

Module Main

    Private Sub AppDomain_CurrentDomain_UnhandledException(ByVal sender As System.Object, ByVal e As System.UnhandledExceptionEventArgs)
        Dim ex As Exception
        If e.ExceptionObject Is Nothing Then
            ex = New Exception("AppDomain.CurrentDomain.UnhandledException: An error occurred, but no ExceptionObject was given.")
        Else
            ' ExceptionObject is typed Object, so a thrown value that is not an Exception is
            ' wrapped. ReportException then always receives an Exception.
            If TypeOf (e.ExceptionObject) Is Exception Then
                ex = CType(e.ExceptionObject, Exception)
            Else
                ex = New Exception("AppDomain.CurrentDomain.UnhandledException: " & e.ExceptionObject.ToString)
            End If
        End If
        ReportException(ex)
        ShutDown()
    End Sub

    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        ReportException(e.Exception)
        ShutDown()
    End Sub

    Public Sub ReportException(ByVal ex As Exception)
        OBVOTIX.ErrorHandler.Report(ex, Nothing)
    End Sub

    ''' <summary>
    ''' Every report goes only to these two recipients, replacing any set earlier.
    ''' </summary>
    Private Sub ErrorHandler_BeforeEmailSend(ByVal sender As Object, ByVal e As OBVOTIX.EmailEventArgs)
        e.Email.To.Clear()
        e.Email.To.Add(New Net.Mail.MailAddress("developer1@mail.example"))
        e.Email.To.Add(New Net.Mail.MailAddress("developer2@mail.example"))
    End Sub

    ''' <summary>
    ''' This can run twice: from an exception handler and again from the Finally in RunApplication.
    ''' Removing a handler that is already gone does nothing, so the second call is harmless.
    ''' </summary>
    Private Sub ShutDown()
        'IMPORTANT: unhook to all global event handlers
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf AppDomain_CurrentDomain_UnhandledException
        RemoveHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException
        RemoveHandler OBVOTIX.ErrorHandler.BeforeEmailSend, AddressOf ErrorHandler_BeforeEmailSend

        'Shutdown this application
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Splash As frmSplashScreen
    Private WithEvents SplashTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' The start: the splash screen shows until the main window is up, then the application runs.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        Splash = New frmSplashScreen
        Splash.Show()
        Splash.Refresh()
        SplashTimer = New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
        RunApplication()
    End Sub

    Private Sub SplashTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles SplashTimer.Tick
        If System.Windows.Forms.Application.OpenForms.OfType(Of frmMelbeLia)().Any(Function(f) f.Visible) Then
            ' Disposed, not closed: under a message box that the main window shows at once, Close leaves it open.
            SplashTimer.Dispose()
            Splash.Dispose()
        End If
    End Sub

    <STAThread()> _
    Public Sub RunApplication()
        ' Handlers are attached before the first form is created, so errors from its construction
        ' are reported too.
        Try
            'Hook into the global unhandled exception event handler
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf AppDomain_CurrentDomain_UnhandledException

            'Hook into the global unhandled thread exception event handler for Windows Forms applications.
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException

            'For non-fatal exceptions Reported internally, you may specify your own global email recipients here.
            'This is not securable, any user can immediately stop email reporting by simply choosing default in this event handler or by
            'unhooking this event handler.  Do not use this event handler to apply any logic not desired by a user.
            'Use this event handler just to specify alternate recipients if you chose, ie run environment information which is not user specific.
            AddHandler OBVOTIX.ErrorHandler.BeforeEmailSend, AddressOf ErrorHandler_BeforeEmailSend

            'Enable visual styles for all forms.
            System.Windows.Forms.Application.EnableVisualStyles()

            'This form will remain open until user exits.
            System.Windows.Forms.Application.Run(New OBVOTIX.PublicDefender.frmMelbeLia)

        Catch ex As Exception

            ' Exceptions that escape Application.Run are reported here, then Finally still closes
            ' the application.
            ReportException(ex)

        Finally

            ShutDown()

        End Try
    End Sub

End Module
