Option Strict On

Namespace My.Resources

    ''' <summary>
    ''' The program's own resources (My Project\Resources.resx); the art is a blank placeholder.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("OBVOTIX.PublicDefender.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property AppImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AppImage"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AppImageSmall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AppImageSmall"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ViewCalendar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ViewCalendar"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AppIcon() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("AppIcon"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property FrizQuadrataStd() As Byte()
            Get
                Return CType(ResourceManager.GetObject("FrizQuadrataStd"), Byte())
            End Get
        End Property

    End Module

End Namespace
