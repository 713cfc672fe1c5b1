Namespace My.Resources

    ''' <summary>
    ''' The project's resources in My\Resources.resx: the start window's arrow and pencil images and
    ''' its icon (blank placeholders).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("StartWindow.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Property Culture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ArrowRight() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowRight", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Backward() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Backward", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CirclePencil() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CirclePencil", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Forward() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Forward", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MB_0001_HDD() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("MB_0001_HDD", Culture), Global.System.Drawing.Icon)
            End Get
        End Property

    End Module

End Namespace
