Namespace My.Resources

    ''' <summary>
    ''' The project's resources in My\Resources.resx: toolbar and tree images (blank placeholders),
    ''' the script templates, the script editor's help and the snippet lists.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("TeldaFen.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Calculator() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Calculator", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Component() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Component", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Copy() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Copy", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DefaultACTScript() As String
            Get
                Return ResourceManager.GetString("DefaultACTScript", Culture)
            End Get
        End Property

        Friend ReadOnly Property DefaultFieldExitScript() As String
            Get
                Return ResourceManager.GetString("DefaultFieldExitScript", Culture)
            End Get
        End Property

        Friend ReadOnly Property DefaultScript() As String
            Get
                Return ResourceManager.GetString("DefaultScript", Culture)
            End Get
        End Property

        Friend ReadOnly Property DefaultUltraScript() As String
            Get
                Return ResourceManager.GetString("DefaultUltraScript", Culture)
            End Get
        End Property

        Friend ReadOnly Property Delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DesignerLogoLarge() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DesignerLogoLarge", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EditDocument() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EditDocument", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExcelExport() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExcelExport", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Filter() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Filter", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FilterRemove() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FilterRemove", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Font() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Font", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FourColumns() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FourColumns", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Help_and_Support() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Help_and_Support", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Help_and_Support_HiRes() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Help_and_Support_HiRes", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Home() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Home", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InsertRow() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("InsertRow", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LayoutTableThreeColumn() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LayoutTableThreeColumn", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LookupField() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LookupField", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LookupFieldNoDisplayField() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LookupFieldNoDisplayField", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mail() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Mail", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MailMergeInsertField() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MailMergeInsertField", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OneColumn() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OneColumn", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OpenFolder() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OpenFolder", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Paste() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Paste", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pen4() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pen4", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Plus() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Plus", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Printer() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Printer", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Refresh1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Refresh1", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveBlackDisk() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveBlackDisk", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ScriptACTClass() As String
            Get
                Return ResourceManager.GetString("ScriptACTClass", Culture)
            End Get
        End Property

        Friend ReadOnly Property ScriptClass() As String
            Get
                Return ResourceManager.GetString("ScriptClass", Culture)
            End Get
        End Property

        Friend ReadOnly Property ScriptEditorHelpRFT() As String
            Get
                Return ResourceManager.GetString("ScriptEditorHelpRFT", Culture)
            End Get
        End Property

        Friend ReadOnly Property ScriptExitFieldClass() As String
            Get
                Return ResourceManager.GetString("ScriptExitFieldClass", Culture)
            End Get
        End Property

        Friend ReadOnly Property Search() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Search", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SecurityLock() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SecurityLock", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Snippet() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Snippet", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Snippets() As String
            Get
                Return ResourceManager.GetString("Snippets", Culture)
            End Get
        End Property

        Friend ReadOnly Property Table() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Table", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TableSelectAll() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TableSelectAll", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TeldaFen_124x34() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TeldaFen_124x34", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ThreeColumns() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ThreeColumns", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TreeClosed() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TreeClosed", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TreeClosedHighlight() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TreeClosedHighlight", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TreeOpen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TreeOpen", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TreeOpenHighlight() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TreeOpenHighlight", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Triangle_Next() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Triangle_Next", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Triangle_Previous() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Triangle_Previous", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TwoColumns() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TwoColumns", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VBSnippets() As String
            Get
                Return ResourceManager.GetString("VBSnippets", Culture)
            End Get
        End Property

        Friend ReadOnly Property WordExport() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WordExport", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WordNew() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WordNew", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WordNewSmall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WordNewSmall", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WordOpen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WordOpen", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WordOpenSmall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WordOpenSmall", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property appbar_chevron_down() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("appbar_chevron_down", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property appbar_chevron_up() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("appbar_chevron_up", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property appbar_delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("appbar_delete", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property appbar_edit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("appbar_edit", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property button_picture() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("button_picture", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property button_text() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("button_text", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property thumbnailsmall16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("thumbnailsmall16", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
