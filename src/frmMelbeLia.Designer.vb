<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMelbeLia
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMelbeLia))
        Me.mnuApp = New System.Windows.Forms.MenuStrip()
        Me.mnuAppFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppFileSignOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppClients = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppClientsHub = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppClientsCaseAudit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppWitness = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppWitnessHub = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintNotices = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintNoticesHearing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintNoticesNoticeGeneration = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintReportsCasesFiled = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintReportsPublicDefenderDocket = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintReportsCourtDocket = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintReportsCaseload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintReportsClientList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintReportsClientCustody = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintReportsClientNotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPrintReportsFeeReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalSystemTables = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalSystemTablesEditCustomInformation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalSystemTablesEditSecurityGroups = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalSystemTablesEditSecurityUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalSystemTablesEditSMSSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalSystemTablesEditMacros = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalSystemTablesPrintMacros = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalSystemTablesPropagate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalRegistry = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalRegistryPurge = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalRegistryMigrate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalOther = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalOtherServerSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalOtherChangePassword = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalOtherUpdaterSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalOtherHTMLPrefs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppTechnicalOtherGridSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPreferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppPreferencesTaskNotificationSound = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppHelpUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpOpenInstalls = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpRemote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbr = New System.Windows.Forms.ToolStrip()
        Me.tbrToolBarButtonHub = New System.Windows.Forms.ToolStripButton()
        Me.tbrToolBarButtonTask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbrToolBarButtonCalendarView = New System.Windows.Forms.ToolStripButton()
        Me.tbrToolBarButtonAuditCase = New System.Windows.Forms.ToolStripButton()
        Me.tbrToolBarButtonHearings = New System.Windows.Forms.ToolStripButton()
        Me.tbrToolBarButton3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbrToolBarButtonNoticeGeneration = New System.Windows.Forms.ToolStripButton()
        Me.tbrToolBarButton5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbrToolBarButtonReports = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbrToolBarButton7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbrToolBarButtonJudici = New System.Windows.Forms.ToolStripButton()
        Me.signon = New OBVOTIX.OBVOTIXSignonScreen()
        Me.bgSyncTables = New System.ComponentModel.BackgroundWorker()
        Me.bdgTaskAssigned = New OBVOTIX.OBVOTIXNotificationBadge()
        Me.bckWorkerPendingTasks = New System.ComponentModel.BackgroundWorker()
        Me.tmrCheckForNewTaskAssigned = New System.Windows.Forms.Timer(Me.components)
        Me.bckDoEventsDuringLogIn = New System.ComponentModel.BackgroundWorker()
        Me.mnuApp.SuspendLayout()
        Me.tbr.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuApp
        '
        Me.mnuApp.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.mnuApp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppFile, Me.mnuAppClients, Me.mnuAppWitness, Me.mnuAppPrint, Me.mnuAppTechnical, Me.mnuAppPreferences, Me.mnuAppHelp})
        Me.mnuApp.Location = New System.Drawing.Point(0, 0)
        Me.mnuApp.Name = "mnuApp"
        Me.mnuApp.Size = New System.Drawing.Size(597, 24)
        Me.mnuApp.TabIndex = 0
        Me.mnuApp.Text = "mnuApp"
        '
        'mnuAppFile
        '
        Me.mnuAppFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppFileSignOff, Me.mnuAppFileExit})
        Me.mnuAppFile.Name = "mnuAppFile"
        Me.mnuAppFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuAppFile.Text = "&File"
        '
        'mnuAppFileSignOff
        '
        Me.mnuAppFileSignOff.Name = "mnuAppFileSignOff"
        Me.mnuAppFileSignOff.Size = New System.Drawing.Size(117, 22)
        Me.mnuAppFileSignOff.Text = "Sign &Off"
        '
        'mnuAppFileExit
        '
        Me.mnuAppFileExit.Name = "mnuAppFileExit"
        Me.mnuAppFileExit.Size = New System.Drawing.Size(117, 22)
        Me.mnuAppFileExit.Text = "E&xit"
        '
        'mnuAppClients
        '
        Me.mnuAppClients.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppClientsHub, Me.mnuAppClientsCaseAudit})
        Me.mnuAppClients.Name = "mnuAppClients"
        Me.mnuAppClients.Size = New System.Drawing.Size(55, 20)
        Me.mnuAppClients.Text = "&Clients"
        '
        'mnuAppClientsHub
        '
        Me.mnuAppClientsHub.Name = "mnuAppClientsHub"
        Me.mnuAppClientsHub.Size = New System.Drawing.Size(103, 22)
        Me.mnuAppClientsHub.Text = "&Hub"
        '
        'mnuAppClientsCaseAudit
        '
        Me.mnuAppClientsCaseAudit.Name = "mnuAppClientsCaseAudit"
        Me.mnuAppClientsCaseAudit.Size = New System.Drawing.Size(103, 22)
        Me.mnuAppClientsCaseAudit.Text = "Audit"
        Me.mnuAppClientsCaseAudit.Visible = False
        '
        'mnuAppWitness
        '
        Me.mnuAppWitness.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppWitnessHub})
        Me.mnuAppWitness.Name = "mnuAppWitness"
        Me.mnuAppWitness.Size = New System.Drawing.Size(71, 20)
        Me.mnuAppWitness.Text = "&Witnesses"
        '
        'mnuAppWitnessHub
        '
        Me.mnuAppWitnessHub.Name = "mnuAppWitnessHub"
        Me.mnuAppWitnessHub.Size = New System.Drawing.Size(97, 22)
        Me.mnuAppWitnessHub.Text = "&Hub"
        '
        'mnuAppPrint
        '
        Me.mnuAppPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppPrintNotices, Me.mnuAppPrintReports})
        Me.mnuAppPrint.Enabled = False
        Me.mnuAppPrint.Name = "mnuAppPrint"
        Me.mnuAppPrint.Size = New System.Drawing.Size(44, 20)
        Me.mnuAppPrint.Text = "&Print"
        '
        'mnuAppPrintNotices
        '
        Me.mnuAppPrintNotices.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppPrintNoticesHearing, Me.mnuAppPrintNoticesNoticeGeneration})
        Me.mnuAppPrintNotices.Name = "mnuAppPrintNotices"
        Me.mnuAppPrintNotices.Size = New System.Drawing.Size(114, 22)
        Me.mnuAppPrintNotices.Text = "&Notices"
        '
        'mnuAppPrintNoticesHearing
        '
        Me.mnuAppPrintNoticesHearing.Name = "mnuAppPrintNoticesHearing"
        Me.mnuAppPrintNoticesHearing.Size = New System.Drawing.Size(170, 22)
        Me.mnuAppPrintNoticesHearing.Text = "Notice of &Hearing"
        '
        'mnuAppPrintNoticesNoticeGeneration
        '
        Me.mnuAppPrintNoticesNoticeGeneration.Name = "mnuAppPrintNoticesNoticeGeneration"
        Me.mnuAppPrintNoticesNoticeGeneration.Size = New System.Drawing.Size(170, 22)
        Me.mnuAppPrintNoticesNoticeGeneration.Text = "Notice Generation"
        '
        'mnuAppPrintReports
        '
        Me.mnuAppPrintReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppPrintReportsCasesFiled, Me.mnuAppPrintReportsPublicDefenderDocket, Me.mnuAppPrintReportsCourtDocket, Me.mnuAppPrintReportsCaseload, Me.mnuAppPrintReportsClientList, Me.mnuAppPrintReportsClientCustody, Me.mnuAppPrintReportsClientNotes, Me.mnuAppPrintReportsFeeReport})
        Me.mnuAppPrintReports.Name = "mnuAppPrintReports"
        Me.mnuAppPrintReports.Size = New System.Drawing.Size(114, 22)
        Me.mnuAppPrintReports.Text = "&Reports"
        '
        'mnuAppPrintReportsCasesFiled
        '
        Me.mnuAppPrintReportsCasesFiled.Name = "mnuAppPrintReportsCasesFiled"
        Me.mnuAppPrintReportsCasesFiled.Size = New System.Drawing.Size(198, 22)
        Me.mnuAppPrintReportsCasesFiled.Text = "Cases Filed"
        '
        'mnuAppPrintReportsPublicDefenderDocket
        '
        Me.mnuAppPrintReportsPublicDefenderDocket.Name = "mnuAppPrintReportsPublicDefenderDocket"
        Me.mnuAppPrintReportsPublicDefenderDocket.Size = New System.Drawing.Size(198, 22)
        Me.mnuAppPrintReportsPublicDefenderDocket.Text = "&Public Defender Docket"
        '
        'mnuAppPrintReportsCourtDocket
        '
        Me.mnuAppPrintReportsCourtDocket.Name = "mnuAppPrintReportsCourtDocket"
        Me.mnuAppPrintReportsCourtDocket.Size = New System.Drawing.Size(198, 22)
        Me.mnuAppPrintReportsCourtDocket.Text = "C&ourt Docket"
        '
        'mnuAppPrintReportsCaseload
        '
        Me.mnuAppPrintReportsCaseload.Name = "mnuAppPrintReportsCaseload"
        Me.mnuAppPrintReportsCaseload.Size = New System.Drawing.Size(198, 22)
        Me.mnuAppPrintReportsCaseload.Text = "Caseload Statistics"
        '
        'mnuAppPrintReportsClientList
        '
        Me.mnuAppPrintReportsClientList.Name = "mnuAppPrintReportsClientList"
        Me.mnuAppPrintReportsClientList.Size = New System.Drawing.Size(198, 22)
        Me.mnuAppPrintReportsClientList.Text = "&Client List"
        '
        'mnuAppPrintReportsClientCustody
        '
        Me.mnuAppPrintReportsClientCustody.Name = "mnuAppPrintReportsClientCustody"
        Me.mnuAppPrintReportsClientCustody.Size = New System.Drawing.Size(198, 22)
        Me.mnuAppPrintReportsClientCustody.Text = "Client Custody"
        '
        'mnuAppPrintReportsClientNotes
        '
        Me.mnuAppPrintReportsClientNotes.Name = "mnuAppPrintReportsClientNotes"
        Me.mnuAppPrintReportsClientNotes.Size = New System.Drawing.Size(198, 22)
        Me.mnuAppPrintReportsClientNotes.Text = "Client Notes"
        '
        'mnuAppPrintReportsFeeReport
        '
        Me.mnuAppPrintReportsFeeReport.Name = "mnuAppPrintReportsFeeReport"
        Me.mnuAppPrintReportsFeeReport.Size = New System.Drawing.Size(198, 22)
        Me.mnuAppPrintReportsFeeReport.Text = "&Fee Report"
        '
        'mnuAppTechnical
        '
        Me.mnuAppTechnical.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppTechnicalSystemTables, Me.mnuAppTechnicalRegistry, Me.mnuAppTechnicalOther})
        Me.mnuAppTechnical.Name = "mnuAppTechnical"
        Me.mnuAppTechnical.Size = New System.Drawing.Size(68, 20)
        Me.mnuAppTechnical.Text = "&Technical"
        '
        'mnuAppTechnicalSystemTables
        '
        Me.mnuAppTechnicalSystemTables.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppTechnicalSystemTablesEditCustomInformation, Me.mnuAppTechnicalSystemTablesEditSecurityGroups, Me.mnuAppTechnicalSystemTablesEditSecurityUsers, Me.mnuAppTechnicalSystemTablesEditSMSSettings, Me.mnuAppTechnicalSystemTablesEditMacros, Me.mnuAppTechnicalSystemTablesPrintMacros, Me.mnuAppTechnicalSystemTablesPropagate})
        Me.mnuAppTechnicalSystemTables.Name = "mnuAppTechnicalSystemTables"
        Me.mnuAppTechnicalSystemTables.Size = New System.Drawing.Size(147, 22)
        Me.mnuAppTechnicalSystemTables.Text = "&System Tables"
        '
        'mnuAppTechnicalSystemTablesEditCustomInformation
        '
        Me.mnuAppTechnicalSystemTablesEditCustomInformation.Name = "mnuAppTechnicalSystemTablesEditCustomInformation"
        Me.mnuAppTechnicalSystemTablesEditCustomInformation.Size = New System.Drawing.Size(205, 22)
        Me.mnuAppTechnicalSystemTablesEditCustomInformation.Text = "Edit Custom Information"
        '
        'mnuAppTechnicalSystemTablesEditSecurityGroups
        '
        Me.mnuAppTechnicalSystemTablesEditSecurityGroups.Name = "mnuAppTechnicalSystemTablesEditSecurityGroups"
        Me.mnuAppTechnicalSystemTablesEditSecurityGroups.Size = New System.Drawing.Size(205, 22)
        Me.mnuAppTechnicalSystemTablesEditSecurityGroups.Text = "Edit Group Security Table"
        '
        'mnuAppTechnicalSystemTablesEditSecurityUsers
        '
        Me.mnuAppTechnicalSystemTablesEditSecurityUsers.Name = "mnuAppTechnicalSystemTablesEditSecurityUsers"
        Me.mnuAppTechnicalSystemTablesEditSecurityUsers.Size = New System.Drawing.Size(205, 22)
        Me.mnuAppTechnicalSystemTablesEditSecurityUsers.Text = "Edit User Security Table"
        '
        'mnuAppTechnicalSystemTablesEditSMSSettings
        '
        Me.mnuAppTechnicalSystemTablesEditSMSSettings.Name = "mnuAppTechnicalSystemTablesEditSMSSettings"
        Me.mnuAppTechnicalSystemTablesEditSMSSettings.Size = New System.Drawing.Size(205, 22)
        Me.mnuAppTechnicalSystemTablesEditSMSSettings.Text = "Edit SMS Settings"
        '
        'mnuAppTechnicalSystemTablesEditMacros
        '
        Me.mnuAppTechnicalSystemTablesEditMacros.Name = "mnuAppTechnicalSystemTablesEditMacros"
        Me.mnuAppTechnicalSystemTablesEditMacros.Size = New System.Drawing.Size(205, 22)
        Me.mnuAppTechnicalSystemTablesEditMacros.Text = "Edit Notes Macros"
        '
        'mnuAppTechnicalSystemTablesPrintMacros
        '
        Me.mnuAppTechnicalSystemTablesPrintMacros.Name = "mnuAppTechnicalSystemTablesPrintMacros"
        Me.mnuAppTechnicalSystemTablesPrintMacros.Size = New System.Drawing.Size(205, 22)
        Me.mnuAppTechnicalSystemTablesPrintMacros.Text = "Print Notes Macros"
        '
        'mnuAppTechnicalSystemTablesPropagate
        '
        Me.mnuAppTechnicalSystemTablesPropagate.Name = "mnuAppTechnicalSystemTablesPropagate"
        Me.mnuAppTechnicalSystemTablesPropagate.Size = New System.Drawing.Size(205, 22)
        Me.mnuAppTechnicalSystemTablesPropagate.Text = "&Propagate Tables"
        '
        'mnuAppTechnicalRegistry
        '
        Me.mnuAppTechnicalRegistry.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppTechnicalRegistryPurge, Me.mnuAppTechnicalRegistryMigrate})
        Me.mnuAppTechnicalRegistry.Name = "mnuAppTechnicalRegistry"
        Me.mnuAppTechnicalRegistry.Size = New System.Drawing.Size(147, 22)
        Me.mnuAppTechnicalRegistry.Text = "&Registry"
        '
        'mnuAppTechnicalRegistryPurge
        '
        Me.mnuAppTechnicalRegistryPurge.Name = "mnuAppTechnicalRegistryPurge"
        Me.mnuAppTechnicalRegistryPurge.Size = New System.Drawing.Size(197, 22)
        Me.mnuAppTechnicalRegistryPurge.Text = "&Purge Window Settings"
        '
        'mnuAppTechnicalRegistryMigrate
        '
        Me.mnuAppTechnicalRegistryMigrate.Name = "mnuAppTechnicalRegistryMigrate"
        Me.mnuAppTechnicalRegistryMigrate.Size = New System.Drawing.Size(197, 22)
        Me.mnuAppTechnicalRegistryMigrate.Text = "&Migrate Settings"
        '
        'mnuAppTechnicalOther
        '
        Me.mnuAppTechnicalOther.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppTechnicalOtherServerSettings, Me.mnuAppTechnicalOtherChangePassword, Me.mnuAppTechnicalOtherUpdaterSettings, Me.mnuAppTechnicalOtherHTMLPrefs, Me.mnuAppTechnicalOtherGridSettings})
        Me.mnuAppTechnicalOther.Name = "mnuAppTechnicalOther"
        Me.mnuAppTechnicalOther.Size = New System.Drawing.Size(147, 22)
        Me.mnuAppTechnicalOther.Text = "&Other"
        '
        'mnuAppTechnicalOtherServerSettings
        '
        Me.mnuAppTechnicalOtherServerSettings.Name = "mnuAppTechnicalOtherServerSettings"
        Me.mnuAppTechnicalOtherServerSettings.Size = New System.Drawing.Size(208, 22)
        Me.mnuAppTechnicalOtherServerSettings.Text = "Server Settings"
        '
        'mnuAppTechnicalOtherChangePassword
        '
        Me.mnuAppTechnicalOtherChangePassword.Enabled = False
        Me.mnuAppTechnicalOtherChangePassword.Name = "mnuAppTechnicalOtherChangePassword"
        Me.mnuAppTechnicalOtherChangePassword.Size = New System.Drawing.Size(208, 22)
        Me.mnuAppTechnicalOtherChangePassword.Text = "Change &Password"
        '
        'mnuAppTechnicalOtherUpdaterSettings
        '
        Me.mnuAppTechnicalOtherUpdaterSettings.Name = "mnuAppTechnicalOtherUpdaterSettings"
        Me.mnuAppTechnicalOtherUpdaterSettings.Size = New System.Drawing.Size(208, 22)
        Me.mnuAppTechnicalOtherUpdaterSettings.Text = "Updater Settings"
        '
        'mnuAppTechnicalOtherHTMLPrefs
        '
        Me.mnuAppTechnicalOtherHTMLPrefs.Name = "mnuAppTechnicalOtherHTMLPrefs"
        Me.mnuAppTechnicalOtherHTMLPrefs.Size = New System.Drawing.Size(208, 22)
        Me.mnuAppTechnicalOtherHTMLPrefs.Text = "HTML Report Preferences"
        '
        'mnuAppTechnicalOtherGridSettings
        '
        Me.mnuAppTechnicalOtherGridSettings.Name = "mnuAppTechnicalOtherGridSettings"
        Me.mnuAppTechnicalOtherGridSettings.Size = New System.Drawing.Size(208, 22)
        Me.mnuAppTechnicalOtherGridSettings.Text = "Grid Display Settings"
        '
        'mnuAppPreferences
        '
        Me.mnuAppPreferences.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppPreferencesTaskNotificationSound})
        Me.mnuAppPreferences.Enabled = False
        Me.mnuAppPreferences.Name = "mnuAppPreferences"
        Me.mnuAppPreferences.Size = New System.Drawing.Size(80, 20)
        Me.mnuAppPreferences.Text = "Preferences"
        '
        'mnuAppPreferencesTaskNotificationSound
        '
        Me.mnuAppPreferencesTaskNotificationSound.CheckOnClick = True
        Me.mnuAppPreferencesTaskNotificationSound.Name = "mnuAppPreferencesTaskNotificationSound"
        Me.mnuAppPreferencesTaskNotificationSound.Size = New System.Drawing.Size(233, 22)
        Me.mnuAppPreferencesTaskNotificationSound.Text = "Enable task notification sound"
        Me.mnuAppPreferencesTaskNotificationSound.ToolTipText = "Enable or disable the sound played with task notifications."
        '
        'mnuAppHelp
        '
        Me.mnuAppHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppHelpUpdate, Me.mnuHelpOpenInstalls, Me.mnuHelpRemote, Me.mnuAppHelpAbout})
        Me.mnuAppHelp.Name = "mnuAppHelp"
        Me.mnuAppHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuAppHelp.Text = "&Help"
        '
        'mnuAppHelpUpdate
        '
        Me.mnuAppHelpUpdate.Name = "mnuAppHelpUpdate"
        Me.mnuAppHelpUpdate.Size = New System.Drawing.Size(248, 22)
        Me.mnuAppHelpUpdate.Text = "PC/JIMS-Public Defender &Update"
        '
        'mnuHelpOpenInstalls
        '
        Me.mnuHelpOpenInstalls.Name = "mnuHelpOpenInstalls"
        Me.mnuHelpOpenInstalls.Size = New System.Drawing.Size(248, 22)
        Me.mnuHelpOpenInstalls.Text = "&Open Installation Folder"
        '
        'mnuHelpRemote
        '
        Me.mnuHelpRemote.Name = "mnuHelpRemote"
        Me.mnuHelpRemote.Size = New System.Drawing.Size(248, 22)
        Me.mnuHelpRemote.Text = "&Invite Remote Support"
        '
        'mnuAppHelpAbout
        '
        Me.mnuAppHelpAbout.Name = "mnuAppHelpAbout"
        Me.mnuAppHelpAbout.Size = New System.Drawing.Size(248, 22)
        Me.mnuAppHelpAbout.Text = "&About PC/JIMS-Public Defender"
        '
        'tbr
        '
        Me.tbr.Enabled = False
        Me.tbr.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tbr.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbrToolBarButtonHub, Me.tbrToolBarButtonTask, Me.ToolStripSeparator1, Me.tbrToolBarButtonCalendarView, Me.tbrToolBarButtonAuditCase, Me.tbrToolBarButtonHearings, Me.tbrToolBarButton3, Me.tbrToolBarButtonNoticeGeneration, Me.tbrToolBarButton5, Me.tbrToolBarButtonReports, Me.tbrToolBarButton7, Me.tbrToolBarButtonJudici})
        Me.tbr.Location = New System.Drawing.Point(0, 24)
        Me.tbr.Name = "tbr"
        Me.tbr.Size = New System.Drawing.Size(597, 39)
        Me.tbr.TabIndex = 4
        '
        'tbrToolBarButtonHub
        '
        Me.tbrToolBarButtonHub.Enabled = False
        Me.tbrToolBarButtonHub.Image = CType(resources.GetObject("tbrToolBarButtonHub.Image"), System.Drawing.Image)
        Me.tbrToolBarButtonHub.Name = "tbrToolBarButtonHub"
        Me.tbrToolBarButtonHub.Size = New System.Drawing.Size(36, 36)
        Me.tbrToolBarButtonHub.ToolTipText = "Hub"
        '
        'tbrToolBarButtonTask
        '
        Me.tbrToolBarButtonTask.Enabled = False
        Me.tbrToolBarButtonTask.Image = CType(resources.GetObject("tbrToolBarButtonTask.Image"), System.Drawing.Image)
        Me.tbrToolBarButtonTask.Name = "tbrToolBarButtonTask"
        Me.tbrToolBarButtonTask.Size = New System.Drawing.Size(36, 36)
        Me.tbrToolBarButtonTask.ToolTipText = "Task Hub"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'tbrToolBarButtonCalendarView
        '
        Me.tbrToolBarButtonCalendarView.Enabled = False
        Me.tbrToolBarButtonCalendarView.Image = My.Resources.Resources.ViewCalendar
        Me.tbrToolBarButtonCalendarView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbrToolBarButtonCalendarView.Name = "tbrToolBarButtonCalendarView"
        Me.tbrToolBarButtonCalendarView.Size = New System.Drawing.Size(36, 36)
        Me.tbrToolBarButtonCalendarView.ToolTipText = "Calendar"
        '
        'tbrToolBarButtonAuditCase
        '
        Me.tbrToolBarButtonAuditCase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbrToolBarButtonAuditCase.Enabled = False
        Me.tbrToolBarButtonAuditCase.Image = CType(resources.GetObject("tbrToolBarButtonAuditCase.Image"), System.Drawing.Image)
        Me.tbrToolBarButtonAuditCase.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbrToolBarButtonAuditCase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbrToolBarButtonAuditCase.Name = "tbrToolBarButtonAuditCase"
        Me.tbrToolBarButtonAuditCase.Size = New System.Drawing.Size(32, 36)
        Me.tbrToolBarButtonAuditCase.Text = "Case Audit"
        Me.tbrToolBarButtonAuditCase.ToolTipText = "Public Defender Case Audit"
        Me.tbrToolBarButtonAuditCase.Visible = False
        '
        'tbrToolBarButtonHearings
        '
        Me.tbrToolBarButtonHearings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbrToolBarButtonHearings.Enabled = False
        Me.tbrToolBarButtonHearings.Image = CType(resources.GetObject("tbrToolBarButtonHearings.Image"), System.Drawing.Image)
        Me.tbrToolBarButtonHearings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbrToolBarButtonHearings.Name = "tbrToolBarButtonHearings"
        Me.tbrToolBarButtonHearings.Size = New System.Drawing.Size(36, 36)
        Me.tbrToolBarButtonHearings.Text = "ToolStripButton1"
        Me.tbrToolBarButtonHearings.ToolTipText = "Hearings"
        '
        'tbrToolBarButton3
        '
        Me.tbrToolBarButton3.Name = "tbrToolBarButton3"
        Me.tbrToolBarButton3.Size = New System.Drawing.Size(6, 39)
        '
        'tbrToolBarButtonNoticeGeneration
        '
        Me.tbrToolBarButtonNoticeGeneration.Enabled = False
        Me.tbrToolBarButtonNoticeGeneration.Image = CType(resources.GetObject("tbrToolBarButtonNoticeGeneration.Image"), System.Drawing.Image)
        Me.tbrToolBarButtonNoticeGeneration.Name = "tbrToolBarButtonNoticeGeneration"
        Me.tbrToolBarButtonNoticeGeneration.Size = New System.Drawing.Size(36, 36)
        Me.tbrToolBarButtonNoticeGeneration.ToolTipText = "Notice Generation - PD"
        '
        'tbrToolBarButton5
        '
        Me.tbrToolBarButton5.Name = "tbrToolBarButton5"
        Me.tbrToolBarButton5.Size = New System.Drawing.Size(6, 39)
        '
        'tbrToolBarButtonReports
        '
        Me.tbrToolBarButtonReports.Enabled = False
        Me.tbrToolBarButtonReports.Image = CType(resources.GetObject("tbrToolBarButtonReports.Image"), System.Drawing.Image)
        Me.tbrToolBarButtonReports.Name = "tbrToolBarButtonReports"
        Me.tbrToolBarButtonReports.Size = New System.Drawing.Size(45, 36)
        Me.tbrToolBarButtonReports.ToolTipText = "Reports"
        '
        'tbrToolBarButton7
        '
        Me.tbrToolBarButton7.Name = "tbrToolBarButton7"
        Me.tbrToolBarButton7.Size = New System.Drawing.Size(6, 39)
        '
        'tbrToolBarButtonJudici
        '
        Me.tbrToolBarButtonJudici.Enabled = False
        Me.tbrToolBarButtonJudici.Image = CType(resources.GetObject("tbrToolBarButtonJudici.Image"), System.Drawing.Image)
        Me.tbrToolBarButtonJudici.Name = "tbrToolBarButtonJudici"
        Me.tbrToolBarButtonJudici.Size = New System.Drawing.Size(36, 36)
        Me.tbrToolBarButtonJudici.ToolTipText = "Search Judici"
        '
        'signon
        '
        Me.signon.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.signon.CheckLicenseForAppID = "MelbeLia.exe"
        Me.signon.HelpEnabled = False
        Me.signon.Image = My.Resources.Resources.AppImage
        Me.signon.Library = "GALCRT"
        Me.signon.Location = New System.Drawing.Point(12, 77)
        Me.signon.LoginCaption = "Login"
        Me.signon.MinimumSize = New System.Drawing.Size(550, 530)
        Me.signon.Name = "signon"
        Me.signon.Size = New System.Drawing.Size(567, 608)
        Me.signon.TabIndex = 4
        '
        'bgSyncTables
        '
        '
        'bdgTaskAssigned
        '
        Me.bdgTaskAssigned.AdjustLocationX = -4
        Me.bdgTaskAssigned.AdjustLocationY = -4
        Me.bdgTaskAssigned.AttachedToControl = Nothing
        Me.bdgTaskAssigned.AttachedToToolStripItem = Me.tbrToolBarButtonTask
        Me.bdgTaskAssigned.AutomaticallyAdjustLocation = False
        Me.bdgTaskAssigned.BackColor = System.Drawing.Color.Transparent
        Me.bdgTaskAssigned.BadgeBackColor1 = System.Drawing.Color.DarkGray
        Me.bdgTaskAssigned.BadgeBackColor2 = System.Drawing.Color.Gray
        Me.bdgTaskAssigned.BadgeContent = "0"
        Me.bdgTaskAssigned.BadgeOutlineColor = System.Drawing.Color.Black
        Me.bdgTaskAssigned.BadgeShape = OBVOTIX.OBVOTIXNotificationBadge.NotificationBadgeShape.Circle
        Me.bdgTaskAssigned.Corner = OBVOTIX.OBVOTIXNotificationBadge.CornerLocation.TopRight
        Me.bdgTaskAssigned.EnableBlinkAnimation = False
        Me.bdgTaskAssigned.EnableMouseHoverBackgroundChange = True
        Me.bdgTaskAssigned.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold)
        Me.bdgTaskAssigned.Location = New System.Drawing.Point(68, 24)
        Me.bdgTaskAssigned.Margin = New System.Windows.Forms.Padding(0)
        Me.bdgTaskAssigned.Name = "bdgTaskAssigned"
        Me.bdgTaskAssigned.Size = New System.Drawing.Size(18, 18)
        Me.bdgTaskAssigned.TabIndex = 5
        Me.bdgTaskAssigned.ToolTipText = ""
        Me.bdgTaskAssigned.Visible = False
        '
        'bckWorkerPendingTasks
        '
        Me.bckWorkerPendingTasks.WorkerReportsProgress = True
        Me.bckWorkerPendingTasks.WorkerSupportsCancellation = True
        '
        'tmrCheckForNewTaskAssigned
        '
        Me.tmrCheckForNewTaskAssigned.Interval = 5000
        '
        'bckDoEventsDuringLogIn
        '
        '
        'frmMelbeLia
        '
        Me.ClientSize = New System.Drawing.Size(597, 705)
        Me.Controls.Add(Me.bdgTaskAssigned)
        Me.Controls.Add(Me.tbr)
        Me.Controls.Add(Me.signon)
        Me.Controls.Add(Me.mnuApp)
        Me.DoubleBuffered = True
        Me.Icon = My.Resources.Resources.AppIcon
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnuApp
        Me.MinimumSize = New System.Drawing.Size(580, 735)
        Me.Name = "frmMelbeLia"
        Me.Text = "Public Defender"
        Me.mnuApp.ResumeLayout(False)
        Me.mnuApp.PerformLayout()
        Me.tbr.ResumeLayout(False)
        Me.tbr.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuApp As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuAppFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppFileSignOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppClients As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppClientsHub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppWitness As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppWitnessHub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintNotices As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintNoticesHearing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintNoticesNoticeGeneration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintReportsCasesFiled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintReportsPublicDefenderDocket As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintReportsCourtDocket As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintReportsCaseload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintReportsClientList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintReportsClientCustody As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintReportsClientNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPrintReportsFeeReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalSystemTables As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalSystemTablesEditCustomInformation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalSystemTablesEditSecurityGroups As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalSystemTablesEditSecurityUsers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalSystemTablesEditMacros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalSystemTablesPrintMacros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalSystemTablesPropagate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalRegistry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalRegistryPurge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalRegistryMigrate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalOther As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalOtherServerSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalOtherUpdaterSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalOtherHTMLPrefs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalOtherGridSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppHelpUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbr As System.Windows.Forms.ToolStrip
    Friend WithEvents tbrToolBarButtonHub As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbrToolBarButtonTask As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbrToolBarButton3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbrToolBarButtonNoticeGeneration As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbrToolBarButton5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbrToolBarButtonReports As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbrToolBarButton7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbrToolBarButtonJudici As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuAppTechnicalOtherChangePassword As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpRemote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbrToolBarButtonHearings As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuHelpOpenInstalls As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppTechnicalSystemTablesEditSMSSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbrToolBarButtonCalendarView As System.Windows.Forms.ToolStripButton
    Friend WithEvents signon As OBVOTIX.OBVOTIXSignonScreen
    Friend WithEvents bgSyncTables As System.ComponentModel.BackgroundWorker
    Friend WithEvents tbrToolBarButtonAuditCase As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuAppClientsCaseAudit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bdgTaskAssigned As OBVOTIX.OBVOTIXNotificationBadge
    Friend WithEvents bckWorkerPendingTasks As System.ComponentModel.BackgroundWorker
    Friend WithEvents tmrCheckForNewTaskAssigned As System.Windows.Forms.Timer
    Friend WithEvents bckDoEventsDuringLogIn As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuAppPreferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppPreferencesTaskNotificationSound As System.Windows.Forms.ToolStripMenuItem
End Class
