''' <summary>
''' Lets the user choose which dashboard panels to output, in what order and with which page breaks,
''' and then send them to a printer, print preview, PDF, CSV or HTML. Panels start in lstControls
''' and are moved into lstPrint, and after each change to lstPrint the provider's item list is
''' rewritten from it. The provider lives on the grid's parent dashboard and is created as a printer
''' provider on first use. Option controls write straight into its PrintOptions as they change.
''' Print and preview install a provider for the chosen output, refill its items from lstPrint and
''' call Print.
''' </summary>
Public Class PrintSetup

    ''' <summary>
    ''' When True, SavePrintOrder leaves the provider's item list untouched.
    ''' </summary>
    Private DoNotSave As Boolean

#Region "Constructors"

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Stores the grid whose panels are listed and whose parent dashboard holds the shared print
    ''' provider; Load and PrintProvider both read it.
    ''' </summary>
    Sub New(ByVal DashboardGrid As DashboardGrid)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _DashboardGrid = DashboardGrid

    End Sub

#End Region

    Dim _DashboardGrid As DashboardGrid

    ''' <summary>
    ''' Returns the provider held by the parent dashboard, creating a PrinterPrintProvider first if
    ''' none exists, so option handlers always have a PrintOptions to write to.
    ''' </summary>
    Private ReadOnly Property PrintProvider As PrintProvider
        Get
            If (DashboardGrid.ParentDashboard.PrintProvider Is Nothing) Then
                DashboardGrid.ParentDashboard.PrintProvider = New Norreren.PrinterPrintProvider(DashboardGrid)
            End If
            Return DashboardGrid.ParentDashboard.PrintProvider
        End Get
    End Property

    Private ReadOnly Property DashboardGrid() As DashboardGrid
        Get
            Return _DashboardGrid
        End Get
    End Property

    ''' <summary>
    ''' Panels must be listed before LoadPrintOrder runs, because it moves matching items out of
    ''' lstControls. Setting the radio buttons and text boxes below raises their change handlers,
    ''' which write the same values back into PrintOptions.
    ''' </summary>
    Private Sub PrintSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If (Globals.IsAllowedToExportToExcel = False) Then
            optExcel.Enabled = False
        Else
            optExcel.Enabled = True
        End If

        ' Columns and items are cleared so that loading the form again does not duplicate them.
        lstControls.Columns.Clear()
        lstPrint.Columns.Clear()

        lstControls.Items.Clear()
        lstPrint.Items.Clear()

        lstControls.Columns.Add("Name", 200, HorizontalAlignment.Left)
        lstPrint.Columns.Add("Name", 200, HorizontalAlignment.Left)

        For Each Panel As BasePanel In DashboardGrid.GetAllPanels()
            ' The Tag carries the panel itself, which is later used for ID matching, display-style
            ' checks and AddPrintItem.
            lstControls.Items.Add(Panel.Title).Tag = Panel
        Next


        ' The setter checks the radio button matching the stored string; an empty string selects
        ' Shaded.
        PrintSeparator = PrintProvider.PrintOptions.ListItemSeparator

        If (PrintProvider.PrintOptions.IsLandscape = True) Then
            optLandscape.Checked = True
        Else
            optPortrait.Checked = True
        End If

        txtReportTitle.Text = PrintProvider.PrintOptions.ReportTitle

        cboGraphSize.Text = PrintProvider.PrintOptions.GraphSize

        txtFooterText.Text = PrintProvider.PrintOptions.FooterText

        LoadPrintOrder()

        ttOpenPDF.SetToolTip(chkOpenPDF, "If this is checked, then the file will automatically open after it is created.")

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim lvi

        If lstControls.SelectedItems.Count > 0 Then
            ' A ListViewItem can belong to only one ListView, so each item is removed from
            ' lstControls before being added to lstPrint, keeping its Tag.
            For Each lvi In lstControls.SelectedItems
                lstControls.Items.Remove(lvi)
                lstPrint.Items.Add(lvi)
            Next
        End If

        SavePrintOrder()
        Call UpdatePanelTypeOptionsBoxes()

    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        Dim lvi

        If lstPrint.SelectedItems.Count > 0 Then
            For Each lvi In lstPrint.SelectedItems
                ' Page breaks are not panels, so they are discarded instead of being returned to
                ' the available list.
                If (CType(lvi, ListViewItem).Text = "-PageBreak-") Then
                    lstPrint.Items.Remove(lvi)
                Else
                    lstPrint.Items.Remove(lvi)
                    lstControls.Items.Add(lvi)
                End If
            Next
        End If

        SavePrintOrder()
        UpdatePanelTypeOptionsBoxes()

    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click

        Dim Index As Integer
        Dim lvi

        ' Acts only when exactly one item is selected and it is not first. For example, an item at
        ' index 2 is removed and reinserted at index 1.
        If lstPrint.SelectedItems.Count = 1 Then
            Index = lstPrint.SelectedItems(0).Index
            If Not Index = 0 Then
                lvi = lstPrint.SelectedItems(0)
                lstPrint.Items.Remove(lstPrint.SelectedItems(0))
                lstPrint.Items.Insert(Index - 1, lvi)
            End If
        End If
        SavePrintOrder()
        lstPrint.Focus()

    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click

        Dim Index As Integer
        Dim lvi

        If lstPrint.SelectedItems.Count = 1 Then
            Index = lstPrint.SelectedItems(0).Index
            ' The last item cannot move down. With 4 items and index 1 selected, removal leaves 3
            ' items and reinsertion at index 2 places it after its former neighbour.
            If Not Index = lstPrint.Items.Count - 1 Then
                lvi = lstPrint.SelectedItems(0)
                lstPrint.Items.Remove(lstPrint.SelectedItems(0))
                lstPrint.Items.Insert(Index + 1, lvi)
            End If
        End If
        SavePrintOrder()
        lstPrint.Focus()

    End Sub

    ''' <summary>
    ''' Hides both option groups, then shows the list group if any panel in lstPrint has a display
    ''' style directly derived from UltraList or UltraKPIControl. It shows the graph group for one
    ''' directly derived from GraphControl. Only the immediate base type is compared. Page breaks
    ''' have string tags, so TryCast yields Nothing and they are skipped.
    ''' </summary>
    Private Sub UpdatePanelTypeOptionsBoxes()

        grpListOptions.Visible = False
        grpGraphOptions.Visible = False

        For Each item As ListViewItem In lstPrint.Items
            Dim Panel As BasePanel = TryCast(item.Tag, BasePanel)
            If Panel IsNot Nothing Then
                If Panel.DisplayStyle.GetType.BaseType Is GetType(UltraList) OrElse Panel.DisplayStyle.GetType.BaseType Is GetType(UltraKPIControl) Then
                    grpListOptions.Visible = True
                ElseIf Panel.DisplayStyle.GetType.BaseType Is GetType(GraphControl) Then
                    grpGraphOptions.Visible = True
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the provider's items in lstPrint order; panel items pass a BasePanel and page
    ''' breaks pass the string marker.
    ''' </summary>
    Private Sub SavePrintOrder()

        Dim lvi As ListViewItem

        If Me.DoNotSave = False Then
            PrintProvider.ClearPrintItems()
            For Each lvi In lstPrint.Items
                PrintProvider.AddPrintItem(lvi.Tag)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Walks the stored items as strings. A marker recreates a page-break row; any other non-empty
    ''' value is matched against the IDs of panels still in lstControls, and IDs with no match are
    ''' skipped. Any exception is shown in full in a message box and stops further loading.
    ''' </summary>
    Private Sub LoadPrintOrder()

        Dim ID As String

        Try
            For Each ID In PrintProvider.PrintItems
                If (ID = "-PageBreak-") Then
                    lstPrint.Items.Add("-PageBreak-").Tag = "-PageBreak-"
                ElseIf (Not ID Is Nothing AndAlso Not ID = "") Then
                    Dim i As Integer
                    For i = 0 To lstControls.Items.Count - 1
                        Dim item As ListViewItem = lstControls.Items(i)
                        If CType(item.Tag, BasePanel).ID = ID Then
                            lstControls.Items.Remove(item)
                            lstPrint.Items.Add(item)
                            ' Leaving the loop is needed once the item is removed, since the index
                            ' range was fixed when the shrinking collection was larger.
                            Exit For
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Wired to btnOK. A new provider for the chosen output replaces the dashboard's provider. For
    ''' Excel it asks for a file name; on cancel it returns with the CSV provider already installed
    ''' and no file name set.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim lvi As ListViewItem

        If (optExcel.Checked) Then
            DashboardGrid.ParentDashboard.PrintProvider = New CSVPrintProvider(Me.DashboardGrid)
            Dim ofd As New SaveFileDialog
            ofd.DefaultExt = "csv"
            ofd.Filter = "*.csv|*.csv"
            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                CType(DashboardGrid.ParentDashboard.PrintProvider, CSVPrintProvider).Filename = ofd.FileName
            Else
                Return
            End If
        ElseIf optHTML.Checked Then
            DashboardGrid.ParentDashboard.PrintProvider = New HTMLPrintProvider(Me.DashboardGrid)
        Else
            DashboardGrid.ParentDashboard.PrintProvider = New InfragisticsPrintProvider(Me.DashboardGrid)
        End If

        ' The newly installed provider is filled from lstPrint, so the visible order is the
        ' printed order.
        PrintProvider.ClearPrintItems()

        For Each lvi In lstPrint.Items
            PrintProvider.AddPrintItem(lvi.Tag)
        Next

        PrintProvider.Print()


    End Sub

    Private Sub btnPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintPreview.Click

        Dim lvi As ListViewItem
        ' In PDF mode this button does the actual output, with OpenWhenDone taken from the
        ' checkbox; otherwise it shows a print preview.
        If PrintPDF = True Then
            DashboardGrid.ParentDashboard.PrintProvider = New InfragisticsPDFPrintProvider(Me.DashboardGrid)
            ' PrintProvider now returns the PDF provider just assigned, so the cast holds.
            CType(PrintProvider, InfragisticsPDFPrintProvider).OpenWhenDone = chkOpenPDF.Checked
        Else
            DashboardGrid.ParentDashboard.PrintProvider = New InfragisticsPrintPreviewProvider(Me.DashboardGrid)
        End If

        PrintProvider.ClearPrintItems()

        For Each lvi In lstPrint.Items
            PrintProvider.AddPrintItem(lvi.Tag)
        Next

        PrintProvider.Print()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub lstControls_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstControls.DoubleClick

        ' Reuses the Add logic; the handler ignores its arguments, so Nothing is passed.
        btnAdd_Click(Nothing, Nothing)

    End Sub

    Private Sub lstPrint_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPrint.DoubleClick

        btnRemove_Click(Nothing, Nothing)

    End Sub

    Private Sub btnInsertPageBreak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The Tag is the same string marker LoadPrintOrder recreates and SavePrintOrder passes to
        ' the provider.
        lstPrint.Items.Add("-PageBreak-").Tag = "-PageBreak-"

        SavePrintOrder()
    End Sub

    Private Sub optPrinter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPrinter.CheckedChanged
        btnOK.Enabled = True
        btnPrintPreview.Text = "Print Preview"
        chkOpenPDF.Enabled = False
        btnPrintPreview.Enabled = True
        grpPageOrientation.Visible = True
        grpHTMLOptions.Visible = False

    End Sub

    ''' <summary>
    ''' OK is disabled and the preview button becomes "Print" because btnPrintPreview_Click produces
    ''' the PDF when PrintPDF is True.
    ''' </summary>
    Private Sub optPDF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPDF.CheckedChanged
        btnOK.Enabled = False
        btnPrintPreview.Text = "Print"
        chkOpenPDF.Enabled = True
        btnPrintPreview.Enabled = True
        grpPageOrientation.Visible = True
        grpHTMLOptions.Visible = False
    End Sub

    ''' <summary>
    ''' Excel and HTML output have no preview or page orientation, so only OK remains active.
    ''' </summary>
    Private Sub optExcel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optExcel.CheckedChanged
        btnOK.Enabled = True
        btnPrintPreview.Text = "Print Preview"
        chkOpenPDF.Enabled = False
        btnPrintPreview.Enabled = False
        grpPageOrientation.Visible = False
        grpHTMLOptions.Visible = False
    End Sub

    Private Sub optHTML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optHTML.CheckedChanged
        btnOK.Enabled = True
        btnPrintPreview.Text = "Print Preview"
        chkOpenPDF.Enabled = False
        btnPrintPreview.Enabled = False
        grpPageOrientation.Visible = False
        grpHTMLOptions.Visible = True
    End Sub

    Private Sub btnTitleFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTitleFont.Click
        Dim fd As New FontDialog
        ' The dialog starts from the current font, and the font is written back only on OK.
        fd.Font = PrintProvider.PrintOptions.PrintFont
        If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
            PrintProvider.PrintOptions.PrintFont = fd.Font
        End If
    End Sub

    Private Sub optPortrait_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPortrait.CheckedChanged
        PrintProvider.PrintOptions.IsLandscape = False
    End Sub

    Private Sub optLandscape_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLandscape.CheckedChanged
        PrintProvider.PrintOptions.IsLandscape = True
    End Sub

    Private Sub optLineItemSeparators_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNone.CheckedChanged, optShaded.CheckedChanged, optLine.CheckedChanged
        ' One handler serves all three buttons and reads the getter, so the stored value follows
        ' the current selection regardless of which button raised it.
        PrintProvider.PrintOptions.ListItemSeparator = PrintSeparator
    End Sub

    Private Sub txtReportTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReportTitle.TextChanged
        PrintProvider.PrintOptions.ReportTitle = txtReportTitle.Text
    End Sub

    Private ReadOnly Property PrintPDF() As Boolean

        Get

            If optPDF.Checked Then
                Return True
            Else
                Return False
            End If

        End Get

    End Property


    Private Function IsLandscape() As Boolean

        If optLandscape.Checked Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' The getter falls back to "Shaded" when no button is checked. In the setter, empty selects
    ''' Shaded, and any unlisted value leaves the buttons unchanged. Checking a button here raises
    ''' the shared handler, which stores the getter's result.
    ''' </summary>
    Private Property PrintSeparator() As String
        Get
            Dim strPrintSeparator As String
            ' get print seperator
            If optLine.Checked Then
                strPrintSeparator = "Line"
            ElseIf optShaded.Checked Then
                strPrintSeparator = "Shaded"
            ElseIf optNone.Checked Then
                strPrintSeparator = "None"
            Else
                strPrintSeparator = "Shaded"
            End If
            Return strPrintSeparator

        End Get
        Set(ByVal value As String)

            Select Case value
                Case ""
                    optShaded.Checked = True
                    Exit Select
                Case "Line"
                    optLine.Checked = True
                Case "Shaded"
                    optShaded.Checked = True
                Case "None"
                    optNone.Checked = True
            End Select
        End Set
    End Property

    Private Sub cboGraphSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGraphSize.SelectedIndexChanged
        ' Only selection changes are written back, and the stored value is the combo's text.
        PrintProvider.PrintOptions.GraphSize = cboGraphSize.Text
    End Sub

    Private Sub txtFooterText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFooterText.TextChanged
        PrintProvider.PrintOptions.FooterText = txtFooterText.Text
    End Sub

    Private Sub btnHTMLSelectOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHTMLSelectOptions.Click
        ' The HTML options dialog receives the current PrintOptions object and is disposed when
        ' closed.
        Using dlg As New HTMLPrintOptions(PrintProvider.PrintOptions)
            dlg.ShowDialog(Me)
        End Using
    End Sub

End Class
