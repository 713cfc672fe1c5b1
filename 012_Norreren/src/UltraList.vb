' Hosts a data grid as a panel display style: it binds a collection of component items to the
' grid, formats each column by its field's data type, and saves and restores the grid layout as
' XML. The saved layout covers sort, filter, font, grid lines, row height, column widths,
' summaries and group-by fields. InnerSerialize reads most of the layout from the live grid.
' InnerDeserialize fills _Columns, Groups and the stored sort fields, and RefreshDisplay or
' LoadDataIntoCollection apply them through SetGridColumns and SetGridFilters after binding. Grid
' event handlers copy user changes back into those fields, and Print pages rows across calls using
' ListPos.
Imports System.IO
Imports System.ComponentModel
Imports System.Xml

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport

Partial Public Class UltraList
    Inherits BaseDisplayStyle


#Region "Properties"
    ''' <summary>
    ''' Group-by fields as ListColumn entries. They are filled from GroupBy XML or from the grid's
    ''' group-by columns in grdData_LostFocus, and SetGridColumns reapplies them in list order.
    ''' </summary>
    Private _Groups As ArrayList
    ''' <summary>
    ''' One ListColumn per displayed field, carrying its width and summary type. This list decides
    ''' which properties are added to the bound list, so its order is the column order.
    ''' </summary>
    Protected _Columns As ArrayList
    Private _LoadingColumns As Boolean = False
    Private _EnableColorCoding As Boolean = False
    Private _ColumnTotals As Hashtable
    Private _ListFont As Drawing.Font
    ''' <summary>
    ''' Column index to sort on when the grid is next bound. The default -1 matches no column index,
    ''' so SetGridColumns then applies no stored sort.
    ''' </summary>
    Protected _SortColumn As Integer = -1
    ''' <summary>
    ''' Holds a SortIndicator as an Integer. SetGridColumns only tests whether it equals Descending.
    ''' </summary>
    Protected _SortOrder As Integer = -1
    ''' <summary>
    ''' GridFilter XML written by grdData_AfterRowFilterChanged and replayed by SetGridFilters after
    ''' every bind.
    ''' </summary>
    Private _FilterXML As String
    ''' <summary>
    ''' Panel header text captured before the row-count prefix is added, so the filter handler can
    ''' rebuild the header from it.
    ''' </summary>
    Private _OriginalRightHeaderText As String
    ''' <summary>
    ''' Set while SetGridColumns rebuilds sorting and grouping, so grdData_LostFocus does not
    ''' re-read Groups and sort state from a half-built layout.
    ''' </summary>
    Private SuspendSortEvents As Boolean = False
    Private _ShowGridLines As Boolean = False
    ''' <summary>
    ''' Maximum number of text lines a row may grow to. It is applied as RowSizingAutoMaxLines in
    ''' RefreshDisplay.
    ''' </summary>
    Private _MaxRowHeight As Integer = 5
    ''' <summary>
    ''' Last collection given to RefreshDisplay, compared by reference to choose between a full
    ''' reload and a column-only rebind.
    ''' </summary>
    Private CurrentComponents As ICollection

    Public ReadOnly Property List() As Infragistics.Win.UltraWinGrid.UltraGrid
        Get
            Return grdData
        End Get
    End Property

    Private Property LoadingColumns() As Boolean
        Get
            Return _LoadingColumns
        End Get
        Set(ByVal value As Boolean)
            _LoadingColumns = value
        End Set
    End Property

    Public Overrides ReadOnly Property StyleType() As String
        Get
            Return "UltraList"
        End Get
    End Property

    Public Overrides ReadOnly Property StyleName() As String
        Get
            Return "UltraListControl"
        End Get
    End Property

    ''' <summary>
    ''' Names the element this style writes, and marks where its XML starts and ends when read.
    ''' Overriding it changes both reading and writing together.
    ''' </summary>
    Protected Overridable ReadOnly Property SerializedElementName() As String
        Get
            Return "List"
        End Get
    End Property

    ''' <summary>
    ''' Builds a new properties editor on each read, seeded with the current Columns. Those may be
    ''' the component's default fields if none were stored.
    ''' </summary>
    Public Overrides ReadOnly Property PropertiesControl() As System.Windows.Forms.Control
        Get
            Dim ctl As New UltraListPropertiesControl(Me, Component) With {.ExistingColumns = Columns}
            ctl.LoadItems()
            Return ctl
        End Get
    End Property

    ''' <summary>
    ''' Falls back to the grid's own font until a font has been set.
    ''' </summary>
    Public Property ListFont() As Drawing.Font
        Get
            If _ListFont Is Nothing Then
                Return grdData.Font
            Else
                Return _ListFont
            End If
        End Get
        Set(ByVal value As Drawing.Font)
            _ListFont = value
            ' Reads back through the getter, so assigning Nothing leaves the grid on its current
            ' font instead of clearing it.
            grdData.Font = ListFont
        End Set
    End Property

    ''' <summary>
    ''' The getter reports the live grid: the index of the first non-group-by sorted column in band
    ''' 0, or -1. The setter only stores _SortColumn, which takes effect at the next SetGridColumns,
    ''' so a set value is not seen by the getter until then.
    ''' </summary>
    Protected Property SortColumn() As Integer
        Get
            If grdData.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                For Each col As UltraGridColumn In grdData.DisplayLayout.Bands(0).SortedColumns
                    If Not col.IsGroupByColumn Then Return col.Index
                Next
            End If
            Return -1
        End Get
        Set(ByVal value As Integer)
            _SortColumn = value
        End Set
    End Property

    ''' <summary>
    ''' Same split as SortColumn: the getter reads the first non-group-by sorted column's indicator,
    ''' or None, and the setter stores _SortOrder for SetGridColumns.
    ''' </summary>
    Protected Property SortOrder() As SortIndicator
        Get
            If grdData.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                For Each col As UltraGridColumn In grdData.DisplayLayout.Bands(0).SortedColumns
                    If Not col.IsGroupByColumn Then Return col.SortIndicator
                Next
            End If
            Return SortIndicator.None
        End Get
        Set(ByVal value As SortIndicator)
            _SortOrder = CInt(value)
        End Set
    End Property

    Public Property ShowGridLines() As Boolean
        Get
            Return _ShowGridLines
        End Get
        Set(ByVal value As Boolean)
            _ShowGridLines = value
            ' The flag is stored even when the grid or its layout is not there yet. The cell
            ' border style is changed only when the layout override exists.
            If grdData IsNot Nothing AndAlso grdData.DisplayLayout IsNot Nothing AndAlso grdData.DisplayLayout.Override IsNot Nothing Then
                If ShowGridLines Then
                    grdData.DisplayLayout.Override.BorderStyleCell = UIElementBorderStyle.Solid
                Else
                    grdData.DisplayLayout.Override.BorderStyleCell = UIElementBorderStyle.None
                End If
            End If
        End Set
    End Property

    Private ReadOnly Property OriginalRightHeaderText() As String
        Get
            Return _OriginalRightHeaderText
        End Get
    End Property

    Public Property FilterXML() As String
        Get
            Return _FilterXML
        End Get
        Set(ByVal value As String)
            _FilterXML = value
        End Set
    End Property

    Public Overrides Property Component() As IDataComponent
        Get
            Return MyBase.Component
        End Get
        Set(ByVal value As IDataComponent)
            MyBase.Component = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily creates the list. While the list is empty and a component is set, it is replaced by
    ''' the component's DefaultFields cast to ArrayList, so a read can swap the backing list.
    ''' </summary>
    Public Overridable Property Columns() As ArrayList
        Get
            If _Columns Is Nothing Then _Columns = New ArrayList
            If _Columns.Count = 0 AndAlso Component IsNot Nothing Then _Columns = CType(Component.DefaultFields, ArrayList)
            Return _Columns
        End Get
        Set(ByVal value As ArrayList)
            _Columns = value
        End Set
    End Property

    Public Property Groups() As ArrayList
        Get
            If _Groups Is Nothing Then _Groups = New ArrayList
            Return _Groups
        End Get
        Set(ByVal value As ArrayList)
            _Groups = value
        End Set
    End Property

    Public Property MaxRowHeight() As Integer
        Get
            Return _MaxRowHeight
        End Get
        Set(ByVal value As Integer)
            _MaxRowHeight = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Index into the filtered non-group-by rows where the next printed page resumes. It persists
    ''' between Print calls and is reset to 0 when the last row has printed.
    ''' </summary>
    Private ListPos As Integer
    Private TotalRowPosition As Integer

#Region "Defaults"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region

#Region "Serialization"
    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        MyBase.InnerSerialize(xw)

        ' Everything below is nested in one element named by SerializedElementName, after the base
        ' class content.
        xw.WriteStartElement(SerializedElementName)
        ' The sort attributes come from the live grid through the getters, not from the stored
        ' fields. With no plain sort they are written as -1 and None.
        xw.WriteAttributeString("SortColumn", SortColumn)
        xw.WriteAttributeString("SortOrder", SortOrder)
        xw.WriteAttributeString("FilterXML", FilterXML)
        ' The font is stored as a string from Globals.SerializeObject and read back with
        ' Globals.DeserializeObject in InnerDeserialize.
        xw.WriteAttributeString("ListFont", Globals.SerializeObject(ListFont))
        xw.WriteAttributeString("ShowGridLines", ShowGridLines)
        xw.WriteAttributeString("MaxRowHeight", MaxRowHeight)

        ' Column and GroupBy children are written only when Columns has entries. An empty list
        ' still produces the attribute-only element.
        If Columns IsNot Nothing AndAlso Columns.Count > 0 Then
            ' When the grid's columns are not DataColumnPropertyDescriptor (DataTable) columns,
            ' widths and summaries are taken from the grid, so user resizing and summary choices
            ' are saved. Otherwise the stored ListColumn list is written, with every SummaryType
            ' as "None".
            If grdData.DisplayLayout.Bands(0).Columns.Count > 0 AndAlso grdData.DisplayLayout.Bands(0).Columns(0).PropertyDescriptor.GetType.Name <> "DataColumnPropertyDescriptor" Then
                Dim ce As ColumnEnumerator = grdData.DisplayLayout.Bands(0).Columns.GetEnumerator
                While ce.MoveNext
                    Dim col As UltraGridColumn = ce.Current

                    xw.WriteStartElement("Column")
                    xw.WriteAttributeString("Width", col.Width)
                    Dim summaryString As String = ""
                    ' Joins every band summary whose source column is this column, each followed
                    ' by a pipe. For example, Sum then Average build "Sum|Average|".
                    For Each settings As SummarySettings In grdData.DisplayLayout.Bands(0).Summaries
                        If settings.SourceColumn.Key = col.Key Then
                            summaryString &= settings.SummaryType.ToString & "|"
                        End If
                    Next

                    ' Trims the trailing pipe, giving "Sum|Average" in the example. A column with
                    ' no summaries writes "None", which SetGridColumns treats as no summary.
                    If summaryString = "" Then summaryString = "None" Else summaryString = summaryString.Substring(0, summaryString.Length - 1)
                    xw.WriteAttributeString("SummaryType", summaryString)

                    xw.WriteStartElement("Field")
                    ' The column's IField writes its own XML inside the Field element.
                    ' InnerDeserialize hands that element back to Component.DeserializeField.
                    CType(col.PropertyDescriptor, Field).MyField.Serialize(xw)
                    xw.WriteEndElement()

                    xw.WriteEndElement()
                End While
            ElseIf Columns IsNot Nothing AndAlso Columns.Count > 0 Then
                For Each Column As ListColumn In Columns
                    If Column.Field IsNot Nothing Then
                        xw.WriteStartElement("Column")
                        xw.WriteAttributeString("Width", Column.Width)
                        Dim summaryString As String = ""
                        summaryString = "None"
                        xw.WriteAttributeString("SummaryType", summaryString)

                        xw.WriteStartElement("Field")
                        Column.Field.Serialize(xw)
                        xw.WriteEndElement()

                        xw.WriteEndElement()
                    End If
                Next
            End If
            ' Group-by columns are written in SortedColumns order with their sort indicator. On
            ' load they enter Groups in that same order.
            For Each col As UltraGridColumn In grdData.DisplayLayout.Bands(0).SortedColumns
                If col.IsGroupByColumn Then
                    xw.WriteStartElement("GroupBy")
                    xw.WriteAttributeString("Sort", col.SortIndicator)
                    xw.WriteStartElement("Field")
                    CType(col.PropertyDescriptor, Field).MyField.Serialize(xw)
                    xw.WriteEndElement()
                    xw.WriteEndElement()
                End If
            Next
        End If
        ' Closes the element opened above, whether or not any children were written.
        xw.WriteEndElement()
    End Sub
    Protected Overrides Sub InnerDeserialize(ByVal reader As XmlReader)
        MyBase.InnerDeserialize(reader)

        ' Columns starts empty on every load, so entries from an earlier layout never carry over.
        ' If no Column children follow, reading Columns falls back to the default fields.
        _Columns = New ArrayList
        ' Attributes and children are read only when the reader sits on this style's element.
        ' Otherwise the stored fields keep their values.
        If reader.NodeType = XmlNodeType.Element AndAlso reader.LocalName = SerializedElementName Then
            Dim S_SortColumn As String = reader.GetAttribute("SortColumn")
            Dim S_SortOrder As String = reader.GetAttribute("SortOrder")
            ' A missing or non-numeric value is skipped and leaves the -1 default. These setters
            ' fill the stored fields that SetGridColumns applies, not the live grid.
            If IsNumeric(S_SortColumn) Then SortColumn = CInt(S_SortColumn)
            If IsNumeric(S_SortOrder) Then SortOrder = CInt(S_SortOrder)
            FilterXML = reader.GetAttribute("FilterXML")
            Dim sShowGridLines As String = reader.GetAttribute("ShowGridLines")
            Dim bShowGridLines As Boolean = ShowGridLines
            ' Boolean.TryParse sets its output to False when the text is missing or not a boolean,
            ' so an absent attribute turns grid lines off.
            Boolean.TryParse(sShowGridLines, bShowGridLines)
            ShowGridLines = bShowGridLines
            Dim S_MaxRowHeight As String = reader.GetAttribute("MaxRowHeight")
            If IsNumeric(S_MaxRowHeight) Then MaxRowHeight = CInt(S_MaxRowHeight)

            Dim sFont As String = reader.GetAttribute("ListFont")
            If sFont IsNot Nothing AndAlso sFont.Length > 0 Then
                Try
                    ' A font that cannot be rebuilt is ignored, and the current list font is kept.
                    ListFont = CType(Globals.DeserializeObject(sFont), Drawing.Font)
                Catch
                    ' Don't care
                End Try
            End If

            ' An empty element has no children, and reading on would move into the following
            ' content.
            If reader.IsEmptyElement = False Then
                Do
                    ' Reads node by node until the end of this element or of an enclosing
                    ' DisplayStyle element.
                    reader.Read()
                    If reader.NodeType = XmlNodeType.Element Then
                        Select Case reader.LocalName
                            Case "Column"
                                Dim iColWidth As Integer = reader.GetAttribute("Width")
                                Dim sSummaryType As String = reader.GetAttribute("SummaryType")
                                ' Reads inside one Column until the end of its Field, Column or
                                ' ACTFieldDescriptor element. Where DeserializeField leaves the
                                ' reader decides which exit test fires.
                                Do
                                    reader.Read()
                                    If reader.NodeType = XmlNodeType.Element Then
                                        Dim sLocalName As String = reader.LocalName
                                        Select Case sLocalName
                                            Case "Field"
                                                Dim Fld As IField = CType(Component.DeserializeField(reader), IField)
                                                ' A field the component cannot rebuild returns
                                                ' Nothing and is dropped together with its width and
                                                ' summary type.
                                                If Fld IsNot Nothing Then _Columns.Add(New ListColumn(Fld, iColWidth, sSummaryType))
                                        End Select
                                    End If

                                    If (reader.NodeType = XmlNodeType.EndElement OrElse reader.IsEmptyElement) AndAlso (reader.LocalName = "ACTFieldDescriptor" OrElse reader.LocalName = "Column") Then Exit Do
                                    If (reader.NodeType = XmlNodeType.EndElement OrElse reader.IsEmptyElement) AndAlso reader.LocalName = "Field" Then Exit Do
                                Loop
                            Case "GroupBy"
                                ' The group's sort indicator travels in the ListColumn's third
                                ' argument. The control's own width stands in as the column width.
                                Dim Sort As Integer = reader.GetAttribute("Sort")
                                Do
                                    reader.Read()
                                    If reader.NodeType = XmlNodeType.Element Then
                                        Dim sLocalName As String = reader.LocalName
                                        Select Case sLocalName
                                            Case "Field"
                                                Dim Fld As IField = CType(Component.DeserializeField(reader), IField)
                                                If Fld IsNot Nothing Then Groups.Add(New ListColumn(Fld, Me.Width, Sort))
                                        End Select
                                    End If

                                    ' A single test covers the end of the Field, GroupBy or
                                    ' ACTFieldDescriptor element, since group entries carry no
                                    ' width to restore.
                                    If (reader.NodeType = XmlNodeType.EndElement OrElse reader.IsEmptyElement) AndAlso (reader.LocalName = "ACTFieldDescriptor" OrElse reader.LocalName = "GroupBy" OrElse reader.LocalName = "Field") Then Exit Do
                                Loop
                        End Select
                    End If
                    ' Also stops on an empty element with either name, since an empty element has
                    ' no separate end node.
                    If (reader.NodeType = XmlNodeType.EndElement OrElse reader.IsEmptyElement) AndAlso (reader.LocalName = SerializedElementName OrElse reader.LocalName = "DisplayStyle") Then Exit Do
                Loop
            End If
        End If
    End Sub
    ''' <summary>
    ''' Base implementation produces no field. InnerDeserialize rebuilds fields through
    ''' Component.DeserializeField.
    ''' </summary>
    Protected Overridable Function DeserializeField(ByVal reader As XmlReader) As IField
        Return Nothing
    End Function
#End Region

#Region "Grid Stuff"
#Region "GridEvents"
    ''' <summary>
    ''' Reuses the focus-loss capture so a sort click updates Groups and the stored sort fields
    ''' immediately, then forces a garbage collection.
    ''' </summary>
    Private Sub grdData_AfterSortChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BandEventArgs) Handles grdData.AfterSortChange
        grdData_LostFocus(Nothing, Nothing)
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Copies the grid's current group-by columns and plain sort into Groups, _SortColumn and
    ''' _SortOrder, ready for serialization and the next rebind. It does nothing while
    ''' SuspendSortEvents is set.
    ''' </summary>
    Private Sub grdData_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdData.LostFocus
        If SuspendSortEvents = True Then Exit Sub

        ' Groups is rebuilt from scratch, so a group the user removed from the grid disappears
        ' from the list too.
        Groups.Clear()
        For Each Col As UltraGridColumn In grdData.DisplayLayout.Bands(0).SortedColumns
            If Col.IsGroupByColumn Then
                ' DataTable-bound columns keep their property descriptor as the field. Other
                ' columns unwrap the IField held by the Field descriptor.
                If Col.PropertyDescriptor.GetType.Name = "DataColumnPropertyDescriptor" Then
                    Dim lc As New ListColumn(Col.PropertyDescriptor, Col.Width, CInt(Col.SortIndicator))
                    Groups.Add(lc)
                Else
                    Dim lc As New ListColumn(CType(Col.PropertyDescriptor, Field).MyField, Col.Width, CInt(Col.SortIndicator))
                    Groups.Add(lc)
                End If
            Else
                ' With several plain sorted columns, the last one in SortedColumns is kept. An
                ' indicator of None leaves the stored order unchanged.
                SortColumn = Col.Index
                If Col.SortIndicator = SortIndicator.Ascending Then SortOrder = SortIndicator.Ascending
                If Col.SortIndicator = SortIndicator.Descending Then SortOrder = SortIndicator.Descending
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds the export and group-view buttons when the style is placed in a panel. Close removes
    ''' them using the same keys and handlers.
    ''' </summary>
    Private Sub UltraList_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ParentChanged
        If ParentPanel IsNot Nothing Then
            ParentPanel.AddButtonToHeader("ExportToExcel", "Export To Excel", My.Resources.ExcelExport, AddressOf ExportToExcel_Click, My.Resources.HelperPopupExportToExcelImage, My.Resources.HelperPopupExportToExcel)
            ParentPanel.AddButtonToHeader("ToggleGroupView", "Toggle Group View", My.Resources.InsertRow, AddressOf ToggleGroupView_Click, My.Resources.HelperPopupListGroupImage, My.Resources.HelperPopupListGroup)

        End If
    End Sub

    ''' <summary>
    ''' Exports the grid as an .xls file, defaulting to the desktop and the panel title, then opens
    ''' the file through the shell. Export errors are logged, not thrown.
    ''' </summary>
    Protected Overridable Sub ExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim gridExcelExporter As New UltraGridExcelExporter
        Dim Fdlg As SaveFileDialog = New SaveFileDialog
        Fdlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Fdlg.FileName = ParentPanel.Title + " Export.xls"
        Fdlg.Filter = "(*.xls)|*.xls"
        If Fdlg.ShowDialog = DialogResult.OK Then
            Try
                gridExcelExporter.Export(grdData, Fdlg.FileName)
                System.Diagnostics.Process.Start(Fdlg.FileName)
            Catch ex As IO.IOException
                ' Tells a file still open elsewhere apart from other IO failures by the exception
                ' message, and logs it at info level rather than as an error.
                If ex.Message.Contains("being used by another process") Then
                    Logging.WriteToLog("The file is already open by another program.  Make sure that the file is closed and try again.", Logging.DiagnosticLevel.InfoLog, ex)
                Else
                    Logging.WriteToLog("There was an unexpected error creating the excel spreadsheet.", Logging.DiagnosticLevel.ErrorLog, ex)
                End If
            Catch ex2 As Exception
                Logging.WriteToLog("There was an error exporting the data to excel.", Logging.DiagnosticLevel.ErrorLog, ex2)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Switches band 0 between the group-by view and the plain vertical view.
    ''' </summary>
    Private Sub ToggleGroupView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If grdData.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy Then
            grdData.DisplayLayout.ViewStyleBand = ViewStyleBand.Vertical
        Else
            grdData.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy
        End If
    End Sub

    ''' <summary>
    ''' After a column resize, copies the new width of the first resized column into the ListColumn
    ''' with the same field object. SetGridColumns then reapplies that width on the next rebind.
    ''' </summary>
    Private Sub grdData_AfterColPosChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterColPosChangedEventArgs) Handles grdData.AfterColPosChanged
        If e.PosChanged = PosChanged.Sized Then
            If Columns Is Nothing Then Exit Sub
            For Each lc As ListColumn In Columns
                If lc.Field Is CType(e.ColumnHeaders(0).Column.PropertyDescriptor, Field).MyField Then
                    lc.Width = e.ColumnHeaders(0).Column.Width
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Acts on the first selected row only, and only when a component is set and the row has a list
    ''' object.
    ''' </summary>
    Private Sub grdData_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles grdData.DoubleClickRow
        If Component IsNot Nothing AndAlso grdData.Selected.Rows.Count > 0 AndAlso grdData.Selected.Rows(0).ListObject IsNot Nothing Then Component.DoubleClickAction(grdData.Selected.Rows(0).ListObject)
    End Sub
    ''' <summary>
    ''' Selected rows' list objects in a VB Collection. They are passed to the panel's component to
    ''' fetch right-click actions.
    ''' </summary>
    Private ReadOnly Property SelectedItems() As ICollection
        Get
            Dim c As New Collection
            For Each Row As Infragistics.Win.UltraWinGrid.UltraGridRow In grdData.Selected.Rows
                c.Add(Row.ListObject)
            Next
            Return c
        End Get
    End Property
    ''' <summary>
    ''' Wraps each selected row object in a selected ListViewItem with the object in Tag. This is
    ''' the shape that right-click action handlers receive.
    ''' </summary>
    Private ReadOnly Property SelectedLVIItems() As ICollection
        Get
            Dim c As New Collection
            For Each Row As Infragistics.Win.UltraWinGrid.UltraGridRow In grdData.Selected.Rows
                Dim lvi As New ListViewItem
                lvi.Tag = Row.ListObject
                lvi.Selected = True
                c.Add(lvi)
            Next
            Return c
        End Get
    End Property


    ''' <summary>
    ''' Rebuilds the context menu on every right-click from the actions the component offers for the
    ''' current selection. Nothing is shown when no rows are selected.
    ''' </summary>
    Private Sub grdData_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdData.MouseClick
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        If grdData.Selected.Rows Is Nothing OrElse grdData.Selected.Rows.Count = 0 Then Exit Sub
        ContextMenu1.Items.Clear()
        Dim RightClickActions As List(Of RightClickAction) = ParentPanel.Component(SelectedItems)
        ' No menu is shown when there are no actions.
        If ParentPanel.Component Is Nothing OrElse RightClickActions Is Nothing Then Exit Sub
        For Each rca As RightClickAction In RightClickActions
            Dim MenuItem As ToolStripItem = ContextMenu1.Items.Add(rca.Name, rca.Image, AddressOf ContextMenu_Click)
            ' The action is kept in the menu item's Tag so ContextMenu_Click can find it again.
            MenuItem.Tag = rca
        Next
        ' Expand and collapse entries are added only in group-by view, where grouped rows exist.
        If grdData.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy Then
            ContextMenu1.Items.Add("-")
            ContextMenu1.Items.Add("Expand All", My.Resources.Expand_All, AddressOf grdExpandAll)
            ContextMenu1.Items.Add("Collapse All", My.Resources.Collapse_All, AddressOf grdCollapseAll)
        End If
        ContextMenu1.Show(grdData, e.Location)
    End Sub
    Private Sub grdExpandAll()
        grdData.Rows.ExpandAll(True)
    End Sub
    Private Sub grdCollapseAll()
        grdData.Rows.CollapseAll(True)
    End Sub
    ''' <summary>
    ''' Calls the chosen action's handler with the item text and the current selection as
    ''' ListViewItems.
    ''' </summary>
    Private Sub ContextMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MenuItem As ToolStripItem = DirectCast(sender, ToolStripItem)
        Dim RightClickAction As RightClickAction = DirectCast(MenuItem.Tag, RightClickAction)
        RightClickAction.Handler.Invoke(RightClickAction, New RightClickAction.RightClickActionEventArgs(MenuItem.Text, SelectedLVIItems))
    End Sub
    ''' <summary>
    ''' Serializes every band 0 column filter that has at least one condition into GridFilter XML,
    ''' keyed by column header caption. It stores the result in FilterXML, which SetGridFilters
    ''' replays after each bind.
    ''' </summary>
    Private Sub grdData_AfterRowFilterChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterRowFilterChangedEventArgs) Handles grdData.AfterRowFilterChanged
        Dim sb As New System.Text.StringBuilder
        Dim xw As New System.Xml.XmlTextWriter(New System.IO.StringWriter(sb))
        xw.WriteStartElement("GridFilter")
        For Each ColumnFilter As Infragistics.Win.UltraWinGrid.ColumnFilter In grdData.DisplayLayout.Bands(0).ColumnFilters
            If ColumnFilter.FilterConditions.Count > 0 Then
                xw.WriteStartElement("ColumnFilter")
                xw.WriteAttributeString("Column", ColumnFilter.Column.Header.Caption)
                ' Operator enums are written as their numeric text and read back with CType in
                ' SetGridFilters.
                xw.WriteAttributeString("LogicalOperator", ColumnFilter.LogicalOperator)
                For Each fc As Infragistics.Win.UltraWinGrid.FilterCondition In ColumnFilter.FilterConditions
                    xw.WriteStartElement("FilterCondition")
                    ' DBNull gets the "(DBNull)" marker, which SetGridFilters turns back into
                    ' DBNull.Value.
                    If fc.CompareValue Is System.DBNull.Value Then
                        xw.WriteAttributeString("CompareValue", "(DBNull)")

                    ElseIf fc.CompareValue IsNot Nothing Then
                        xw.WriteAttributeString("CompareValue", fc.CompareValue.ToString)
                    Else
                        xw.WriteAttributeString("CompareValue", CType(fc.CompareValue, String))
                    End If
                    xw.WriteAttributeString("ComparisonOperator", fc.ComparisionOperator)
                    xw.WriteEndElement()
                Next
                xw.WriteEndElement()
            End If
        Next
        xw.WriteEndElement()
        FilterXML = sb.ToString
        Dim OriginalText As String = ParentPanel.RightHeaderText
        ' Rebuilds the header from the saved text, prefixed with the visible row count. For
        ' example, 42 rows and "Open" give "(42) - Open". A four-space saved text gets only
        ' "(42)".
        ParentPanel.RightHeaderText = "(" & grdData.Rows.VisibleRowCount & ")" & IIf(OriginalRightHeaderText = "    ", "", " - ") & OriginalRightHeaderText
        GC.Collect()
    End Sub
