Imports System.Reflection
Imports System.Reflection.Emit

''' <summary>The modules that the menus and toolbar open, each from its menu item or button.</summary>
Public Class ModuleTests
    Implements IDisposable

    ''' <summary>
    ''' The main window, opened and signed on as pdmod1 by the constructor; xUnit builds a new
    ''' instance for each test, so every test starts with its own window, and Dispose closes it.
    ''' </summary>
    Private ReadOnly Window As frmMelbeLia

    ''' <summary>
    ''' Each module table gets one case for each of two users with different lawyer numbers, so any
    ''' window or report that leaks the other user's rows shows "Theirs". Tables are emptied before
    ''' the inserts so rows from earlier tests cannot appear. The window opens only after the data
    ''' exists.
    ''' </summary>
    Public Sub New()
        Role("pdmod1", "mod1")
        ' Deleting the two users first means the insert after it always starts from the same pair
        ' of rows: pdmod1 is ADMIN with SECD01 'Y' and lawyer 501, pdmod2 has an empty group and
        ' flag and lawyer 502.
        Sql("Delete From GALDEF.DEFSECUSR Where SECUSR In ('pdmod1','pdmod2')")
        Sql("Insert Into GALDEF.DEFSECUSR (SECUSR,SECNAM,SECUSRGRP,SECLAWRGS,SECD01) Values ('pdmod1','Mod One','ADMIN',501,'Y'),('pdmod2','Mod Two','',502,'')")
        ' Every table that the modules read is emptied here, including the system tables that
        ' SystemTables_EditsAreSavedAndReadBack edits, so each holds only the rows inserted below.
        For Each Table In {"GALCRT.MASCRM", "GALCRT.MASCIV", "GALDEF.DEFATYDTA", "GALCRT.HEARINGS", "GALDEF.WITNESS", "GALDEF.CUSTODY", "GALDEF.FEES", "GALDEF.DEFNOT", "GALDEF.DEFSFT", "GALDEF.SMSSET", "GALDEF.DEFMAC"}
            Sql("Delete From " & Table)
        Next
        ' pdmod1's case (lawyer 501) holds "Mine", pdmod2's (lawyer 502) "Theirs".
        For Each c In {New With {.Typ = "CR", .Seq = 10, .Tag = "Mine", .Lawyer = 501, .User = "pdmod1"}, New With {.Typ = "TR", .Seq = 11, .Tag = "Theirs", .Lawyer = 502, .User = "pdmod2"}}
            ' A date a week ahead, as an eight-digit yyyyMMdd integer; hearings, custody, fees and
            ' tasks for both cases all carry this same date.
            Dim Later = CInt(Date.Today.AddDays(7).ToString("yyyyMMdd"))
            Sql("Insert Into GALCRT.MASCRM Values (2024,?,?,'F',1,?)", c.Typ, c.Seq, "Client " & c.Tag)
            Sql("Insert Into GALDEF.DEFATYDTA Values (2024,?,?,'F',1,0,?,'')", c.Typ, c.Seq, c.Lawyer)
            Sql("Insert Into GALCRT.HEARINGS Values (2024,?,?,'F',1,?,'09:00',?)", c.Typ, c.Seq, Later, "Hearing " & c.Tag)
            Sql("Insert Into GALDEF.WITNESS Values (2024,?,?,'F',1,?)", c.Typ, c.Seq, "Witness " & c.Tag)
            Sql("Insert Into GALDEF.CUSTODY Values (2024,?,?,'F',1,?,?)", c.Typ, c.Seq, Later, "Custody " & c.Tag)
            ' The fee amount is the case sequence plus 0.25, so it is 10.25 for the "Mine" case
            ' and 11.25 for the "Theirs" case.
            Sql("Insert Into GALDEF.FEES Values (2024,?,?,'F',1,?,?)", c.Typ, c.Seq, Later, c.Seq + 0.25)
            ' The lawyer column is 501 for both tasks, so the "Theirs" task differs from pdmod1's
            ' only by its user column, pdmod2.
            Sql("Insert Into GALDEF.DEFNOT Values (2024,?,?,'F',1,501,?,?,?)", c.Typ, c.Seq, Later, c.User, "Task" & c.Tag)
        Next
        ' Single rows keyed 'Old County', 'Sender' and 'GREET'; the system-table edits later find
        ' their grid rows by these keys.
        Sql("Insert Into GALDEF.DEFSFT Values ('Old County')")
        Sql("Insert Into GALDEF.SMSSET Values ('Sender','')")
        Sql("Insert Into GALDEF.DEFMAC Values ('GREET','Hello')")
        ' OpenConnection signs on as pdmod1 without the licence check. SecureAsSignOn must run on
        ' the UI thread because it changes menus. Clearing Messages afterwards keeps messages
        ' raised during these steps out of the tests' checks.
        Window = OpenMainWindow()
        OpenConnection(Window, "pdmod1", "mod1")
        Run(Sub() SecureAsSignOn(Window))
        Messages.Clear()
    End Sub

    ''' <summary>
    ''' Clearing OnEdit stops an edit handler set by one test from acting on the modal row windows
    ''' of the next. CloseAll then closes the main window and anything else left open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OnEdit = Nothing
        CloseAll()
    End Sub

    ''' <summary>What a click opened: the title and rows of the window it showed, or what it gave the desktop's opener (a report file's text).</summary>
    Private Function Opened(ByVal Click As Action) As String
        ' The desktop log's line count before the click; a longer log afterwards shows the click
        ' handed something to the desktop opener instead of showing a window.
        Dim Before = IO.File.ReadAllLines(DesktopLog).Length
        Dim Shown = Run(Function()
                            ' The forms open before the click are kept so that Except leaves only
                            ' windows the click itself created; of those, the last one of type
                            ' RowsWindow is taken.
                            Dim Earlier = Application.OpenForms.Cast(Of Form)().ToList()
                            Click()
                            Dim NewWindow = Application.OpenForms.Cast(Of Form)().Except(Earlier).LastOrDefault(Function(f) f.GetType.Name = "RowsWindow")
                            ' Returning Nothing here makes the caller fall back to the desktop
                            ' log.
                            If NewWindow Is Nothing Then Return Nothing
                            ' Single() throws unless the window has exactly one grid.
                            Dim Rows = CType(NewWindow.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable).Rows.Cast(Of DataRow)()
                            NewWindow.Close()
                            ' The title is followed by every cell, row after row, each trimmed and
                            ' prefixed with "|": a window titled "Hub" with the row ("CR", 10)
                            ' gives "Hub|CR|10".
                            Return NewWindow.Text & String.Concat(Rows.SelectMany(Function(r) r.ItemArray).Select(Function(v) "|" & CStr(v).Trim))
                        End Function)
        If Shown IsNot Nothing Then Return Shown
        ' Waits up to five seconds for the opener to log a new target; the test fails if none
        ' arrives.
        Assert.True(WaitFor(Function() IO.File.ReadAllLines(DesktopLog).Length > Before, 5000))
        Dim Target = IO.File.ReadAllLines(DesktopLog).Last()
        ' If the target is an existing file, its text follows after a line feed; otherwise only
        ' the target itself is returned, as for a web address.
        Return Target & vbLf & If(IO.File.Exists(Target), IO.File.ReadAllText(Target), "")
    End Function

    <Fact>
    Public Sub Windows_ListTheUsersRowsOnly()
        ' Each menu item or toolbar button must show pdmod1 and the "Mine" case but nothing tagged
        ' "Theirs".
        For Each Item In New Object() {Window.mnuAppClientsHub, Window.tbrToolBarButtonHub, Window.mnuAppWitnessHub, Window.tbrToolBarButtonTask, Window.tbrToolBarButtonCalendarView,
                                       Window.tbrToolBarButtonHearings, Window.mnuAppPrintNoticesNoticeGeneration, Window.tbrToolBarButtonNoticeGeneration}
            Dim Text = Opened(Sub() Item.PerformClick())
            Assert.Contains("pdmod1", Text)
            Assert.Contains("Mine", Text)
            Assert.DoesNotContain("Theirs", Text)
        Next
    End Sub

    <Fact>
    Public Sub Reports_HoldTheUsersRowsOnly_FromMenuAndToolbar()
        ' Report items from the menu and from the toolbar drop-down are both clicked, plus the
        ' hearing notice, so each report is checked from every place that opens it.
        Dim Items = Window.mnuAppPrintReports.DropDownItems.Cast(Of ToolStripItem)().Concat(Window.tbrToolBarButtonReports.DropDownItems.Cast(Of ToolStripItem)()).Concat({Window.mnuAppPrintNoticesHearing})
        For Each Item In Items
            Dim Text = Opened(Sub() Item.PerformClick())
            ' The "&" that marks a menu mnemonic is removed, so "&Client List" must appear as the
            ' heading "Client List".
            Assert.Contains("<h1>" & Item.Text.Replace("&", "") & "</h1>", Text)
            ' "Cases Filed" is expected to include the other user's case too, so it is checked for
            ' "Client Theirs" instead.
            If Item.Text = "Cases Filed" Then
                Assert.Contains("Client Theirs", Text)
            Else
                ' A report without client names still passes when it shows the CR case type
                ' followed by 1 in adjacent cells.
                Assert.True(Text.Contains("Mine") OrElse Text.Contains("<td>CR</td><td>1</td>"), Text)
                Assert.DoesNotContain("Theirs", Text)
                ' TR is the type of pdmod2's case, so its absence is a second check against leaks.
                Assert.DoesNotContain("TR", Text)
            End If
        Next
    End Sub

    <Fact>
    Public Sub SystemTables_EditsAreSavedAndReadBack()
        ' Each entry names the menu item, the key in the grid's first column that picks the row,
        ' the column to change, the new value, and the query that reads it back as administrator.
        Dim Edits = {New With {.Item = Window.mnuAppTechnicalSystemTablesEditCustomInformation, .Key = "Old County", .Column = "sftco", .Value = "New County", .Check = "Select SFTCO From GALDEF.DEFSFT"},
                     New With {.Item = Window.mnuAppTechnicalSystemTablesEditSecurityGroups, .Key = "pdmod2", .Column = "secusrgrp", .Value = "CLERK", .Check = "Select SECUSRGRP From GALDEF.DEFSECUSR Where SECUSR='pdmod2'"},
                     New With {.Item = Window.mnuAppTechnicalSystemTablesEditSecurityUsers, .Key = "pdmod2", .Column = "secd05", .Value = "Y", .Check = "Select SECD05 From GALDEF.DEFSECUSR Where SECUSR='pdmod2'"},
                     New With {.Item = Window.mnuAppTechnicalSystemTablesEditSMSSettings, .Key = "Sender", .Column = "smsval", .Value = "5550100", .Check = "Select SMSVAL From GALDEF.SMSSET"},
                     New With {.Item = Window.mnuAppTechnicalSystemTablesEditMacros, .Key = "GREET", .Column = "mactxt", .Value = "Hello there", .Check = "Select MACTXT From GALDEF.DEFMAC"}}
        For Each Edit In Edits
            ' Ui's timer calls this when the modal row window shows. It sets the chosen cell and
            ' clicks the window's only button, and Ui closes the window afterwards. The lambda
            ' captures the current loop entry.
            OnEdit = Sub(f)
                         Dim Grid = f.Controls.OfType(Of DataGridView)().Single()
                         Grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value).Trim = Edit.Key).Cells(Edit.Column).Value = Edit.Value
                         f.Controls.OfType(Of Button)().Single().PerformClick()
                     End Sub
            ' The click shows the window modally, so Run returns only after the timer has edited
            ' and closed it; the read-back below therefore sees the saved value.
            Run(Sub() Edit.Item.PerformClick())
            ' The stored value is trimmed so any padding does not fail the comparison.
            Assert.Equal(Edit.Value, Scalar(Edit.Check).Trim)
        Next
        ' Editing the custom information also rewrites the local ARYSFT.INI, which must now hold
        ' the new SFTCO.
        Assert.Equal("New County", OBVOTIX.GetINIString(IO.Path.Combine(OBVOTIX.FolderFunctions.GALClientFilesPath, "ARYSFT.INI"), "FIELDS", "SFTCO"))
        ' The macro printout reflects the edited macro text.
        Assert.Contains("<td>Hello there</td>", Opened(Sub() Window.mnuAppTechnicalSystemTablesPrintMacros.PerformClick()))
    End Sub

    <Fact>
    Public Sub Settings_UsedByTheNextReportWindowAndUpdate()
        ' The HTML preferences dialog's text boxes are filled in order with font, size and header
        ' background.
        DialogInput = {"Courier", "12", "Yellow"}
        Run(Sub() Window.mnuAppTechnicalOtherHTMLPrefs.PerformClick())
        ' The doubled braces are collapsed to single ones, so the expected fragment is
        ' "font-family: Courier; font-size: 12pt } th { background: Yellow".
        Assert.Contains("font-family: Courier; font-size: 12pt }} th {{ background: Yellow".Replace("}}", "}").Replace("{{", "{"), Opened(Sub() Window.mnuAppPrintReportsClientList.PerformClick()))
        ' The grid settings dialog gets two colours; the first must become the hub grid's default
        ' cell background.
        DialogInput = {"LightYellow", "White"}
        ' Opening the hub in the same Run makes it the last open form when the check runs. ToArgb
        ' compares colour values, because Color equality also compares whether a colour is named.
        Run(Sub()
                Window.mnuAppTechnicalOtherGridSettings.PerformClick()
                Window.mnuAppClientsHub.PerformClick()
                Assert.Equal(Drawing.Color.LightYellow.ToArgb, Application.OpenForms.Cast(Of Form)().Last().Controls.OfType(Of DataGridView)().Single().DefaultCellStyle.BackColor.ToArgb)
            End Sub)
        ' A new empty folder with a GUID in its name, so no earlier update file can be found.
        Dim Folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "pd-updates-" & Guid.NewGuid.ToString("N"))).FullName
        DialogInput = {Folder}
        Run(Sub()
                Window.mnuAppTechnicalOtherUpdaterSettings.PerformClick()
                Window.mnuAppHelpUpdate.PerformClick()
            End Sub)
        Assert.Equal("No update was found in " & Folder & ".", LastMessage())
        ' Saves an executable whose assembly name is OBVOTIXPublicDefender with version 2.0.0 in
        ' the folder; the next update check must report that version.
        Dim Newer = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("OBVOTIXPublicDefender") With {.Version = New Version(2, 0, 0)}, AssemblyBuilderAccess.Save, Folder)
        Newer.DefineDynamicModule("OBVOTIXPublicDefender.exe", "OBVOTIXPublicDefender.exe")
        Newer.Save("OBVOTIXPublicDefender.exe")
        Run(Sub() Window.mnuAppHelpUpdate.PerformClick())
        Assert.Equal("Version 2.0.0 is available in " & Folder & ".", LastMessage())
    End Sub

    <Fact>
    Public Sub OutsidePrograms_RemoteSupportInstallFolderAndJudici()
        ' The remote support item hands a web address to the desktop opener, and Opened returns
        ' that address.
        Assert.StartsWith("http://www.goodinassociates.example/remote", Opened(Sub() Window.mnuHelpRemote.PerformClick()))
        Assert.StartsWith(AppDomain.CurrentDomain.BaseDirectory, Opened(Sub() Window.mnuHelpOpenInstalls.PerformClick()))
        ' After sign-on here the button is off, so it is enabled by hand below to check what its
        ' click opens.
        Assert.False(Run(Function() Window.tbrToolBarButtonJudici.Enabled))
        Assert.StartsWith("https://www.judici.com/courts/cases/search.jsp?lastName=S&firstName=&court=0", Opened(Sub()
                                                                                                                    Window.tbrToolBarButtonJudici.Enabled = True
                                                                                                                    Window.tbrToolBarButtonJudici.PerformClick()
                                                                                                                End Sub))
    End Sub

End Class
