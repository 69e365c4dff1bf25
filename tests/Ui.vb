' Test helpers: one UI thread for every window, message boxes answered and kept, the server's
' administrator connection, and the program's private members.
Imports System.Data.Odbc
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Ui

    Private Host As Control
    ''' <summary>The texts of the message boxes shown, each answered with Answer.</summary>
    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    ''' <summary>Runs when a message box shows, before it is answered.</summary>
    Public OnMessage As Action
    ''' <summary>Runs on each modal window of rows that shows, which is then closed.</summary>
    Public OnEdit As Action(Of Form)
    ''' <summary>The values typed into the next settings dialog, which is then confirmed.</summary>
    Public DialogInput() As String

    ''' <summary>What the desktop's opener (stubs/desktop/xdg-open) was asked to open.</summary>
    Public ReadOnly DesktopLog As String = IO.Path.GetTempFileName()

    ''' <summary>Starts the UI thread at the first use.</summary>
    Private Sub Start()
        If Host IsNot Nothing Then Exit Sub
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Talrazo Associates, Ltd", False)
        Environment.SetEnvironmentVariable("DESKTOP_OPEN_LOG", DesktopLog)
        Environment.SetEnvironmentVariable("PATH", IO.Path.GetFullPath("../../../../stubs/desktop") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim Ready As New ManualResetEvent(False)
        Dim UiThread As New Thread(Sub()
                                       Dim Created As New Control
                                       Created.CreateControl()
                                       Host = Created
                                       Dim Closer As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                                       AddHandler Closer.Tick, AddressOf AnswerMessageBoxes
                                       Ready.Set()
                                       Do
                                           Application.Run()
                                       Loop
                                   End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        Ready.WaitOne()
    End Sub

    Private Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each Box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType.Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.Tag Is Nothing).ToList()
            Box.Tag = Answer
            SyncLock Messages
                Messages.Add(CStr(Box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
            End SyncLock
            If OnMessage IsNot Nothing Then OnMessage()
            ' The box may belong to another thread's message loop (the program's own, in a start test).
            Box.BeginInvoke(Sub() Box.DialogResult = Answer)
        Next
        For Each Dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType.Name = "SettingsDialog" AndAlso f.Visible).ToList()
            Dim Boxes = Dialog.Controls.OfType(Of TextBox)().ToList()
            For i = 0 To Boxes.Count - 1
                Boxes(i).Text = DialogInput(i)
            Next
            Dialog.DialogResult = DialogResult.OK
        Next
        For Each Edit In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType.Name = "RowsWindow" AndAlso f.Modal AndAlso f.Visible).ToList()
            If OnEdit IsNot Nothing Then OnEdit(Edit)
            Edit.Close()
        Next
    End Sub

    ''' <summary>Runs on the UI thread and returns its result; message boxes shown meanwhile are answered.</summary>
    Public Function Run(Of T)(ByVal Work As Func(Of T)) As T
        Dim Result As T
        Dim Failure As Exception = Nothing
        Start()
        Host.Invoke(Sub()
                        Try
                            Result = Work()
                        Catch ex As Exception
                            Failure = ex
                        End Try
                    End Sub)
        If Failure IsNot Nothing Then Throw New TargetInvocationException(Failure)
        Return Result
    End Function

    Public Sub Run(ByVal Work As Action)
        Run(Function()
                Work()
                Return True
            End Function)
    End Sub

    ''' <summary>Lets the UI thread work (timers, workers) until the condition holds or the time is up.</summary>
    Public Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Milliseconds As Integer = 15000) As Boolean
        Dim Deadline = Now.AddMilliseconds(Milliseconds)
        Do Until Run(Condition)
            If Now > Deadline Then Return False
            Thread.Sleep(100)
        Loop
        Return True
    End Function

    Public Function LastMessage() As String
        SyncLock Messages
            Return If(Messages.Count = 0, "", Messages(Messages.Count - 1))
        End SyncLock
    End Function

    ''' <summary>Closes every window the test left open.</summary>
    Public Sub CloseAll()
        Run(Sub()
                For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                    f.Close()
                    f.Dispose()
                Next
            End Sub)
    End Sub

    ''' <summary>A new main window, shown.</summary>
    Friend Function OpenMainWindow() As frmMelbeLia
        Return Run(Function()
                       Dim Window As New frmMelbeLia
                       Window.Show()
                       Return Window
                   End Function)
    End Function

    ''' <summary>Opens the window's connection as Signon_Login does, the licence check aside.</summary>
    Friend Sub OpenConnection(ByVal Window As frmMelbeLia, ByVal User As String, ByVal Password As String)
        Run(Sub()
                Assert.True(CType(Member(Window, "AS400"), OBVOTIX.Connection.Database).Open(User, Password, False))
                Window.GetType.GetField("UserID", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Window, User)
            End Sub)
    End Sub

    Private Const Admin As String = "Driver={PostgreSQL Unicode};Server=localhost;Port=5432;Database=pdjims;Uid=pdadmin;Pwd=pdadmin;"

    ''' <summary>The steps of Signon_Login from the user information to the secured menus.</summary>
    Friend Sub SecureAsSignOn(ByVal Window As frmMelbeLia)
        Member(Window, "RefreshUserInformation")
        Window.GetType.GetField("HasJudiciIntegratedAccess", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Window, OBVOTIX.RtvPgmAutMethod.RetrieveProgramAuth("JIADEF"))
        Member(Window, "SecureMenus")
    End Sub

    ''' <summary>Runs SQL on the server as its administrator.</summary>
    Public Sub Sql(ByVal Text As String, ByVal ParamArray Parameters() As Object)
        Using Cn As New OdbcConnection(Admin), Cmd As New OdbcCommand(Text, Cn)
            Cn.Open()
            For Each p In Parameters
                Cmd.Parameters.AddWithValue("", p)
            Next
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The first value of a query run as the server's administrator.</summary>
    Public Function Scalar(ByVal Text As String) As String
        Using Cn As New OdbcConnection(Admin), Cmd As New OdbcCommand(Text, Cn)
            Cn.Open()
            Return CStr(Cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>A user profile: a login role with this password.</summary>
    Public Sub Role(ByVal Name As String, ByVal Password As String)
        Sql("Do $$ Begin If Not Exists (Select From pg_roles Where rolname='" & Name & "') Then Create Role " & Name & " Login; End If; End $$")
        Sql("Alter Role " & Name & " Password '" & Password & "'")
    End Sub

    ''' <summary>A private field or method of the program's object.</summary>
    Public Function Member(ByVal Target As Object, ByVal Name As String, ByVal ParamArray Arguments() As Object) As Object
        Dim Flags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim Field = Target.GetType.GetField(Name, Flags)
        If Field IsNot Nothing Then Return Field.GetValue(Target)
        Return Target.GetType.GetMethod(Name, Flags).Invoke(Target, Arguments)
    End Function

End Module