#End Region


    ''' <summary>
    ''' Rejects every panel.
    ''' </summary>
    Public Overrides Function IsDisplayStyleAllowed(ByVal Panel As BasePanel) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Removes the header buttons added in UltraList_ParentChanged, using the same keys and
    ''' handlers.
    ''' </summary>
    Public Overrides Sub Close()
        MyBase.Close()
        If ParentPanel IsNot Nothing Then
            ParentPanel.RemoveHeaderButton("ExportToExcel", AddressOf ExportToExcel_Click)
            ParentPanel.RemoveHeaderButton("ToggleGroupView", AddressOf ToggleGroupView_Click)
        End If
    End Sub
    ''' <summary>
    ''' Applies dashboard colors and row sizing. It then fully reloads the data when a different
    ''' collection arrives, or rebinds the existing typed list so that column changes take effect.
    ''' </summary>
    Public Overrides Sub RefreshDisplay(ByVal Components As System.Collections.ICollection)
        If Components Is Nothing Then Exit Sub


        ' Any exception while styling, such as a missing panel or dashboard, is swallowed so that
        ' the data still loads.
        Try
            grdData.DisplayLayout.Override.RowSizingAutoMaxLines = MaxRowHeight
            grdData.DisplayLayout.Override.CellMultiLine = DefaultableBoolean.True

            grdData.DisplayLayout.Override.HeaderAppearance.BackColor = ParentPanel.HostDashboard.Color1
            grdData.DisplayLayout.Override.HeaderAppearance.BackColor2 = ParentPanel.HostDashboard.Color2
            grdData.DisplayLayout.Override.HeaderAppearance.ForeColor = ParentPanel.HostDashboard.TextColor

            grdData.DisplayLayout.Override.SummaryFooterCaptionAppearance.BackColor = ParentPanel.HostDashboard.Color3
            grdData.DisplayLayout.Override.SummaryFooterCaptionAppearance.BackColor2 = ParentPanel.HostDashboard.Color2
            grdData.DisplayLayout.Override.SummaryFooterCaptionAppearance.ForeColor = ParentPanel.HostDashboard.TextColor

            grdData.DisplayLayout.Override.GroupByRowAppearance.BackColor = ParentPanel.HostDashboard.Color1
            grdData.DisplayLayout.Override.GroupByRowAppearance.BackColor2 = ParentPanel.HostDashboard.Color2
            grdData.DisplayLayout.Override.GroupByRowAppearance.ForeColor = ParentPanel.HostDashboard.TextColor

            grdData.DisplayLayout.Override.SummaryValueAppearance.BackColor = Color.Transparent
            grdData.DisplayLayout.Override.SummaryValueAppearance.TextHAlign = Infragistics.Win.HAlign.Right

        Catch ex As Exception
        End Try

        ' A reference comparison: passing the same collection again, even after its items changed,
        ' takes the rebind path and not the reload.
        If CurrentComponents IsNot Components Then
            CurrentComponents = Components
            LoadDataIntoCollection(Components)
            Exit Sub
        End If

        ' Just updating the grid
        Dim typedList As ITypedList = CType(grdData.DataSource, ITypedList)
        If typedList IsNot Nothing Then
            ' Unbinds first, then clears and refills the item properties with one Field per
            ' ListColumn that has a field, then binds again. The grid's columns then follow
            ' Columns in order.
            grdData.DataSource = Nothing
            grdData.DataBind()

            ParentPanel.StatusText = "Setting Columns"
            typedList.GetItemProperties(Nothing).Clear()
            For Each Column As ListColumn In Columns
                If Column.Field IsNot Nothing Then
                    typedList.GetItemProperties(Nothing).Add(New Field(Column.Field, "", Nothing))
                End If
            Next

            ParentPanel.StatusText = "Preparing View"
            grdData.DataSource = typedList
            grdData.DataBind()
            ' Formatting, widths, summaries, sort and groups are applied before filters, and only
            ' after the bind has created the columns.
            SetGridColumns()
            SetGridFilters(FilterXML)
        End If
        ParentPanel.StatusText = ""

    End Sub
    ''' <summary>
    ''' Delegate with the same signature as LoadDataIntoCollection.
    ''' </summary>
    Private Delegate Sub aLoadDataIntoCollection(ByVal components As System.Collections.ICollection)
    ''' <summary>
    ''' Binds a new collection. A typed list is bound directly after its properties are extended
    ''' with the Columns fields. Any other collection is copied item by item into a BindingListView
    ''' whose properties come from Columns.
    ''' </summary>
    Private Sub LoadDataIntoCollection(ByVal components As System.Collections.ICollection)
        ParentPanel.StatusText = "Loading Data Into Collection"

        ' Unbind failures are ignored, since the grid may not have been bound yet.
        Try
            grdData.DataSource = Nothing
            grdData.DataBind()
        Catch
            ' Not worried
        End Try


        Dim IsTypedList As Boolean
        ' Detects ITypedList by interface name. A typed list supplies its own items, and only
        ' column properties are added to it.
        If components.GetType.GetInterface("ITypedList") IsNot Nothing Then
            IsTypedList = True
        End If

        Dim blv As New BindingListView(Of Object)

        If Not IsTypedList Then
            ParentPanel.StatusText = "Setting Columns"
            If Columns IsNot Nothing Then
                For Each Column As ListColumn In Columns
                    If Column.Field IsNot Nothing Then
                        blv.GetItemProperties(Nothing).Add(New Field(Column.Field, "", Nothing))
                    End If
                Next
            End If
        Else
            ParentPanel.StatusText = "Setting Columns"
            If Columns IsNot Nothing Then
                For Each Column As ListColumn In Columns
                    CType(components, ITypedList).GetItemProperties(Nothing).Add(New Field(Column.Field, "", Nothing))
                Next
            End If
        End If

        Try
            If Not IsTypedList Then
                ' The progress bar is updated every fifth item. With 12 items the maximum is 12
                ' and the bar shows 5 and 10, then it is hidden below.
                Dim i As Long = 0
                ParentPanel.ShowProgressBar(True)
                ParentPanel.SetProgressBarMax(components.Count)
                ParentPanel.SetProgressBarValue(CInt(i))
                For Each Component As Object In components
                    blv.Add(Component)
                    i += 1
                    If i Mod 5 = 0 Then ParentPanel.SetProgressBarValue(CInt(i))
                Next
            End If

            ParentPanel.StatusText = "Preparing View"
            If Not IsTypedList Then
                grdData.DataSource = blv
            Else
                grdData.DataSource = components
            End If
            grdData.DataBind()
            SetGridColumns()
            SetGridFilters(FilterXML)

            Dim OriginalText As String = ParentPanel.RightHeaderText
            ' The header is saved before the row count is added, so grdData_AfterRowFilterChanged
            ' can rebuild it without stacking counts.
            _OriginalRightHeaderText = OriginalText
            grdData.DisplayLayout.Bands(0).SummaryFooterCaption = "Totals [GROUPBYROWVALUE]"
            grdData.DataBind()
            ' Subtracts one when summary values exist. For example, 30 visible rows with summaries
            ' and header "Open" give "(29) - Open".
            ParentPanel.RightHeaderText = "(" & (grdData.Rows.VisibleRowCount - IIf(grdData.Rows.SummaryValues.Count > 0, 1, 0)) & ")" & IIf(OriginalText = "    ", "", " - ") & OriginalText
        Catch ex As Exception
            Logging.WriteToLog("Error loading data into collection", Logging.DiagnosticLevel.ErrorLog, ex)
        End Try
        ' Cleanup has its own Try so a failure hiding the progress bar or clearing the status is
        ' ignored.
        Try
            ParentPanel.ShowProgressBar(False)
            ParentPanel.StatusText = ""
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Takes the BindingListView from the async state and passes it to BindData.
    ''' </summary>
    Private Sub LoadDataIntoCollectionComplete(ByVal result As IAsyncResult)
        Dim BLV As BindingListView(Of Object) = CType(result.AsyncState, BindingListView(Of Object))

        BindData(BLV)
    End Sub
    Private Sub BindData(ByVal blv As BindingListView(Of Object))

    End Sub
    ''' <summary>
    ''' Runs after each bind to format every band 0 column by its field's data type and restore
    ''' widths and summaries from Columns. It then applies the stored sort and re-adds the saved
    ''' group-by columns, with sort events suspended throughout.
    ''' </summary>
    Private Sub SetGridColumns()
        SuspendSortEvents = True
        Dim ce As ColumnEnumerator = grdData.DisplayLayout.Bands(0).Columns.GetEnumerator
        While ce.MoveNext
            Dim col As UltraGridColumn = ce.Current
            ' Expects every column's property descriptor to be a Field. Both bind paths add Field
            ' properties for this reason.
            Dim colField As Field = CType(col.PropertyDescriptor, Field)
            ' Headers default to left alignment. The numeric cases below switch to right
            ' alignment.
            col.Header.Appearance.TextHAlign = HAlign.Left

            Select Case colField.DataType                      ' Set formatting capabilities based on datatype
                Case IField.DataTypes.DateOnly
                    col.Style = ColumnStyle.[Date]
                Case IField.DataTypes.DateTime
                    col.Style = ColumnStyle.DateTime
                Case IField.DataTypes.Time
                    col.Style = ColumnStyle.Time
                Case IField.DataTypes.Number
                    col.Style = ColumnStyle.[Integer]
                    col.Header.Appearance.TextHAlign = HAlign.Right
                    ' For example, 1234567 shows as 1,234,567.
                    col.Format = "#,##0"
                    col.CellAppearance.TextHAlign = HAlign.Right
                Case IField.DataTypes.DecimalNumber
                    col.Style = ColumnStyle.[Double]
                    ' "#,##0." is six characters, padded with zeros to 6 plus the field's
                    ' precision. A precision of 2 gives "#,##0.00".
                    col.Format = "#,##0.".PadRight(6 + colField.PrecisionRight, "0"c)
                    col.CellAppearance.TextHAlign = HAlign.Right
                    col.Header.Appearance.TextHAlign = HAlign.Right
                Case IField.DataTypes.Currency
                    ' Places the current culture's currency symbol following
                    ' CurrencyPositivePattern. Patterns 0 and 1 put it before or after the number,
                    ' and 2 and 3 do the same with a space.
                    Dim NFI As Globalization.NumberFormatInfo = Globalization.NumberFormatInfo.CurrentInfo
                    If NFI.CurrencyPositivePattern = 0 Then
                        col.Format = NFI.CurrencySymbol & "#,##0.".PadRight(6 + colField.PrecisionRight, "0"c)
                    ElseIf NFI.CurrencyPositivePattern = 1 Then
                        col.Format = "#,##0.".PadRight(6 + colField.PrecisionRight, "0"c) & NFI.CurrencySymbol
                    ElseIf NFI.CurrencyPositivePattern = 2 Then
                        ' Pads to 7 because of the leading space. With symbol "$" and precision 2
                        ' this gives "$ #,##0.00".
                        col.Format = NFI.CurrencySymbol & " #,##0.".PadRight(7 + colField.PrecisionRight, "0"c)
                    ElseIf NFI.CurrencyPositivePattern = 3 Then
                        col.Format = "#,##0.".PadRight(6 + colField.PrecisionRight, "0"c) & " " & NFI.CurrencySymbol
                    End If
                    col.CellAppearance.TextHAlign = HAlign.Right
                    col.Header.Appearance.TextHAlign = HAlign.Right
                    col.Style = ColumnStyle.Currency
                Case IField.DataTypes.Character
                    col.CellMultiLine = DefaultableBoolean.True
                Case IField.DataTypes.Bit
                    col.Style = ColumnStyle.CheckBox
            End Select

            ' Matches the ListColumn by reference to the column's underlying field, then restores
            ' its width and summaries.
            For Each lc As ListColumn In Columns                                        '  Format columns by retrieving saved settings
                If lc.Field Is CType(col.PropertyDescriptor, Field).MyField Then        '  from the ArrayList.
                    col.Width = lc.Width

                    Dim st As String = lc.SummaryType
                    ' "None", empty or missing means no summary. Continue For moves to the next
                    ' ListColumn, not the next grid column.
                    If st Is Nothing OrElse st = "None" OrElse st = "" Then
                        Continue For
                    End If
                    ' A stored "Sum|Average" adds two summaries keyed by column key plus type,
                    ' captioned "S" and "A". Enum.Parse throws for any name that is not a
                    ' SummaryType.
                    Dim s As String() = st.Split("|"c)
                    For Each sx As String In s
                        Dim cap As String = ""
                        Select Case sx
                            Case "Count"
                                cap = "C"
                            Case "Average"
                                cap = "A"
                            Case "Sum"
                                cap = "S"
                            Case "Minimum"
                                cap = "Min"
                            Case "Maximum"
                                cap = "Max"
                        End Select
                        Dim NFI As Globalization.NumberFormatInfo = Globalization.NumberFormatInfo.CurrentInfo
                        Dim ss As SummarySettings = grdData.DisplayLayout.Bands(0).Summaries.Add(col.Key & sx, System.Enum.Parse(GetType(SummaryType), sx), col)
                        If sx <> "Count" Then

                            If colField.DataType = IField.DataTypes.DecimalNumber Then
                                ' Decimal summaries follow the field's precision. Sum with
                                ' precision 2 gives "S: {0:#,##0.00}", and precision 0 gives "S:
                                ' {0:#,##0}".
                                Dim Digits As String = "".PadLeft(lc.Field.PrecisionRight, "0"c)
                                ss.DisplayFormat = cap & ": {0:#,##0" & If(lc.Field.PrecisionRight > 0, ".", "") & Digits & "}"
                            ElseIf colField.DataType = IField.DataTypes.Currency Then
                                Dim Digits As String = "".PadLeft(lc.Field.PrecisionRight, "0"c)
                                ' Currency summaries always put the symbol first, whatever the
                                ' culture's pattern. Precision 2 with "$" gives "S:
                                ' {0:$#,##0.00}".
                                ss.DisplayFormat = cap & ": {0:" & NFI.CurrencySymbol & "#,##0" & If(lc.Field.PrecisionRight > 0, ".", "") & Digits & "}"
                            ElseIf colField.DataType = IField.DataTypes.Number Then
                                ss.DisplayFormat = cap & ": {0:#,##0}"
                            Else
                                ss.DisplayFormat = cap & ": {0:#,##0}"
                            End If
                        Else
                            ' Counts are whole numbers, so they never get decimals or a symbol.
                            ss.DisplayFormat = cap & ": {0:#,##0}"
                        End If
                    Next
                End If

            Next
            ' Only the column whose index equals _SortColumn is sorted, so the default -1 sorts
            ' nothing. A custom comparer is attached so calculated columns sort by value.
            If col.Index = _SortColumn Then
                col.Band.SortedColumns.Add(col.Key, _SortOrder = SortIndicator.Descending, False)
                col.SortComparer = New PropertyComparer(colField, CType(_SortOrder = SortIndicator.Descending, ListSortDirection))    '  Add the comparer to allow us to sort on calculated columns.
            End If
        End While
        ' Each saved group switches the band to group-by view. It then adds as a group-by column
        ' every column whose field display name matches, matching by name rather than by
        ' reference, and restores the saved sort indicator.
        For Each lc As ListColumn In Groups
            grdData.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy
            grdData.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy
            Dim groupEnumerator As ColumnEnumerator = grdData.DisplayLayout.Bands(0).Columns.GetEnumerator
            While groupEnumerator.MoveNext
                Dim col As UltraGridColumn = groupEnumerator.Current
                Dim groupField As Field = CType(col.PropertyDescriptor, Field)
                If lc.Field.DisplayName = groupField.DisplayName Then
                    col.Band.SortedColumns.Add(col.Key, False, True)
                    col.SortIndicator = lc.SortIndicator
                End If
            End While
        Next
        ' Sort events resume only once the layout has been rebuilt completely.
        SuspendSortEvents = False
    End Sub

    ''' <summary>
    ''' Replays GridFilter XML into band 0 column filters. A missing or empty string leaves the
    ''' filters untouched.
    ''' </summary>
    Private Sub SetGridFilters(ByVal XMLString As String)
        If XMLString Is Nothing OrElse XMLString.Length = 0 Then Exit Sub

        ' Every loop stops when the reader reaches the end of input, which it reports as node type
        ' None.
        Dim xrs As New System.Xml.XmlReaderSettings
        Dim xr As System.Xml.XmlReader = XmlReader.Create(New StringReader(XMLString), xrs)
        Do
            xr.Read()
            If xr.NodeType = XmlNodeType.Element Then
                Dim sFieldLocalName As String = xr.LocalName
                Select Case sFieldLocalName
                    Case "GridFilter"
                        Do
                            xr.Read()
                            If xr.NodeType = XmlNodeType.Element AndAlso xr.LocalName = "ColumnFilter" Then
                                Dim sColumn As String = xr("Column")
                                Dim ucol As Infragistics.Win.UltraWinGrid.UltraGridColumn = Nothing
                                ' Converts the numeric text written by
                                ' grdData_AfterRowFilterChanged back to the enum.
                                Dim fltLOGOP As Infragistics.Win.UltraWinGrid.FilterLogicalOperator = CType(xr("LogicalOperator"), Infragistics.Win.UltraWinGrid.FilterLogicalOperator)
                                Dim ce As Infragistics.Win.UltraWinGrid.ColumnEnumerator = grdData.DisplayLayout.Bands(0).Columns.GetEnumerator
                                While ce.MoveNext
                                    ' Finds the column by header caption, and the last match wins.
                                    ' With no match the filter's conditions are read past and
                                    ' ignored.
                                    If sColumn = ce.Current.Header.Caption Then
                                        ucol = ce.Current
                                    End If
                                End While
                                If ucol IsNot Nothing Then
                                    Dim fltcol As Infragistics.Win.UltraWinGrid.ColumnFilter = grdData.DisplayLayout.Bands(0).ColumnFilters(ucol)
                                    fltcol.LogicalOperator = fltLOGOP
                                    Do
                                        xr.Read()
                                        If xr.NodeType = XmlNodeType.Element AndAlso xr.LocalName = "FilterCondition" Then
                                            Dim fcCompareValue As Object = xr("CompareValue")
                                            ' Restores DBNull from the "(DBNull)" marker. Every
                                            ' other compare value stays the attribute's string.
                                            If fcCompareValue = "(DBNull)" Then fcCompareValue = System.DBNull.Value
                                            Dim fcOp As Infragistics.Win.UltraWinGrid.FilterComparisionOperator = CType(xr.GetAttribute("ComparisonOperator"), Infragistics.Win.UltraWinGrid.FilterComparisionOperator)
                                            Dim fc As New Infragistics.Win.UltraWinGrid.FilterCondition(fcOp, fcCompareValue)
                                            ' Conditions are appended to those the column filter
                                            ' already holds.
                                            fltcol.FilterConditions.Add(fc)
                                        End If
                                        If xr.NodeType = XmlNodeType.EndElement AndAlso xr.LocalName = "ColumnFilter" Then Exit Do
                                    Loop While xr.NodeType <> XmlNodeType.None
                                End If
                            End If
                            If xr.NodeType = XmlNodeType.EndElement AndAlso xr.LocalName = "GridFilter" Then Exit Do
                        Loop While xr.NodeType <> XmlNodeType.None
                End Select
            End If
        Loop While xr.NodeType <> XmlNodeType.None
    End Sub
#End Region

#Region "Printing Stuff"
    ' This override allows you to print.  However, since it is overridden, the font can't be changed and new lines will *not* be created
    ' if you have word wrap turned on.
    Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean
        ' Prints one page of the list starting at ListPos. It returns True when more rows remain,
        ' so it must be called again for the next page, and False once all rows are printed.
        Dim g As Graphics = pa.Graphics
        Dim YPos As Single = pa.PrintPosition
        Dim ReturnValue As Boolean

        If YPos >= e.MarginBounds.Bottom Then
            ' ListPos is unchanged here, so the next call starts from the same row.
            ReturnValue = True          ' No room for heading.  Try again on next page
        Else
            ' The array has one more entry than there are columns, so ColPos(i + 1) is always the
            ' right edge of column i.
            Dim ColPos(grdData.DisplayLayout.Bands(0).Columns.Count) As Single
            Dim TotalWidth As Single
            Dim str As StringFormat = New StringFormat
            For i As Integer = 0 To grdData.DisplayLayout.Bands(0).Columns.Count - 1
                ColPos(i) = TotalWidth
                TotalWidth += grdData.DisplayLayout.Bands(0).Columns(i).Width
            Next
            ' Scales grid widths to the margin width. Columns of 100, 200 and 100 (total 400) on
            ' an 800-wide margin starting at 50 give a ratio of 2 and edges 50, 250, 650 and 850.
            Dim WidthRatio As Single = e.MarginBounds.Width / TotalWidth

            For i As Integer = 0 To ColPos.Length - 1
                ColPos(i) *= WidthRatio
                ColPos(i) += e.MarginBounds.Left
            Next
            TotalWidth *= WidthRatio
            ' The extra last entry was scaled from zero, so it is set here to the right edge.
            ColPos(ColPos.Length - 1) = TotalWidth + e.MarginBounds.Left

            Dim HeaderFont As Font = New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold Or FontStyle.Underline)
            str.Alignment = StringAlignment.Near
            Try
                Dim GroupByText As String = ""
                For i As Integer = 0 To grdData.DisplayLayout.Bands(0).Columns.Count - 1
                    ' Columns narrower than 10 units after scaling are left out of both the
                    ' headers and the rows.
                    If ColPos(i + 1) - ColPos(i) > 10 Then
                        GroupByText = grdData.DisplayLayout.Bands(0).Columns(i).Header.Caption
                        g.DrawString(GroupByText, HeaderFont, Brushes.Black, New RectangleF(ColPos(i), YPos, ColPos(i + 1) - ColPos(i), g.MeasureString(GroupByText, HeaderFont).Height), str)
                    End If
                Next
                If String.IsNullOrEmpty(GroupByText) = False Then
                    ' Advances by the height of the last caption drawn, measured in the regular
                    ' font.
                    YPos += g.MeasureString(GroupByText, Me.Font).Height
                End If
            Catch ex As Exception
                Dim errmsg As String = "The following exception occurred: " & ex.ToString & vbNewLine
                While ex.InnerException IsNot Nothing
                    errmsg += "--------------------------------" & vbNewLine
                    errmsg += "The following InnerException reported: " & ex.InnerException.ToString & vbNewLine
                    ex = ex.InnerException
                End While
                MsgBox(errmsg)
            End Try

            HeaderFont.Dispose()
            Dim Font As Font = New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Regular)
            str.Alignment = StringAlignment.Near

            Dim Shaded As Boolean = True
            Dim FirstRun As Boolean = True

            Try
            ' The field itself is the loop variable, so after an early Return it still holds the
            ' row that did not fit, and the next page starts there.
            For ListPos = ListPos To grdData.DisplayLayout.Rows.GetFilteredInNonGroupByRows.Length - 1
                Dim Row As UltraGridRow = grdData.DisplayLayout.Rows.GetFilteredInNonGroupByRows()(ListPos)
                Dim RowHeight As Single = 0
                For i As Integer = 0 To grdData.DisplayLayout.Bands(0).Columns.Count - 1
                    If ColPos(i + 1) - ColPos(i) > 10 Then
                        ' A row is as tall as its tallest cell text when wrapped to that column's
                        ' width.
                        RowHeight = Math.Max(RowHeight, g.MeasureString(Row.Cells(i).Text, Me.Font, CInt(ColPos(i + 1) - ColPos(i))).Height)
                    End If
                Next
                ' A row that would cross the bottom margin is moved to the next page, unless it is
                ' the first row printed in this call. That row is always printed, so each page
                ' makes progress. If it needs more than the space left, it is clipped to that
                ' space.
                If YPos + RowHeight > e.MarginBounds.Bottom Then          '  Check to see if this line will fit on the page.
                    If RowHeight < e.MarginBounds.Height - YPos Then
                        If Not FirstRun Then
                            ReturnValue = True
                            Return ReturnValue
                        End If
                    Else
                        If FirstRun Then
                            RowHeight = e.MarginBounds.Bottom - YPos
                        Else
                            ReturnValue = True
                            Return ReturnValue
                        End If
                    End If
                End If
                ' Shading alternates and starts shaded on each page, because Shaded is reset on
                ' every call.
                If pa.PrintOptions.ListItemSeparator = "Shaded" Then
                    If Shaded Then
                        g.FillRectangle(Brushes.LightGray, New RectangleF(e.MarginBounds.Left, YPos, e.MarginBounds.Right - e.MarginBounds.Left, RowHeight))
                    End If
                    Shaded = Not Shaded
                End If
                For i As Integer = 0 To grdData.DisplayLayout.Bands(0).Columns.Count - 1
                    If ColPos(i + 1) - ColPos(i) > 10 Then
                        Dim PrintText As String = Row.Cells(i).Text        ' Must limit string to ensure
                        ' Cell text is capped at 1000 characters, with an ellipsis added when the
                        ' cap was reached.
                        Dim ClippedText As String = PrintText.Substring(0, Math.Min(PrintText.Length, 1000))        ' that it doesn't overflow
                        If ClippedText.Length = 1000 Then
                            ClippedText &= "..."
                        End If
                        g.DrawString(ClippedText, Font, Brushes.Black, New RectangleF(ColPos(i), YPos, ColPos(i + 1) - ColPos(i), RowHeight), str)
                    End If
                Next
                YPos += RowHeight
                If pa.PrintOptions.ListItemSeparator = "Line" Then
                    g.DrawLine(Pens.LightGray, e.MarginBounds.Left, YPos, e.MarginBounds.Right, YPos)
                    ' The separator line takes one unit of height.
                    YPos += 1
                End If
                If YPos >= e.MarginBounds.Bottom Then
                    ' Return skips the loop's own increment, so the row just printed is counted
                    ' here.
                    ListPos += 1
                    ReturnValue = True
                    Return ReturnValue
                End If
                FirstRun = False
            Next
            Finally
                ' Runs on every exit, including the early returns for a full page.
                Font.Dispose()
                str.Dispose()
            End Try
            ' Reached only after the last row: it records where following content may start and
            ' resets ListPos for the next print job.
            pa.PrintPosition = YPos
            ListPos = 0
            ReturnValue = False
        End If

        Return ReturnValue
    End Function
#End Region
    Private Sub grdData_CellDataError(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellDataErrorEventArgs) Handles grdData.CellDataError

    End Sub

    ''' <summary>
    ''' Finds the band summary whose source is the dialog's column, keeping the last match. If one
    ''' is found, its type is stored on the matching ListColumn and its display format set;
    ''' otherwise the ListColumn's summary type is cleared.
    ''' </summary>
    Private Sub grdData_AfterSummaryDialog(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSummaryDialogEventArgs) Handles grdData.AfterSummaryDialog
        Dim FoundSettings As SummarySettings = Nothing
        For Each ss As SummarySettings In grdData.DisplayLayout.Bands(0).Summaries
            If ss.SourceColumn Is e.Column Then
                FoundSettings = ss
            End If
        Next
        If FoundSettings IsNot Nothing Then
            ' New summary added to the band
            If Columns IsNot Nothing Then
                Dim FieldToChange As IField = Nothing
                For Each lc As ListColumn In Columns
                    If lc.Field Is CType(FoundSettings.SourceColumn.PropertyDescriptor, Field).MyField Then
                        ' Stores a single type name, the last summary found, even though
                        ' SetGridColumns can restore a pipe-separated list.
                        lc.SummaryType = FoundSettings.SummaryType.ToString()
                        FieldToChange = lc.Field
                    End If
                Next
                If e.Column Is FoundSettings.SourceColumn Then
                    Dim _Cap As String = ""
                    Select Case FoundSettings.SummaryType.ToString
                        Case "Count"
                            _Cap = "C"
                        Case "Average"
                            _Cap = "A"
                        Case "Sum"
                            _Cap = "S"
                        Case "Minimum"
                            _Cap = "Min"
                        Case "Maximum"
                            _Cap = "Max"
                    End Select
                    ' Counts get no decimals or symbol and need no field precision, so the method
                    ' stops here.
                    If FoundSettings.SummaryType.ToString = "Count" Then
                        FoundSettings.DisplayFormat = _Cap & ": {0:#,##0}"
                        Exit Sub
                    End If
                    Dim _Digits As String = "".PadLeft(FieldToChange.PrecisionRight, "0"c)
                    Dim NFI As Globalization.NumberFormatInfo = Globalization.NumberFormatInfo.CurrentInfo
                    If e.Column.Style = ColumnStyle.[Double] Then
                        ' Double-styled columns get two fixed decimals here, for example "A:
                        ' {0:#,##0.00}", whatever the field's precision.
                        FoundSettings.DisplayFormat = _Cap & ": {0:#,##0.00}"
                    ElseIf e.Column.Style = ColumnStyle.[Integer] Then
                        FoundSettings.DisplayFormat = _Cap & ": {0:#,##0}"
                    ElseIf e.Column.Style = ColumnStyle.Currency Then
                        ' Currency follows the field's precision with the symbol first. Precision
                        ' 2 with "$" gives "S: {0:$#,##0.00}".
                        FoundSettings.DisplayFormat = _Cap & ": {0:" & NFI.CurrencySymbol & "#,##0" & If(FieldToChange.PrecisionRight > 0, ".", "") & _Digits & "}"
                    Else
                        FoundSettings.DisplayFormat = _Cap & ": {0:#,##0}"
                    End If
                End If
            End If
        Else
            ' summary removed from band
            If Columns IsNot Nothing Then
                For Each lc As ListColumn In Columns
                    ' An empty summary type is treated by SetGridColumns as no summary when the
                    ' grid is next rebuilt.
                    If lc.Field Is CType(e.Column.PropertyDescriptor, Field).MyField Then lc.SummaryType = ""
                Next
            End If
        End If
    End Sub
End Class
