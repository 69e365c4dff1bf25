Imports OBVOTIX

''' <summary>The pending-task badge, its timer and sound, the task window it opens, and the lawyer-name sync.</summary>
Public Class BadgeTests
    Implements IDisposable

    ''' <summary>
    ''' Today as an eight-digit year-month-day integer, the same form as the 19500101 that puts T5
    ''' outside the window.
    ''' </summary>
    Private Shared ReadOnly Today As Integer = CInt(Date.Today.ToString("yyyyMMdd"))
    Private ReadOnly Sounds As New SoundListener

    Public Sub New()
        Role("pduser1", "secret1")
        Sql("Delete From GALDEF.DEFNOT")
        Sql("Delete From GALDEF.DEFDTA")
        Sql("Delete From GALCRT.MASCRM")
        Sql("Delete From GALCRT.MASCIV")
        Sql("Insert Into GALCRT.MASCRM Values (2024,'CR',1,'F',1,'Doe, John')")
        Sql("Insert Into GALCRT.MASCIV Values (2024,'CV',2,'F',1,'Roe, Jane')")
        Sql("Insert Into GALDEF.DEFDTA Values (2024,'CR',1,'F',1),(2024,'CV',2,'F',1)")
        ' Open: T1 and T3 of pduser1, T4 of pduser2. Closed by 502/503: T2, T6. Out of the window: T5.
        Sql("Insert Into GALDEF.DEFNOT Values (2024,'CR',1,'F',1,501,?,'pduser1','T1'),(2024,'CR',1,'F',1,501,?,'pduser1','T2'),(2024,'CR',1,'F',1,502,?,'pduser1','T2')," &
            "(2024,'CV',2,'F',1,501,?,'pduser1','T3'),(2024,'CR',1,'F',1,501,?,'pduser2','T4'),(2024,'CR',1,'F',1,501,19500101,'pduser1','T5')," &
            "(2024,'CR',1,'F',1,501,?,'pduser1','T6'),(2024,'CR',1,'F',1,503,?,'pduser1','T6')", Today, Today, Today, Today, Today, Today, Today)
        ' xUnit builds a new instance for each test and calls Dispose after it, so each test
        ' counts sounds from zero.
        Trace.Listeners.Add(Sounds)
        Messages.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Trace.Listeners.Remove(Sounds)
        CloseAll()
    End Sub

    Private Class SoundListener
        Inherits TraceListener
        Public Played As Integer
        Public Overrides Sub Write(ByVal message As String)
        End Sub
        Public Overrides Sub WriteLine(ByVal message As String)
            ' Only WriteLine calls that start with "Notification sound" count; Write is ignored.
            If message.StartsWith("Notification sound") Then Played += 1
        End Sub
    End Class

    ''' <summary>
    ''' Always connects as pduser1, then sets the window's private UserID field by reflection, so
    ''' the pending-task query runs for User; "" stands for all users.
    ''' </summary>
    Private Function SignedOn(ByVal User As String) As frmMelbeLia
        Dim Window = OpenMainWindow()
        OpenConnection(Window, "pduser1", "secret1")
        Run(Sub() Window.GetType.GetField("UserID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Window, User))
        Return Window
    End Function

    ''' <summary>One pending-task check, as Signon_Login and the timer start it; returns content and tooltip.</summary>
    Private Function Check(ByVal Window As frmMelbeLia) As String()
        Run(Sub() Window.bckWorkerPendingTasks.RunWorkerAsync())
        Assert.True(WaitFor(Function() Not Window.bckWorkerPendingTasks.IsBusy))
        ' Visible is turned into a string so the result can be compared as one String array.
        Return Run(Function() {Window.bdgTaskAssigned.BadgeContent, Window.bdgTaskAssigned.ToolTipText, CStr(Window.bdgTaskAssigned.Visible)})
    End Function

    ''' <summary>
    ''' From the constructor's rows: pduser1 has T1 and T3 (2), all users add T4 (3), pduser2 has
    ''' only T4 (1, with singular wording), and nobody gets 0, which hides the badge and empties its
    ''' tooltip.
    ''' </summary>
    <Fact>
    Public Sub PendingTasks_CountsOpenTasksOfUserOrAll_HidesAtZero()
        Assert.Equal({"2", "There are 2 pending task items. Click here to view them.", "True"}, Check(SignedOn("pduser1")))
        Assert.Equal({"3", "There are 3 pending task items. Click here to view them.", "True"}, Check(SignedOn("")))
        Assert.Equal({"1", "There is 1 pending task item. Click here to view them.", "True"}, Check(SignedOn("pduser2")))
        Assert.Equal({"0", "", "False"}, Check(SignedOn("nobody")))
    End Sub

    <Fact>
    Public Sub PendingTasks_ShowAtMost99()
        ' 100 open tasks for pduser9; the badge content stops at "99".
        Sql("Insert Into GALDEF.DEFNOT Select 2024,'CR',1,'F',1,501,?,'pduser9','N' || n From generate_series(1,100) As n", Today)
        Assert.Equal("99", Check(SignedOn("pduser9"))(0))
    End Sub

    ''' <summary>
    ''' Baseline 2 gives no sound. T7 raises it to 3 through the timer, with one sound. T8 raises it
    ''' to 4 within the minute with no second sound. A second window, whose preference item is not
    ''' checked here, goes from 4 to 5 with no sound.
    ''' </summary>
    <Fact>
    Public Sub PendingTasks_TimerRepeats_SoundOnlyWhenRoseOncePerMinuteWithPreference()
        Dim Window = SignedOn("pduser1")
        Run(Sub() Window.mnuAppPreferencesTaskNotificationSound.Checked = True)
        Check(Window)
        Assert.Equal(0, Sounds.Played)
        Sql("Insert Into GALDEF.DEFNOT Values (2024,'CR',1,'F',1,501,?,'pduser1','T7')", Today)
        Run(Sub() Window.tmrCheckForNewTaskAssigned.Enabled = True)
        Assert.True(WaitFor(Function() Window.bdgTaskAssigned.BadgeContent = "3", 12000))
        Assert.Equal(1, Sounds.Played)
        Sql("Insert Into GALDEF.DEFNOT Values (2024,'CR',1,'F',1,501,?,'pduser1','T8')", Today)
        Assert.True(WaitFor(Function() Window.bdgTaskAssigned.BadgeContent = "4", 12000))
        Assert.Equal(1, Sounds.Played)
        Dim Quiet = SignedOn("pduser1")
        Check(Quiet)
        Sql("Insert Into GALDEF.DEFNOT Values (2024,'CR',1,'F',1,501,?,'pduser1','T9')", Today)
        Assert.Equal("5", Check(Quiet)(0))
        Assert.Equal(1, Sounds.Played)
    End Sub

    <Fact>
    Public Sub BadgeClick_OpensTasksOfItsWindowOfDates()
        Dim Window = SignedOn("pduser1")
        Check(Window)
        Dim Tasks = Run(Function()
                            Member(Window.bdgTaskAssigned, "OnClick", EventArgs.Empty)
                            Dim Grid = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Text = "Tasks - pduser1").Controls.OfType(Of DataGridView)().Single()
                            Return CType(Grid.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("nottskid"))).ToArray()
                        End Function)
        ' Every pduser1 task dated inside the window, closed ones included, each listed once even
        ' though T2 and T6 have two rows; T4 (another user) and T5 (old date) stay out.
        Assert.Equal({"T1", "T2", "T3", "T6"}, Tasks.OrderBy(Function(t) t))
    End Sub

    <Theory>
    <InlineData(3)>
    <InlineData(23)>
    Public Sub LawyerNameSync_UpdatesEachChangedNameOnce(ByVal Count As Integer)
        Sql("Delete From GALDEF.DEFSECUSR Where SECUSR Like 'sync%'")
        Sql("Delete From GALCRT.LAWADR")
        Sql("Create Table If Not Exists public.SYNCLOG (SECUSR VarChar(10))")
        Sql("Delete From public.SYNCLOG")
        ' The trigger logs one row for each update of DEFSECUSR, so the test can count updates.
        ' With Security Definer the function runs with its owner's rights, so the insert works
        ' whichever user the program connects as.
        Sql("Create Or Replace Function public.LOGSYNC() Returns trigger Language plpgsql Security Definer As $$ Begin Insert Into public.SYNCLOG Values (New.SECUSR); Return New; End $$")
        Sql("Create Or Replace Trigger SYNCLOG After Update On GALDEF.DEFSECUSR For Each Row Execute Function public.LOGSYNC()")
        Sql("Insert Into GALCRT.LAWADR Select 9000+n,'Lawyer ' || n From generate_series(1,?) As n", Count)
        ' Each sync user starts with a name ("Old n") that differs from its lawyer's ("Lawyer n"),
        ' so each needs exactly one update.
        Sql("Insert Into GALDEF.DEFSECUSR (SECUSR,SECNAM,SECLAWRGS) Select 'sync' || n,'Old ' || n,9000+n From generate_series(1,?) As n", Count)
        ' syncsame matches Like 'sync%', but its SECLAWRGS of 0 matches no lawyer row, so it must
        ' not be updated.
        Sql("Insert Into GALDEF.DEFSECUSR (SECUSR,SECNAM,SECLAWRGS) Values ('syncsame','Lawyer 1',0)")
        Try
            Dim Window = SignedOn("pduser1")
            Run(Sub() Window.bgSyncTables.RunWorkerAsync())
            Assert.True(WaitFor(Function() Not Window.bgSyncTables.IsBusy))
            ' Every sync user now carries its lawyer's name.
            Assert.Equal(CStr(Count), Scalar("Select Count(*) From GALDEF.DEFSECUSR Join GALCRT.LAWADR On LAWRGS=SECLAWRGS Where SECNAM=LAWNAM And SECUSR Like 'sync%'"))
            ' A distinct count equal to Count means no other user was updated, syncsame included;
            ' a total equal to Count means no user was updated twice.
            Assert.Equal(CStr(Count), Scalar("Select Count(Distinct SECUSR) From public.SYNCLOG"))
            Assert.Equal(CStr(Count), Scalar("Select Count(*) From public.SYNCLOG"))
        Finally
            ' Dropped even on failure, so updates in later tests are not logged; the table and the
            ' function stay.
            Sql("Drop Trigger SYNCLOG On GALDEF.DEFSECUSR")
        End Try
    End Sub

End Class
