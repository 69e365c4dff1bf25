Imports System.Threading

''' <summary>Help > About, and error reports by mail.</summary>
Public Class AboutTests

    <Fact>
    Public Sub About_OpensOverMainWindow_ExitsCloseIt_SupportNeedsInternet()
        Dim Window = OpenMainWindow()
        ' Counted before anything is opened, so the checks at the end skip these lines and read
        ' only what this test's clicks add to the desktop log.
        Dim LogLines = IO.File.ReadAllLines(DesktopLog).Length
        ' The whole About scenario runs twice, once for each way of closing the window: the File >
        ' Exit item of the About window, then the exit button of its about control.
        For Each Close In New Action(Of frmAbout)() {Sub(f) f.mnuAppFileExit.PerformClick(), Sub(f) Member(f.sysAbout, "ExitButton").PerformClick()}
            Dim About As frmAbout = Nothing
            Dim Seen() As Object = Nothing
            Run(Sub()
                    ' The timer is started before the About menu click, so its Tick runs while the
                    ' About window is open, even if that click does not return until the window
                    ' closes.
                    Dim Closer As New System.Windows.Forms.Timer With {.Interval = 300, .Enabled = True}
                    AddHandler Closer.Tick, Sub()
                                                ' Disposed first, so the Tick body runs only once.
                                                Closer.Dispose()
                                                ' Single() fails the test if no About window, or
                                                ' more than one, is open.
                                                About = Application.OpenForms.OfType(Of frmAbout)().Single()
                                                ' Snapshot taken as the window opened: its title,
                                                ' its disclaimer, whether either support item was
                                                ' enabled (expected False), and whether it is
                                                ' visible with no owner (expected True).
                                                Seen = {About.Text, About.sysAbout.Disclaimer, About.mnuAppHelpEMail.Enabled OrElse About.mnuAppHelpOnlineSupport.Enabled, About.Owner Is Nothing AndAlso About.Visible}
                                                ' The support items are forced on here, so both
                                                ' clicks do their work and each writes one line to
                                                ' the desktop log.
                                                About.mnuAppHelpEMail.Enabled = True
                                                About.mnuAppHelpEMail.PerformClick()
                                                About.mnuAppHelpOnlineSupport.Enabled = True
                                                About.mnuAppHelpOnlineSupport.PerformClick()
                                                Close(About)
                                            End Sub
                    Window.mnuAppHelpAbout.PerformClick()
                End Sub)
            Assert.Equal("About PC/JIMS-Public Defender", Seen(0))
            Assert.StartsWith("Copyright © " & Date.Today.Year & ", Talrazo", CStr(Seen(1)))
            Assert.Equal({False, True}, {Seen(2), Seen(3)})
            Assert.False(About.Visible)
            Run(AddressOf About.Dispose)
        Next
        ' Four new lines are expected: two clicks in each of the two rounds.
        Assert.True(WaitFor(Function() IO.File.ReadAllLines(DesktopLog).Length >= LogLines + 4, 5000))
        ' The first two new lines are the mail target, then the web address, in the order clicked.
        Assert.Equal({"mailto:support@goodinassociates.example", "http://www.goodinassociates.example"}, IO.File.ReadAllLines(DesktopLog).Skip(LogLines).Take(2))
        CloseAll()
    End Sub

    ''' <summary>
    ''' Runs the program's real Main and checks that an unhandled exception gives one message and
    ''' one mail to the developers, and that the program ends by itself. True makes the exception
    ''' happen while the main window is shown; False throws it after the window is up.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub UnhandledException_ReportedByMailToDevelopersThenShutsDown(ByVal WhileShowing As Boolean)
        ' The folder is emptied first, so the Single() below finds only this run's mail.
        Dim Pickup = "/tmp/pdjims-mail"
        CloseAll()
        If IO.Directory.Exists(Pickup) Then IO.Directory.Delete(Pickup, True)
        ' A saved window place that is not one fails while the main window is being shown.
        If WhileShowing Then OBVOTIX.Registry.SaveRegSetting(OBVOTIX.jmSettingType.String, "SOFTWARE\Talrazo Associates, Ltd\Forms", "frmMelbeLia", "a,b,c,d")
        ' Cleared so that Messages.Single() sees only the message from this run.
        Messages.Clear()
        Try
            ' Main gets its own STA thread, as Windows Forms expects, so the test thread stays
            ' free to wait and to assert.
            Dim Program As New Thread(AddressOf Main.Main)
            Program.SetApartmentState(ApartmentState.STA)
            Program.Start()
            If Not WhileShowing Then
                ' Waits until the main window is visible, so the exception comes after showing
                ' rather than during it.
                Assert.True(WaitFor(Function() Application.OpenForms.OfType(Of frmMelbeLia)().Any(Function(f) f.Visible)))
                ' Invoke runs the lambda on the window's own thread; the timer is therefore
                ' created there, and its Tick throws on the program's UI thread. The timer is
                ' disposed first so that it throws only once.
                Application.OpenForms.OfType(Of frmMelbeLia)().Single().Invoke(Sub()
                                                                                     Dim Failing As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
                                                                                     AddHandler Failing.Tick, Sub()
                                                                                                                  Failing.Dispose()
                                                                                                                  Throw New InvalidCastException("Thrown on the program's thread")
                                                                                                              End Sub
                                                                                 End Sub)
            End If
            ' True only if the program has shut down on its own within the limit after reporting.
            Assert.True(Program.Join(20000))
        Finally
            ' Removes the bad saved place even if an assert fails, so later windows named
            ' frmMelbeLia restore normally.
            OBVOTIX.Registry.DeleteAllGALFormSettings()
        End Try
        Assert.StartsWith("An unexpected error occurred and has been reported:", Messages.Single())
        Dim Mail = IO.File.ReadAllText(IO.Directory.GetFiles(Pickup, "*.eml").Single())
        ' The To header must name both developers and end the line there.
        Assert.Contains("To: developer1@mail.example, developer2@mail.example" & vbCrLf, Mail)
        Assert.Contains(If(WhileShowing, "at OBVOTIX.ScreenPos.CheckScreenPos", "InvalidCastException: Thrown on the program's thread"), Mail)
    End Sub

End Class
