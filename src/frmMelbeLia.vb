' Main window of the application: it stays locked until the sign-on control raises Login, then
' opens the AS400 connection, checks the license, propagates system tables, reads the user's
' DEFSECUSR row and enables menus and toolbar buttons from it. Sign-off and closing undo this, and
' they refuse to go on while GetProcessCount reports more than one for this window's handle,
' unless the inactivity timeout forced the exit. After login two BackgroundWorkers run:
' bgSyncTables copies changed lawyer names from LAWADR into DEFSECUSR, and bckWorkerPendingTasks,
' restarted by tmrCheckForNewTaskAssigned, counts pending task rows and updates the badge through
' Invoke. Login order matters: RefreshUserInformation sizes UserSecurityFlags and
' HasJudiciIntegratedAccess is read before SecureMenus indexes and tests them.
Imports OBVOTIX.App
Imports OBVOTIX.Connection
Imports OBVOTIX.Hearings
Imports OBVOTIX.Technical
Imports OBVOTIX.Technical.HTMLReportPref
Imports OBVOTIX.Technical.Tables
Imports OBVOTIX.Judici

Friend Class frmMelbeLia

    ''' <summary>
    ''' Created once in Load but not opened there; Login opens it, sign-off closes it, and
    ''' FormClosed closes it and sets it to Nothing, after which the pending-task worker skips its
    ''' query.
    ''' </summary>
    Private AS400 As OBVOTIX.Connection.Database
    ''' <summary>
    ''' Sized by RefreshUserInformation. With a security row it has indexes 0 to 18, and 1 to 18
    ''' hold SECD01 to SECD18. Otherwise it has 101 empty elements, so every comparison with "Y" in
    ''' SecureMenus is False.
    ''' </summary>
    Private UserSecurityFlags() As String
    ''' <summary>
    ''' True only when RefreshUserInformation found a DEFSECUSR row for the user. It gates the
    ''' cases-filed and court-docket reports and the system-tables menu.
    ''' </summary>
    Private HasSecurityTableEntry As Boolean
    ''' <summary>
    ''' An empty string unless the security row was read. The value "ADMIN" opens the
    ''' custom-information and macro editors whatever flags 8 and 9 hold.
    ''' </summary>
    Private UserSecurityGroup As String
    ''' <summary>
    ''' Set only by signon_Timeout and never cleared. While True, sign-off and FormClosing skip the
    ''' refusal that is based on the open-window count.
    ''' </summary>
    Private InactivityShutdown As Boolean
    ''' <summary>
    ''' Read at login from RetrieveProgramAuth("JIADEF"). It must be set before SecureMenus, which
    ''' combines it with the internet check for the Judici button.
    ''' </summary>
    Private HasJudiciIntegratedAccess As Boolean
    ''' <summary>
    ''' Copied from the login box at login. The caseload, client-list and security-editor menus, the
    ''' pending-task query and the badge click pass this value, while most other handlers pass
    ''' AS400.UserID.
    ''' </summary>
    Private UserID As String
    ''' <summary>
    ''' Set True once the license check passes and False at sign-off. The login DoEvents worker
    ''' stops looping as soon as it sees True.
    ''' </summary>
    Private UserIsLoggedIn As Boolean
    ''' <summary>
    ''' Puts the menus into the signed-off state. It is used both at Load and at sign-off, so both
    ''' paths start with the same hidden and disabled items.
    ''' </summary>
    Private Sub DisableMenus()
        mnuAppClients.Visible = False
        mnuAppWitness.Visible = False
        mnuAppPrint.Visible = False
        mnuAppTechnicalSystemTables.Enabled = False
        mnuAppPreferences.Enabled = False
    End Sub
    ''' <summary>
    ''' Refresh repaints the label at once. The login handler calls this many times while it keeps
    ''' the UI thread busy, so the progress text would otherwise not appear.
    ''' </summary>
    Private Sub UpdateStatus(ByVal NewStatus As String)

        signon.Caption = NewStatus
        signon.StatusLabel.Refresh()

    End Sub
    ''' <summary>
    ''' Walks OpenForms from the end because closing a form removes it from the collection, and a
    ''' forward index would then skip the next form. The main window itself is left open.
    ''' </summary>
    Private Sub CloseAllForms()
        Dim i As Integer

        For i = System.Windows.Forms.Application.OpenForms.Count - 1 To 0 Step -1
            If System.Windows.Forms.Application.OpenForms(i) IsNot Me Then
                System.Windows.Forms.Application.OpenForms(i).Close()
            End If
        Next

    End Sub
    ''' <summary>
    ''' Loads the signed-in user's flags and group from DEFSECUSR, keyed by AS400.UserID. Whatever
    ''' happens, it resets the group and the entry flag and re-sizes UserSecurityFlags, so nothing
    ''' from a previous user carries into SecureMenus.
    ''' </summary>
    Private Sub RefreshUserInformation()
        Dim i As Integer

        UserSecurityGroup = ""
        ' The status text is written only while the status label is visible.
        If signon.StatusLabelVisible Then UpdateStatus("Retrieving user authorizations...")
        HasSecurityTableEntry = False
        Try
            Using rs = New OBVOTIX.Connection.DataReader("Select * From GALDEF.DEFSECUSR Where SECUSR=?", AS400.UserID)
                If rs.Read = False Then
                    MsgBox("No security-table entry found for user " & AS400.UserID & ".", vbInformation + vbOKOnly, "Error")
                    ' Every element is left as Nothing, so each flag test in SecureMenus fails and
                    ' the user gets the most restricted menus.
                    ReDim UserSecurityFlags(100)
                Else
                    HasSecurityTableEntry = True
                    ' Index 0 is never filled. The loop below reads columns 1 to 18, which matches
                    ' what SecureMenus indexes.
                    ReDim UserSecurityFlags(18)
                    For i = 1 To UserSecurityFlags.Length - 1
                        ' The "00" format pads the number, so i = 1 reads column SECD01 and i = 18
                        ' reads SECD18.
                        UserSecurityFlags(i) = rs.GetString(String.Format("SECD{0:00}", i))
                    Next i
                    UserSecurityGroup = rs.GetString("SECUSRGRP")
                End If
            End Using
        Catch ex As Exception
            ReportException(ex)
            ' If the security read fails, no flag of a previous user is kept, and the main window
            ' closes; the login handler stops there.
            ReDim UserSecurityFlags(100)
            Close()
        End Try

    End Sub
    ''' <summary>
    ''' Paired with EndMenuOption around each menu action, so the wait cursor shows while the called
    ''' search, report or editor runs.
    ''' </summary>
    Private Sub StartMenuOption()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
    End Sub
    Private Sub EndMenuOption()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Turns on the signed-in menus. It must run after RefreshUserInformation, because it indexes
    ''' UserSecurityFlags 1, 8 and 9, and after HasJudiciIntegratedAccess is set.
    ''' </summary>
    Private Sub SecureMenus()
        mnuAppClientsHub.Enabled = True
        mnuAppWitnessHub.Enabled = True
        mnuAppPrint.Enabled = True
        mnuAppPrintReportsCasesFiled.Enabled = HasSecurityTableEntry
        mnuAppPrintReportsCourtDocket.Enabled = HasSecurityTableEntry
        ' Notice generation is offered only when the GALNOT library exists.
        mnuAppPrintNoticesNoticeGeneration.Enabled = OBVOTIX.LibraryExistsFunction.LibraryExists("GALNOT")
        mnuAppTechnical.Enabled = True
        mnuAppTechnicalSystemTables.Enabled = HasSecurityTableEntry
        ' Or evaluates both sides, which is fine because the flag array always has at least 19
        ' elements once RefreshUserInformation has run.
        mnuAppTechnicalSystemTablesEditCustomInformation.Enabled = UserSecurityGroup = "ADMIN" Or UserSecurityFlags(8) = "Y"
        mnuAppTechnicalSystemTablesEditSecurityGroups.Enabled = UserSecurityFlags(1) = "Y"
        mnuAppTechnicalSystemTablesEditMacros.Enabled = UserSecurityGroup = "ADMIN" Or UserSecurityFlags(9) = "Y"
        mnuAppTechnicalOtherChangePassword.Enabled = True
        mnuAppPreferences.Enabled = True
        ' Server settings can be changed only while signed off; sign-off enables this item again.
        mnuAppTechnicalOtherServerSettings.Enabled = False
        tbr.Enabled = True
        tbrToolBarButtonHub.Enabled = True
        tbrToolBarButtonTask.Enabled = True
        tbrToolBarButtonCalendarView.Enabled = True
        tbrToolBarButtonHearings.Enabled = True
        ' Copies the state of mnuAppPrintReports, which this method does not set, so the button
        ' follows whatever state that menu already has.
        tbrToolBarButtonReports.Enabled = mnuAppPrintReports.Enabled
        ' Must come after the notice menu is set above, since the button copies that menu's state.
        tbrToolBarButtonNoticeGeneration.Enabled = mnuAppPrintNoticesNoticeGeneration.Enabled
        ' AndAlso skips the internet reachability check entirely when the user has no Judici
        ' authorization.
        tbrToolBarButtonJudici.Enabled = HasJudiciIntegratedAccess AndAlso OBVOTIX.Internet.IsInternetAccessible("www.google.com")

    End Sub
    ''' <summary>
    ''' Runs on one of the threads made by bgSyncTables and updates its batch one entry at a time.
    ''' The Boolean results are discarded.
    ''' </summary>
    Private Sub UpdateLawyerNames(LawyerRegNumbersAndNames As List(Of KeyValuePair(Of Integer, String)))

        For Each kvp As KeyValuePair(Of Integer, String) In LawyerRegNumbersAndNames
            UpdateLawyerName(kvp.Key, kvp.Value)
        Next

    End Sub
    ''' <summary>
    ''' Runs a parameterized UPDATE on its own DataReader and returns True only when Connect reports
    ''' exactly one row. If several DEFSECUSR users share the registration number, the count is
    ''' higher and the result is False, even though all of those rows were updated.
    ''' </summary>
    Private Function UpdateLawyerName(LawyerRegNumber As Integer, LawyerName As String) As Boolean

        Dim cnt As Integer

        Using rs = New OBVOTIX.Connection.DataReader()
            cnt = rs.Connect("Update GALDEF.DEFSECUSR Set SECNAM=? Where SECLAWRGS=?", LawyerName, LawyerRegNumber)
        End Using

        Return cnt = 1

    End Function
    Private Sub mnuAppFile_DropDownOpening(sender As Object, e As EventArgs) Handles mnuAppFile.DropDownOpening

        ' Sign Off is enabled only while the login box is disabled, which Login sets at the end of
        ' a successful sign-in and sign-off undoes.
        mnuAppFileSignOff.Enabled = Not signon.LoginBox.Enabled

    End Sub
    ''' <summary>
    ''' Returns the window to the signed-off state: it stops the pending-task worker and timer,
    ''' closes the connection, shows the login box, disables toolbar buttons and menus, and saves
    ''' the sound preference. FormClosed also reuses it through PerformClick.
    ''' </summary>
    Private Sub mnuAppFileSignOff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppFileSignOff.Click
        Dim i As Integer

        ' The refusal is skipped inside the IDE and after an inactivity timeout, so a forced
        ' shutdown can still sign off.
        If Not OBVOTIX.IDE.InIDE AndAlso Not InactivityShutdown AndAlso OBVOTIX.ProcessCount.GetProcessCount(Me.Handle) > 1 Then
            MsgBox("You must close active transaction or report windows before signoff.", vbOKOnly, "PC/JIMS")
            Exit Sub
        End If
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            UserIsLoggedIn = False
            ' CancelAsync only sets a request. The loop then waits at most five seconds, one
            ' second per pass, and goes on even if the worker is still busy.
            If bckWorkerPendingTasks.IsBusy Then
                bckWorkerPendingTasks.CancelAsync()
                'Wait for bckworker to finish.
                Do While bckWorkerPendingTasks.IsBusy And i < 5
                    System.Threading.Thread.Sleep(1000)
                    ' Pumping messages here lets the worker's Invoke calls run on this UI thread;
                    ' without it the worker would wait on Invoke while this thread sleeps.
                    System.Windows.Forms.Application.DoEvents()
                    i = i + 1
                Loop
            End If
            ' Stopped so that no new pending-task run starts against the closed connection.
            tmrCheckForNewTaskAssigned.Enabled = False
            signon.Database = Nothing
            If AS400 IsNot Nothing Then AS400.Close()

            signon.SessionToolsVisible = False
            signon.LoginBox.Clear()
            signon.LoginBox.Visible = True
            signon.LoginBox.Enabled = True

            For Each item As ToolStripItem In tbr.Items
                If TypeOf item Is ToolStripButton Then
                    item.Enabled = False
                End If
            Next
            tbr.Enabled = False

            ' The registry section is the form name without its first three characters, so
            ' "frmMelbeLia" becomes "MelbeLia". Login and FormClosing use the same key.
            RegistryFunctions.SaveSetting("Talrazo Associates, Ltd\" & App.EXEName, Me.Name.Substring(3), "mnuAppPreferencesTaskNotificationSound", mnuAppPreferencesTaskNotificationSound.Checked)
            DisableMenus()
            ' The reverse of SecureMenus: server settings open up, and password change turns off
            ' without a connection.
            mnuAppTechnicalOtherServerSettings.Enabled = True
            mnuAppTechnicalOtherChangePassword.Enabled = False
            ' Update is enabled while signed off and disabled again at login.
            mnuAppHelpUpdate.Enabled = True
            signon.StatusLabel.Visible = True
            UpdateStatus("")
            signon.LoginBox.Focus()
            bdgTaskAssigned.Visible = False
            Me.Cursor = System.Windows.Forms.Cursors.Default

        Catch ex As Exception
        End Try
    End Sub
    Private Sub mnuAppFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppFileExit.Click

        ' Closing goes through FormClosing, which can still cancel the exit.
        Me.Close()
    End Sub
    Private Sub mnuAppClientsHub_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppClientsHub.Click
        StartMenuOption()
        ' The menus below hand the current user ID to the named module and wait for it to return
        ' between the cursor calls.
        Hub.Search(AS400.UserID, AS400.UserMenu)
        EndMenuOption()
    End Sub
    Private Sub mnuAppTechnicalOtherChangePassword_Click(sender As Object, e As EventArgs) Handles mnuAppTechnicalOtherChangePassword.Click

        AS400.ChangePassword(Nothing)

    End Sub
    Private Sub mnuAppWitnessHub_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppWitnessHub.Click
        StartMenuOption()
        Witness.Search(AS400.UserID, AS400.UserMenu)
        EndMenuOption()
    End Sub
    Private Sub mnuAppPrintNoticesNoticeGeneration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppPrintNoticesNoticeGeneration.Click
        StartMenuOption()
        OBVOTIX.NoticeGeneration.Notice.Search(AS400.UserID, "GALDEF", Nothing)
        EndMenuOption()
    End Sub
    Private Sub mnuAppPrintReportsCasesFiled_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppPrintReportsCasesFiled.Click
        StartMenuOption()
        OBVOTIX.CourtReports.CaseManagement.PrintCasesFiledReport()
        EndMenuOption()
    End Sub
    Private Sub mnuAppPrintReportsPublicDefenderDocket_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppPrintReportsPublicDefenderDocket.Click
        StartMenuOption()
        Reports.PrintPublicDefenderDocketReport(AS400.UserID)
        EndMenuOption()
    End Sub
    Private Sub mnuAppPrintReportsCaseload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppPrintReportsCaseload.Click

        StartMenuOption()
        ' This handler and the client-list handler pass the login-box UserID field, not
        ' AS400.UserID.
        Reports.PrintCaseloadStatistics(UserID)
        EndMenuOption()

    End Sub
    Private Sub mnuAppPrintReportsClientList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppPrintReportsClientList.Click
        StartMenuOption()
        Reports.PrintClientListReport(UserID)
        EndMenuOption()
    End Sub
    Private Sub mnuAppPrintReportsClientCustody_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppPrintReportsClientCustody.Click
        StartMenuOption()
        Reports.PrintClientCustodyReport(AS400.UserID)
        EndMenuOption()
    End Sub
    Private Sub mnuAppPrintReportsCourtDocket_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppPrintReportsCourtDocket.Click
        StartMenuOption()
        OBVOTIX.CourtReports.Scheduling.PrintStandardDocket(AS400.UserID)
        EndMenuOption()
    End Sub
    Private Sub mnuAppPrintReportsFeeReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppPrintReportsFeeReport.Click
        StartMenuOption()
        Reports.PrintFeeReport(AS400.UserID)
        EndMenuOption()
    End Sub
    Private Sub mnuAppPrintNoticesHearing_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppPrintNoticesHearing.Click
        StartMenuOption()
        Reports.PrintClientNoticeReport(AS400.UserID)
        EndMenuOption()
    End Sub
    Private Sub mnuAppPrintReportsClientNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppPrintReportsClientNotes.Click
        StartMenuOption()
        Reports.PrintClientNotesReport(AS400.UserID)
        EndMenuOption()
    End Sub
    Private Sub mnuAppTechnicalSystemTablesEditCustomInformation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppTechnicalSystemTablesEditCustomInformation.Click
        StartMenuOption()
        Technical.EditCustomInfo(AS400.UserID)
        ' Runs the same DEFSFT propagation that login does, right after the custom-information
        ' editor returns.
        PropagateTable("Select * From GALDEF.DEFSFT", PropagateOptions.Active, "DEFSFT")
        EndMenuOption()
    End Sub
    Private Sub mnuAppTechnicalSystemTablesEditSecurityGroups_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppTechnicalSystemTablesEditSecurityGroups.Click
        StartMenuOption()
        Technical.EditSecurityTableGroups(UserID)
        EndMenuOption()
    End Sub
    Private Sub mnuAppTechnicalSystemTablesEditSecurityUsers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppTechnicalSystemTablesEditSecurityUsers.Click
        StartMenuOption()
        Technical.EditSecurityTableUsers(UserID)
        EndMenuOption()
    End Sub
    Private Sub mnuAppTechnicalSystemTablesEditSMSSettings_Click(sender As Object, e As EventArgs) Handles mnuAppTechnicalSystemTablesEditSMSSettings.Click
        StartMenuOption()
        Dim SMS As New OBVOTIX.Email.SMSSettings
        SMS.Edit("GALDEF")
        EndMenuOption()
    End Sub
    Private Sub mnuAppTechnicalSystemTablesEditMacros_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppTechnicalSystemTablesEditMacros.Click
        StartMenuOption()
        OBVOTIX.Macros.Macros.Search("GALDEF", "DEFMAC")
        EndMenuOption()
    End Sub
    Private Sub mnuAppTechnicalSystemTablesPrintMacros_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppTechnicalSystemTablesPrintMacros.Click
        StartMenuOption()
        OBVOTIX.Macros.Macros.PrintMacros("GALDEF")
        EndMenuOption()
    End Sub
    Private Sub mnuAppTechnicalSystemTablesPropagate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppTechnicalSystemTablesPropagate.Click
        StartMenuOption()
        ' DEFSFT is propagated first, then every table for this workstation, and the message
        ' appears only after both calls return.
        PropagateTable("Select * From GALDEF.DEFSFT", PropagateOptions.Active, "DEFSFT")
        PropagateTables(AS400.WorkstationID)
        EndMenuOption()
        MsgBox("System tables propagated.", vbInformation + vbOKOnly, "PC/JIMS")
    End Sub
    Private Sub mnuAppTechnicalRegistryPurge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppTechnicalRegistryPurge.Click

        OBVOTIX.Registry.DeleteAllGALFormSettings()

    End Sub
    Private Sub mnuAppTechnicalOtherServerSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppTechnicalOtherServerSettings.Click
        AS400.ChangeConnection()
        ' The stored "1" makes the next login run the active propagation branch once; Login writes
        ' "0" back afterwards.
        OBVOTIX.Registry.SaveRegSetting(jmSettingType.String, "SOFTWARE\Talrazo Associates, Ltd\" & OBVOTIX.App.ProductName, "ForcePropagate", "1")
    End Sub
    Private Sub mnuAppTechnicalOtherUpdaterSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppTechnicalOtherUpdaterSettings.Click
        OBVOTIX.Updater.ChangeSettings()
    End Sub
    Private Sub mnuAppTechnicalOtherHTMLPrefs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppTechnicalOtherHTMLPrefs.Click
        StartMenuOption()
        OBVOTIX.Technical.HTMLReportPref.Edit()
        EndMenuOption()
    End Sub
    Private Sub mnuAppTechnicalOtherGridSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAppTechnicalOtherGridSettings.Click
        StartMenuOption()
        OBVOTIX.Technical.GridColors.Edit()
        EndMenuOption()
    End Sub
    Private Sub mnuAppHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppHelpAbout.Click
        StartMenuOption()
        Dim f1 As Form = New OBVOTIX.PublicDefender.frmAbout()
        ' Shown modally, so the cursor stays in the wait state until the About box is closed.
        f1.ShowDialog()
        f1 = Nothing
        EndMenuOption()
    End Sub
    Private Sub mnuAppHelpUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppHelpUpdate.Click
        OBVOTIX.Updater.Update(Nothing, Nothing, Nothing, True, False, False, False)
    End Sub
    Private Sub mnuHelpOpenInstalls_Click(sender As Object, e As EventArgs) Handles mnuHelpOpenInstalls.Click
        OBVOTIX.ShellFunctions.ShellToGALAS400Folder()
    End Sub
    Private Sub mnuHelpRemote_Click(sender As Object, e As EventArgs) Handles mnuHelpRemote.Click
        OBVOTIX.RemoteSupport.StartRemoteSupport()
    End Sub
    Private Sub signon_Timeout(ByVal sender As Object, ByVal e As System.EventArgs) Handles signon.Timeout
        ' Set before Close so that FormClosing and sign-off skip their open-window refusals for
        ' this forced exit.
        InactivityShutdown = True
        signon.KillChildProcesses(Me)
        tmrCheckForNewTaskAssigned.Enabled = False
        Me.Close()
    End Sub
    Private Sub tbrToolBarButtonHub_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tbrToolBarButtonHub.Click

        ' PerformClick runs the menu item's own handler, so the toolbar and the menu share one
        ' code path. The notice-generation button does the same.
        mnuAppClientsHub.PerformClick()

    End Sub
    Private Sub tbrToolBarButtonTask_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tbrToolBarButtonTask.Click

        StartMenuOption()
        Notes.Search(AS400.UserID)
        EndMenuOption()

    End Sub
    Private Sub tbrToolBarButtonCalendarView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tbrToolBarButtonCalendarView.Click

        StartMenuOption()
        Calendar.ViewCalendar(AS400.UserID, AS400.UserMenu)
        EndMenuOption()

    End Sub
    Private Sub tbrToolBarButtonHearings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tbrToolBarButtonHearings.Click

        StartMenuOption()
        OBVOTIX.Hearings.Hearings.ViewHearings(AS400.UserID)
        EndMenuOption()

    End Sub
    Private Sub tbrToolBarButtonNoticeGeneration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbrToolBarButtonNoticeGeneration.Click
        mnuAppPrintNoticesNoticeGeneration.PerformClick()
    End Sub
    Private Sub tbrToolBarButtonJudici_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tbrToolBarButtonJudici.Click

        StartMenuOption()
        Dim oJudici As New OBVOTIX.Judici.Hub
        ' Opens the Judici hub search with the fixed arguments "S", an empty string and 0.
        oJudici.SearchName("S", "", 0)
        EndMenuOption()

    End Sub
    Private Sub signon_NoLicense(ByVal sender As Object, ByVal e As System.EventArgs) Handles signon.NoLicense

        Me.Close()

    End Sub
    ''' <summary>
    ''' Signs the user in. It opens the connection with the login-box credentials, checks the
    ''' license, starts the background workers, propagates tables, loads security, secures menus and
    ''' swaps the login box for the session tools. A failed open returns focus to the login box, and
    ''' a failed license check runs sign-off.
    ''' </summary>
    Private Sub Signon_Login(ByVal sender As Object, ByVal e As LoginEventArgs) Handles signon.Login

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        UpdateStatus("Connecting to server...")

        ' The worker sleeps in one-second steps, calling DoEvents, until UserIsLoggedIn becomes
        ' True or 30 passes have gone by.
        If Not bckDoEventsDuringLogIn.IsBusy Then bckDoEventsDuringLogIn.RunWorkerAsync()

        If AS400.Open(signon.LoginBox.UserID, signon.LoginBox.Password, False) Then

            signon.LoginBox.Database = AS400
            If signon.LoginBox.CheckLicenseStatus Then
                UserIsLoggedIn = True
                Me.UserID = signon.LoginBox.UserID
                ' Both workers start before the timer is enabled further down, so the first
                ' pending-task count does not wait for a tick. Each starts only when idle: one still
                ' busy from before a sign-off goes on, and RunWorkerAsync would throw.
                If Not bgSyncTables.IsBusy Then bgSyncTables.RunWorkerAsync()
                If Not bckWorkerPendingTasks.IsBusy Then bckWorkerPendingTasks.RunWorkerAsync()
                OBVOTIX.FormFunctions.UpdateStatusLabel(signon.StatusLabel, "Setting up session settings...")
                ' The DEFSFT table is propagated on every login, before any full or special
                ' propagation is chosen.
                signon.Database = AS400
                PropagateTable("Select * From GALDEF.DEFSFT", PropagateOptions.Active, "DEFSFT")
                ' The stored string is used as a Boolean, so "1" takes this branch and the default
                ' "0" does not.
                If OBVOTIX.Registry.GetRegSetting(jmSettingType.String, "SOFTWARE\Talrazo Associates, Ltd\" & OBVOTIX.App.ProductName, "ForcePropagate", "0") Then
                    UpdateStatus("Propagating system tables (active)...")
                    PropagateTables(AS400.WorkstationID)
                    ' Writing "0" back means the forced full propagation happens for only one
                    ' login after the server settings change.
                    OBVOTIX.Registry.SaveRegSetting(jmSettingType.String, "SOFTWARE\Talrazo Associates, Ltd\" & OBVOTIX.App.ProductName, "ForcePropagate", "0")
                Else
                    UpdateStatus("Verifying table propagation status...")
                    ' Comparing with Nothing treats Nothing as an empty string, so the
                    ' special-table path runs whenever the trimmed SFTCO value in ARYSFT.INI is
                    ' not empty. An empty or missing value falls through to full passive
                    ' propagation.
                    If GetINIString(System.IO.Path.Combine(OBVOTIX.FolderFunctions.GALClientFilesPath, "ARYSFT.INI"), "FIELDS", "SFTCO").Trim > Nothing Then
                        UpdateStatus("Propagating system table (passive)...")
                        PropagateSpecialTables(AS400.WorkstationID)
                    Else
                        UpdateStatus("Propagating system tables (passive)...")
                        PropagateTables(AS400.WorkstationID)
                    End If
                End If
                UpdateStatus("Instantiating files...")
                UpdateStatus("Retrieving user information...")
                RefreshUserInformation()
                If IsDisposed Then Exit Sub
                UpdateStatus("Securing menus...")
                ' Must be read before SecureMenus, which uses it for the Judici button.
                HasJudiciIntegratedAccess = OBVOTIX.RtvPgmAutMethod.RetrieveProgramAuth("JIADEF")
                SecureMenus()
                ' Restores the sound preference saved at sign-off or closing. The default is False
                ' when no value is stored.
                mnuAppPreferencesTaskNotificationSound.Checked = RegistryFunctions.GetSetting("Talrazo Associates, Ltd\" & OBVOTIX.App.EXEName, Me.Name.Substring(3), "mnuAppPreferencesTaskNotificationSound", False)

                mnuAppClients.Visible = True
                mnuAppWitness.Visible = True
                mnuAppPrint.Visible = True
                mnuAppTechnical.Visible = True
                mnuAppHelpUpdate.Enabled = False
                UpdateStatus("Retrieving system information...")
                signon.RefreshSessionInfo()
                signon.StatusLabel.Visible = False
                signon.SessionToolsVisible = True
                signon.LoginBox.Enabled = False
                signon.LoginBox.Visible = False
                signon.ResumeRedrawingSessionTools()
                ' The timer is enabled last, so periodic task checks start only after the session
                ' is fully set up.
                tmrCheckForNewTaskAssigned.Enabled = True

            Else
                ' Runs the normal sign-off path, which closes the just-opened connection and
                ' resets the window.
                mnuAppFileSignOff.PerformClick()
            End If
        Else
            signon.LoginBox.Focus()
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub tmrCheckForNewTaskAssigned_Tick(sender As Object, e As EventArgs) Handles tmrCheckForNewTaskAssigned.Tick
        ' A tick that arrives while a count is still running is dropped, not queued.
        If Not bckWorkerPendingTasks.IsBusy Then bckWorkerPendingTasks.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Brings SECNAM in DEFSECUSR in line with LAWNAM in LAWADR for each linked registration
    ''' number. Fewer than ten changes are applied in order on this worker thread; more are split
    ''' over ten threads that this worker waits for. Any exception ends the sync without notice.
    ''' </summary>
    Private Sub bgSyncTables_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgSyncTables.DoWork
        Dim LawyerRegNumbersAndNames As Dictionary(Of Integer, String)
        Dim Threads As List(Of System.Threading.Thread)
        Dim intTakeQty As Integer
        Dim intTempQtyLeft As Integer
        Dim intThreadTakeQty As Integer
        Dim intSkipQty As Integer
        Dim intThread As Integer

        Try

            ' The SECLAWRGS>0 condition drops lawyers with no linked user row, since a null
            ' SECLAWRGS from the left join fails the comparison.
            Using rs = New OBVOTIX.Connection.DataReader("Select LAWRGS,LAWNAM,SECLAWRGS,SECNAM,SECUSR From GALCRT.LAWADR Left Join GALDEF.DEFSECUSR On LAWRGS=SECLAWRGS Where SECLAWRGS>0")
                LawyerRegNumbersAndNames = New Dictionary(Of Integer, String)
                Do While rs.Read
                    If rs.GetString("LAWNAM").Trim <> rs.GetString("SECNAM").Trim Then
                        ' Only lawyers whose LAWNAM differs from SECNAM after trimming are queued.
                        ' LAWRGS repeats when several users share it; it is queued once, and its
                        ' update covers them all.
                        LawyerRegNumbersAndNames(rs.GetInteger("LAWRGS")) = rs.GetString("LAWNAM")
                    End If
                Loop
            End Using

            If LawyerRegNumbersAndNames.Count > 0 Then
                ' Fewer than ten changed names are updated one after another on this worker
                ' thread.
                If LawyerRegNumbersAndNames.Count < 10 Then
                    For Each kvp As KeyValuePair(Of Integer, String) In LawyerRegNumbersAndNames
                        UpdateLawyerName(kvp.Key, kvp.Value)
                    Next
                Else
                    'Create ten threads.
                    Threads = New List(Of Threading.Thread)
                    ' For example, 23 names give intTakeQty 2 and intTempQtyLeft 3, so threads 0
                    ' to 2 take 3 names each and threads 3 to 9 take 2 each, which adds up to 23.
                    intTakeQty = Math.Floor(LawyerRegNumbersAndNames.Count / 10)
                    intTempQtyLeft = LawyerRegNumbersAndNames.Count Mod 10
                    'Iterate 10 times.
                    For intThread = 0 To 9
                        'Spread the extra quantities across the threads (this number will be less than the number of threads).
                        If intTempQtyLeft > 0 Then
                            intThreadTakeQty = intTakeQty + 1
                            intTempQtyLeft = intTempQtyLeft - 1
                        Else
                            intThreadTakeQty = intTakeQty
                        End If

                        'Create a thread containing a function.
                        Dim LawyerBatch As List(Of KeyValuePair(Of Integer, String)) = LawyerRegNumbersAndNames.ToList().GetRange(intSkipQty, intThreadTakeQty)
                        Dim ThreadLinqFunction As System.Threading.ThreadStart = Sub()
                                                                                     UpdateLawyerNames(LawyerBatch)
                                                                                 End Sub

                        Threads.Add(New System.Threading.Thread(ThreadLinqFunction))
                        intSkipQty = intSkipQty + intThreadTakeQty
                    Next
                    ' All threads start only after every batch is built, and joining them keeps
                    ' DoWork running until every update has finished.
                    For Each t In Threads
                        t.Start()
                    Next
                    For Each t In Threads
                        t.Join()
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Counts pending tasks for UserID and updates the badge. The Static locals keep their values
    ''' between runs: the first run sets the badge without sound, and later runs play a sound when
    ''' the capped count rises and a minute has passed since the last sound.
    ''' </summary>
    Private Sub bckWorkerPendingTasks_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bckWorkerPendingTasks.DoWork

        Static LastNotification As Date = Date.MinValue
        Static HasCheckedBefore As Boolean
        Dim intPendingTasksCount As Integer
        Dim SoundIsDue As Boolean

        Try
            ' After sign-off closes the connection, a run does nothing and leaves the badge as it
            ' is.
            If AS400 IsNot Nothing AndAlso AS400.IsOpen = True Then

                ' The second SELECT is the first with every "MASCRM" replaced by "MASCIV", so the
                ' union covers both joins. Each half takes five parameters: 501, the dates 30
                ' years back and 10 years ahead as yyyyMMdd integers, and UserID twice. An empty
                ' UserID matches every task user.
                Using rs = New OBVOTIX.Connection.DataReader("Select D.*,MASNAM,IfNull(DEFATYATR,0) As DEFATYATR,IfNull(DEFATYCLK,'') As DEFATYCLK From GALDEF.DEFNOT As D " _
                                                           & "Join GALDEF.DEFDTA On DEFYER=NOTYER And DEFTYP=NOTTYP And DEFSEQ=NOTSEQ And DEFLTP=NOTLTP And DEFLIT=NOTLIT  " _
                                                           & "Join GALCRT.MASCRM On MASYER=NOTYER And MASTYP=NOTTYP And MASSEQ=NOTSEQ And MASLTP=NOTLTP And MASLIT=NOTLIT " _
                                                           & "Left Join GALDEF.DEFATYDTA On DEFATYYER=MASYER And DEFATYTYP=MASTYP And DEFATYSEQ=MASSEQ And DEFATYLTP=MASLTP And DEFATYLIT=MASLIT And DEFATYCDT=0 " _
                                                           & "Where NOTETP=? And NOTTSKDAT Between ? And ? And (NOTTSKUSR=? Or ?=VarChar(''))  Union " _
                                                           & Replace("Select D.*,MASNAM,IfNull(DEFATYATR,0) As DEFATYATR,IfNull(DEFATYCLK,'') As DEFATYCLK From GALDEF.DEFNOT As D " _
                                                           & "Join GALDEF.DEFDTA On DEFYER=NOTYER And DEFTYP=NOTTYP And DEFSEQ=NOTSEQ And DEFLTP=NOTLTP And DEFLIT=NOTLIT  " _
                                                           & "Join GALCRT.MASCRM On MASYER=NOTYER And MASTYP=NOTTYP And MASSEQ=NOTSEQ And MASLTP=NOTLTP And MASLIT=NOTLIT " _
                                                           & "Left Join GALDEF.DEFATYDTA On DEFATYYER=MASYER And DEFATYTYP=MASTYP And DEFATYSEQ=MASSEQ And DEFATYLTP=MASLTP And DEFATYLIT=MASLIT And DEFATYCDT=0 " _
                                                           & "Where NOTETP=? And NOTTSKDAT Between ? And ? And (NOTTSKUSR=? Or ?=VarChar('')) ", "MASCRM", "MASCIV"), 501, OBVOTIX.DateTimeFunctions.AsInteger(Today.AddYears(-30), "yyyyMMdd"), OBVOTIX.DateTimeFunctions.AsInteger(Today.AddYears(10), "yyyyMMdd"), UserID, UserID,
                                                                                                                                                                           501, OBVOTIX.DateTimeFunctions.AsInteger(Today.AddYears(-30), "yyyyMMdd"), OBVOTIX.DateTimeFunctions.AsInteger(Today.AddYears(10), "yyyyMMdd"), UserID, UserID)
                    Do While rs.Read
                        ' A row counts as pending only when no DEFNOT row with the same five key
                        ' columns, NOTETP between 502 and 503, and the same NOTTSKID exists.
                        Using rstask = New OBVOTIX.Connection.DataReader("Select * From GALDEF.DEFNOT Where NOTYER=? And NOTTYP=? And NOTSEQ=? And NOTLTP=? And NOTLIT=? And NOTETP Between ? And ? And NOTTSKID=? Order By NOTTSKDAT")
                            rstask.Connect(rs.GetShort("NOTYER"), rs.GetString("NOTTYP"), rs.GetInteger("NOTSEQ"), rs.GetString("NOTLTP"), rs.GetShort("NOTLIT"), 502, 503, rs.GetString("NOTTSKID"))
                            If rstask.Read = False Then
                                intPendingTasksCount = intPendingTasksCount + 1
                            End If
                        End Using
                    Loop

                    ' Invoke runs the badge changes on the UI thread and blocks this worker until
                    ' they finish, which is why sign-off pumps DoEvents while it waits.
                    Invoke(Sub()
                               If intPendingTasksCount > 0 Then

                                   ' The count and both word pairs go to GetNoun, which chooses
                                   ' the wording for the tooltip.
                                   bdgTaskAssigned.SetToolTipText(String.Format("There {0} {1} pending task {2}. Click here to view them.",
                                                                                OBVOTIX.Words.GetNoun(intPendingTasksCount, "is", "are"),
                                                                                intPendingTasksCount,
                                                                                OBVOTIX.Words.GetNoun(intPendingTasksCount, "item", "items")))

                                   bdgTaskAssigned.Visible = True

                               Else
                                   bdgTaskAssigned.ClearToolTipText()
                                   bdgTaskAssigned.Visible = False

                               End If

                           End Sub)

                    'If the number of pending tasks shown (at most 99) is greater than previously shown AND a minute has elapsed then play sound.
                    SoundIsDue = (Now - LastNotification).TotalMinutes >= 1 And mnuAppPreferencesTaskNotificationSound.Checked
                    If HasCheckedBefore Then
                        ' BadgeContent still holds the previous run's value, because it is
                        ' replaced only below. With a badge of "4" and 6 tasks, 4 < 6 and the
                        ' sound plays. With "99" and 150 tasks, the capped value is 99, so no
                        ' sound plays.
                        If SoundIsDue AndAlso IsNumeric(bdgTaskAssigned.BadgeContent.ToString) AndAlso CInt(bdgTaskAssigned.BadgeContent.ToString) < Math.Min(intPendingTasksCount, 99) Then
                            LastNotification = Now
                            bdgTaskAssigned.PlayNotificationSound()
                        End If
                    End If
                    ' Set after the first run, so tasks that exist at login do not cause a sound.
                    HasCheckedBefore = True
                    Invoke(Sub()
                               ' The badge text is capped at "99", which keeps the comparison
                               ' above in step with what is shown.
                               bdgTaskAssigned.BadgeContent = If(intPendingTasksCount > 99, "99", intPendingTasksCount.ToString)

                           End Sub)

                End Using

            End If

        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Runs for at most 30 one-second passes and stops early once Login sets UserIsLoggedIn.
    ''' </summary>
    Private Sub bckDoEventsDuringLogIn_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bckDoEventsDuringLogIn.DoWork
        Dim i As Integer

        Try
            Do While i < 30 And UserIsLoggedIn = False
                System.Threading.Thread.Sleep(1000)
                System.Windows.Forms.Application.DoEvents()
                i = i + 1
            Loop

        Catch ex As Exception
        End Try
    End Sub
    Private Sub bdgTaskAssigned_Click(sender As Object, e As EventArgs) Handles bdgTaskAssigned.Click
        Me.Cursor = Cursors.WaitCursor
        ' Opens the task search over the same window of 30 years back to 10 years ahead that the
        ' pending count uses.
        Notes.Search(UserID, Today.AddYears(-30), Today.AddYears(10))
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub frmMelbeLia_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        'Set up default screen position
        ScreenPos.CheckScreenPos(Me, False, False, True, True)

        'Check AS400 Connectivity, if fails then quit.
        If signon.LoginBox.MeetsRequirements(True, True) = False Then
            Me.Close()
        End If
    End Sub
    Private Sub frmMelbeLia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Redrawing stays stopped until Login calls ResumeRedrawingSessionTools after a successful
        ' sign-in.
        signon.StopRedrawingSessionTools()
        AS400 = New Connection.Database(True)

        'Set window title to client-specific data.
        Me.Text = String.Format("{0} {1} - {2}", OBVOTIX.App.Title, OBVOTIX.App.InstalledVersionString, Me.Text)

        ' The report menu items are copied into the Reports toolbar button; FormClosed removes
        ' these copies with DestroyDropDownItems.
        ContextMenuFunctions.CloneDropDownItems(mnuAppPrintReports, tbrToolBarButtonReports)

        DisableMenus()

        ' Toolbar buttons stay disabled until SecureMenus turns them on at login.
        For Each item As ToolStripItem In tbr.Items
            If TypeOf item Is ToolStripButton Then
                item.Enabled = False
            End If
        Next

        ' The Update item is hidden at start, although sign-off enables it and login disables it.
        mnuAppHelpUpdate.Visible = False
        mnuHelpOpenInstalls.Visible = False

        bdgTaskAssigned.BadgeOutlineColor = Color.Black
        bdgTaskAssigned.BadgeBackColor1 = Color.LightBlue
        bdgTaskAssigned.BadgeBackColor2 = Color.LightBlue
        bdgTaskAssigned.ForeColor = Color.Black
        bdgTaskAssigned.Visible = False

    End Sub
    ''' <summary>
    ''' Three checks, in order. On a user close with more than one window reported, the user may
    ''' confirm logging off, which closes the other forms. Without that confirmation, the close is
    ''' cancelled outside the IDE unless it is an inactivity shutdown. Any user close that still
    ''' leaves extra windows is also cancelled.
    ''' </summary>
    Private Sub frmMelbeLia_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim MessageBoxReturnedYes As Boolean
        Dim OnlyFormShowing As Boolean

        ' AndAlso short-circuits, so the question is asked only for a user close while more than
        ' one window is reported.
        If ProcessCount.GetProcessCount(Me.Handle) > 1 AndAlso
            e.CloseReason = System.Windows.Forms.CloseReason.UserClosing AndAlso
            System.Windows.Forms.MessageBox.Show("Are you sure you want to log off?", "Exit", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

            Me.Cursor = Cursors.WaitCursor
            MessageBoxReturnedYes = True
            CloseAllForms()
            ' Recounts after CloseAllForms, because a form may refuse to close.
            OnlyFormShowing = ProcessCount.GetProcessCount(Me.Handle) = 1
            Me.Cursor = Cursors.Default

        End If

        If Not IDE.InIDE AndAlso Not InactivityShutdown AndAlso ProcessCount.GetProcessCount(Me.Handle) > 1 AndAlso MessageBoxReturnedYes = False Then
            e.Cancel = True
            System.Windows.Forms.MessageBox.Show("You must close active transaction or report windows before exit.", "PC/JIMS Public Defender", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        End If

        ' OnlyFormShowing stays False when the question was not asked, so this check also applies
        ' in that case.
        If OnlyFormShowing = False AndAlso
            ProcessCount.GetProcessCount(Me.Handle) > 1 AndAlso
            e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then

            e.Cancel = True
            System.Windows.Forms.MessageBox.Show("Open edit screens must be closed before the application can exit.", "PC/JIMS Public Defender", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End If

        ' The preference is saved on every closing attempt, including one that was cancelled
        ' above.
        RegistryFunctions.SaveSetting("Talrazo Associates, Ltd\" & App.EXEName, Me.Name.Substring(3), "mnuAppPreferencesTaskNotificationSound", mnuAppPreferencesTaskNotificationSound.Checked)

    End Sub
    Private Sub frmMelbeLia_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ScreenPos.SaveScreenPos(Me)

            ' A disabled login box means a session is still open, so the normal sign-off path runs
            ' before the connection is released.
            If signon.LoginBox.Enabled = False Then mnuAppFileSignOff.PerformClick()
            If AS400 IsNot Nothing Then
                AS400.Close()
                AS400 = Nothing
            End If
            ' Removes the items copied into the toolbar Reports button at Load.
            DestroyDropDownItems(tbrToolBarButtonReports)
        Catch ex As Exception
        End Try
    End Sub

End Class
