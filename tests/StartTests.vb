Imports System.Threading

''' <summary>The start, the unreachable server, File > Exit and What is new.</summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsSplashThenMainWindowSignedOff()
        Run(Sub()
                Using Splash As New frmSplashScreen
                    Splash.Show()
                    Assert.Equal("PC/JIMS-Public Defender", Splash.lblApplicationTitle.Text)
                    Assert.Equal("Version 1.0.0", Splash.lblVersion.Text)
                End Using
            End Sub)
        ' The program's own Main runs on a separate STA thread with its own message loop, so its
        ' window is reached through Window.Invoke rather than through Ui's thread.
        Dim Program As New Thread(AddressOf Main.Main)
        Program.SetApartmentState(ApartmentState.STA)
        Program.Start()
        Dim Window As frmMelbeLia = Nothing
        Assert.True(WaitFor(Function()
                                Window = Application.OpenForms.OfType(Of frmMelbeLia)().FirstOrDefault()
                                ' Waits until the main window is visible and the splash screen has
                                ' gone.
                                Return Window IsNot Nothing AndAlso Window.Visible AndAlso Not Application.OpenForms.OfType(Of frmSplashScreen)().Any()
                            End Function))
        Window.Invoke(Sub()
                          Assert.Equal("PC/JIMS-Public Defender 1.0.0 - Public Defender", Window.Text)
                          Assert.True(Window.signon.LoginBox.Visible AndAlso Window.signon.Image IsNot Nothing)
                          ' The report menu and the toolbar's report drop-down list the same texts
                          ' in the same order.
                          Assert.Equal(Window.mnuAppPrintReports.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text), Window.tbrToolBarButtonReports.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                          Assert.False(Window.mnuAppClients.Available OrElse Window.mnuAppWitness.Available OrElse Window.mnuAppPrint.Available OrElse Window.mnuAppPreferences.Enabled)
                          Window.mnuAppFileExit.PerformClick()
                      End Sub)
        ' File > Exit must end the program's thread within 15 seconds.
        Assert.True(Program.Join(15000))
    End Sub

    <Fact>
    Public Sub Start_ServerUnreachable_TellsUserAndCloses()
        ' Port 1 makes the connection fail at start; the Finally restores 5432 for later tests.
        OBVOTIX.Registry.SaveRegSetting(OBVOTIX.jmSettingType.String, "SOFTWARE\Talrazo Associates, Ltd\OBVOTIX", "Port", "1")
        Try
            Dim Window = Run(Function()
                                 Dim f As New frmMelbeLia
                                 f.Show()
                                 Return f
                             End Function)
            Assert.True(WaitFor(Function() Window.IsDisposed OrElse Not Window.Visible))
            Assert.Equal("The server localhost cannot be reached.", LastMessage())
        Finally
            OBVOTIX.Registry.SaveRegSetting(OBVOTIX.jmSettingType.String, "SOFTWARE\Talrazo Associates, Ltd\OBVOTIX", "Port", "5432")
        End Try
    End Sub

    <Fact>
    Public Sub FileExit_ClosesAndKeepsPlaceForNextStart()
        ' The bounds set before Exit are kept, so a new main window opens with the same rectangle.
        Dim Bounds = Run(Function()
                             Dim f As New frmMelbeLia
                             f.Show()
                             f.Bounds = New Drawing.Rectangle(40, 30, 640, 760)
                             Dim Saved = f.Bounds
                             f.mnuAppFileExit.PerformClick()
                             Assert.False(f.Visible)
                             Return Saved
                         End Function)
        Run(Sub()
                Using f As New frmMelbeLia
                    f.Show()
                    Assert.Equal(Bounds, f.Bounds)
                    f.Close()
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub WhatIsNew_ShowsItsTwoGroupBoxes()
        Run(Sub()
                Using f As New frmWhatIsNew
                    f.Show()
                    Assert.True(f.grpFeatures.Visible AndAlso f.grpBugs.Visible)
                    Assert.Equal("New features", f.grpFeatures.Text)
                    Assert.Equal("Fixed bugs and problems", f.grpBugs.Text)
                End Using
            End Sub)
    End Sub

End Class
