' Stand-in for the maker's OBVOTIX error reporting and contact functions. Mail goes out through
' SmtpClient as the program's configuration (App.config, system.net/mailSettings) sets it, here a
' pickup folder; the mail program and the browser are the desktop's.

Public Class EmailEventArgs
    Inherits EventArgs

    Public Property Email As Net.Mail.MailMessage
End Class

Public Module ErrorHandler

    Friend Const SupportAddress As String = "support@goodinassociates.example"

    Public Event BeforeEmailSend(ByVal sender As Object, ByVal e As EmailEventArgs)

    ''' <summary>Tells the user, builds the report mail, lets BeforeEmailSend change it and sends it.</summary>
    Public Sub Report(ByVal ex As Exception, ByVal Data As Object)
        MsgBox("An unexpected error occurred and has been reported:" & vbCrLf & ex.Message, vbCritical + vbOKOnly, "Error")
        Using Mail As New Net.Mail.MailMessage
            Mail.To.Add(SupportAddress)
            Mail.Subject = "Error report: " & ex.GetType.Name
            Mail.Body = ex.ToString & vbCrLf & vbCrLf & "Data: " & CStr(Data) & vbCrLf & "System: " & Environment.OSVersion.ToString & ", " & Environment.MachineName & ", " & Environment.UserName
            RaiseEvent BeforeEmailSend(Nothing, New EmailEventArgs With {.Email = Mail})
            ' Mono's SmtpClient does not read the program's mail settings itself.
            Dim Settings = CType(Configuration.ConfigurationManager.GetSection("system.net/mailSettings/smtp"), Net.Configuration.SmtpSection)
            Using Client As New Net.Mail.SmtpClient(Settings.Network.Host) With {.DeliveryMethod = Settings.DeliveryMethod}
                If Client.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.SpecifiedPickupDirectory Then
                    Client.PickupDirectoryLocation = IO.Directory.CreateDirectory(Settings.SpecifiedPickupDirectory.PickupDirectoryLocation).FullName
                End If
                If Mail.From Is Nothing Then Mail.From = New Net.Mail.MailAddress(Settings.From)
                Client.Send(Mail)
            End Using
        End Using
    End Sub

End Module

Public Module Contact

    ''' <summary>A new mail to support in the desktop's mail program.</summary>
    Public Sub SendEMail()
        Desktop.Open("mailto:" & SupportAddress)
    End Sub

    Public Sub GotoWeb(ByVal Url As String)
        Desktop.Open(Url)
    End Sub

End Module
