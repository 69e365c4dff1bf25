' Stand-in for the maker's OBVOTIX library: the main window's services (application facts, registry,
' window places, menu copies, local tables, small helpers), written from the program's calls.
Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace App

    ''' <summary>Facts of the running program's assembly, the one that asks.</summary>
    Public Module App

        Public ReadOnly Property Title As String
            <MethodImpl(MethodImplOptions.NoInlining)>
            Get
                Return Assembly.GetCallingAssembly().GetCustomAttribute(Of AssemblyTitleAttribute)().Title
            End Get
        End Property

        Public ReadOnly Property InstalledVersionString As String
            <MethodImpl(MethodImplOptions.NoInlining)>
            Get
                Return Assembly.GetCallingAssembly().GetName().Version.ToString(3)
            End Get
        End Property

        Public ReadOnly Property EXEName As String
            <MethodImpl(MethodImplOptions.NoInlining)>
            Get
                Return Assembly.GetCallingAssembly().GetName().Name
            End Get
        End Property

        Public ReadOnly Property ProductName As String
            <MethodImpl(MethodImplOptions.NoInlining)>
            Get
                Return Assembly.GetCallingAssembly().GetCustomAttribute(Of AssemblyProductAttribute)().Product
            End Get
        End Property

    End Module

End Namespace

Public Enum jmSettingType
    [String]
End Enum

''' <summary>Settings under HKEY_CURRENT_USER (Mono keeps the registry in files).</summary>
Public Class Registry

    Friend Const SettingsKey As String = "SOFTWARE\Talrazo Associates, Ltd\OBVOTIX"
    Friend Const FormSettingsKey As String = "SOFTWARE\Talrazo Associates, Ltd\Forms"

    Public Shared Sub SaveRegSetting(ByVal SettingType As jmSettingType, ByVal Key As String, ByVal Name As String, ByVal Value As String)
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Key)
            k.SetValue(Name, Value)
        End Using
    End Sub

    Public Shared Function GetRegSetting(ByVal SettingType As jmSettingType, ByVal Key As String, ByVal Name As String, ByVal [Default] As String) As String
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Key)
            Return If(k Is Nothing, [Default], CStr(k.GetValue(Name, [Default])))
        End Using
    End Function

    ''' <summary>Removes the window places and sizes that ScreenPos saved.</summary>
    Public Shared Sub DeleteAllGALFormSettings()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(FormSettingsKey, False)
    End Sub

End Class

Public Module RegistryFunctions

    Public Sub SaveSetting(ByVal App As String, ByVal Section As String, ByVal Key As String, ByVal Value As Object)
        Registry.SaveRegSetting(jmSettingType.String, "SOFTWARE\" & App & "\" & Section, Key, CStr(Value))
    End Sub

    Public Function GetSetting(ByVal App As String, ByVal Section As String, ByVal Key As String, ByVal [Default] As Object) As String
        Return Registry.GetRegSetting(jmSettingType.String, "SOFTWARE\" & App & "\" & Section, Key, CStr([Default]))
    End Function

End Module

Public Module ScreenPos

    ''' <summary>Restores the window's saved place and size; without one the window keeps its own.</summary>
    Public Sub CheckScreenPos(ByVal Form As Form, ByVal Maximize As Boolean, ByVal Center As Boolean, ByVal RestoreLocation As Boolean, ByVal RestoreSize As Boolean)
        Dim Saved = Registry.GetRegSetting(jmSettingType.String, Registry.FormSettingsKey, Form.Name, "").Split(","c)
        If Saved.Length = 4 Then
            If RestoreLocation Then Form.Location = New Point(CInt(Saved(0)), CInt(Saved(1)))
            If RestoreSize Then Form.Size = New Size(CInt(Saved(2)), CInt(Saved(3)))
        ElseIf Maximize Then
            Form.WindowState = FormWindowState.Maximized
        ElseIf Center Then
            Form.Location = New Point((Screen.PrimaryScreen.WorkingArea.Width - Form.Width) \ 2, (Screen.PrimaryScreen.WorkingArea.Height - Form.Height) \ 2)
        End If
    End Sub

    Public Sub SaveScreenPos(ByVal Form As Form)
        Dim b = If(Form.WindowState = FormWindowState.Normal, Form.Bounds, Form.RestoreBounds)
        Registry.SaveRegSetting(jmSettingType.String, Registry.FormSettingsKey, Form.Name, String.Format("{0},{1},{2},{3}", b.X, b.Y, b.Width, b.Height))
    End Sub

