' Stand-ins for the maker's OBVOTIX modules that the menus and toolbar open. Each is a whole subsystem
' of the maker's; here each works from its input through one shared window (rows of one query on the
' server, editable and saved back where the call edits a table) and one shared HTML report writer.
Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary>Lists the rows of one query; given a table and its keys, the rows can be edited and saved back.</summary>
Friend Class RowsWindow
    Inherits Form

    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToDeleteRows = False}
    Private ReadOnly Table As DataTable
    Private ReadOnly TableName As String
    Private ReadOnly Keys() As String

    Private Sub New(ByVal Title As String, ByVal SQL As String, ByVal Parameters() As Object, ByVal TableName As String, ByVal Keys() As String)
        Text = Title
        Size = New Size(760, 460)
        Me.TableName = TableName
        Me.Keys = Keys
        Table = Connection.Database.Fill(SQL, Parameters)
        Grid.DataSource = Table
        Grid.ReadOnly = TableName Is Nothing
        Grid.AllowUserToAddRows = TableName IsNot Nothing
        Grid.DefaultCellStyle.BackColor = Technical.GridColors.Color("GridBackColor")
        Grid.AlternatingRowsDefaultCellStyle.BackColor = Technical.GridColors.Color("GridAlternatingBackColor")
        Controls.Add(Grid)
        If TableName IsNot Nothing Then
            Dim Save As New Button With {.Name = "Save", .Text = "&Save", .Dock = DockStyle.Bottom}
            AddHandler Save.Click, Sub() SaveRows()
            Controls.Add(Save)
        End If
    End Sub

    ''' <summary>A search window stays open beside the program; an edit window is modal, so the caller goes on after the edit.</summary>
    Friend Shared Sub Open(ByVal Title As String, ByVal SQL As String, ByVal Parameters() As Object, Optional ByVal TableName As String = Nothing, Optional ByVal Keys() As String = Nothing)
        Dim Window As New RowsWindow(Title, SQL, Parameters, TableName, Keys)
        If TableName Is Nothing Then
            Window.Show()
        Else
            Window.ShowDialog()
            Window.Dispose()
        End If
    End Sub

    Private Sub SaveRows()
        Grid.EndEdit()
        For Each Row As DataRow In Table.Rows
            Row.EndEdit()
        Next
        Dim Columns = Table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToArray()
        For Each Row In Table.Rows.Cast(Of DataRow)().Where(Function(r) r.RowState = DataRowState.Modified OrElse r.RowState = DataRowState.Added)
            Dim Values = Columns.Select(Function(c) Row(c)).ToList()
            Using rs As New Connection.DataReader
                If Row.RowState = DataRowState.Added Then
                    rs.Connect("Insert Into " & TableName & " (" & String.Join(",", Columns) & ") Values (" & String.Join(",", Columns.Select(Function(c) "?")) & ")", Values.ToArray())
                Else
                    Values.AddRange(Keys.Select(Function(k) Row(k, DataRowVersion.Original)))
                    rs.Connect("Update " & TableName & " Set " & String.Join(",", Columns.Select(Function(c) c & "=?")) & " Where " & String.Join(" And ", Keys.Select(Function(k) k & "=?")), Values.ToArray())
                End If
            End Using
        Next
        Table.AcceptChanges()
    End Sub

End Class

''' <summary>Turns the rows of one query into an HTML file styled by HTMLReportPref and opens it in the browser.</summary>
Friend Module HtmlReport

    Friend Sub Print(ByVal Title As String, ByVal SQL As String, ByVal ParamArray Parameters() As Object)
        Dim Table = Connection.Database.Fill(SQL, Parameters)
        Dim Html As New Text.StringBuilder
        Html.AppendFormat("<html><head><meta charset=""utf-8""><title>{0}</title><style>body {{ font-family: {1}; font-size: {2}pt }} th {{ background: {3} }}</style></head><body><h1>{0}</h1><table border=""1""><tr>",
                          Net.WebUtility.HtmlEncode(Title), Technical.HTMLReportPref.Setting("FontName"), Technical.HTMLReportPref.Setting("FontSize"), Technical.HTMLReportPref.Setting("HeaderColor"))
        For Each Column As DataColumn In Table.Columns
            Html.Append("<th>" & Column.ColumnName.ToUpper & "</th>")
        Next
        For Each Row As DataRow In Table.Rows
            Html.Append("</tr><tr>" & String.Concat(Row.ItemArray.Select(Function(v) "<td>" & Net.WebUtility.HtmlEncode(CStr(If(IsDBNull(v), "", v)).Trim) & "</td>")))
        Next
        Html.Append("</tr></table></body></html>")
        Dim Folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "OBVOTIX Reports")).FullName
        Dim File = IO.Path.Combine(Folder, Title & " " & Now.ToString("yyyyMMdd-HHmmssfff") & ".html")
        IO.File.WriteAllText(File, Html.ToString)
        Desktop.Open(File)
    End Sub

