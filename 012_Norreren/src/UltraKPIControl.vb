' Shows a panel's KPIs as a grid with one row per key and one decimal column per chosen KPI, and
' stores which KPIs it shows. Deserialization picks the KPIs by name from the panel component and
' keeps their widths and the saved sort. RefreshDisplay then calls each KPI's handler and builds a
' DataTable from the returned values. It binds the table to grdList, applies the saved sort and
' formats currency columns. The sort fields are shared state: deserialization and AfterSortChange
' set them, and RefreshDisplay reads them. An Excel export button is added to the parent panel's
' header when the parent changes and removed on Close.
Imports EVTAVIK.Dash.Components
Imports System.Xml
Imports System.Globalization
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

Public Class UltraKPIControl
    Inherits BaseDisplayStyle

#Region "Private Members"
    Private _KPIs As New List(Of KPI)
    Private _FirstColumnWidth As Integer
    Private SortColumn As String
    Private SortDirection As String
#End Region

#Region "Public Interface"
    Public Overrides ReadOnly Property StyleType() As String
        Get
            Return "KPI"
        End Get
    End Property

    Public Overrides ReadOnly Property StyleName() As String
        Get
            Return "KPIControl"
        End Get
    End Property

    Public ReadOnly Property List() As UltraGrid
        Get
            Return grdList
        End Get
    End Property

    Public Overrides ReadOnly Property PropertiesControl() As System.Windows.Forms.Control
        Get
            ' Builds a new properties control on every read and loads its items before returning
            ' it.
            Dim kpiproperty As New KPIPropertiesControl(Me, Component)
            kpiproperty.LoadItems()
            Return kpiproperty
        End Get
    End Property

    Public Property KPIs() As List(Of KPI)
        Get
            Return _KPIs
        End Get
        Set(ByVal value As List(Of KPI))
            _KPIs = value
        End Set
    End Property

    Public Property FirstColumnWidth() As Integer
        Get
            ' A stored width of zero counts as unset, so the getter replaces it with 100 and keeps
            ' that value.
            If _FirstColumnWidth = 0 Then
                _FirstColumnWidth = 100
            End If
            Return _FirstColumnWidth
        End Get
        Set(ByVal value As Integer)
            _FirstColumnWidth = value
        End Set
    End Property
#End Region