End Module

Public Module ContextMenuFunctions

    ''' <summary>Copies the item's menu items into the drop-down; each copy clicks its original and follows its Enabled.</summary>
    Public Sub CloneDropDownItems(ByVal Item As ToolStripMenuItem, ByVal DropDownButton As ToolStripDropDownItem)
        For Each Original In Item.DropDownItems.OfType(Of ToolStripMenuItem)()
            DropDownButton.DropDownItems.Add(New ClonedItem(Original))
        Next
    End Sub

    Public Sub DestroyDropDownItems(ByVal DropDownButton As ToolStripDropDownItem)
        For Each Copy In DropDownButton.DropDownItems.OfType(Of ClonedItem)().ToList()
            DropDownButton.DropDownItems.Remove(Copy)
            Copy.Dispose()
        Next
    End Sub

    Private Class ClonedItem
        Inherits ToolStripMenuItem

        Private ReadOnly Original As ToolStripMenuItem

        Public Sub New(ByVal Original As ToolStripMenuItem)
            MyBase.New(Original.Text, Original.Image)
            Me.Original = Original
            Enabled = Original.Enabled
            AddHandler Original.EnabledChanged, AddressOf FollowOriginal
        End Sub

        Private Sub FollowOriginal(ByVal sender As Object, ByVal e As EventArgs)
            Enabled = Original.Enabled
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Original.PerformClick()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            RemoveHandler Original.EnabledChanged, AddressOf FollowOriginal
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Module

Public Module FormFunctions

    Public Sub UpdateStatusLabel(ByVal Label As Label, ByVal Text As String)
        Label.Text = Text
        Label.Refresh()
    End Sub

End Module

Public Module FolderFunctions

    ''' <summary>The local folder of the propagated tables.</summary>
    Public ReadOnly Property GALClientFilesPath As String
        Get
            Return IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Talrazo Associates, Ltd", "GALClientFiles")).FullName
        End Get
    End Property

End Module

Public Module IniFunctions

    ''' <summary>The value of Key in [Section] of the INI file; "" when absent.</summary>
    Public Function GetINIString(ByVal File As String, ByVal Section As String, ByVal Key As String) As String
        If Not IO.File.Exists(File) Then Return ""
        Dim InSection = False
        For Each Line In IO.File.ReadAllLines(File).Select(Function(l) l.Trim)
            If Line.StartsWith("[") Then
                InSection = String.Equals(Line, "[" & Section & "]", StringComparison.OrdinalIgnoreCase)
            ElseIf InSection AndAlso Line.StartsWith(Key & "=", StringComparison.OrdinalIgnoreCase) Then
                Return Line.Substring(Key.Length + 1)
            End If
        Next
        Return ""
    End Function

End Module

Public Module ProcessCount

    ''' <summary>The open windows of this program: the window of Handle and every other visible form.</summary>
    Public Function GetProcessCount(ByVal Handle As IntPtr) As Integer
        Return 1 + Application.OpenForms.Cast(Of Form)().Count(Function(f) f.Visible AndAlso f.IsHandleCreated AndAlso f.Handle <> Handle)
    End Function

End Module

Public Module IDE

    Public ReadOnly Property InIDE As Boolean
        Get
            Return Debugger.IsAttached
        End Get
    End Property

End Module

