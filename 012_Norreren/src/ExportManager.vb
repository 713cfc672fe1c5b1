' Turns a list of dashboard panels into a report and sends it to a PDF file, a print preview
' window or a printer. InfragisticsPrintManager does the shared work. InfragisticsPrint builds one
' report section per list entry, exporting grid-style panels through the grid document exporter
' and chart panels as images, then adds a header, footer and page numbering. GenerateReport
' paginates that report and wires the PrintDocument events. The three PrintProvider subclasses
' each create a manager and call GenerateReport with their print list and options, then either
' publish a PDF or hand the PrintDocument to a preview or print dialog. While printing,
' QueryPageSettings and PrintPage walk the generated pages in step through a shared index.
Imports System.IO
Imports Infragistics.Documents.Report
Imports Infragistics.Documents.Report.Section
Imports Infragistics.Documents.Report.Section.Page
Imports Infragistics.Documents.Report.Document
Imports Infragistics.Documents.Report.Text
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports Infragistics.Documents.Report.Table
Imports _Excel = Microsoft.Office.Interop.Excel
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Exports the print list as a PDF file; the target path comes from PDFFilename or, when that is
''' empty, from a save dialog.
''' </summary>
Public Class InfragisticsPDFPrintProvider
    Inherits PrintProvider

    ''' <summary>
    ''' Path the report is published to; once filled from the save dialog it stays set, so later
    ''' calls on the same instance write to that file without asking again.
    ''' </summary>
    Private _PDFFilename As String
    ''' <summary>
    ''' When True, the finished PDF is opened through Process.Start, which uses the shell's file
    ''' association.
    ''' </summary>
    Private _OpenWhenDone As Boolean

    Public Sub New(ByVal DashboardGrid As DashboardGrid)
        MyBase.New(DashboardGrid)
    End Sub

    Public Property PDFFilename() As String
        Get
            Return Me._PDFFilename
        End Get
        Set(ByVal value As String)
            Me._PDFFilename = value
        End Set
    End Property

    Public Property OpenWhenDone() As Boolean
        Get
            Return _OpenWhenDone
        End Get
        Set(ByVal value As Boolean)
            Me._OpenWhenDone = value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing when there are no print items. The report is built and paginated before the
    ''' save dialog appears, so a cancelled dialog discards that work and leaves without publishing
    ''' or raising completion.
    ''' </summary>
    Protected Overrides Function BeginPrint() As Boolean
        If Me.PrintItems.Count > 0 Then
            Dim Mgr As New InfragisticsPrintManager
            Mgr.GenerateReport(Me.CurrentPrintList, MyBase.PrintOptions)
            If PDFFilename = "" Then
                Dim dlg As New SaveFileDialog
                dlg.AddExtension = True
                dlg.DefaultExt = "pdf"
                dlg.Filter = "PDF|*.pdf"
                dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                Dim dlgResult As DialogResult = dlg.ShowDialog()
                ' Both OK and Yes count as acceptance; any other result, such as Cancel, ends the
                ' export here.
                If dlgResult = DialogResult.OK Or _
                    dlgResult = DialogResult.Yes Then
                    PDFFilename = dlg.FileName
                Else
                    Exit Function
                End If
            End If
            ' Publishes the report built by GenerateReport above; GeneratePDF writes nothing if no
            ' report exists.
            Mgr.GeneratePDF(PDFFilename)
            If _OpenWhenDone Then
                Process.Start(_PDFFilename)
            End If
            ' Completion is signalled only on the path that published a file.
            MyBase.OnComplete(Me, New EventArgs)
        End If
    End Function

End Class

''' <summary>
''' Builds the report from panels and drives its printing. GenerateReport must run first: it fills
''' _report, _pages and _paperSizes, which the print event handlers and GeneratePDF read.
''' </summary>
Public Class InfragisticsPrintManager
    ''' <summary>
    ''' Zero-based index of the page being printed; QueryPageSettings and PrintPage both read it,
    ''' and only PrintPage advances it.
    ''' </summary>
    Private _index As Integer
    ''' <summary>
    ''' Pages produced by Report.Generate, sized in points (1/72 inch), as the unit conversions in
    ''' this class assume.
    ''' </summary>
    Private _pages As Projection.IProjectionPageCollection
    ''' <summary>
    ''' Paper sizes offered by the PrintDocument's printer at the time GenerateReport ran, in
    ''' hundredths of an inch; changing the printer afterwards does not refresh this list.
    ''' </summary>
    Private _paperSizes As Printing.PrinterSettings.PaperSizeCollection
    Private _pd As Printing.PrintDocument = New Printing.PrintDocument
    Private _report As Report
    ''' <summary>
    ''' Kept for the grid exporter's InitializeRow handler, which needs the list item separator
    ''' setting.
    ''' </summary>
    Private _printoptions As PrintOptions
    ''' <summary>
    ''' Panel currently being exported; BeginExport and EndExport read it to find the grid whose row
    ''' sizing they change.
    ''' </summary>
    Dim currentPrintObject As BasePanel

    ''' <summary>
    ''' Builds and paginates the report, resets the page index and attaches the print handlers. Any
    ''' printer settings must be assigned to PrintDocument before this call, because the exporter's
    ''' target page size and the cached paper sizes are both read from it here.
    ''' </summary>
    Public Sub GenerateReport(ByVal CurrentPrintList As Microsoft.VisualBasic.Collection, ByVal PrintOptions As PrintOptions)
        _printoptions = PrintOptions
        _report = Me.InfragisticsPrint(CurrentPrintList, PrintOptions)
        ' Generate lays the report out into fixed pages; the print handlers index into this
        ' collection.
        Me._pages = _report.Generate()

        Me._index = 0
        AddHandler Me._pd.QueryPageSettings, AddressOf Me.QueryPageSettings
        AddHandler Me._pd.PrintPage, AddressOf Me.PrintPage

        Me._paperSizes = Me._pd.PrinterSettings.PaperSizes
    End Sub

    ''' <summary>
    ''' Lets callers set printer and page defaults or pass the document to a dialog; printing it
    ''' raises QueryPageSettings and then PrintPage for each page.
    ''' </summary>
    Public ReadOnly Property PrintDocument() As Printing.PrintDocument
        Get
            Return Me._pd
        End Get
    End Property

    ''' <summary>
    ''' Maps the report's named paper size to a PaperKind and returns the first printer paper size
    ''' of that kind. Returns Nothing for None, Fit or any unlisted value, and also when the printer
    ''' offers no paper of that kind.
    ''' </summary>
    Private Function GetPaperSize() As Printing.PaperSize
        Dim paperKind As Printing.PaperKind

        ' Get the PaperKind value from the report.
        Select Case _report.Preferences.Printing.PaperSize

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.Letter
                paperKind = Printing.PaperKind.Letter

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.Legal
                paperKind = Printing.PaperKind.Legal

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.Tabloid
                paperKind = Printing.PaperKind.Tabloid

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.Ledger
                paperKind = Printing.PaperKind.Ledger

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.Statement
                paperKind = Printing.PaperKind.Statement

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.Executive
                paperKind = Printing.PaperKind.Executive

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.Folio
                paperKind = Printing.PaperKind.Folio

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.Quarto
                paperKind = Printing.PaperKind.Quarto

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.A5
                paperKind = Printing.PaperKind.A5

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.A4
                paperKind = Printing.PaperKind.A4

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.A3
                paperKind = Printing.PaperKind.A3

            Case Else
                Return Nothing
        End Select


        ' Find and return the PaperSize that is of the correct paperKind.
        For Each size As Printing.PaperSize In _paperSizes
            If (paperKind = size.Kind) Then
                Return size
            End If
        Next

        ' If none of the sizes matched, return null.
        Return Nothing
    End Function

    ''' <summary>
    ''' Picks the printer paper that matches the target exactly or, failing that, the closest one
    ''' that is at least as large in both dimensions. Both arguments are in hundredths of an inch.
    ''' Example: for 850 x 1100, a 827 x 1169 size is skipped because it is narrower, while 850 x
    ''' 1400 is kept at distance 300. Returns Nothing when no size is large enough.
    ''' </summary>
    Private Function GetPaperSize(ByVal targetWidth As Single, ByVal targetHeight As Single) As Printing.PaperSize
        Dim minSize As Printing.PaperSize = Nothing
        Dim minDistance As Double = Double.MaxValue

        For Each size As Printing.PaperSize In Me._paperSizes
            Dim dw As Single = size.Width - targetWidth
            Dim dh As Single = size.Height - targetHeight
            ' An exact match returns immediately, so any sizes after it are never compared.
            If dw = 0 AndAlso dh = 0 Then

                ' If the sizes match exactly, return that as the best size.
                Return size
            ElseIf dw >= 0 AndAlso dh >= 0 Then

                ' If the paper is larger in both dimensions than the
                ' projection page, check how much larger.  We want to 
                ' find the PaperSize that's most similar dimension-wise
                ' to the current projection page, so we want the PaperSize
                ' that results in the smallest distance.
                '
                ' We use the Pythagorean theorem to calculate the distance 
                ' between the sizes.
                Dim distance As Double = Math.Sqrt(dw * dw + dh * dh)
                ' The strict comparison keeps the first of several equally distant sizes.
                If minDistance > distance Then

                    ' If our current size is closer to the projection page
                    ' than the previous minSize was, set this size as the
                    ' new best-fit.
                    minDistance = distance
                    minSize = size
                End If
            End If
        Next

        Return minSize
    End Function

    ''' <summary>
    ''' Draws one generated page onto the printer graphics, then tells the PrintDocument whether
    ''' another page follows.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal ev As Printing.PrintPageEventArgs)
        ' _index is shared with QueryPageSettings, which runs before each PrintPage, so both
        ' handlers see the same page. It is reset in GenerateReport and after the last page.
        Dim currentPage As Projection.IProjectionPage = Me._pages(Me._index)
        Dim g As Infragistics.Documents.Graphics.Graphics = New Infragistics.Documents.Graphics.Graphics(ev.Graphics)
        ' With FitToMargins the page is stretched to the printable area. PrintableArea is in
        ' hundredths of an inch, so multiplying by 72 and dividing by 100 gives points. Example: a
        ' printable width of 800 and a page width of 612 points give 576 / 612 ≈ 0.94. X and Y are
        ' scaled separately, so the page's aspect ratio can change.
        If Me._report.Preferences.Printing.FitToMargins Then
            ' In landscape the printable area's height sets the horizontal scale and its width
            ' sets the vertical one, treating the area as measured with the paper upright.
            If ev.PageSettings.Landscape Then
                Dim scaleX As Single = ev.PageSettings.PrintableArea.Height * 72.0! / 100.0! / currentPage.Width
                Dim scaleY As Single = ev.PageSettings.PrintableArea.Width * 72.0! / 100.0! / currentPage.Height
                g.Scale(scaleX, scaleY)
            Else
                Dim scaleX As Single = ev.PageSettings.PrintableArea.Width * 72.0! / 100.0! / currentPage.Width
                Dim scaleY As Single = ev.PageSettings.PrintableArea.Height * 72.0! / 100.0! / currentPage.Height
                g.Scale(scaleX, scaleY)
            End If
        Else
            ' Without fitting, the origin is shifted back by the printer's hard margins, converted
            ' to points, so page coordinates count from the physical paper edge rather than the
            ' printable corner.
            Dim dx As Single = -ev.PageSettings.HardMarginX * 72.0! / 100.0!
            Dim dy As Single = -ev.PageSettings.HardMarginY * 72.0! / 100.0!
            g.Translate(dx, dy)
        End If
        ' A drawing failure is reported to the user, but the index still advances, so printing
        ' continues with the next page.
        Try
            currentPage.Draw(g)
        Catch ex As Exception
            MsgBox("There was a problem printing the page.  " & ex.ToString)
        End Try
        Me._index += 1
        ' After the last page the index returns to zero, so a later print run of the same document
        ' starts again from the first page.
        If (Me._index < Me._pages.Count) Then
            ev.HasMorePages = True
        Else
            ev.HasMorePages = False
            Me._index = 0
        End If
    End Sub

    ''' <summary>
    ''' Chooses the paper size and orientation for the page about to print, before PrintPage draws
    ''' it, and zeroes the margins.
    ''' </summary>
    Private Sub QueryPageSettings(ByVal sender As Object, ByVal ev As Printing.QueryPageSettingsEventArgs)
        Dim printerPaperSize As Printing.PaperSize = Nothing
        Dim paperWidth As Single = 0.0!
        Dim paperHeight As Single = 0.0!

        Select Case _report.Preferences.Printing.PaperSize

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.None
                ' Do nothing here - we aren't going to change the page size
                ' at all.

            Case Infragistics.Documents.Report.Preferences.Printing.PaperSize.Fit

                ' Configure the PaperSize for the printer so that it expects
                ' pages of the same size we have in our report.
                Dim currentPage As Projection.IProjectionPage = Me._pages(Me._index)
                ' Page dimensions are in points; multiplying by 100 and dividing by 72 converts
                ' them to the hundredths of an inch used by printer paper sizes. Example: a 612 x
                ' 792 point page becomes 850 x 1100.
                paperWidth = currentPage.Width * 100 / 72
                paperHeight = currentPage.Height * 100 / 72
                ' A page wider than it is tall is searched with its sides swapped; paperWidth and
                ' paperHeight keep the page's own order for the orientation test below.
                If paperWidth >= paperHeight Then
                    printerPaperSize = GetPaperSize(paperHeight, paperWidth)
                Else
                    printerPaperSize = GetPaperSize(paperWidth, paperHeight)
                End If

            Case Else

                ' This is the value is a specific paper size.  Get the 
                ' PaperSize value from the printer that matches the size
                ' chosen in the report.
                printerPaperSize = GetPaperSize()
                ' Dimensions are copied only when a matching printer size was found; otherwise
                ' both stay zero and the block below is skipped.
                If Not printerPaperSize Is Nothing Then
                    paperWidth = printerPaperSize.Width
                    paperHeight = printerPaperSize.Height
                End If

        End Select

        ' Set the PaperSize on the printer.
        If Not printerPaperSize Is Nothing Then
            ' When no paper was chosen, as with None or an unmatched size, the printer's paper and
            ' orientation are left as they are and only the margins change.
            ev.PageSettings.PaperSize = printerPaperSize

            ' Set the orientation on the printer.
            Select Case _report.Preferences.Printing.PaperOrientation
                Case Infragistics.Documents.Report.Preferences.Printing.PaperOrientation.Auto
                    ' Auto follows the shape: in the Fit case a page wider than it is tall turns
                    ' landscape, while for a named size the printer's own width and height decide.
                    If paperWidth <= paperHeight Then
                        ev.PageSettings.Landscape = False
                    Else
                        ev.PageSettings.Landscape = True
                    End If
                Case Infragistics.Documents.Report.Preferences.Printing.PaperOrientation.Portrait
                    ev.PageSettings.Landscape = False
                Case Infragistics.Documents.Report.Preferences.Printing.PaperOrientation.Landscape
                    ev.PageSettings.Landscape = True
            End Select

        End If

        ' Set the margins to zero so that we can manage margins ourselves.
        ev.PageSettings.Margins.Left = 0
        ev.PageSettings.Margins.Right = 0
        ev.PageSettings.Margins.Top = 0
        ev.PageSettings.Margins.Bottom = 0

    End Sub

    ''' <summary>
    ''' Builds the report with one section per entry of the print list, in list order. Entries are
    ''' either panels or an object whose text is "-PageBreak-". The print orientation follows
    ''' PrintOptions.IsLandscape, and FitToMargins is switched on at the end so PrintPage scales
    ''' each page.
    ''' </summary>
    Public Function InfragisticsPrint(ByVal CurrentPrintList As Microsoft.VisualBasic.Collection, ByVal PrintOptions As PrintOptions) As Report
        Dim minaLogo As System.Drawing.Bitmap = Nothing
        ' The logo is optional; when the file is missing, headers carry only text.
        If System.IO.File.Exists(Globals.InstallPath & "\ReportLogo.png") Then
            minaLogo = New System.Drawing.Bitmap(Globals.InstallPath & "\ReportLogo.png")
        End If


        Dim newReport As New Report()

        If PrintOptions.IsLandscape Then
            newReport.Preferences.Printing.PaperOrientation = Infragistics.Documents.Report.Preferences.Printing.PaperOrientation.Landscape
        Else
            newReport.Preferences.Printing.PaperOrientation = Infragistics.Documents.Report.Preferences.Printing.PaperOrientation.Portrait
        End If

        For Each o As Object In CurrentPrintList
            ' The section is added before the page-break test, so a "-PageBreak-" entry still gets
            ' its own section, only without content, header or footer.
            Dim reportSection As ISection = newReport.AddSection()

            'add section
            If o.ToString() <> "-PageBreak-" Then
                Dim p As BasePanel = CType(o, BasePanel)
                Me.currentPrintObject = p
                If p Is Nothing Then
                    MsgBox("Panel is nothing")
                End If

                If p.DisplayStyle Is Nothing Then
                    MsgBox("Panel.DisplayStyle is nothing")
                End If

                If Not p Is Nothing And Not p.DisplayStyle Is Nothing Then
                    ' Three display styles are exported as grids through the document exporter and
                    ' GraphControl as an image. Any other style adds no body content, though the
                    ' header and footer below are still added.
                    If p.DisplayStyle.Name = "UltraList" OrElse p.DisplayStyle.Name = "UltraKPIControl" _
                    OrElse p.DisplayStyle.Name = "UltraACTAQKPI" Then
                        Dim exporter As New Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter
                        ' Handlers are attached for this export only and detached after it, since
                        ' each panel gets its own exporter.
                        AddHandler exporter.InitializeRow, AddressOf UltraGridDocumentExporter1_InitializeRow
                        AddHandler exporter.BeginExport, AddressOf UltraGridDocumentExporter1_BeginExport
                        AddHandler exporter.EndExport, AddressOf UltraGridDocumentExporter1_EndExport
                        AddHandler exporter.SummaryRowExporting, AddressOf UltraGridDocumentExporter1_SummaryRowExporting
                        ' With AutoSize off, the exporter lays the grid out for the target paper
                        ' size and orientation set next.
                        exporter.AutoSize = Infragistics.Win.UltraWinGrid.DocumentExport.AutoSize.None

                        'Determine if the user has set a blank printer (or a fake/demo printer)
                        Try
                            ' Without a valid printer, reading the default paper size throws
                            ' InvalidPrinterException. The fallback 850 x 1100 is Letter in
                            ' hundredths of an inch, converted to points like the printer size.
                            exporter.TargetPaperSize = New Infragistics.Documents.Report.PageSize(PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize.Width * 72.0! / 100.0!, PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize.Height * 72.0! / 100.0!)
                        Catch ex As System.Drawing.Printing.InvalidPrinterException
                            exporter.TargetPaperSize = New Infragistics.Documents.Report.PageSize(850 * 72.0! / 100.0!, 1100 * 72.0! / 100.0!)
                        End Try

                        exporter.TargetPaperOrientation = IIf(PrintOptions.IsLandscape, Infragistics.Documents.Report.PageOrientation.Landscape, Infragistics.Documents.Report.PageOrientation.Portrait)

                        Try
                            ' The wait cursor covers the export itself; the style name tested here
                            ' decides which grid property of the display style is exported.
                            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                            If p.DisplayStyle.Name = "UltraList" Then
                                exporter.Export(DirectCast(p.DisplayStyle, Norreren.UltraList).List, reportSection)
                            ElseIf p.DisplayStyle.Name = "UltraKPIControl" Then
                                exporter.Export(DirectCast(p.DisplayStyle, Norreren.UltraKPIControl).grdList, reportSection)
                            ElseIf p.DisplayStyle.Name = "UltraACTAQKPI" Then
                                exporter.Export(DirectCast(p.DisplayStyle, Norreren.UltraAQKPI).List, reportSection)
                            End If
                            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

                        Catch exp As Exception
                            ' A failed export is logged rather than shown and the section is kept,
                            ' so the build goes on with the remaining panels.
                            Logging.WriteToLog("There was a problem printing the list (" & p.Name & ").", Logging.DiagnosticLevel.ErrorLog, exp)

                        End Try
                        RemoveHandler exporter.InitializeRow, AddressOf UltraGridDocumentExporter1_InitializeRow
                        RemoveHandler exporter.BeginExport, AddressOf UltraGridDocumentExporter1_BeginExport
                        RemoveHandler exporter.EndExport, AddressOf UltraGridDocumentExporter1_EndExport
                        RemoveHandler exporter.SummaryRowExporting, AddressOf UltraGridDocumentExporter1_SummaryRowExporting
                        exporter.Dispose()

                    ElseIf p.DisplayStyle.Name = "GraphControl" Then
                        ' The page size is read from the new section; for landscape the sides are
                        ' swapped so the chart image is rendered for the turned page.
                        Dim pageWidth As Single = reportSection.PageSize.Width
                        Dim pageHeight As Single = reportSection.PageSize.Height
                        If PrintOptions.IsLandscape Then
                            reportSection.PageOrientation = Infragistics.Documents.Report.PageOrientation.Landscape
                            pageWidth = reportSection.PageSize.Height
                            pageHeight = reportSection.PageSize.Width
                        Else
                            reportSection.PageOrientation = Infragistics.Documents.Report.PageOrientation.Portrait
                        End If
                        ' 36 points is half an inch on every side.
                        reportSection.PageMargins.All = 36
                        Dim clBit As Bitmap = DirectCast(p.DisplayStyle, Norreren.GraphControl).GetChartImage(pageWidth, pageHeight, PrintOptions)
                        Dim clImg As Infragistics.Documents.Graphics.Image = New Infragistics.Documents.Graphics.Image(clBit)
                        reportSection.AddImage(clImg)
                    End If
                End If

                ' Every non-break section gets a header, even when its body came out empty.
                Dim header As ISectionHeader = reportSection.AddHeader()

                'set font for header based on PrintOptions
                Dim PrintFont As System.Drawing.Font
                If PrintOptions.PrintFont Is Nothing Then
                    ' The fallback is 8.25 point regular sans serif.
                    PrintFont = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 8.25, FontStyle.Regular, GraphicsUnit.Point)
                Else
                    PrintFont = PrintOptions.PrintFont
                End If

                ' Line height at 72 dpi, that is in points, used to place the panel line below the
                ' title.
                Dim fontHeight As Single = PrintFont.GetHeight(72)

                If PrintOptions.ReportTitle <> "" Then
                    ' The title is centred at the top; the panel title line below is offset by at
                    ' least one line height plus 8 points so the two do not overlap.
                    Dim TitleText As Text.IText = header.AddText(0, 0)
                    TitleText.Alignment.Horizontal = Infragistics.Documents.Report.Alignment.Center
                    TitleText.Style.Font = New Infragistics.Documents.Graphics.Font(PrintFont)
                    TitleText.AddContent(PrintOptions.ReportTitle)
                End If


                Dim HeaderHeight As Integer = 0
                If Not minaLogo Is Nothing Then
                    HeaderHeight = minaLogo.Height

                    header.AddImage(New Infragistics.Documents.Graphics.Image(minaLogo), 0, 0)
                End If
                Dim headerText As String = p.Title

                ' UltraList panels show their row count in the header. Example: a title of Orders
                ' with 42 filtered-in non-group-by rows gives "Orders | Total: 42".
                If p.DisplayStyle.Name = "UltraList" Then
                    headerText = headerText & " | Total: " & CType(p.DisplayStyle, UltraList).List.Rows.FilteredInNonGroupByRowCount
                End If
                If Not String.IsNullOrEmpty(p.Title) Then
                    Dim headerLine As Text.IText
                    If Not minaLogo Is Nothing Then
                        ' With a logo, the line sits 14 units above the logo's bottom edge but
                        ' never higher than one line below the title. Example: a font height of 10
                        ' and a logo height of 40 give max(18, 26) = 26.
                        headerLine = header.AddText(0, Math.Max(fontHeight + 8, HeaderHeight - 14))
                    Else
                        headerLine = header.AddText(0, fontHeight + 8)
                    End If
                    headerLine.Alignment.Horizontal = Infragistics.Documents.Report.Alignment.Left
                    headerLine.AddContent(headerText)

                End If

                If Not minaLogo Is Nothing Then
                    ' The header height makes room for the title and panel line, or for the whole
                    ' logo if that is taller; with the example above, max(34, 40) = 40.
                    header.Height = Math.Max(fontHeight + 24, HeaderHeight)
                Else
                    header.Height = fontHeight + 24
                End If


                Dim footerHeight As Single = 0
                Dim footer As ISectionFooter = reportSection.AddFooter()
                Dim FooterFont As New System.Drawing.Font(PrintFont.FontFamily, 8.25, FontStyle.Regular, GraphicsUnit.Point)


                ' Repeat puts the footer on every page of the section.
                footer.Repeat = True

                If PrintOptions.FooterText <> "" Then

                    Dim footerTextLine1 As Text.IText = footer.AddText(0, 0)
                    ' The footer text spans the area between the section's left and right margins,
                    ' so it is centred within that width.
                    footerTextLine1.Width = New FixedWidth(reportSection.PageSize.Width - reportSection.PageMargins.Left - reportSection.PageMargins.Right)
                    footerTextLine1.Alignment.Horizontal = Infragistics.Documents.Report.Alignment.Center
                    footerTextLine1.Style.Font = New Infragistics.Documents.Graphics.Font(FooterFont)
                    footerTextLine1.AddContent(PrintOptions.FooterText)
                    footerHeight = footerTextLine1.Measure().Height
                    ' This height is provisional; it is recomputed once the date line has been
                    ' measured.
                    footer.Height = footerHeight + 17

                End If

                Dim footerText As Text.IText

                If PrintOptions.FooterText <> "" Then
                    ' With footer text, the date line starts 8.25 points above the bottom of that
                    ' text; otherwise it starts at the top of the footer.
                    footerText = footer.AddText(0, footerHeight - 8.25)
                Else
                    footerText = footer.AddText(0, footerHeight)
                End If
                footerText.Alignment.Horizontal = Infragistics.Documents.Report.Alignment.Right
                footerText.Alignment.Vertical = Infragistics.Documents.Report.Alignment.Bottom
                footerText.Style.Font = New Infragistics.Documents.Graphics.Font(FooterFont)

                ' Current date and time, formatted for the machine's culture.
                footerText.AddContent(CStr(Now))

                footer.Height = Math.Max(footerHeight, footerText.Measure().Height)

                ' Numbering uses the library's [Page #] and [TotalPages] tokens, is aligned to the
                ' bottom right and moved 44.25 points up and 16 points left; SkipFirst False
                ' numbers the first page too.
                With reportSection.PageNumbering
                    .Style = New Infragistics.Documents.Report.Text.Style(Infragistics.Documents.Graphics.Fonts.Arial, Infragistics.Documents.Graphics.Brushes.Black)
                    .Template = "Page [Page #] of [TotalPages]"
                    .SkipFirst = False

                    .Alignment.Horizontal = Infragistics.Documents.Report.Alignment.Right
                    .Alignment.Vertical = Infragistics.Documents.Report.Alignment.Bottom
                    .OffsetY = -44.25
                    .OffsetX = -16
                    .Style.Font = New Infragistics.Documents.Graphics.Font(FooterFont)
                End With


            End If

        Next

        ' Set after all sections are built; PrintPage reads this flag to scale each page to the
        ' printable area.
        newReport.Preferences.Printing.FitToMargins = True

        Return newReport
    End Function

    ''' <summary>
    ''' Shaded colours every even-indexed row that is not a group-by row, so rows 0, 2 and 4 are
    ''' shaded and rows 1 and 3 are not. None makes row borders transparent. Any other separator
    ''' value leaves rows unchanged.
    ''' </summary>
    Private Sub UltraGridDocumentExporter1_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DocumentExport.DocumentExportInitializeRowEventArgs)
        If Not _printoptions Is Nothing AndAlso _printoptions.ListItemSeparator = "Shaded" Then
            If e.Row.Index Mod 2 = 0 AndAlso e.Row.IsGroupByRow = False Then
                e.Row.Appearance.BackColor = Color.WhiteSmoke
            End If
        ElseIf _printoptions.ListItemSeparator = "None" Then

            e.Row.Appearance.BorderColor = Color.Transparent

        End If

    End Sub

    ''' <summary>
    ''' Empty handler: summary rows are exported unchanged.
    ''' </summary>
    Private Sub UltraGridDocumentExporter1_SummaryRowExporting(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DocumentExport.SummaryRowExportingEventArgs)
    End Sub

    ''' <summary>
    ''' Lets auto-sized rows grow to 99 lines for the duration of the export. The test only matches
    ''' display styles whose direct base class is UltraList.
    ''' </summary>
    Private Sub UltraGridDocumentExporter1_BeginExport(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DocumentExport.BeginExportEventArgs)
        If currentPrintObject.DisplayStyle.GetType.BaseType Is GetType(UltraList) Then
            DirectCast(currentPrintObject.DisplayStyle, UltraList).List.DisplayLayout.Override.RowSizingAutoMaxLines = 99
        End If
    End Sub

    ''' <summary>
    ''' Sets the limit back to a fixed 5, not to whatever value the grid had before the export.
    ''' </summary>
    Private Sub UltraGridDocumentExporter1_EndExport(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DocumentExport.EndExportEventArgs)
        If currentPrintObject.DisplayStyle.GetType.BaseType Is GetType(UltraList) Then
            DirectCast(currentPrintObject.DisplayStyle, UltraList).List.DisplayLayout.Override.RowSizingAutoMaxLines = 5
        End If
    End Sub

    ''' <summary>
    ''' Writes the generated report as PDF; without a prior GenerateReport, _report is Nothing and
    ''' nothing is written.
    ''' </summary>
    Public Sub GeneratePDF(ByVal Filename As String)
        If Not _report Is Nothing Then _report.Publish(Filename, Infragistics.Documents.Report.FileFormat.PDF)
    End Sub

End Class
'Class to generate a preview of the data grid.
Public Class InfragisticsPrintPreviewProvider
    Inherits PrintProvider

    Public Sub New(ByVal DashboardGrid As DashboardGrid)
        MyBase.New(DashboardGrid)
    End Sub

    ''' <summary>
    ''' Builds the report and shows it in a 1000 by 700 preview dialog, which drives the
    ''' PrintDocument events to render the pages. Completion is raised once the dialog closes.
    ''' </summary>
    Protected Overrides Function BeginPrint() As Boolean

        If Me.PrintItems.Count > 0 Then
            'Define the dialog
            Dim PrintPreviewDialog As New PrintPreviewDialog
            PrintPreviewDialog.Width = 1000
            PrintPreviewDialog.Height = 700

            Dim mgr As New InfragisticsPrintManager


            mgr.GenerateReport(Me.CurrentPrintList, Me.PrintOptions)
            ' The default orientation is set after the report exists; QueryPageSettings still
            ' overrides it for each page where a paper size is chosen.
            mgr.PrintDocument.DefaultPageSettings.Landscape = Me.PrintOptions.IsLandscape


            'Build the preview window with the report
            PrintPreviewDialog.Document = mgr.PrintDocument

            PrintPreviewDialog.ShowDialog()

            MyBase.OnComplete(Me, New EventArgs)
        End If

    End Function

End Class

'Class to generate a print provider.
Public Class InfragisticsPrintProvider
    Inherits PrintProvider

    Public Sub New(ByVal DashboardGrid As DashboardGrid)
        MyBase.New(DashboardGrid)
    End Sub

    ''' <summary>
    ''' Asks for a printer first; on OK the report is built for that printer and printed. Cancel
    ''' ends without building anything or signalling completion.
    ''' </summary>
    Protected Overrides Function BeginPrint() As Boolean

        If Me.PrintItems.Count > 0 Then

            'Define the dialog
            Dim PrintDialog As New PrintDialog

            Dim DialogResult As DialogResult

            'Show the dialog
            DialogResult = PrintDialog.ShowDialog

            'If OK was hit then ...
            If DialogResult = Windows.Forms.DialogResult.OK Then
                Try

                    Dim mgr As New InfragisticsPrintManager

                    ' Printer settings are assigned before GenerateReport, so the cached paper
                    ' sizes and the grid exporter's target size come from the chosen printer.
                    mgr.PrintDocument.PrinterSettings = PrintDialog.PrinterSettings
                    mgr.GenerateReport(Me.CurrentPrintList, Me.PrintOptions)

                    'Hook into the printdocument object
                    PrintDialog.Document = mgr.PrintDocument


                    mgr.PrintDocument.DefaultPageSettings.Landscape = Me.PrintOptions.IsLandscape
                    'Print it
                    mgr.PrintDocument.Print()

                Catch ex As Exception

                    ' Any failure while building or printing is shown to the user, and completion
                    ' is still raised below once OK was chosen.
                    MsgBox("Print Failed.  " + ex.Message)

                End Try

                MyBase.OnComplete(Me, New EventArgs)

            End If

        End If

    End Function

End Class