#Region "Overridden Functions"
    Public Overrides Function IsDisplayStyleAllowed(ByVal Panel As BasePanel) As Boolean
        ' The style is offered only when the panel has a component whose KPI list has at least one
        ' entry.
        If Panel.Component IsNot Nothing AndAlso Panel.Component.KPIs IsNot Nothing Then
            If Panel.Component.KPIs.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        MyBase.InnerSerialize(xw)

        'begin the display style information
        xw.WriteStartElement("KPI")

        'save the sort options
        Dim sortedColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn = Nothing
        ' When several columns are sorted, the loop leaves the last one, so only that column's
        ' caption and direction are saved.
        For Each column As Infragistics.Win.UltraWinGrid.UltraGridColumn In grdList.DisplayLayout.Bands(0).SortedColumns
            sortedColumn = column
        Next
        If sortedColumn IsNot Nothing Then
            xw.WriteAttributeString("SortColumn", sortedColumn.Header.Caption)
            ' SortIndicator.ToString gives the enum name, such as "Descending". RefreshDisplay
            ' compares against that exact text.
            xw.WriteAttributeString("SortOrder", sortedColumn.SortIndicator.ToString)
        End If

        'serialize each component that is displayed in this list
        For Each kpi As KPI In KPIs
            xw.WriteStartElement("KPIItem")
            xw.WriteAttributeString("Name", kpi.Name)
            ' The width is written as an attribute string. InnerDeserialize applies it back only
            ' if it reads as numeric.
            xw.WriteAttributeString("Width", kpi.ColumnWidth)
            xw.WriteEndElement()
        Next

        'end the display style information
        xw.WriteEndElement()
    End Sub

    Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)
        MyBase.InnerDeserialize(reader)

        ' The reader must already be on the KPI element, because the sort attributes are read from
        ' the current node before it moves on.
        If reader.NodeType = XmlNodeType.Element AndAlso reader.LocalName = "KPI" Then

            'get the sort options of the grid
            SortColumn = reader("SortColumn")
            SortDirection = reader("SortOrder")

            ' Reads forward until the KPI element closes or an empty element named KPI or
            ' DisplayStyle is reached. Each KPIItem is handled as it passes.
            Do
                reader.Read()
                If reader.NodeType = XmlNodeType.Element Then ' Means Found Element Node
                    Select Case reader.LocalName
                        Case "KPIItem"

                            Dim name As String = reader("Name")
                            Dim width As String = reader("Width")

                            If Me.Component IsNot Nothing AndAlso Component.KPIs IsNot Nothing Then

                                For Each kpi As KPI In Component.KPIs
                                    ' Matching is by name against the component's KPIs. Every
                                    ' component KPI with that name is appended to whatever KPIs
                                    ' already holds. A name with no match is ignored.
                                    If name = kpi.Name Then
                                        If IsNumeric(width) Then kpi.ColumnWidth = CInt(width)
                                        KPIs.Add(kpi)
                                    End If
                                Next
                            End If
                    End Select
                End If
            Loop Until (reader.NodeType = XmlNodeType.EndElement OrElse reader.IsEmptyElement) AndAlso _
                (reader.LocalName = "KPI" OrElse reader.LocalName = "DisplayStyle")
        End If
    End Sub

    Public Overrides Sub RefreshDisplay(ByVal Components As System.Collections.ICollection)
        MyBase.RefreshDisplay(Components)

        Try
            If Components IsNot Nothing Then

                'set the first column width
                Me.FirstColumnWidth = Me.FirstColumnWidth

                'create the datatable for the datasource
                Dim datasource As New DataTable
                datasource.Columns.Add("Name", GetType(String))

                'loop through each kpi and generate the kpis value.                
                'then we transpose it into a datatable for the datasource
                Dim kpivaluemapping As New Dictionary(Of String, Dictionary(Of String, String))
                For Each kpi As KPI In KPIs
                    ' Each KPI name becomes a column name, so the names in KPIs must be distinct
                    ' from each other and from "Name".
                    datasource.Columns.Add(kpi.Name, GetType(Decimal))
                    ' The handler is called with no sender and only the KPI name. It returns a map
                    ' from row key to value for that KPI.
                    Dim kpireturnset As KPI.KPIReturnSet = kpi.Handler.Invoke(Nothing, New KPI.KPIEventHandlerEventArgs(kpi.Name, Nothing, Nothing))
                    For Each kpikey As String In kpireturnset.KPIValue.Keys
                        ' This turns per-KPI results into per-key rows. For example, if A returns
                        ' East=5 and West=3 and B returns East=2, the rows become East {A=5, B=2}
                        ' and West {A=3}.
                        If Not kpivaluemapping.ContainsKey(kpikey) Then
                            Dim temp As New Dictionary(Of String, String)
                            ' The placeholder 0 is stored as the string "0" and is overwritten on
                            ' the next line.
                            temp.Add(kpi.Name, 0)
                            kpivaluemapping.Add(kpikey, temp)
                        ElseIf Not kpivaluemapping(kpikey).ContainsKey(kpi.Name) Then
                            kpivaluemapping(kpikey).Add(kpi.Name, 0)
                        End If
                        kpivaluemapping(kpikey)(kpi.Name) = kpireturnset.KPIValue(kpikey)
                    Next
                Next

                'now assign all of the values to the datatable and the listview
                For Each columnheader As String In kpivaluemapping.Keys
                    Dim item As New ListViewItem(columnheader)
                    Dim newrow As DataRow = datasource.NewRow
                    newrow(0) = columnheader
                    ' Only KPIs that reported this key get a cell. In the example, West's B cell
                    ' stays DBNull.
                    For Each subitemkey As String In kpivaluemapping(columnheader).Keys
                        Dim subitemvalue As String = kpivaluemapping(columnheader)(subitemkey)
                        ' An empty value becomes 0 so that the Decimal column can accept it.
                        If subitemvalue = "" Then subitemvalue = 0
                        newrow(subitemkey) = subitemvalue
                        item.SubItems.Add(subitemvalue)
                    Next
                    datasource.Rows.Add(newrow)
                Next

                'assign the datasource to the grid
                If grdList IsNot Nothing Then
                    ' Clearing the data source before assigning the new table makes the grid
                    ' rebind and rebuild the band's columns. The loop below then works on those
                    ' fresh columns.
                    grdList.DataSource = Nothing
                    grdList.DataSource = datasource
                    For Each column As UltraGridColumn In grdList.DisplayLayout.Bands(0).Columns
                        'Sort the grid on the column sort column found in the definition file
                        If column.Header.Caption = Me.SortColumn Then
                            ' The saved sort is matched by header caption. The direction is
                            ' descending only for the text "Descending"; any other value,
                            ' including none, sorts ascending.
                            grdList.DisplayLayout.Bands(0).SortedColumns.Add(column, _
                                                                             Me.SortDirection = "Descending", False)
                        End If

                        ' The "Name" column, and any caption that isn't a KPI name, returns
                        ' Nothing and keeps default formatting.
                        Dim kpi As KPI = FindKPI(column.Header.Caption)
                        If kpi IsNot Nothing AndAlso kpi.IsCurrency Then
                            'set the currency format if this column contains currency
                            Dim currencyFormat As NumberFormatInfo = NumberFormatInfo.CurrentInfo

                            ' Pattern 0 puts the symbol before the number with no space, 1 after
                            ' it with no space, 2 before it with a space, and 3 after it with a
                            ' space. For example, in en-US this gives "$#,##0". None of these
                            ' formats shows decimal places.
                            If currencyFormat.CurrencyPositivePattern = 0 Then
                                column.Format = currencyFormat.CurrencySymbol & "#,##0"
                            ElseIf currencyFormat.CurrencyPositivePattern = 1 Then
                                column.Format = "#,##0" & currencyFormat.CurrencySymbol
                            ElseIf currencyFormat.CurrencyPositivePattern = 2 Then
                                column.Format = currencyFormat.CurrencySymbol & " #,##0"
                            ElseIf currencyFormat.CurrencyPositivePattern = 3 Then
                                column.Format = "#,##0 " & currencyFormat.CurrencySymbol
                            End If

                            'right align the cell and its header
                            column.CellAppearance.TextHAlign = HAlign.Right
                            column.Header.Appearance.TextHAlign = HAlign.Right

                            'display the cell as currency
                            column.Style = ColumnStyle.Currency
                        End If
                    Next
                End If
            End If
        Catch e As ObjectDisposedException
            'there was an error..just continue
        End Try
        
    End Sub

    Private Function FindKPI(ByVal Name As String) As KPI
        For Each kpi As KPI In KPIs
            If kpi.Name = Name Then Return kpi
        Next
        Return Nothing
    End Function
