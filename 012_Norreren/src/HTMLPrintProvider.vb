' Renders the dashboard panels queued for printing into one HTML report, then either writes it to
' a file or uploads it with its chart images through the report service. BeginPrint checks the
' title and category and calls CreateDocument to build the markup and style sheet. It then
' packages the result into a WebPage whose images are PNG bytes. CreateDocument emits a div per
' panel: grids become tables through OutputList, OutputRows and OutputRow, which recurse through
' group-by rows and add summary rows, while charts become images numbered in the order they are
' added. Progress is reported through the StatusUpdate event.
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports Infragistics.Win.UltraWinGrid
Imports Norreren.ReportService
Imports System.IO
Imports System.Text
Imports System.Net

Public Class HTMLPrintProvider
    Inherits PrintProvider

#Region "Variables"

    ''' <summary>
    ''' Backing field for Filename; it starts empty rather than Nothing, and FileFolder derives the
    ''' chart output folder from it.
    ''' </summary>
    Private _Filename As String = ""
    ''' <summary>
    ''' Backing field for Category; BeginPrint refuses to run while this is still empty.
    ''' </summary>
    Private _Category As String = ""

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised through OnStatusUpdate at each stage of BeginPrint so a caller can show progress
    ''' text.
    ''' </summary>
    Public Event StatusUpdate As StatusUpdateEventHandler

#End Region

#Region "Properties"

    ''' <summary>
    ''' AccountId and UserId identify the caller to ReportUploader.UploadHTML; DatabaseName and
    ''' UserName are copied onto the uploaded WebPage.
    ''' </summary>
    Public Property AccountId As String
    Public Property UserId As String
    Public Property DatabaseName As String
    Public Property UserName As String
    Public Property Company As String

    ''' <summary>
    ''' Set to the uploaded page's id only after the service returns Success; otherwise it keeps its
    ''' previous value.
    ''' </summary>
    Public Property Id As String

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Hands the grid to the base PrintProvider, which supplies the PrintItems, CurrentPrintList
    ''' and PrintOptions used throughout this class.
    ''' </summary>
    Public Sub New(ByVal DashboardGrid As DashboardGrid)

        MyBase.New(DashboardGrid)

    End Sub

#End Region

#Region "Properties"

    Public Property Filename() As String
        Get
            Return _Filename
        End Get
        Set(ByVal value As String)
            _Filename = value
        End Set
    End Property

    Public Property Category() As String
        Get
            Return _Category
        End Get
        Set(ByVal value As String)
            _Category = value
        End Set
    End Property

    ''' <summary>
    ''' Folder part of Filename, where Chart{n}.png files go when writing to a file; for example
    ''' "C:\Reports\a.html" gives "C:\Reports".
    ''' </summary>
    Public ReadOnly Property FileFolder() As String
        Get
            Return Path.GetDirectoryName(Filename)
        End Get
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' Wraps the text in a StatusUpdateEventArgs so listeners receive it through the nested handler
    ''' delegate.
    ''' </summary>
    Private Sub OnStatusUpdate(Message As String)
        RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs With {.Message = Message})
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Builds and delivers the report. It returns False when the title or category is blank and
    ''' does nothing when there are no print items. Exceptions thrown while building or uploading
    ''' are logged here rather than passed to the caller.
    ''' </summary>
    Protected Overrides Function BeginPrint() As Boolean

        If PrintItems.Count > 0 Then

            Logging.WriteToLog("BeginPrint()", Logging.DiagnosticLevel.InfoLog)

            ' Validation runs before any work, so a report with a blank title is never built or
            ' uploaded.
            If PrintOptions.ReportTitle = "" Then

                ' Set a title.
                Logging.WriteToLog("Report Title cannot be blank", Logging.DiagnosticLevel.ErrorLog)

                Return False

            End If

            If Category = "" Then

                Logging.WriteToLog("Category cannot be blank", Logging.DiagnosticLevel.ErrorLog)

                Return False

            End If

            ' The destination is fixed to Server here, so the upload branch runs and
            ' CreateDocument emits image links that point at the service instead of local files.
            Dim OutputTo As OutputTo = OutputTo.Server

            ' A fresh Guid string becomes the document id; CreateDocument embeds it in the chart
            ' image URLs and it travels on the WebPage, so both must use the same value.
            Dim id As Guid = Guid.NewGuid()

            Try

                OnStatusUpdate("Creating HTML document")
                Dim HTML As HTMLOutput = CreateDocument(id.ToString(), OutputTo)
                HTML.Title = PrintOptions.ReportTitle
                OnStatusUpdate("Document Created")

                If OutputTo = HTMLPrintProvider.OutputTo.File Then

                    ' The file branch writes only the body markup; styles and images are not part
                    ' of this string, and CreateDocument has already saved the charts beside the
                    ' file.
                    Dim Writer As New StreamWriter(Filename)
                    Writer.Write(HTML.HTML)
                    Writer.Close()

                Else

                    Dim WebPage As New ReportService.WebPage()
                    WebPage.id = HTML.id
                    WebPage.styles = HTML.Styles
                    WebPage.html = HTML.HTML
                    WebPage.title = HTML.Title

                    ' Size starts as the character count of the markup and gains the byte length
                    ' of each PNG; for example, 12,000 characters plus two 30,000-byte images
                    ' reports 72,000.
                    Dim Size As Long = HTML.HTML.Length

                    OnStatusUpdate("Converting Images")
                    Dim WebImages As New List(Of WebImage)

                    ' Images are converted in their HTML.Images order, which is the order
                    ' PictureID numbers were assigned, so each uploaded array position matches its
                    ' img link.
                    For Each Bitmap In HTML.Images

                        Dim WebImage As New WebImage()
                        Dim ByteStream As New MemoryStream()
                        Bitmap.Save(ByteStream, Drawing.Imaging.ImageFormat.Png)
                        ' Rewinds after Save so Read starts at the first byte instead of the end
                        ' of the stream.
                        ByteStream.Position = 0

                        ' VB array bounds are inclusive, so an upper bound of length minus one
                        ' gives exactly one slot per stream byte.
                        Dim MyArray(CInt(ByteStream.Length) - 1) As Byte
                        ByteStream.Read(MyArray, 0, MyArray.Length)

                        WebImage.Data = MyArray
                        WebImages.Add(WebImage)

                        Size = Size + MyArray.Length

                    Next

                    OnStatusUpdate("Total Page Size = " & Size)
                    WebPage.Images = WebImages.ToArray()
                    WebPage.category = Category
                    WebPage.Title = PrintOptions.ReportTitle
                    WebPage.Size = Size

                    ' The local machine's host name is sent with the page.
                    WebPage.RemoteComputerName = Dns.GetHostName

                    WebPage.DatabaseName = DatabaseName
                    WebPage.UserName = UserName

                    OnStatusUpdate("Uploading Document")
                    Dim Uploader As New ReportUploader()
                    Dim ReturnInfo As ReturnValue = Uploader.UploadHTML(AccountId, UserId, WebPage)
                    OnStatusUpdate("Upload Complete")

                    ' Any exception text from the service is shown first, regardless of the status
                    ' handled below.
                    If Not String.IsNullOrEmpty(ReturnInfo.ExceptionMessage) Then

                        MsgBox("Error: " & ReturnInfo.ExceptionMessage)

                    End If

                    ' Each listed non-success status shows a message and leaves; an unlisted
                    ' status leaves silently. Only Success falls through to record the page id.
                    Select Case ReturnInfo.Status

                        Case ReturnStatus.Exception

                            MsgBox("There was a problem uploading the report")
                            Exit Function

                        Case ReturnStatus.ErrorValidatingUser

                            MsgBox("There was an error validating your serial number.  Please try again later.")
                            Exit Function

                        Case ReturnStatus.SerialNumberNotFound

                            MsgBox("Your serial number was not found in the Norreren database.")
                            Exit Function

                        Case ReturnStatus.SerialNumberExpired

                            MsgBox("Your serial number has expired.  You can no longer use this service.")
                            Exit Function

                        Case ReturnStatus.Success

                            ' Continue
                        Case Else
                            Exit Function

                    End Select

                    ' Reached only when the upload status was Success.
                    Me.Id = WebPage.id
                End If

            Catch ex As Exception
                ' Failures from document creation, image conversion or the upload call end here
                ' and are only logged, with no message box.
                Logging.WriteToLog("There was an error printing to HTML.", Logging.DiagnosticLevel.ErrorLog, ex)

            End Try

        End If

    End Function

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Chooses how CreateDocument links charts: File saves PNGs next to Filename and links them by
    ''' relative name, while Server links them through a page URL keyed by document id and picture
    ''' number.
    ''' </summary>
    Private Enum OutputTo
        File
        Server
    End Enum

    ''' <summary>
    ''' Builds the body and the style sheet separately: Styles holds the style block, and HTML holds
    ''' the report title followed by one div per panel. Chart bitmaps are collected into
    ''' Output.Images, and c counts them, so the nth chart becomes Chart{n}.png or PictureID n.
    ''' </summary>
    Private Function CreateDocument(ByVal Id As String, ByVal OutputTo As OutputTo) As HTMLOutput

        Dim Output As New HTMLOutput()
        Output.Id = Id

        Dim sbHTML As New StringBuilder()
        Dim sbStyle As New StringBuilder()

        'Styles
        OutputStyles(sbStyle)

        sbHTML.AppendLine("<!-- START REPORT TITLE -->")
        OutputReportTitle(sbHTML)
        sbHTML.AppendLine("<!-- END REPORT TITLE -->")

        Dim c As Integer = 0

        For Each item In CurrentPrintList
            Try
                ' String entries in the print list are skipped; every other entry is cast to
                ' BasePanel, and a failure is caught per item so the loop moves on to the next
                ' one.
                If item.GetType() Is GetType(System.String) Then Continue For

                Dim panel As BasePanel = CType(item, BasePanel)

                ' DisplayStyle is matched by its exact type or its immediate base type only. Lists
                ' and KPI controls yield a grid, graphs yield an 800 by 500 chart image, and any
                ' other style yields neither.
                Dim List As UltraGrid = Nothing
                Dim ChartImage As Bitmap = Nothing

                'First, option, get the list
                If item.displaystyle.GetType().BaseType Is GetType(UltraList) OrElse item.DisplayStyle.GetType() Is GetType(UltraList) Then
                    List = CType(item.DisplayStyle, UltraList).List
                ElseIf item.displaystyle.GetType().BaseType Is GetType(UltraKPIControl) OrElse item.DisplayStyle.GetType() Is GetType(UltraKPIControl) Then
                    List = CType(item.DisplayStyle, UltraKPIControl).List
                ElseIf item.displaystyle.GetType().BaseType Is GetType(GraphControl) OrElse item.displaystyle.GetType() Is GetType(GraphControl) Then
                    ChartImage = CType(item.DisplayStyle, GraphControl).GetChartImage(800, 500, PrintOptions)
                End If


                ' The div id is "id" plus the panel ID, so panel 7 gives id7. A panel with neither
                ' a grid nor a chart still gets its title inside the div.
                sbHTML.AppendLine(String.Format("<div id=""id{0}"" class=""panel"">", panel.ID))

                'Output the panel title
                OutputPanelTitle(sbHTML, panel.Title)

                If List IsNot Nothing Then
                    OutputList(sbHTML, List)
                ElseIf ChartImage IsNot Nothing Then
                    c += 1
                    Output.Images.Add(ChartImage)
                    If OutputTo = OutputTo.File Then
                        ' The chart is written into FileFolder and linked by bare name, so the
                        ' HTML file must stay in the same folder as its Chart files.
                        ChartImage.Save(FileFolder & "\Chart" & c & ".png", System.Drawing.Imaging.ImageFormat.Png)
                        sbHTML.AppendLine("<IMG src=""Chart" & c & ".png"">")
                    Else
                        ' PictureID is the chart's 1-based position in Output.Images, which is also
                        ' its position in the uploaded Images array. Charts must therefore be
                        ' added in the same order they are numbered.
                        sbHTML.AppendLine(String.Format("<img src='ShowPicture.aspx?WebPageId={0}&amp;PictureID={1}' alt=""Chart"" />", Id.ToString(), c))

                    End If

                End If

                sbHTML.AppendLine("</div>")

            Catch ex As Exception

                ' Logged with an empty message; the loop then continues with the next print item.
                Logging.WriteToLog("", Logging.DiagnosticLevel.ErrorLog, ex)

            End Try

        Next

        Output.Styles = sbStyle.ToString()
        Output.HTML = sbHTML.ToString()

        Return Output

    End Function


    ''' <summary>
    ''' HTML-encodes captions, cell values and titles so markup characters render as text; for
    ''' example "A &amp; B" becomes "A &amp;amp; B".
    ''' </summary>
    Private Function FormatOutput(ByVal InputValue As String) As String

        InputValue = WebUtility.HtmlEncode(InputValue)

        Return InputValue

    End Function

    ''' <summary>
    ''' Wraps the rules from Style() in a style element; CreateDocument stores this in
    ''' HTMLOutput.Styles, apart from the body.
    ''' </summary>
    Private Sub OutputStyles(ByVal HTML As StringBuilder)

        HTML.AppendLine("<style type=""text/css"">")

        HTML.AppendLine(Style())

        HTML.AppendLine("</style>")

    End Sub


    Private Sub OutputReportTitle(ByVal HTML As StringBuilder)

        HTML.AppendLine("<span class='reporttitle'>")
        HTML.AppendLine(FormatOutput(PrintOptions.ReportTitle))
        HTML.AppendLine("</span>")
        HTML.AppendLine("<br />")

    End Sub

    ''' <summary>
    ''' Uses Append rather than AppendLine, so the title span and its break share one line with the
    ''' content that follows.
    ''' </summary>
    Private Sub OutputPanelTitle(ByVal HTML As StringBuilder, ByVal Title As String)

        HTML.Append("<span class='title'>")
        HTML.Append(FormatOutput(Title))
        HTML.Append("</span>")
        HTML.Append("<br />")

    End Sub

    ''' <summary>
    ''' Writes the header rows, then data rows recursively with group headers and subtotals. A
    ''' grand-total block follows only when the top-level rows carry summary values, and a
    ''' record-count row always closes the table. Both total rows span GetNumberOfHeaderColumns
    ''' cells.
    ''' </summary>
    Private Sub OutputList(ByVal HTML As StringBuilder, ByVal Grid As UltraGrid)

        HTML.AppendLine("<table>")

        'header row
        OutputColumnHeaderRow(HTML, Grid)

        OutputRows(HTML, Grid, Grid.Rows, 0)

        If Grid.Rows.SummaryValues.Count > 0 Then

            HTML.AppendLine("<tr class='grandsummaryheader'>")
            HTML.AppendLine("<td colspan='" & GetNumberOfHeaderColumns(Grid) & "'>")
            HTML.AppendLine("Totals")
            HTML.AppendLine("</td>")
            HTML.AppendLine("</tr>")

            OutputSummaryRow(HTML, "", 0, Grid.Rows)

        End If

        HTML.AppendLine("<tr class='grandsummaryheader'>")
        HTML.AppendLine("<td colspan='" & GetNumberOfHeaderColumns(Grid) & "'>")
        ' FilteredInNonGroupByRowCount counts only data rows that pass the filter, so group-by
        ' header rows do not inflate the total.
        HTML.AppendLine("Total Number of Records: " & Grid.Rows.FilteredInNonGroupByRowCount)
        HTML.AppendLine("</td>")
        HTML.AppendLine("</tr>")

        HTML.AppendLine("</table>")

    End Sub

    ''' <summary>
    ''' Header cells follow the order OutputRow writes cells: group-by captions first, lining up
    ''' with the indent cells, then the non-group-by, non-memo columns of band 0. Each memo field
    ''' then gets its own full-width header row, because memo values print on separate rows.
    ''' </summary>
    Private Sub OutputColumnHeaderRow(ByVal HTML As StringBuilder, ByVal Grid As UltraGrid)

        HTML.AppendLine("<tr class=""header"">")

        'Output the group by columns first.
        If Grid.Rows.IsGroupByRows Then

            For Each Column In GetGroupByColumns(Grid)

                HTML.AppendLine("<td>")
                HTML.AppendLine(FormatOutput(Column.Header.Caption))
                HTML.AppendLine("</td>")

            Next

        End If

        'Get the memo fields.  Memo fields will be output below, so we don't want to include them here.
        Dim MemoFields As ArrayList = GetMemoFields(Grid)

        For Each Column In Grid.DisplayLayout.Bands(0).Columns

            ' Uses the same filter as OutputRow so header cells and data cells stay aligned.
            If Column.IsGroupByColumn = False AndAlso Not MemoFields.Contains(Column.Key) Then

                HTML.AppendLine("<td>")
                HTML.AppendLine(FormatOutput(Column.Header.Caption))
                HTML.AppendLine("</td>")

            End If

        Next

        HTML.AppendLine("</tr>")

        'This output column names here for each memo field.
        If MemoFields.Count > 0 Then

            For Index = 0 To MemoFields.Count - 1

                Dim MemoField As String = MemoFields(Index)

                Dim Column As UltraGridColumn = Grid.DisplayLayout.Bands(0).Columns(MemoField)

                HTML.AppendLine("<tr class=""header"">")

                HTML.AppendLine(String.Format("<td colspan='{0}'>", GetNumberOfHeaderColumns(Grid)))
                HTML.AppendLine(FormatOutput(Column.Header.Caption))
                HTML.AppendLine("</td>")

                HTML.AppendLine("</tr>")

            Next

        End If

    End Sub

    ''' <summary>
    ''' Writes one summary row for a group or for the whole grid. The label gets the row count
    ''' appended, so "Total: East" with 4 rows becomes "Total: East = 4". A cell shows its summary
    ''' if one exists at that index; otherwise the cell at the Indent position shows the label, and
    ''' the rest are blank.
    ''' </summary>
    Private Sub OutputSummaryRow(ByVal HTML As StringBuilder, ByVal Text As String, ByVal Indent As Integer, ByVal RowCollection As RowsCollection)

        Text = Text & " = " & RowCollection.Count

        HTML.AppendLine("<tr class='summaryrow'>")

        Dim Summaries As SortedDictionary(Of Integer, String) = GetSummaries(RowCollection)

        ' The count excludes group-by and memo columns; for example 10 band columns with 1
        ' group-by and 2 memo columns gives 7, and the loop below runs from 0 through that value.
        Dim ColumnCount As Integer = RowCollection.Band.Columns.Count - GetGroupByColumns(RowCollection.Band.Layout.Grid).Count - GetMemoFields(RowCollection.Band.Layout.Grid).Count

        For Index = 0 To ColumnCount

            If Summaries.ContainsKey(Index) Then

                HTML.AppendLine("<td>")
                HTML.AppendLine(Summaries(Index))
                HTML.AppendLine("</td>")

            ElseIf Index = Indent Then

                HTML.AppendLine("<td>")
                HTML.AppendLine(FormatOutput(Text))
                HTML.AppendLine("</td>")

            Else

                HTML.AppendLine("<td>")
                HTML.AppendLine("</td>")

            End If

        Next

        HTML.AppendLine("</tr>")


    End Sub

    ''' <summary>
    ''' Recurses through the rows. A group-by row writes Indent blank cells, its value and one
    ''' spanning empty cell. Its child rows follow one level deeper, then its subtotal row. Hidden
    ''' rows are skipped entirely and do not advance the alternation.
    ''' </summary>
    Private Sub OutputRows(ByVal HTML As StringBuilder, ByVal Grid As UltraGrid, ByVal Rows As RowsCollection, ByVal Indent As Integer)

        Dim IsAlt As Boolean = True

        For Each Row In Rows

            If Not Row.HiddenResolved Then

                If Row.IsGroupByRow = True Then

                    Dim GroupBy As UltraGridGroupByRow = CType(Row, UltraGridGroupByRow)

                    HTML.AppendLine("<tr class='groupheader'>")

                    For Index = 0 To Indent - 1

                        AddBlankColumn(HTML)

                    Next

                    HTML.AppendLine("<td>")
                    HTML.AppendLine(FormatOutput(GroupBy.ValueAsDisplayText))
                    HTML.AppendLine("</td>")

                    ' The spanning cell fills the rest of the band; for example 8 columns at
                    ' Indent 1 gives a colspan of 8 - 1 - 1 = 6.
                    HTML.AppendLine("<td colspan='" & (Rows.Band.Columns.Count - Indent - 1) & "'>")
                    HTML.AppendLine("</td>")

                    HTML.AppendLine("</tr>")

                    OutputRows(HTML, Grid, GroupBy.Rows, Indent + 1)

                    OutputSummaryRow(HTML, "Total: " & GroupBy.ValueAsDisplayText, Indent, GroupBy.Rows)

                Else

                    'Output the row.

                    OutputRow(HTML, Grid, Row, Indent, IsAlt)
                    ' IsAlt is local and starts True, so the first data row of each rows
                    ' collection uses class alt and the alternation restarts inside every group.
                    IsAlt = Not IsAlt

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Writes one data row: Indent blank cells, then one cell per non-group-by, non-memo column.
    ''' Decimal and Integer columns are tagged currency so the style sheet right-aligns them. Each
    ''' non-empty memo value follows on its own row with the same alt class, spanning the header
    ''' column count.
    ''' </summary>
    Private Sub OutputRow(ByVal HTML As StringBuilder, ByVal Grid As UltraGrid, ByVal Row As UltraGridRow, ByVal Indent As Integer, ByVal IsAlt As Boolean)

        If IsAlt = True Then
            HTML.AppendLine("<tr class='alt'>")
        Else
            HTML.AppendLine("<tr class='alt2'>")
        End If


        For Index = 0 To Indent - 1

            AddBlankColumn(HTML)

        Next

        ' Recomputed for each row, since the memo list is derived fresh from the grid's band
        ' columns.
        Dim MemoFields As ArrayList = GetMemoFields(Grid)

        For Each Column In Row.Band.Columns

            If Column.IsGroupByColumn = False AndAlso Not MemoFields.Contains(Column.Key) Then

                Dim [Class] As String = ""

                If Column.DataType Is GetType(Decimal) OrElse Column.DataType Is GetType(Integer) Then

                    [Class] = " class=""currency"" "

                End If

                HTML.AppendLine(String.Format("<td{0}>", [Class]))
                HTML.AppendLine(FormatOutput(Row.Cells(Column).Text))
                HTML.AppendLine("</td>")

            End If

        Next

        HTML.AppendLine("</tr>")


        'Output memo fields.
        For Each MemoField As String In MemoFields

            Dim Column As UltraGridColumn = Row.Band.Columns(MemoField)
            Dim Value As String = Row.Cells(Column).Text
            If Not String.IsNullOrEmpty(Value) Then

                Dim ColumnCount As Integer = GetNumberOfHeaderColumns(Grid)

                Dim AltClass As String = ""
                If IsAlt = True Then
                    AltClass = "alt"
                Else
                    AltClass = "alt2"
                End If

                HTML.AppendLine(String.Format("<tr class='{0}'>", AltClass))

                'Do the group bys
                For Index = 0 To Indent - 1
                    AddBlankColumn(HTML)
                Next

                HTML.AppendLine(String.Format("<td colspan='{0}'>", ColumnCount))
                HTML.AppendLine(FormatOutput(Value))
                HTML.AppendLine("</td>")
                HTML.AppendLine("</tr>")

            End If

        Next

    End Sub

    ''' <summary>
    ''' An empty cell that indents group contents under their group-by column headers.
    ''' </summary>
    Private Sub AddBlankColumn(ByVal HTML As StringBuilder)

        HTML.AppendLine("<td>")
        HTML.AppendLine("</td>")

    End Sub

    ''' <summary>
    ''' Column count of the band behind the grid's root rows, including memo and group-by columns.
    ''' </summary>
    Private Function GetNumberOfColumns(ByVal Grid As UltraGrid) As Integer

        Return Grid.Rows.Band.Columns.Count

    End Function

    ''' <summary>
    ''' Width of the visible data portion; for example 9 band columns with 2 memo and 1 group-by
    ''' column gives 6, used for colspans.
    ''' </summary>
    Private Function GetNumberOfHeaderColumns(ByVal Grid As UltraGrid) As Integer

        Return GetNumberOfColumns(Grid) - GetMemoFields(Grid).Count - GetGroupByColumns(Grid).Count

    End Function

    ''' <summary>
    ''' Returns the keys of columns whose field data type is Memo, in band column order. That order
    ''' also sets the order of the memo header rows and memo value rows.
    ''' </summary>
    Private Function GetMemoFields(ByVal Grid As UltraGrid) As ArrayList

        Dim Fields As New ArrayList()

        For Each Column In Grid.Rows.Band.Columns

            ' Every band column's PropertyDescriptor must be a Norreren.Field. Any other
            ' descriptor makes this cast throw, and a missing one fails on .DataType.
            If CType(Column.PropertyDescriptor, Norreren.Field).DataType = IField.DataTypes.Memo Then

                Fields.Add(Column.Key)

            End If

        Next

        Return Fields

    End Function

    ''' <summary>
    ''' Filters the band's SortedColumns, so the result follows the grid's grouping and sort order;
    ''' it supplies the header captions and is subtracted in width calculations.
    ''' </summary>
    Private Function GetGroupByColumns(ByVal Grid As UltraGrid) As List(Of UltraGridColumn)

        Dim GroupByColumnList As New List(Of UltraGridColumn)

        For Each Column As UltraGridColumn In Grid.Rows.Band.SortedColumns

            If Column.IsGroupByColumn = True Then

                GroupByColumnList.Add(Column)

            End If

        Next

        Return GroupByColumnList

    End Function

    ''' <summary>
    ''' Maps each source column index to HTML-encoded summary text. Several summaries on one column
    ''' are joined with a line break, so a Sum and an Average on column 3 share one cell.
    ''' SortedDictionary keeps the keys ascending.
    ''' </summary>
    Private Function GetSummaries(ByVal RowCollection As RowsCollection) As SortedDictionary(Of Integer, String)

        Dim Summaries As New SortedDictionary(Of Integer, String)()

        For Each Item As SummaryValue In RowCollection.SummaryValues

            Dim Index As Integer = Item.SummarySettings.SourceColumn.Index

            If Summaries.ContainsKey(Index) Then

                Summaries(Index) = Summaries(Index) & "<br />" & FormatOutput(Item.SummaryText)

            Else

                Summaries.Add(Index, FormatOutput(Item.SummaryText))

            End If

        Next

        Return Summaries

    End Function

    ''' <summary>
    ''' Fixed base rules come first, then each PrintOptions.Styles definition in order, so a later
    ''' definition of equal specificity wins under the CSS cascade.
    ''' </summary>
    Private Function Style() As String

        Dim StyleText As New StringBuilder()
        StyleText.AppendLine(".Header {")
        StyleText.AppendLine(vbTab & "font-weight: bold;")
        StyleText.AppendLine(vbTab & "border: thin solid #808080;")
        StyleText.AppendLine(vbTab & "background-color: #C0C0C0;")
        StyleText.AppendLine(vbTab & "font-size: x-small;")
        StyleText.AppendLine("}")

        StyleText.AppendLine("table {border-collapse:collapse;}")
        StyleText.AppendLine("table, th, td {border: 1px solid;}")
        StyleText.AppendLine("tr {font-size: x-small;}")
        StyleText.AppendLine("td {border-spacing: 2px;}")
        StyleText.AppendLine("div.panel {margin-bottom: 1em;}")

        StyleText.AppendLine(".currency {text-align: right;}")

        For Each Item In PrintOptions.Styles

            StyleText.AppendLine(Item.GetStyleDefinition())

        Next

        Return StyleText.ToString()

    End Function

#End Region

#Region "Nested Types"

    ''' <summary>
    ''' Carries the progress text raised through StatusUpdate.
    ''' </summary>
    Public Class StatusUpdateEventArgs
        Inherits EventArgs

        Public Property Message As String

    End Class

    ''' <summary>
    ''' Handler signature required by the StatusUpdate event.
    ''' </summary>
    Public Delegate Sub StatusUpdateEventHandler(sender As Object, e As StatusUpdateEventArgs)

#End Region

End Class
