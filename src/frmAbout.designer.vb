<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Me.mnuApp = New System.Windows.Forms.MenuStrip()
        Me.mnuAppFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppHelpEMail = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppHelpOnlineSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.sysAbout = New OBVOTIX.OBVOTIXSysInfo()
        Me.mnuApp.SuspendLayout()
        Me.SuspendLayout()
        'mnuApp
        Me.mnuApp.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.mnuApp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppFile, Me.mnuAppHelp})
        Me.mnuApp.Location = New System.Drawing.Point(0, 0)
        Me.mnuApp.Name = "mnuApp"
        Me.mnuApp.Size = New System.Drawing.Size(661, 24)
        Me.mnuApp.TabIndex = 0
        Me.mnuApp.Text = "mnuApp"
        'mnuAppFile
        Me.mnuAppFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppFileExit})
        Me.mnuAppFile.Name = "mnuAppFile"
        Me.mnuAppFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuAppFile.Text = "&File"
        'mnuAppFileExit
        Me.mnuAppFileExit.Name = "mnuAppFileExit"
        Me.mnuAppFileExit.Size = New System.Drawing.Size(93, 22)
        Me.mnuAppFileExit.Text = "E&xit"
        'mnuAppHelp
        Me.mnuAppHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppHelpEMail, Me.mnuAppHelpOnlineSupport})
        Me.mnuAppHelp.Name = "mnuAppHelp"
        Me.mnuAppHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuAppHelp.Text = "&Help"
        'mnuAppHelpEMail
        Me.mnuAppHelpEMail.Name = "mnuAppHelpEMail"
        Me.mnuAppHelpEMail.Size = New System.Drawing.Size(154, 22)
        Me.mnuAppHelpEMail.Text = "&EMail Us"
        'mnuAppHelpOnlineSupport
        Me.mnuAppHelpOnlineSupport.Name = "mnuAppHelpOnlineSupport"
        Me.mnuAppHelpOnlineSupport.Size = New System.Drawing.Size(154, 22)
        Me.mnuAppHelpOnlineSupport.Text = "&Online Support"
        'sysAbout
        Me.sysAbout.ApplicationID = "OBVOTIX Public Defender"
        Me.sysAbout.Description = "PC/JIMS-Public Defender is a Microsoft Windows interface to the Talrazo Associates" & _
    ", Limited OBVOTIX/Public Defender AS400 application."
        Me.sysAbout.Disclaimer = "Copyright © 2025, Talrazo Associates, Limited, all rights reserved.  Unauthorized d" & _
    "uplication is a violation of applicable laws."
        Me.sysAbout.Location = New System.Drawing.Point(13, 33)
        Me.sysAbout.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.sysAbout.MinimumSize = New System.Drawing.Size(445, 311)
        Me.sysAbout.Name = "sysAbout"
        Me.sysAbout.Picture = My.Resources.Resources.AppImageSmall
        Me.sysAbout.Size = New System.Drawing.Size(635, 527)
        Me.sysAbout.TabIndex = 0
        Me.sysAbout.Title = "PC/JIMS-Public Defender"
        Me.sysAbout.Version = "0.1 Beta"
        'frmAbout
        Me.ClientSize = New System.Drawing.Size(661, 574)
        Me.Controls.Add(Me.sysAbout)
        Me.Controls.Add(Me.mnuApp)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = My.Resources.Resources.AppIcon
        Me.MainMenuStrip = Me.mnuApp
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About PC/JIMS Public Defender"
        Me.TopMost = True
        Me.mnuApp.ResumeLayout(False)
        Me.mnuApp.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuApp As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuAppFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppHelpEMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppHelpOnlineSupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sysAbout As OBVOTIX.OBVOTIXSysInfo
End Class