#End Region

#Region "UI Functions"
    ''' <summary>
    ''' Adds the export button each time the parent changes and a parent panel exists.
    ''' </summary>
    Private Sub KPIControl_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        If Me.ParentPanel IsNot Nothing Then
            Me.ParentPanel.AddButtonToHeader("ExportToExcel", "Export To Excel", My.Resources.ExcelExport, AddressOf ExportToExcel_Click)
        End If
    End Sub

    Private Sub ExportToExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Export this grid to excel
        Dim exporter As New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
        Using filedialog As New SaveFileDialog
        filedialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        ' The suggested file name comes from the panel title, for example "Sales Export.xls".
        filedialog.FileName = Me.ParentPanel.Title & " Export.xls"
        filedialog.Filter = "(*.xls)|*.xls"
        If filedialog.ShowDialog = DialogResult.OK Then
            Try
                exporter.Export(grdList, filedialog.FileName)
                Process.Start(filedialog.FileName)
            Catch ex As System.IO.IOException
                ' A file held open elsewhere is logged at info level with advice to the user.
                ' Other IO errors are logged as errors.
                If ex.Message.Contains("being used by another process") Then
                    Logging.WriteToLog("The file is already open by another program.  Make sure that the file is closed and try again.", _
                               Logging.DiagnosticLevel.InfoLog, ex)
                Else
                    Logging.WriteToLog("There was an unexpected error creating the excel spreadsheet.", _
                               Logging.DiagnosticLevel.ErrorLog, ex)
                End If
            Catch ex As Exception
                Logging.WriteToLog("There was an error exporting the data to excel.", _
                           Logging.DiagnosticLevel.ErrorLog, ex)
            End Try
        End If
        End Using
    End Sub

    Public Overrides Sub Close()
        MyBase.Close()
        If ParentPanel IsNot Nothing Then
            ' Passes the same key and handler that the ParentChanged handler used to add the
            ' button.
            ParentPanel.RemoveHeaderButton("ExportToExcel", AddressOf ExportToExcel_Click)
        End If
    End Sub

    Private Sub grdList_AfterSortChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BandEventArgs) Handles grdList.AfterSortChange
        ' Keeps the last sorted column in SortColumn and SortDirection so the next RefreshDisplay
        ' sorts the same way. When no column is sorted, the previous values stay.
        For Each column As Infragistics.Win.UltraWinGrid.UltraGridColumn In grdList.DisplayLayout.Bands(0).SortedColumns
            SortColumn = column.Header.Caption
            SortDirection = column.SortIndicator.ToString
        Next
    End Sub
#End Region


End Class

''' <summary>
''' Describes a list column bound either to an IField or to a PropertyDescriptor. Each constructor
''' sets only one of the two.
''' </summary>
Public Class ListColumn
    Public Field As IField
    Public PropertyDescriptor As System.ComponentModel.PropertyDescriptor
    Public Width As Integer
    ''' <summary>
    ''' Stays 0 unless a SortIndicator constructor is used.
    ''' </summary>
    Public SortIndicator As Integer
    ''' <summary>
    ''' Stays "None" unless a SummaryType constructor is used.
    ''' </summary>
    Public SummaryType As String = "None"

    Public Sub New(ByVal Field As IField, ByVal Width As Integer)
        ' Chains to the SortIndicator constructor with 0, so SummaryType keeps "None".
        Me.New(Field, Width, 0)
    End Sub
    Public Sub New(ByVal Field As IField, ByVal Width As Integer, ByVal SortIndicator As Integer)
        Me.Field = Field
        Me.Width = Width
        Me.SortIndicator = SortIndicator
    End Sub
    ''' <summary>
    ''' The SummaryType overloads leave SortIndicator at 0. The SortIndicator overloads leave
    ''' SummaryType at "None".
    ''' </summary>
    Public Sub New(ByVal Field As IField, ByVal Width As Integer, ByVal SummaryType As String)
        Me.Field = Field
        Me.Width = Width
        Me.SummaryType = SummaryType
    End Sub
    Public Sub New(ByVal pd As System.ComponentModel.PropertyDescriptor, ByVal Width As Integer, ByVal SortIndicator As Integer)
        PropertyDescriptor = pd
        Me.Width = Width
        Me.SortIndicator = SortIndicator
    End Sub
    Public Sub New(ByVal pd As System.ComponentModel.PropertyDescriptor, ByVal Width As Integer, ByVal SummaryType As String)
        PropertyDescriptor = pd
        Me.Width = Width
        Me.SummaryType = SummaryType
    End Sub
End Class
