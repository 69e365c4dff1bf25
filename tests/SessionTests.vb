Imports System.Reflection
Imports OBVOTIX
Imports OBVOTIX.Technical.Tables

''' <summary>Sign on, sign off and the session. The licence check always refuses, so the steps that
''' follow it are driven here as Signon_Login takes them.</summary>
Public Class SessionTests
    Implements IDisposable

    ''' <summary>
    ''' The registry key under which ForcePropagate is read and written.
    ''' </summary>
    Private Const ProductKey As String = "SOFTWARE\Talrazo Associates, Ltd\Public Defender"
    Private ReadOnly Window As frmMelbeLia

    ''' <summary>
    ''' pduser1 is a CLERK with SECD01 'Y', SECD08 'N' and SECD09 'Y';
    ''' UserInformation_LoadsFlagsOrWarnsWithEmptyFlags reads these back. Messages is cleared before
    ''' the window opens, so any message shown while it opens is kept.
    ''' </summary>
    Public Sub New()
        Role("pduser1", "secret1")
        Sql("Delete From GALDEF.DEFSECUSR Where SECUSR='pduser1'")
        Sql("Insert Into GALDEF.DEFSECUSR (SECUSR,SECNAM,SECUSRGRP,SECD01,SECD08,SECD09) Values ('pduser1','Ann Lee','CLERK','Y','N','Y')")
        Messages.Clear()
        Window = OpenMainWindow()
    End Sub

    ''' <summary>
    ''' Clearing OnMessage keeps one test's handler from running on the next test's message boxes.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OnMessage = Nothing
        CloseAll()
    End Sub

    ''' <summary>
    ''' Reads the window's private connection field on every access, so it sees the field even after
    ''' it is replaced or set to Nothing.
    ''' </summary>
    Private ReadOnly Property AS400 As Connection.Database
        Get
            Return CType(Member(Window, "AS400"), Connection.Database)
        End Get
    End Property

    ''' <summary>
    ''' Fills the login box and clicks its private button on the UI thread, which runs the window's
    ''' full sign-on, licence check included.
    ''' </summary>
    Private Sub Login(ByVal User As String, ByVal Password As String)
        Run(Sub()
                Window.signon.LoginBox.UserID = User
                Window.signon.LoginBox.Password = Password
                CType(Member(Window.signon.LoginBox, "Button"), Button).PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' Signed off means the connection is closed, the login box is enabled and visible, and both
    ''' the toolbar and the preferences menu are disabled.
    ''' </summary>
    Private Sub AssertSignedOff()
        Run(Sub()
                Assert.False(AS400.IsOpen)
                Assert.True(Window.signon.LoginBox.Enabled AndAlso Window.signon.LoginBox.Visible)
                Assert.False(Window.tbr.Enabled OrElse Window.mnuAppPreferences.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub SignOn_OpensAsUserThenLicenceRefusalSignsOff()
        Dim OpenWhileRefused As Boolean
        ' Runs when the refusal box shows, before it is answered. It records whether the
        ' connection was then open as pduser1, which proves that sign-on connected before
        ' refusing; OrElse keeps the flag set once seen.
        OnMessage = Sub() OpenWhileRefused = OpenWhileRefused OrElse (AS400.IsOpen AndAlso AS400.UserID = "pduser1")
        Login("pduser1", "secret1")
        Assert.True(OpenWhileRefused)
        ' Exactly one message was shown, the refusal.
        Assert.Equal({"No licence was granted for MelbeLia.exe."}, Messages)
        AssertSignedOff()
        Assert.Equal("", Run(Function() Window.signon.LoginBox.UserID))
    End Sub

    <Fact>
    Public Sub SignOn_WrongPasswordOrNoUser_ShowsServersMessage()
        ' A wrong password shows the server's own error text; an empty user shows the connection
        ' failure for localhost.
        Login("pduser1", "wrong")
        Assert.Contains("password authentication failed for user ""pduser1""", LastMessage())
        AssertSignedOff()
        Login("", "")
        Assert.Contains("connection to server at ""localhost""", LastMessage())
        AssertSignedOff()
    End Sub

    ''' <summary>The propagation steps of Signon_Login after a granted licence.</summary>
    Private Sub PropagateAsSignOn()
        ' DEFSFT is propagated first, so ARYSFT.INI exists when the SFTCO rule below reads it.
        PropagateTable("Select * From GALDEF.DEFSFT", PropagateOptions.Active, "DEFSFT")
        ' The string setting converts to Boolean, "1" to True and "0" to False. A forced
        ' propagation resets it to "0", so only the next sign-on is forced.
        If OBVOTIX.Registry.GetRegSetting(jmSettingType.String, ProductKey, "ForcePropagate", "0") Then
            PropagateTables(AS400.WorkstationID)
            OBVOTIX.Registry.SaveRegSetting(jmSettingType.String, ProductKey, "ForcePropagate", "0")
        ElseIf GetINIString(IO.Path.Combine(FolderFunctions.GALClientFilesPath, "ARYSFT.INI"), "FIELDS", "SFTCO").Trim > Nothing Then
            PropagateSpecialTables(AS400.WorkstationID)
        Else
            PropagateTables(AS400.WorkstationID)
        End If
    End Sub

    Private Function Propagated() As String()
        ' File names are sorted so they compare with the ordered arrays in the cases.
        Return IO.Directory.GetFiles(FolderFunctions.GALClientFilesPath).Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
    End Function

    <Fact>
    Public Sub Propagation_ForcePropagateThenSftcoRule()
        OpenConnection(Window, "pduser1", "secret1")
        Sql("Delete From GALDEF.DEFSFT")
        Sql("Insert Into GALDEF.DEFSFT Values ('Adams County')")
        ' Force "1" propagates everything: ARYMAC, ARYSECUSR and ARYSFT. Force "0" with "Adams
        ' County" takes the special path, which leaves out ARYMAC. Force "0" with " " trims to
        ' blank and takes the full path again.
        Dim Cases = {New With {.Force = "1", .Sftco = "Adams County", .Files = {"ARYMAC.INI", "ARYSECUSR.INI", "ARYSFT.INI"}},
                     New With {.Force = "0", .Sftco = "Adams County", .Files = {"ARYSECUSR.INI", "ARYSFT.INI"}},
                     New With {.Force = "0", .Sftco = " ", .Files = {"ARYMAC.INI", "ARYSECUSR.INI", "ARYSFT.INI"}}}
        For Each c In Cases
            Sql("Update GALDEF.DEFSFT Set SFTCO=?", c.Sftco)
            OBVOTIX.Registry.SaveRegSetting(jmSettingType.String, ProductKey, "ForcePropagate", c.Force)
            ' The folder is emptied so only files written in this pass are counted.
            For Each f In IO.Directory.GetFiles(FolderFunctions.GALClientFilesPath)
                IO.File.Delete(f)
            Next
            Run(AddressOf PropagateAsSignOn)
            Assert.Equal(c.Files, Propagated())
            ' ForcePropagate is "0" after every case: reset after the forced case, and already "0"
            ' in the others.
            Assert.Equal("0", OBVOTIX.Registry.GetRegSetting(jmSettingType.String, ProductKey, "ForcePropagate", ""))
        Next
        Assert.Contains("SECUSR=pduser1", IO.File.ReadAllLines(IO.Path.Combine(FolderFunctions.GALClientFilesPath, "ARYSECUSR.INI")))
    End Sub

    <Fact>
    Public Sub UserInformation_LoadsFlagsOrWarnsWithEmptyFlags()
        OpenConnection(Window, "pduser1", "secret1")
        ' Member calls the private method by reflection.
        Run(Sub() Member(Window, "RefreshUserInformation"))
        Dim Flags = CType(Member(Window, "UserSecurityFlags"), String())
        ' With an entry, there are 19 flags, and indexes 1, 8 and 9 hold SECD01, SECD08 and SECD09
        ' from the constructor. Without one, there is a warning, 101 flags that are all Nothing,
        ' and HasSecurityTableEntry is False.
        Assert.Equal(19, Flags.Length)
        Assert.Equal({"Y", "N", "Y"}, {Flags(1), Flags(8), Flags(9)})
        Assert.Equal("CLERK", Member(Window, "UserSecurityGroup"))
        Sql("Delete From GALDEF.DEFSECUSR Where SECUSR='pduser1'")
        Run(Sub() Member(Window, "RefreshUserInformation"))
        Assert.Equal("No security-table entry found for user pduser1.", LastMessage())
        Flags = CType(Member(Window, "UserSecurityFlags"), String())
        Assert.Equal(101, Flags.Length)
        Assert.All(Flags, Sub(f) Assert.Null(f))
        Assert.False(CBool(Member(Window, "HasSecurityTableEntry")))
    End Sub

    <Fact>
    Public Sub SecureMenus_FlagsAdminLibraryAndProgramAuthority()
        OpenConnection(Window, "pduser1", "secret1")
        ' Revoking execute on JIADEF makes the program-authority check fail, so
        ' HasJudiciIntegratedAccess is False.
        Sql("Revoke Execute On Function GALDEF.JIADEF() From pduser1")
        Run(Sub()
                SecureAsSignOn(Window)
                Assert.False(Window.mnuAppTechnicalSystemTablesEditCustomInformation.Enabled)
                Assert.True(Window.mnuAppTechnicalSystemTablesEditSecurityGroups.Enabled AndAlso Window.mnuAppTechnicalSystemTablesEditMacros.Enabled)
                Assert.True(Window.mnuAppPrintReportsCasesFiled.Enabled AndAlso Window.mnuAppTechnicalSystemTables.Enabled)
                Assert.True(Window.mnuAppPrintNoticesNoticeGeneration.Enabled AndAlso Window.tbrToolBarButtonNoticeGeneration.Enabled)
                Assert.False(CBool(Member(Window, "HasJudiciIntegratedAccess")))
            End Sub)
        ' The user becomes ADMIN, JIADEF is granted again, and the GALNOT schema is renamed, which
        ' turns the notice-generation items off. The Finally renames it back even when an
        ' assertion fails, so later tests still find the schema.
        Sql("Update GALDEF.DEFSECUSR Set SECUSRGRP='ADMIN',SECD01='N',SECD09='N' Where SECUSR='pduser1'")
        Sql("Grant Execute On Function GALDEF.JIADEF() To pduser1")
        Sql("Alter Schema GALNOT Rename To GALNOT_OFF")
        Try
            Run(Sub()
                    SecureAsSignOn(Window)
                    Assert.True(Window.mnuAppTechnicalSystemTablesEditCustomInformation.Enabled AndAlso Window.mnuAppTechnicalSystemTablesEditMacros.Enabled)
                    Assert.False(Window.mnuAppTechnicalSystemTablesEditSecurityGroups.Enabled)
                    Assert.False(Window.mnuAppPrintNoticesNoticeGeneration.Enabled OrElse Window.tbrToolBarButtonNoticeGeneration.Enabled)
                    Assert.True(CBool(Member(Window, "HasJudiciIntegratedAccess")))
                    ' No internet here: the Judici button stays off with the authority.
                    Assert.False(Window.tbrToolBarButtonJudici.Enabled)
                End Sub)
        Finally
            Sql("Alter Schema GALNOT_OFF Rename To GALNOT")
        End Try
        ' With no security row, Cases Filed, Court Docket and System Tables are all disabled.
        Sql("Delete From GALDEF.DEFSECUSR Where SECUSR='pduser1'")
        Run(Sub()
                SecureAsSignOn(Window)
                Assert.False(Window.mnuAppPrintReportsCasesFiled.Enabled OrElse Window.mnuAppPrintReportsCourtDocket.Enabled OrElse Window.mnuAppTechnicalSystemTables.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub SessionTools_ShowUserServerWorkstation()
        OpenConnection(Window, "pduser1", "secret1")
        Run(Sub()
                ' The sign-on control gets the connection before its session information is
                ' refreshed. The label texts are read from its private SessionLabels.
                Window.signon.Database = CType(Member(Window, "AS400"), Connection.Database)
                Window.signon.RefreshSessionInfo()
                Window.signon.SessionToolsVisible = True
                Dim Labels = CType(Member(Window.signon, "SessionLabels"), Label()).Select(Function(l) l.Text)
                Assert.Equal({"User: pduser1", "Server: localhost", "Workstation: " & Environment.MachineName}, Labels)
            End Sub)
    End Sub

    <Fact>
    Public Sub SignOff_ClosesSessionAndSavesPreference_RefusedWhileWindowsOpen()
        OpenConnection(Window, "pduser1", "secret1")
        Run(Sub()
                SecureAsSignOn(Window)
                ' The login box is disabled first, so the final AssertSignedOff shows that
                ' sign-off enabled it again.
                Window.signon.LoginBox.Enabled = False
                Window.mnuAppPreferencesTaskNotificationSound.Checked = True
                Dim Other As New Form
                ' While another window is open, sign-off refuses with a message and the connection
                ' stays open; after it closes, the second click signs off and saves the checked
                ' preference as "True".
                Other.Show()
                Window.mnuAppFileSignOff.PerformClick()
                Assert.True(AS400.IsOpen)
                Other.Close()
                Window.mnuAppFileSignOff.PerformClick()
            End Sub)
        Assert.Equal({"You must close active transaction or report windows before signoff."}, Messages)
        AssertSignedOff()
        Assert.Equal("True", RegistryFunctions.GetSetting("Talrazo Associates, Ltd\OBVOTIXPublicDefender", "MelbeLia", "mnuAppPreferencesTaskNotificationSound", False))
    End Sub

    <Fact>
    Public Sub ServerSettings_SavedForcePropagateAndNextSignOnUsesThem()
        ' The server settings dialog gets server, port "1" and database. Saving sets
        ' ForcePropagate to "1" and the port, so the next sign-on fails on port 1. The Finally
        ' writes port 5432 back to the registry.
        DialogInput = {"localhost", "1", "pdjims"}
        Run(Sub() Window.mnuAppTechnicalOtherServerSettings.PerformClick())
        Try
            Assert.Equal("1", OBVOTIX.Registry.GetRegSetting(jmSettingType.String, ProductKey, "ForcePropagate", ""))
            Assert.Equal("1", Connection.Database.Port)
            Login("pduser1", "secret1")
            Assert.Contains("port 1 failed", LastMessage())
        Finally
            OBVOTIX.Registry.SaveRegSetting(jmSettingType.String, "SOFTWARE\Talrazo Associates, Ltd\OBVOTIX", "Port", "5432")
        End Try
    End Sub

    <Fact>
    Public Sub ChangePassword_OldPasswordNoLongerSignsOn()
        ' A separate role keeps the password change away from pduser1. A new connection then
        ' checks that the old password fails and the new one opens.
        Role("pduser2", "old2")
        OpenConnection(Window, "pduser2", "old2")
        DialogInput = {"new2"}
        Run(Sub()
                SecureAsSignOn(Window)
                Window.mnuAppTechnicalOtherChangePassword.PerformClick()
            End Sub)
        Assert.Equal("Password changed.", LastMessage())
        Dim Check As New Connection.Database(False)
        Assert.False(Run(Function() Check.Open("pduser2", "old2", True)))
        Assert.True(Run(Function() Check.Open("pduser2", "new2", True)))
        Check.Close()
    End Sub

    <Fact>
    Public Sub PropagateTables_WritesLocalFilesThenTells()
        OpenConnection(Window, "pduser1", "secret1")
        For Each f In IO.Directory.GetFiles(FolderFunctions.GALClientFilesPath)
            IO.File.Delete(f)
        Next
        Run(Sub() Window.mnuAppTechnicalSystemTablesPropagate.PerformClick())
        Assert.Equal({"ARYMAC.INI", "ARYSECUSR.INI", "ARYSFT.INI"}, Propagated())
        Assert.Equal("System tables propagated.", LastMessage())
    End Sub

    <Fact>
    Public Sub PurgeWindowSettings_NextStartUsesDefaultPlace()
        ' Saves the window's bounds, then purges them; the registry value is then empty, and a new
        ' main window does not take the saved rectangle.
        Run(Sub()
                Window.Bounds = New Drawing.Rectangle(300, 200, 700, 800)
                ScreenPos.SaveScreenPos(Window)
                Window.mnuAppTechnicalRegistryPurge.PerformClick()
            End Sub)
        Assert.Equal("", OBVOTIX.Registry.GetRegSetting(jmSettingType.String, "SOFTWARE\Talrazo Associates, Ltd\Forms", "frmMelbeLia", ""))
        Dim Fresh = OpenMainWindow()
        Assert.NotEqual(New Drawing.Rectangle(300, 200, 700, 800), Run(Function() Fresh.Bounds))
    End Sub

    <Fact>
    Public Sub Inactivity_TimeoutClosesWithoutPrompts()
        ' A timeout of 0.02 minutes is 1.2 seconds. Once it passes, the main window must close
        ' without any message, its connection field must be Nothing, and no form may remain. The
        ' Finally restores 30.
        OBVOTIX.Registry.SaveRegSetting(jmSettingType.String, "SOFTWARE\Talrazo Associates, Ltd\OBVOTIX", "TimeoutMinutes", "0.02")
        Try
            OpenConnection(Window, "pduser1", "secret1")
            Run(Sub()
                    Window.signon.Database = AS400
                    Call New Form().Show()
                End Sub)
            Assert.True(WaitFor(Function() Window.IsDisposed OrElse Not Window.Visible, 10000))
            Assert.Empty(Messages)
            Assert.Null(Member(Window, "AS400"))
            Assert.Empty(Run(Function() Application.OpenForms.Cast(Of Form)().ToList()))
        Finally
            OBVOTIX.Registry.SaveRegSetting(jmSettingType.String, "SOFTWARE\Talrazo Associates, Ltd\OBVOTIX", "TimeoutMinutes", "30")
        End Try
    End Sub

End Class