Public Module Internet

    ''' <summary>The host name resolves; no connection is made.</summary>
    Public Function IsInternetAccessible(ByVal Host As String) As Boolean
        Try
            Return Net.Dns.GetHostAddresses(Host).Length > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module

Public Module DateTimeFunctions

    Public Function AsInteger(ByVal Value As Date, ByVal Format As String) As Integer
        Return CInt(Value.ToString(Format))
    End Function

End Module

Public Module Words

    Public Function GetNoun(ByVal Count As Integer, ByVal One As String, ByVal Many As String) As String
        Return If(Count = 1, One, Many)
    End Function

End Module

Namespace Technical

    ''' <summary>Copies server tables to local INI files: one section a row ([FIELDS], [FIELDS2], ...), its columns as keys.</summary>
    Public Class Tables

        Public Enum PropagateOptions
            Active
        End Enum

        Private Shared ReadOnly SystemTables() As String = {"DEFSFT", "DEFSECUSR", "DEFMAC"}
        Private Shared ReadOnly SpecialTables() As String = {"DEFSECUSR"}

        Public Shared Sub PropagateTable(ByVal SQL As String, ByVal Options As PropagateOptions, ByVal Name As String)
            Dim Ini As New Text.StringBuilder
            Dim Rows = Connection.Database.Fill(SQL).Rows
            For i = 0 To Rows.Count - 1
                Ini.AppendLine("[FIELDS" & If(i = 0, "", CStr(i + 1)) & "]")
                For Each Column As DataColumn In Rows(i).Table.Columns
                    Ini.AppendLine(Column.ColumnName.ToUpper & "=" & CStr(If(IsDBNull(Rows(i)(Column)), "", Rows(i)(Column))).Trim)
                Next
            Next
            IO.File.WriteAllText(IO.Path.Combine(GALClientFilesPath, "ARY" & Name.Substring(3) & ".INI"), Ini.ToString)
        End Sub

        Public Shared Sub PropagateTables(ByVal WorkstationID As String)
            For Each Name In SystemTables
                PropagateTable("Select * From GALDEF." & Name, PropagateOptions.Active, Name)
            Next
        End Sub

        Public Shared Sub PropagateSpecialTables(ByVal WorkstationID As String)
            For Each Name In SpecialTables
                PropagateTable("Select * From GALDEF." & Name, PropagateOptions.Active, Name)
            Next
        End Sub

    End Class

End Namespace

''' <summary>A small dialog of labelled text boxes; returns the values, or Nothing when cancelled.</summary>
Friend Class SettingsDialog
    Inherits Form

    Private ReadOnly Boxes As New List(Of TextBox)

    Private Sub New(ByVal Title As String, ByVal Names() As String, ByVal Values() As String, ByVal Masked As Boolean)
        Text = Title
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(360, Names.Length * 30 + 50)
        For i = 0 To Names.Length - 1
            Controls.Add(New Label With {.Text = Names(i), .Location = New Point(10, 13 + i * 30), .AutoSize = True})
            Boxes.Add(New TextBox With {.Name = Names(i), .Text = Values(i), .UseSystemPasswordChar = Masked, .Location = New Point(130, 10 + i * 30), .Width = 220})
            Controls.Add(Boxes(i))
        Next
        AcceptButton = New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(190, Names.Length * 30 + 15)}
        CancelButton = New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(275, Names.Length * 30 + 15)}
        Controls.Add(CType(AcceptButton, Button))
        Controls.Add(CType(CancelButton, Button))
    End Sub

    Friend Shared Function Ask(ByVal Title As String, ByVal Names() As String, ByVal Values() As String, Optional ByVal Masked As Boolean = False) As String()
        Using f As New SettingsDialog(Title, Names, Values, Masked)
            If f.ShowDialog() <> DialogResult.OK Then Return Nothing
            Return f.Boxes.Select(Function(b) b.Text).ToArray()
        End Using
    End Function

End Class

''' <summary>Opens a file, folder or address with the desktop's opener (xdg-open), and keeps what it started.</summary>
Friend Module Desktop

    Friend ReadOnly Started As New List(Of Process)

    Friend Sub Open(ByVal Target As String)
        Started.Add(Process.Start(New ProcessStartInfo("xdg-open", """" & Target & """") With {.UseShellExecute = False}))
    End Sub

End Module
