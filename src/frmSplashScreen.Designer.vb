Imports System.ComponentModel
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class frmSplashScreen
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblApplicationTitle As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents pnlRight As TableLayoutPanel
    Friend WithEvents pnlDetails As TableLayoutPanel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()

            If disposing Then
                If fontPtr <> IntPtr.Zero Then
                    Marshal.FreeCoTaskMem(fontPtr)
                    fontPtr = IntPtr.Zero ' Prevent dangling pointer
                End If
                If customFontCollection IsNot Nothing Then
                    customFontCollection.Dispose()
                    customFontCollection = Nothing ' Prevent referencing disposed object
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlRight = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlDetails = New System.Windows.Forms.TableLayoutPanel()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblApplicationTitle = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlLeft = New System.Windows.Forms.TableLayoutPanel()
        Me.pcMainIcon = New System.Windows.Forms.PictureBox()
        Me.pnlRight.SuspendLayout()
        Me.pnlDetails.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        CType(Me.pcMainIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlRight
        '
        Me.pnlRight.BackColor = System.Drawing.Color.Transparent
        Me.pnlRight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlRight.ColumnCount = 1
        Me.pnlRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnlRight.Controls.Add(Me.pnlDetails, 0, 1)
        Me.pnlRight.Controls.Add(Me.lblApplicationTitle, 0, 0)
        Me.pnlRight.Location = New System.Drawing.Point(227, 3)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.RowCount = 4
        Me.pnlRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.pnlRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.pnlRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.pnlRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlRight.Size = New System.Drawing.Size(265, 297)
        Me.pnlRight.TabIndex = 0
        Me.pnlRight.UseWaitCursor = True
        '
        'pnlDetails
        '
        Me.pnlDetails.BackColor = System.Drawing.Color.Transparent
        Me.pnlDetails.ColumnCount = 1
        Me.pnlDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 247.0!))
        Me.pnlDetails.Controls.Add(Me.lblVersion, 0, 0)
        Me.pnlDetails.Controls.Add(Me.lblCopyright, 0, 1)
        Me.pnlDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDetails.Location = New System.Drawing.Point(3, 139)
        Me.pnlDetails.Name = "pnlDetails"
        Me.pnlDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.pnlDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 65.0!))
        Me.pnlDetails.Size = New System.Drawing.Size(259, 84)
        Me.pnlDetails.TabIndex = 1
        Me.pnlDetails.UseWaitCursor = True
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(9, 4)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(241, 20)
        Me.lblVersion.TabIndex = 1
        Me.lblVersion.Text = "Version "
        Me.lblVersion.UseWaitCursor = True
        '
        'lblCopyright
        '
        Me.lblCopyright.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.Location = New System.Drawing.Point(9, 29)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(241, 54)
        Me.lblCopyright.TabIndex = 2
        Me.lblCopyright.Text = "Copyright © 2025, Contoso Software, all rights reserved. Unauthorized " &
    "duplication is a violation of applicable laws."
        Me.lblCopyright.UseWaitCursor = True
        '
        'lblApplicationTitle
        '
        Me.lblApplicationTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblApplicationTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblApplicationTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 28.0!)
        Me.lblApplicationTitle.Location = New System.Drawing.Point(3, 0)
        Me.lblApplicationTitle.Name = "lblApplicationTitle"
        Me.lblApplicationTitle.Size = New System.Drawing.Size(259, 136)
        Me.lblApplicationTitle.TabIndex = 0
        Me.lblApplicationTitle.Text = "Public Defender"
        Me.lblApplicationTitle.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblApplicationTitle.UseWaitCursor = True
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.Transparent
        Me.pnlMain.ColumnCount = 2
        Me.pnlMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.3629!))
        Me.pnlMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 54.6371!))
        Me.pnlMain.Controls.Add(Me.pnlRight, 1, 0)
        Me.pnlMain.Controls.Add(Me.pnlLeft, 0, 0)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.RowCount = 1
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlMain.Size = New System.Drawing.Size(496, 303)
        Me.pnlMain.TabIndex = 3
        Me.pnlMain.UseWaitCursor = True
        '
        'pnlLeft
        '
        Me.pnlLeft.ColumnCount = 3
        Me.pnlLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnlLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlLeft.Controls.Add(Me.pcMainIcon, 1, 0)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLeft.Location = New System.Drawing.Point(3, 3)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.RowCount = 1
        Me.pnlLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnlLeft.Size = New System.Drawing.Size(218, 297)
        Me.pnlLeft.TabIndex = 1
        Me.pnlLeft.UseWaitCursor = True
        '
        'pcMainIcon
        '
        Me.pcMainIcon.BackColor = System.Drawing.Color.Transparent
        Me.pcMainIcon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pcMainIcon.Image = My.Resources.AppImage
        Me.pcMainIcon.Location = New System.Drawing.Point(33, 3)
        Me.pcMainIcon.Name = "pcMainIcon"
        Me.pcMainIcon.Size = New System.Drawing.Size(152, 291)
        Me.pcMainIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pcMainIcon.TabIndex = 3
        Me.pcMainIcon.TabStop = False
        Me.pcMainIcon.UseWaitCursor = True
        '
        'frmSplashScreen
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(496, 303)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplashScreen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.UseWaitCursor = True
        Me.pnlRight.ResumeLayout(False)
        Me.pnlDetails.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlLeft.ResumeLayout(False)
        CType(Me.pcMainIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlMain As TableLayoutPanel
    Friend WithEvents pnlLeft As TableLayoutPanel
    Friend WithEvents pcMainIcon As PictureBox
End Class
