''' <summary>
''' Drives an about window built around the sysAbout control. On load it sets the window caption and
''' the control's disclaimer, and enables the two help menu items only when the control reports
''' internet access. Menu and control events either close the window or call an OBVOTIX.Contact
''' routine under a wait cursor.
''' </summary>
Friend Class frmAbout

    Private Sub mnuAppFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppFileExit.Click

        Me.Close()

    End Sub

    Private Sub mnuAppHelpEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppHelpEMail.Click

        ' The wait cursor shows while the contact call runs and is reset once it returns.
        Me.Cursor = Cursors.WaitCursor

        OBVOTIX.Contact.SendEMail()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub mnuAppHelpOnlineSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppHelpOnlineSupport.Click

        Me.Cursor = Cursors.WaitCursor

        OBVOTIX.Contact.GotoWeb("http://www.goodinassociates.example")

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub sysAbout_ExitClicked(ByVal sender As Object, ByVal e As EventArgs) Handles sysAbout.ExitClicked

        Me.Close()

    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "About " & sysAbout.Title
        ' Both contact items follow the access flag read from the control.
        mnuAppHelpEMail.Enabled = sysAbout.HasInternetAccess
        mnuAppHelpOnlineSupport.Enabled = sysAbout.HasInternetAccess

        Dim strTitle As String

        ' With no title set, the caption falls back to the assembly name without its extension, so
        ' an assembly named Tool gives "About Tool".
        If My.Application.Info.Title <> "" Then

            strTitle = My.Application.Info.Title

        Else

            strTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)

        End If

        Me.Text = String.Format("About {0}", strTitle)

        ' The year comes from the clock at each load, so the notice shows the current year.
        sysAbout.Disclaimer = "Copyright © " & CStr(Year(Now)) & ", Talrazo Associates, Limited, all rights reserved.  Unauthorized duplication is a violation of applicable laws."

    End Sub

End Class