End Module

''' <summary>SQL of the cases whose current attorney is the signed-on user's lawyer (SECUSR=?).</summary>
Friend Module Cases

    Friend Const UserCases As String = "(Select * From GALCRT.MASCRM Union All Select * From GALCRT.MASCIV) As M " &
        "Join GALDEF.DEFATYDTA On DEFATYYER=MASYER And DEFATYTYP=MASTYP And DEFATYSEQ=MASSEQ And DEFATYLTP=MASLTP And DEFATYLIT=MASLIT And DEFATYCDT=0 " &
        "Join GALDEF.DEFSECUSR On SECLAWRGS=DEFATYATR "

    ''' <summary>Joins a table whose case keys are Prefix & YER, TYP, SEQ, LTP and LIT.</summary>
    Friend Function CaseJoin(ByVal Table As String, ByVal Prefix As String) As String
        Return String.Format("Join {0} On {1}YER=MASYER And {1}TYP=MASTYP And {1}SEQ=MASSEQ And {1}LTP=MASLTP And {1}LIT=MASLIT ", Table, Prefix)
    End Function

    Friend ReadOnly Property HearingsSQL As String = "Select MASNAM,HRGDAT,HRGTIM,HRGDSC From " & UserCases & CaseJoin("GALCRT.HEARINGS", "HRG") & "Where SECUSR=? "

End Module

