Namespace My.Resources

    ''' <summary>
    ''' The project's resources in My\Resources.resx: panel, header-button and toolbar images (blank
    ''' placeholders) and the header buttons' helper texts.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Norreren.ActPanels.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Property Culture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ACTCompany() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACTCompany", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACTContact() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACTContact", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACTGroup() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACTGroup", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACTOpportunity() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACTOpportunity", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArrowLeft18x18() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowLeft18x18", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArrowRight18x18() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowRight18x18", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupDisplayProperties() As String
            Get
                Return ResourceManager.GetString("HelperPopupDisplayProperties", Culture)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupDisplayPropertiesImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HelperPopupDisplayPropertiesImage", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupGroup() As String
            Get
                Return ResourceManager.GetString("HelperPopupGroup", Culture)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupGroupImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HelperPopupGroupImage", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupUser() As String
            Get
                Return ResourceManager.GetString("HelperPopupUser", Culture)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupUserImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HelperPopupUserImage", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LcdMonitor() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LcdMonitor", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mail() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Mail", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SelectGroup() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SelectGroup", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SelectUser() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SelectUser", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TLD_Icon16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TLD_Icon16", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TLD_Icon32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TLD_Icon32", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UltraKPISingle() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UltraKPISingle", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UltraKPITwo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UltraKPITwo", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WordExport() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WordExport", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
