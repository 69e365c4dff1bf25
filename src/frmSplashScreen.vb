Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

''' <summary>
''' The splash screen owns unmanaged memory for its custom font. It is freed in Dispose, not in
''' Load, so it lasts as long as the form.
''' </summary>
Public NotInheritable Class frmSplashScreen

    Private customFontCollection As System.Drawing.Text.PrivateFontCollection
    Private fontPtr As IntPtr
    Private fontLength As Integer

    Private Sub frmSplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Load the custom font from reference and use it 
        Dim customFont = LoadFontFromResources()
        If customFont IsNot Nothing Then
            ' Only the face is replaced; size and style come from the designer font.
            lblApplicationTitle.Font = New Font(customFont, lblApplicationTitle.Font.Size, lblApplicationTitle.Font.Style)
        End If

        ' Set up the dialog text at runtime according to the application's assembly information.  

        'Application title
        lblApplicationTitle.Text = OBVOTIX.App.App.Title

        'Append the version information to the text set into the lblVersion label at design time.
        lblVersion.Text &= OBVOTIX.App.App.InstalledVersionString

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

        ' The brush runs from the right edge to the origin, so dark gray is on the right. For a
        ' width of 496 it spans x=496 to x=0.
        Dim topRight As New Point(Me.ClientSize.Width, 0)
        Dim topLeft As New Point(0, 0)

        ' Use using block for automatic disposal of LinearGradientBrush
        Using bgBrush As New LinearGradientBrush(topRight, topLeft, Color.DarkGray, Color.LightGray)
            e.Graphics.FillRectangle(bgBrush, Me.ClientRectangle)
        End Using
    End Sub


    Private Function LoadFontFromResources() As FontFamily
        ' Any failure here goes to the Catch and returns Nothing, and the caller keeps the
        ' designer font.
        Try
            customFontCollection = New System.Drawing.Text.PrivateFontCollection()
            Dim fontData As Byte() = My.Resources.FrizQuadrataStd
            fontLength = fontData.Length
            ' The buffer is exactly the resource length, so the copy and AddMemoryFont use the
            ' same byte count.
            fontPtr = Marshal.AllocCoTaskMem(fontLength)
            Marshal.Copy(fontData, 0, fontPtr, fontLength)
            customFontCollection.AddMemoryFont(fontPtr, fontLength)
            Return customFontCollection.Families(0)
        Catch ex As Exception
            ' The font could not be loaded; the designer font is kept
        End Try
        Return Nothing
    End Function
End Class