Public Class Hub

    ''' <summary>
    ''' UserMenu is ignored in this stub, as it is in Witness.Search and Calendar.ViewCalendar.
    ''' </summary>
    Public Shared Sub Search(ByVal UserID As String, ByVal UserMenu As String)
        RowsWindow.Open("Clients - " & UserID, "Select MASYER,MASTYP,MASSEQ,MASLTP,MASLIT,MASNAM From " & UserCases & "Where SECUSR=? Order By MASNAM", {UserID})
    End Sub

End Class

Public Class Witness

    Public Shared Sub Search(ByVal UserID As String, ByVal UserMenu As String)
        RowsWindow.Open("Witnesses - " & UserID, "Select MASNAM,WITNAM From " & UserCases & CaseJoin("GALDEF.WITNESS", "WIT") & "Where SECUSR=? Order By WITNAM", {UserID})
    End Sub

End Class

Public Class Notes

    Private Const Tasks As String = "Select NOTTSKDAT,NOTTSKID,NOTTSKUSR,NOTYER,NOTTYP,NOTSEQ,NOTLTP,NOTLIT From GALDEF.DEFNOT Where NOTETP=501 And (NOTTSKUSR=? Or ?='') "

    Public Shared Sub Search(ByVal UserID As String)
        RowsWindow.Open("Tasks - " & UserID, Tasks & "Order By NOTTSKDAT", {UserID, UserID})
    End Sub

    Public Shared Sub Search(ByVal UserID As String, ByVal From As Date, ByVal [To] As Date)
        RowsWindow.Open("Tasks - " & UserID, Tasks & "And NOTTSKDAT Between ? And ? Order By NOTTSKDAT", {UserID, UserID, AsInteger(From, "yyyyMMdd"), AsInteger([To], "yyyyMMdd")})
    End Sub

End Class

Public Class Calendar

    Public Shared Sub ViewCalendar(ByVal UserID As String, ByVal UserMenu As String)
        RowsWindow.Open("Calendar - " & UserID, Cases.HearingsSQL & "Union All Select '',NOTTSKDAT,'','Task ' || NOTTSKID From GALDEF.DEFNOT Where NOTETP=501 And NOTTSKUSR=? Order By 2,3", {UserID, UserID})
    End Sub

End Class

Public Class Reports

    Public Shared Sub PrintPublicDefenderDocketReport(ByVal UserID As String)
        HtmlReport.Print("Public Defender Docket", Cases.HearingsSQL & "Order By HRGDAT,HRGTIM", UserID)
    End Sub

    Public Shared Sub PrintCaseloadStatistics(ByVal UserID As String)
        HtmlReport.Print("Caseload Statistics", "Select MASTYP,Count(*) As CASES From " & UserCases & "Where SECUSR=? Group By MASTYP Order By MASTYP", UserID)
    End Sub

    Public Shared Sub PrintClientListReport(ByVal UserID As String)
        HtmlReport.Print("Client List", "Select MASNAM,MASYER,MASTYP,MASSEQ From " & UserCases & "Where SECUSR=? Order By MASNAM", UserID)
    End Sub

    Public Shared Sub PrintClientCustodyReport(ByVal UserID As String)
        HtmlReport.Print("Client Custody", "Select MASNAM,CUSDAT,CUSSTS From " & UserCases & CaseJoin("GALDEF.CUSTODY", "CUS") & "Where SECUSR=? Order By MASNAM,CUSDAT", UserID)
    End Sub

    Public Shared Sub PrintFeeReport(ByVal UserID As String)
        HtmlReport.Print("Fee Report", "Select MASNAM,FEEDAT,FEEAMT From " & UserCases & CaseJoin("GALDEF.FEES", "FEE") & "Where SECUSR=? Order By MASNAM,FEEDAT", UserID)
    End Sub

    Public Shared Sub PrintClientNoticeReport(ByVal UserID As String)
        HtmlReport.Print("Notice of Hearing", Cases.HearingsSQL & "And HRGDAT>=? Order By HRGDAT,HRGTIM", UserID, AsInteger(Today, "yyyyMMdd"))
    End Sub

    Public Shared Sub PrintClientNotesReport(ByVal UserID As String)
        HtmlReport.Print("Client Notes", "Select MASNAM,NOTTSKDAT,NOTETP,NOTTSKID,NOTTSKUSR From " & UserCases & CaseJoin("GALDEF.DEFNOT", "NOT") & "Where SECUSR=? Order By MASNAM,NOTTSKDAT", UserID)
    End Sub

End Class

Namespace CourtReports

    Public Class CaseManagement

        Public Shared Sub PrintCasesFiledReport()
            HtmlReport.Print("Cases Filed", "Select MASYER,MASTYP,MASSEQ,MASLTP,MASLIT,MASNAM From (Select * From GALCRT.MASCRM Union All Select * From GALCRT.MASCIV) As M Order By MASYER,MASTYP,MASSEQ")
        End Sub

    End Class

    Public Class Scheduling

        Public Shared Sub PrintStandardDocket(ByVal UserID As String)
            HtmlReport.Print("Court Docket", "Select HRGDAT,HRGTIM,MASYER,MASTYP,MASSEQ,MASNAM,HRGDSC From " & UserCases & CaseJoin("GALCRT.HEARINGS", "HRG") & "Where SECUSR=? Order By HRGDAT,HRGTIM", UserID)
        End Sub

    End Class

End Namespace

Namespace Hearings

    Public Module Hearings

        Public Sub ViewHearings(ByVal UserID As String)
            RowsWindow.Open("Hearings - " & UserID, Cases.HearingsSQL & "Order By HRGDAT,HRGTIM", {UserID})
        End Sub

    End Module

End Namespace

Namespace NoticeGeneration

    Public Class Notice

        ''' <summary>The hearings from today on whose notices are to be generated.</summary>
        Public Shared Sub Search(ByVal UserID As String, ByVal Library As String, ByVal [Object] As Object)
            ' Library and Object are ignored in this stub, and no notice is generated: the window
            ' only lists the hearings from today on.
            RowsWindow.Open("Notice Generation - " & UserID, Cases.HearingsSQL & "And HRGDAT>=? Order By HRGDAT,HRGTIM", {UserID, AsInteger(Today, "yyyyMMdd")})
        End Sub

    End Class

