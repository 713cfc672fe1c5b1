Namespace My.Resources

    ''' <summary>
    ''' The project's resources in My\Resources.resx: toolbar and panel images (blank placeholders), helper
    ''' texts, the wizard's texts and the HTML sample page.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Norreren.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Property Culture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ArrowDown() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowDown", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArrowLeft() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowLeft", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArrowRight() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowRight", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArrowUp() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowUp", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Background() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Background", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Chart() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Chart", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CloseButton() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CloseButton", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Collapse_All() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Collapse_All", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExcelExport() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExcelExport", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Expand_All() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Expand_All", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HTMLSample() As String
            Get
                Return ResourceManager.GetString("HTMLSample", Culture)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupDataProperties() As String
            Get
                Return ResourceManager.GetString("HelperPopupDataProperties", Culture)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupDataPropertiesImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HelperPopupDataPropertiesImage", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupExportToExcel() As String
            Get
                Return ResourceManager.GetString("HelperPopupExportToExcel", Culture)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupExportToExcelImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HelperPopupExportToExcelImage", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupListGroup() As String
            Get
                Return ResourceManager.GetString("HelperPopupListGroup", Culture)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupListGroupImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HelperPopupListGroupImage", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupPanelWizard() As String
            Get
                Return ResourceManager.GetString("HelperPopupPanelWizard", Culture)
            End Get
        End Property

        Friend ReadOnly Property HelperPopupPanelWizardImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HelperPopupPanelWizardImage", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InsertRow() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("InsertRow", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property KPI() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("KPI", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property List() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("List", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PanelWizardFinish() As String
            Get
                Return ResourceManager.GetString("PanelWizardFinish", Culture)
            End Get
        End Property

        Friend ReadOnly Property PanelWizardWelcome() As String
            Get
                Return ResourceManager.GetString("PanelWizardWelcome", Culture)
            End Get
        End Property

        Friend ReadOnly Property Preferences() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Preferences", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SelectColorIcon() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SelectColorIcon", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SelectPanel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SelectPanel", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SingleBars() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SingleBars", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SingleFunnel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SingleFunnel", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SingleLine() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SingleLine", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SinglePie() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SinglePie", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TLA_LogoIcon() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TLA_LogoIcon", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Upload() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Upload", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WindowFullScreen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WindowFullScreen", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Wizard() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Wizard", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property appbar_add() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("appbar_add", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property appbar_check() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("appbar_check", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property appbar_delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("appbar_delete", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property appbar_draw_brush() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("appbar_draw_brush", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property appbar_page_delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("appbar_page_delete", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property modern_barchart() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("modern_barchart", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property modern_funnel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("modern_funnel", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property modern_linechart() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("modern_linechart", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property modern_piechart() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("modern_piechart", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pin2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pin2", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tlbrAbout() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tlbrAbout", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tlbrHelp() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tlbrHelp", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tlbrLoad() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tlbrLoad", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tlbrNew() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tlbrNew", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tlbrPrint() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tlbrPrint", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tlbrRefresh() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tlbrRefresh", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tlbrSave() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tlbrSave", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tlbrSettings() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tlbrSettings", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
