' Stand-in for the maker's OBVOTIX sign-on screen: image, login box, status line and session tools.
' The licence server is not to be had: its stand-in, LoginBox.CheckLicenseStatus, always refuses.

Public Class LoginEventArgs
    Inherits EventArgs
End Class

Public Class OBVOTIXSignonScreen
    Inherits UserControl
    Implements IMessageFilter

    Public Event Login(ByVal sender As Object, ByVal e As LoginEventArgs)
    Public Event Timeout(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>Declared for the licence server; its stand-in refuses through CheckLicenseStatus and raises none.</summary>
    Public Event NoLicense(ByVal sender As Object, ByVal e As EventArgs)

    Private ReadOnly Picture As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}
    Private ReadOnly SessionTools As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 30, .Visible = False}
    Private ReadOnly SessionLabels() As Label = {New Label With {.AutoSize = True}, New Label With {.AutoSize = True}, New Label With {.AutoSize = True}}
    Private WithEvents InactivityTimer As New Timer With {.Interval = 1000, .Enabled = True}
    Private LastInput As Date = Now

    Public ReadOnly Property LoginBox As New LoginBox
    Public ReadOnly Property StatusLabel As New Label With {.Dock = DockStyle.Bottom, .Height = 24, .TextAlign = ContentAlignment.MiddleCenter}
    Public Property Database As Connection.Database
    Public Property HelpEnabled As Boolean
    Public Property Library As String

    Public Sub New()
        Dim Bottom As New TableLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 130}
        LoginBox.Anchor = AnchorStyles.None
        Bottom.Controls.Add(LoginBox)
        SessionTools.Controls.AddRange(SessionLabels)
        Controls.AddRange(New Control() {Picture, Bottom, StatusLabel, SessionTools})
        AddHandler LoginBox.LoginClicked, Sub() RaiseEvent Login(Me, New LoginEventArgs)
        Application.AddMessageFilter(Me)
    End Sub

    Public Property Image As Image
        Get
            Return Picture.Image
        End Get
        Set(ByVal value As Image)
            Picture.Image = value
        End Set
    End Property

    Public Property LoginCaption As String
        Get
            Return LoginBox.Button.Text
        End Get
        Set(ByVal value As String)
            LoginBox.Button.Text = value
        End Set
    End Property

    Public Property CheckLicenseForAppID As String
        Get
            Return LoginBox.AppID
        End Get
        Set(ByVal value As String)
            LoginBox.AppID = value
        End Set
    End Property

    Public Property Caption As String
        Get
            Return StatusLabel.Text
        End Get
        Set(ByVal value As String)
            StatusLabel.Text = value
        End Set
    End Property

    Public ReadOnly Property StatusLabelVisible As Boolean
        Get
            Return StatusLabel.Visible
        End Get
    End Property

    Public Property SessionToolsVisible As Boolean
        Get
            Return SessionTools.Visible
        End Get
        Set(ByVal value As Boolean)
            SessionTools.Visible = value
        End Set
    End Property

    Public Sub StopRedrawingSessionTools()
        SessionTools.SuspendLayout()
    End Sub

    Public Sub ResumeRedrawingSessionTools()
        SessionTools.ResumeLayout()
        SessionTools.Refresh()
    End Sub

    ''' <summary>The session tools show the signed-on user, the server and the workstation.</summary>
    Public Sub RefreshSessionInfo()
        SessionLabels(0).Text = "User: " & Database.UserID
        SessionLabels(1).Text = "Server: " & Connection.Database.Server
        SessionLabels(2).Text = "Workstation: " & Database.WorkstationID
    End Sub

    ''' <summary>Ends what the program opened besides that form: its other windows and the programs it started.</summary>
    Public Sub KillChildProcesses(ByVal Form As Form)
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(o) o IsNot Form).ToList()
            f.Close()
        Next
        For Each p In Desktop.Started.Where(Function(o) Not o.HasExited).ToList()
            p.Kill()
        Next
    End Sub

    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        ' Keyboard (WM_KEYFIRST..WM_KEYLAST) and mouse (WM_MOUSEFIRST..WM_MOUSELAST) input.
        If (m.Msg >= &H100 AndAlso m.Msg <= &H109) OrElse (m.Msg >= &H200 AndAlso m.Msg <= &H20E) Then LastInput = Now
        Return False
    End Function

    ''' <summary>Timeout: no input for the minutes in the TimeoutMinutes setting while signed on.</summary>
    Private Sub InactivityTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles InactivityTimer.Tick
        Dim Minutes = Val(Registry.GetRegSetting(jmSettingType.String, Registry.SettingsKey, "TimeoutMinutes", "30"))
        If Database Is Nothing OrElse Not Database.IsOpen Then
            LastInput = Now
        ElseIf (Now - LastInput).TotalMinutes >= Minutes Then
            LastInput = Now
            RaiseEvent Timeout(Me, EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Application.RemoveMessageFilter(Me)
        InactivityTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class

Public Class LoginBox
    Inherits UserControl

    Friend Event LoginClicked()
    Friend AppID As String
    Friend ReadOnly Button As New Button With {.Location = New Point(100, 70), .Width = 100}
    Private ReadOnly UserBox As New TextBox With {.Name = "UserID", .Location = New Point(100, 10), .Width = 160}
    Private ReadOnly PasswordBox As New TextBox With {.Name = "Password", .Location = New Point(100, 40), .Width = 160, .UseSystemPasswordChar = True}

    Public Property Database As Connection.Database

    Public Sub New()
        Size = New Size(280, 100)
        Controls.AddRange(New Control() {New Label With {.Text = "User ID", .Location = New Point(10, 13), .AutoSize = True}, UserBox,
                           New Label With {.Text = "Password", .Location = New Point(10, 43), .AutoSize = True}, PasswordBox, Button})
        AddHandler Button.Click, Sub() RaiseEvent LoginClicked()
        AddHandler UserBox.KeyDown, AddressOf Box_KeyDown
        AddHandler PasswordBox.KeyDown, AddressOf Box_KeyDown
    End Sub

    Private Sub Box_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then RaiseEvent LoginClicked()
    End Sub

    Public Property UserID As String
        Get
            Return UserBox.Text.Trim
        End Get
        Set(ByVal value As String)
            UserBox.Text = value
        End Set
    End Property

    Public Property Password As String
        Get
            Return PasswordBox.Text
        End Get
        Set(ByVal value As String)
            PasswordBox.Text = value
        End Set
    End Property

    Public Sub Clear()
        UserBox.Clear()
        PasswordBox.Clear()
        UserBox.Focus()
    End Sub

    ''' <summary>The server named in the settings can be reached; tells the user and returns False when not.</summary>
    Public Function MeetsRequirements(ByVal CheckServer As Boolean, ByVal ShowMessages As Boolean) As Boolean
        If Not CheckServer Then Return True
        Try
            Using Client As New Net.Sockets.TcpClient
                If Client.ConnectAsync(Connection.Database.Server, CInt(Connection.Database.Port)).Wait(5000) Then Return True
            End Using
        Catch ex As Exception
        End Try
        If ShowMessages Then MsgBox("The server " & Connection.Database.Server & " cannot be reached.", vbCritical + vbOKOnly, "Sign On")
        Return False
    End Function

    ''' <summary>Stand-in for the licence server, which is not to be had: it always refuses.</summary>
    Public Function CheckLicenseStatus() As Boolean
        MsgBox("No licence was granted for " & AppID & ".", vbExclamation + vbOKOnly, "Licence")
        Return False
    End Function

End Class