End Namespace

Namespace Macros

    Public Class Macros

        Public Shared Sub Search(ByVal Library As String, ByVal Table As String)
            RowsWindow.Open("Notes Macros", "Select * From " & Library & "." & Table & " Order By MACCOD", {}, Library & "." & Table, {"MACCOD"})
        End Sub

        Public Shared Sub PrintMacros(ByVal Library As String)
            HtmlReport.Print("Notes Macros", "Select * From " & Library & ".DEFMAC Order By MACCOD")
        End Sub

    End Class

End Namespace

Namespace Email

    Public Class SMSSettings

        Public Sub Edit(ByVal Library As String)
            RowsWindow.Open("SMS Settings", "Select * From " & Library & ".SMSSET Order By SMSKEY", {}, Library & ".SMSSET", {"SMSKEY"})
        End Sub

    End Class

End Namespace

Namespace Technical

    Public Module SystemTables

        ''' <summary>
        ''' UserID is ignored by each editor in this module, so every caller gets the same table to
        ''' edit.
        ''' </summary>
        Public Sub EditCustomInfo(ByVal UserID As String)
            RowsWindow.Open("Custom Information", "Select * From GALDEF.DEFSFT", {}, "GALDEF.DEFSFT", {"SFTCO"})
        End Sub

        Public Sub EditSecurityTableGroups(ByVal UserID As String)
            RowsWindow.Open("Group Security Table", "Select SECUSR,SECNAM,SECUSRGRP From GALDEF.DEFSECUSR Order By SECUSRGRP,SECUSR", {}, "GALDEF.DEFSECUSR", {"SECUSR"})
        End Sub

        Public Sub EditSecurityTableUsers(ByVal UserID As String)
            RowsWindow.Open("User Security Table", "Select * From GALDEF.DEFSECUSR Order By SECUSR", {}, "GALDEF.DEFSECUSR", {"SECUSR"})
        End Sub

    End Module

    ''' <summary>How the report writer styles its HTML, kept in the registry.</summary>
    Public Class HTMLReportPref

        Private Shared ReadOnly Names() As String = {"FontName", "FontSize", "HeaderColor"}
        Private Shared ReadOnly Defaults() As String = {"Arial", "10", "LightGray"}

        Friend Shared Function Setting(ByVal Name As String) As String
            Return Registry.GetRegSetting(jmSettingType.String, Registry.SettingsKey, "HTML" & Name, Defaults(Array.IndexOf(Names, Name)))
        End Function

        Public Shared Sub Edit()
            EditSettings("HTML Report Preferences", Names.Select(Function(n) "HTML" & n).ToArray(), Names.Select(Function(n) Setting(n)).ToArray())
        End Sub

    End Class

    ''' <summary>The shared window's grid colours, kept in the registry.</summary>
    Public Class GridColors

        Private Shared ReadOnly Names() As String = {"GridBackColor", "GridAlternatingBackColor"}
        Private Shared ReadOnly Defaults() As String = {"White", "WhiteSmoke"}

        Friend Shared Function Color(ByVal Name As String) As Color
            Return ColorTranslator.FromHtml(Registry.GetRegSetting(jmSettingType.String, Registry.SettingsKey, Name, Defaults(Array.IndexOf(Names, Name))))
        End Function

        Public Shared Sub Edit()
            EditSettings("Grid Display Settings", Names, Names.Select(Function(n) ColorTranslator.ToHtml(Color(n))).ToArray())
        End Sub

    End Class

