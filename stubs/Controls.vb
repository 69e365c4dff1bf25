' Stand-in for the maker's OBVOTIX controls: the notification badge, the group box and the about box's
' system information control.
Imports System.Drawing.Drawing2D

''' <summary>A badge that draws its content in its shape and colours; the sound device is a plain stand-in.</summary>
Public Class OBVOTIXNotificationBadge
    Inherits Control

    Public Enum NotificationBadgeShape
        Circle
    End Enum

    Public Enum CornerLocation
        TopRight
    End Enum

    Private ReadOnly Tip As New ToolTip
    Private _BadgeContent As String = ""

    Public Property AdjustLocationX As Integer
    Public Property AdjustLocationY As Integer
    Public Property AttachedToControl As Control
    Public Property AttachedToToolStripItem As ToolStripItem
    Public Property AutomaticallyAdjustLocation As Boolean
    Public Property BadgeBackColor1 As Color = Color.DarkGray
    Public Property BadgeBackColor2 As Color = Color.Gray
    Public Property BadgeOutlineColor As Color = Color.Black
    Public Property BadgeShape As NotificationBadgeShape
    Public Property Corner As CornerLocation
    Public Property EnableBlinkAnimation As Boolean
    Public Property EnableMouseHoverBackgroundChange As Boolean

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Public Property BadgeContent As String
        Get
            Return _BadgeContent
        End Get
        Set(ByVal value As String)
            _BadgeContent = value
            Invalidate()
        End Set
    End Property

    Public Property ToolTipText As String
        Get
            Return Tip.GetToolTip(Me)
        End Get
        Set(ByVal value As String)
            Tip.SetToolTip(Me, value)
        End Set
    End Property

    Public Sub SetToolTipText(ByVal Text As String)
        ToolTipText = Text
    End Sub

    Public Sub ClearToolTipText()
        ToolTipText = ""
    End Sub

    ''' <summary>Stand-in for the sound device: each sound is written to the trace listeners.</summary>
    Public Sub PlayNotificationSound()
        Trace.WriteLine("Notification sound: " & Name)
    End Sub

    ''' <summary>
    ''' This stub always paints one vertical-gradient ellipse over the whole control. It stores
    ''' BadgeShape, Corner, EnableBlinkAnimation, EnableMouseHoverBackgroundChange and the
    ''' attachment and location-adjust properties but never reads them, so the badge neither blinks
    ''' nor moves itself.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim Area As New Rectangle(0, 0, Width - 1, Height - 1)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Using Fill As New LinearGradientBrush(Area, BadgeBackColor1, BadgeBackColor2, LinearGradientMode.Vertical), Outline As New Pen(BadgeOutlineColor)
            e.Graphics.FillEllipse(Fill, Area)
            e.Graphics.DrawEllipse(Outline, Area)
        End Using
        TextRenderer.DrawText(e.Graphics, BadgeContent, Font, Area, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

End Class

''' <summary>
''' In this stub the class is empty and adds nothing to GroupBox.
''' </summary>
Public Class OBVOTIXGroupBox
    Inherits GroupBox
End Class

''' <summary>Shows the application's facts and the system it runs on, with an exit button.</summary>
Public Class OBVOTIXSysInfo
    Inherits UserControl

    Public Event ExitClicked(ByVal sender As Object, ByVal e As EventArgs)

    Private ReadOnly PictureBox As New PictureBox With {.Dock = DockStyle.Left, .Width = 140, .SizeMode = PictureBoxSizeMode.Zoom}
    Private ReadOnly Info As New Label With {.Dock = DockStyle.Fill}
    Private ReadOnly ExitButton As New Button With {.Text = "E&xit", .Dock = DockStyle.Bottom}

    Public Property ApplicationID As String
    Public Property Description As String
    Public Property Disclaimer As String
    Public Property Title As String
    Public Property Version As String

    Public Sub New()
        Controls.AddRange(New Control() {Info, PictureBox, ExitButton})
        AddHandler ExitButton.Click, Sub() RaiseEvent ExitClicked(Me, EventArgs.Empty)
    End Sub

    Public Property Picture As Image
        Get
            Return PictureBox.Image
        End Get
        Set(ByVal value As Image)
            PictureBox.Image = value
        End Set
    End Property

    Public ReadOnly Property HasInternetAccess As Boolean
        Get
            Return Internet.IsInternetAccessible("www.google.com")
        End Get
    End Property

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        Info.Text = String.Join(vbCrLf & vbCrLf, Title, "Version " & Version, Description, "Application ID: " & ApplicationID,
                                "System: " & Environment.OSVersion.ToString & ", " & Environment.MachineName & ", CLR " & Environment.Version.ToString, Disclaimer)
        MyBase.OnVisibleChanged(e)
    End Sub

End Class
