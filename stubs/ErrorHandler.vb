' Stand-in for the maker's OBVOTIX error reporting and contact functions. Mail goes out through
' SmtpClient as the program's configuration sets it (here a pickup folder); the mail program and
' the browser are the desktop's.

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
            Using Client As New Net.Mail.SmtpClient
                If Client.PickupDirectoryLocation <> "" Then IO.Directory.CreateDirectory(Client.PickupDirectoryLocation)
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
