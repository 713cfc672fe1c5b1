Namespace My.Resources

    ''' <summary>
    ''' The project's resources in My\Resources.resx: the dialog's toolbar and animation images (blank
    ''' placeholders).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Norreren.AdvancedQuery.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Property Culture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ExpandDownArrow() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExpandDownArrow", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Info() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Info", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Network64() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Network64", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Network64_1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Network64_1", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Network64_2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Network64_2", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Network64_3() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Network64_3", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Network64_4() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Network64_4", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Network64_5() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Network64_5", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Open() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Open", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Run() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Run", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SQL() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SQL", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