End Namespace

Friend Module SettingsEditing

    ''' <summary>Asks for the named settings and saves them in the registry.</summary>
    Friend Sub EditSettings(ByVal Title As String, ByVal Names() As String, ByVal Values() As String)
        Values = SettingsDialog.Ask(Title, Names, Values)
        If Values Is Nothing Then Exit Sub
        For i = 0 To Names.Length - 1
            Registry.SaveRegSetting(jmSettingType.String, Registry.SettingsKey, Names(i), Values(i))
        Next
    End Sub

End Module

Public Class Updater

    Private Shared ReadOnly Property UpdateFolder As String
        Get
            Return Registry.GetRegSetting(jmSettingType.String, Registry.SettingsKey, "UpdateFolder", "")
        End Get
    End Property

    Public Shared Sub ChangeSettings()
        EditSettings("Updater Settings", {"UpdateFolder"}, {UpdateFolder})
    End Sub

    ''' <summary>Compares the version of the program found in the update folder with the installed one.</summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Public Shared Sub Update(ByVal Folder As String, ByVal EXEName As String, ByVal Version As String, ByVal Interactive As Boolean, ByVal Silent As Boolean, ByVal Force As Boolean, ByVal Restart As Boolean)
        ' Silent, Force and Restart are ignored in this stub, and nothing is copied, installed or
        ' restarted. The method only compares the two versions, and it shows the result only when
        ' Interactive is True.
        Dim Program = Assembly.GetCallingAssembly().GetName()
        Folder = If(Folder, UpdateFolder)
        Dim Found = IO.Path.Combine(Folder, If(EXEName, Program.Name) & ".exe")
        Dim Installed = If(Version Is Nothing, Program.Version, New Version(Version))
        Dim Message As String
        If Not IO.File.Exists(Found) Then
            Message = "No update was found in " & Folder & "."
        ElseIf AssemblyName.GetAssemblyName(Found).Version > Installed Then
            Message = "Version " & AssemblyName.GetAssemblyName(Found).Version.ToString(3) & " is available in " & Folder & "."
        Else
            Message = "Version " & Installed.ToString(3) & " is up to date."
        End If
        If Interactive Then MsgBox(Message, vbInformation + vbOKOnly, "Update")
    End Sub

End Class

Public Module ShellFunctions

    ''' <summary>The file manager on the installation folder.</summary>
    Public Sub ShellToGALAS400Folder()
        Desktop.Open(AppDomain.CurrentDomain.BaseDirectory)
    End Sub

End Module

Public Module RemoteSupport

    ''' <summary>Opens the remote support invitation in the browser.</summary>
    Public Sub StartRemoteSupport()
        Desktop.Open(Registry.GetRegSetting(jmSettingType.String, Registry.SettingsKey, "RemoteSupportAddress", "http://www.goodinassociates.example/remote"))
    End Sub

End Module

Namespace Judici

    ''' <summary>The Judici web search, opened in the browser.</summary>
    Public Class Hub

        Public Sub SearchName(ByVal LastName As String, ByVal FirstName As String, ByVal Court As Integer)
            Desktop.Open(String.Format(Registry.GetRegSetting(jmSettingType.String, Registry.SettingsKey, "JudiciSearchAddress", "https://www.judici.com/courts/cases/search.jsp?lastName={0}&firstName={1}&court={2}"),
                                       Uri.EscapeDataString(LastName), Uri.EscapeDataString(FirstName), Court))
        End Sub

    End Class

End Namespace
