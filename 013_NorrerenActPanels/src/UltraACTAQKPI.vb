' Displays an advanced-query result as a KPI pivot grid and opens a filtered list panel when a
' cell is double-clicked. RefreshDisplay takes the table behind the first supplied DataRow, pivots
' it with GetNewDataTable and binds it through a BindingListView whose descriptors it builds
' column by column. GroupByFields holds the first NumKPIFields deserialized column fields, and
' Field1, Field2 and the double-click handler read it by position, so deserialization must fill it
' before a refresh. The sort is read from the live grid when saving, kept in _SortColumn and
' _SortOrder when loading, and reapplied after binding.
Imports Act.Framework
Imports Norreren.QueryFramework
Imports Norreren.AdvancedQuery
Imports TeldaFen
Imports System.ComponentModel
Imports System.Data.DataTable
Imports System.Text

Imports System.Xml

Imports Act.UI
Imports Act.Shared
Imports Act.Shared.Collections

''' <summary>
''' KPI display style that inherits grdData, Columns, NumKPIFields and FunctionType from its base
''' and drives them from here.
''' </summary>
Public Class UltraACTAQKPI
    Inherits Norreren.UltraAQKPI


#Region "Group By Fields"

    ''' <summary>
    ''' Fields the KPI groups by, in order: index 0 is the row field, and index 1, used only when
    ''' NumKPIFields is 2, is the column field. InnerDeserialize fills it from the first
    ''' NumKPIFields saved columns.
    ''' </summary>
    Private _GroupByFields As List(Of OLEDBField)
    Public Property GroupByFields() As List(Of OLEDBField)
        Get
            Return _GroupByFields
        End Get
        Set(ByVal value As List(Of OLEDBField))
            _GroupByFields = value
        End Set
    End Property

#End Region


#Region "New()"
    Public Sub New()
        MyBase.New()

        ' Starting with an empty list gives Field1 and the deserializer a list to work on; Field1
        ' still fails until a field has been added.
        GroupByFields = New List(Of OLEDBField)
    End Sub

#End Region


#Region "Properties"

    Public Overrides ReadOnly Property StyleType() As String
        Get
            Return "KPI"
        End Get
    End Property

    Public Overrides ReadOnly Property StyleName() As String
        Get
            Return "ACTList"
        End Get
    End Property

    ''' <summary>
    ''' Name of this class's own element: InnerSerialize writes it, and InnerDeserialize checks for
    ''' it on entry and stops reading when its end is reached.
    ''' </summary>
    Protected ReadOnly Property SerializedElementName() As String
        Get
            Return "AQKPIList"
        End Get
    End Property

#Region "Grid Columns"

    ''' <summary>
    ''' True for Date, DateTime or Time; otherwise the function reaches its end and returns the
    ''' Boolean default False. RefreshDisplay uses it to pick a date descriptor for the first grid
    ''' column.
    ''' </summary>
    Private Function IsField1DateField() As Boolean
        If (Field1.DataType = Norreren.IField.DataTypes.Date OrElse Field1.DataType = Norreren.IField.DataTypes.DateTime OrElse Field1.DataType = Norreren.IField.DataTypes.Time) Then
            Return True
        End If
    End Function

#End Region

#End Region


    ''' <summary>
    ''' Allowed only when Globals.IsVersionAllowed holds and the panel's component is one of the
    ''' nine advanced-query component types; anything else, including a panel with no component,
    ''' falls through to False.
    ''' </summary>
    Public Overrides Function IsDisplayStyleAllowed(ByVal Panel As BasePanel) As Boolean
        If Globals.IsVersionAllowed AndAlso Not Panel.Component Is Nothing Then
            Select Case DirectCast(Panel.Component, BaseACTComponent).ComponentType
                Case Globals.ComponentTypes.ActivityAdvancedQuery, Globals.ComponentTypes.ContactAdvancedQuery, Globals.ComponentTypes.CompanyAdvancedQuery, _
                Globals.ComponentTypes.GroupAdvancedQuery, Globals.ComponentTypes.OpportunityAdvancedQuery, Globals.ComponentTypes.HistoryAdvancedQuery, _
                Globals.ComponentTypes.NoteAdvancedQuery, Globals.ComponentTypes.CustomSubEntityAdvancedQuery, Globals.ComponentTypes.ProductAdvancedQuery
                    Return True
            End Select
        End If

        Return False
    End Function

    Public Overrides ReadOnly Property PropertiesControl() As System.Windows.Forms.Control
        Get
            ' A new properties control is created on every read, bound to this style and its
            ' component.
            Return New UltraAQKPIPropertiesControl(Me, Me.Component)
        End Get
    End Property


    Public ReadOnly Property Field1() As OLEDBField
        Get
            ' Throws if GroupByFields is empty, so it is usable only after deserialization or
            ' setup has added a field.
            Return GroupByFields(0)
        End Get
    End Property


    Public ReadOnly Property Field2() As OLEDBField
        Get
            ' Only a two-field KPI has a column field; with one field the second pivot dimension
            ' is FunctionType, and this returns Nothing.
            If MyBase.NumKPIFields = 2 Then
                Return GroupByFields(1)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' The getter reads the live grid, not _SortColumn: it returns the index of the first sorted
    ''' column in band 0 that is not a group-by column, or -1. The setter stores only into
    ''' _SortColumn, which RefreshDisplay applies on its next bind, so a set value is not seen by
    ''' the getter until then.
    ''' </summary>
    Protected Property SortColumn() As Integer
        Get
            If grdData.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                For Each ultColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn In grdData.DisplayLayout.Bands(0).SortedColumns
                    If ultColumn.IsGroupByColumn = False Then
                        Return ultColumn.Index
                    End If
                Next
            End If

            Return -1
        End Get
        Set(ByVal Value As Integer)
            _SortColumn = Value
        End Set
    End Property

    ''' <summary>
    ''' Same split as SortColumn: the getter reports the indicator of the first non-group-by sorted
    ''' column, and the setter only records _SortOrder for the next RefreshDisplay. When nothing
    ''' qualifies, the getter ends without a Return and yields the enum's default value.
    ''' </summary>
    Protected Property SortOrder() As Infragistics.Win.UltraWinGrid.SortIndicator
        Get
            If grdData.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                For Each ultColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn In grdData.DisplayLayout.Bands(0).SortedColumns
                    If ultColumn.IsGroupByColumn = False Then
                        Return ultColumn.SortIndicator
                    End If
                Next
            End If

        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinGrid.SortIndicator)
            _SortOrder = Value
        End Set
    End Property

#Region "(De)serialization"

    ''' <summary>
    ''' Writes the base state first, then an AQKPIList element holding the sort, child list id,
    ''' field count, function type, one Column element per column that has a field, and one GroupBy
    ''' element per grouped grid column. InnerDeserialize reads these back in the same element
    ''' order, so the two must change together.
    ''' </summary>
    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        MyBase.InnerSerialize(xw)

        'add in section for this class' serialization
        xw.WriteStartElement(SerializedElementName)
        'sort
        xw.WriteAttributeString("SortColumn", SortColumn())
        ' These attributes are restored only when their text is numeric; otherwise the saved sort
        ' stays at -1.
        xw.WriteAttributeString("SortOrder", SortOrder())
        xw.WriteAttributeString("ChildListId", Me.ChildListId)
        xw.WriteAttributeString("NumKPIFields", MyBase.NumKPIFields.ToString)
        xw.WriteAttributeString("FunctionType", MyBase.FunctionType)
        'grid
        'columns
        '<Column Width="xxx"><Field>[Field XML]</Field></Column>
        '<Column GroupBy="(True|False)"><Field>[Field XML]</Field></Column>
        If Not MyBase.Columns Is Nothing AndAlso MyBase.Columns.Count > 0 Then
            If Not MyBase.Columns Is Nothing AndAlso MyBase.Columns.Count > 0 Then
                For Each lstColumn As ListColumn In MyBase.Columns
                    If Not lstColumn.Field Is Nothing Then
                        xw.WriteStartElement("Column")
                        ' Width is written per column. SummaryType is always "None" here, and the
                        ' deserializer passes it to ListColumn unchanged.
                        xw.WriteAttributeString("Width", lstColumn.Width)
                        xw.WriteAttributeString("SummaryType", "None")
                        'add:field
                        xw.WriteStartElement("Field")
                        lstColumn.Field.Serialize(xw)
                        xw.WriteEndElement()
                        xw.WriteEndElement()
                    End If
                Next
            End If

            'write out which columns are grouped by
            For Each ultColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn In grdData.DisplayLayout.Bands(0).SortedColumns
                ' Only grouped columns of band 0 are written. The DirectCast throws if a grouped
                ' column's property descriptor is not a Field.
                If ultColumn.IsGroupByColumn Then
                    xw.WriteStartElement("GroupBy")
                    xw.WriteAttributeString("Sort", ultColumn.SortIndicator)
                    xw.WriteStartElement("Field")
                    DirectCast(ultColumn.PropertyDescriptor, Field).MyField.Serialize(xw)
                    xw.WriteEndElement()
                    xw.WriteEndElement()
                End If
            Next
        End If


        xw.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Columns and GroupByFields are reset before reading, so a reader not positioned on an
    ''' AQKPIList element leaves both empty once the base state is restored.
    ''' </summary>
    Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)

        MyBase.InnerDeserialize(reader)

        _Columns = New List(Of ListColumn)
        GroupByFields = New List(Of OLEDBField)


        If reader.NodeType = XmlNodeType.Element AndAlso reader.LocalName = SerializedElementName Then

            Dim strSortColumn As String = reader.Item("SortColumn")
            Dim strSortOrder As String = reader.Item("SortOrder")

            Dim strNumKPIFields As String = reader.Item("NumKPIFields")
            Dim strFunctionType As String = reader.Item("FunctionType")

            Me.ChildListId = reader.Item("ChildListId")
            ' A missing ChildListId becomes an empty string, which the double-click handler treats
            ' as having no child panel yet.
            If Me.ChildListId Is Nothing Then
                Me.ChildListId = ""
            End If

            ' A missing or non-numeric count falls back to one group-by field. FunctionType keeps
            ' its current value when the attribute is absent or empty.
            If IsNumeric(strNumKPIFields) Then
                MyBase.NumKPIFields = CInt(strNumKPIFields)
            Else
                MyBase.NumKPIFields = 1
            End If
            If Not String.IsNullOrEmpty(strFunctionType) Then
                MyBase.FunctionType = strFunctionType
            End If

            If IsNumeric(strSortColumn) Then
                Me.SortColumn = CInt(strSortColumn)
            End If

            If IsNumeric(strSortOrder) Then
                Me.SortOrder = CInt(strSortOrder)
            End If

            'we always have columns
            If Not reader.IsEmptyElement Then
                ' columnIndex counts every Column element, even one whose field fails to
                ' deserialize, so with NumKPIFields 2 the first two Column elements decide the
                ' group-by fields. Example: columns Region, Status and Amount give GroupByFields
                ' Region and Status, and all three go into Columns.
                Dim columnIndex As Integer = 0

                ' Reads node by node until the end of the AQKPIList element, or of an enclosing
                ' DisplayStyle element, is reached.
                While True
                    reader.Read()
                    If reader.NodeType = XmlNodeType.Element Then
                        Select Case reader.LocalName
                            Case "Column"
                                columnIndex += 1

                                Dim width As Integer = CInt(reader.Item("Width"))
                                Dim strColumnSummaryType As String = reader.Item("SummaryType")

                                While True
                                    reader.Read()
                                    If reader.NodeType = XmlNodeType.Element Then
                                        Select Case reader.LocalName
                                            Case "Field"
                                                ' The component turns the Field subtree into a
                                                ' field. A Nothing result skips the column, but
                                                ' columnIndex has already advanced.
                                                Dim fld As IField = DirectCast(Component.DeserializeField(reader), IField)
                                                If Not fld Is Nothing Then
                                                    _Columns.Add(New ListColumn(fld, width, strColumnSummaryType))
                                                    If columnIndex <= MyBase.NumKPIFields Then
                                                        GroupByFields.Add(DirectCast(fld, OLEDBField))
                                                    End If
                                                End If
                                        End Select
                                    End If
                                    'if empty Column node
                                    If (reader.NodeType = XmlNodeType.EndElement OrElse reader.IsEmptyElement) AndAlso (reader.LocalName = "ACTFieldDescriptor" OrElse reader.LocalName = "Column") Then
                                        ' Leaves the inner loop at the end of the Column or of the
                                        ' field descriptor, or on an empty one of these, so the
                                        ' outer loop resumes at the next sibling.
                                        Exit While
                                    End If
                                    'if empty Field node
                                    If (reader.NodeType = XmlNodeType.EndElement OrElse reader.IsEmptyElement) AndAlso reader.LocalName = "Field" Then
                                        ' An empty or closed Field element also ends this Column.
                                        Exit While
                                    End If
                                End While

                            Case "GroupBy"
                                '<GroupBy Sort="{0,1,2}">[Field XML]</GroupBy>

                                Dim sort As Integer = CInt(reader.Item("Sort"))

                                ' Each GroupBy element is consumed up to its end so that the outer
                                ' loop continues at the following element.
                                While True
                                    reader.Read()
                                    If reader.NodeType = XmlNodeType.Element Then
                                        Select Case reader.LocalName
                                            Case "Field"
                                                Dim fld As IField = DirectCast(Component.DeserializeField(reader), IField)
                                        End Select
                                    End If
                                    'if empty GroupBy node
                                    If (reader.NodeType = XmlNodeType.EndElement OrElse reader.IsEmptyElement) AndAlso (reader.LocalName = "ACTFieldDescriptor" OrElse reader.LocalName = "GroupBy" OrElse reader.LocalName = "Field") Then
                                        Exit While
                                    End If
                                End While
                        End Select
                    End If

                    If (reader.NodeType = XmlNodeType.EndElement OrElse reader.IsEmptyElement) AndAlso (reader.LocalName = SerializedElementName OrElse reader.LocalName = "DisplayStyle") Then
                        Exit While
                    End If
                End While
            End If

        End If

    End Sub

    ''' <summary>
    ''' Overridable hook whose base version yields no field.
    ''' </summary>
    Protected Overridable Function DeserializeField(ByVal reader As XmlReader) As IField

        Return Nothing

    End Function
#End Region

    ''' <summary>
    ''' Rebuilds the grid from scratch: it clears the grid, pivots the source rows, builds column
    ''' descriptors, loads the rows, then restores widths and sort and lets the base set up the
    ''' columns.
    ''' </summary>
    Public Overrides Sub RefreshDisplay(ByVal Components As System.Collections.ICollection)
        MyBase.RefreshDisplay(Components)

        ' Clearing the grid and setting the status are wrapped in a Try, so a failure there does
        ' not stop the rebuild.
        Try
            ParentPanel.StatusText = "No Data to Display"
            grdData.DataSource = Nothing
            grdData.DataBind()
        Catch
        End Try

        ' Nothing is shown unless there are rows, saved columns and at least one group-by field;
        ' otherwise the grid stays empty under "No Data to Display".
        If Not (Components Is Nothing OrElse Components.Count = 0 OrElse Me.Columns Is Nothing OrElse Me.Columns.Count = 0 OrElse MyBase.NumKPIFields = 0) Then

            ' Components must be an ArrayList whose first item is a DataRow, and the pivot reads
            ' every row of that row's Table rather than the collection itself.
            Dim dtSource As DataTable = DirectCast(CType(Components, ArrayList)(0), System.Data.DataRow).Table

            ParentPanel.StatusText = "Translating data"
            Dim dtData As DataTable = GetNewDataTable(dtSource)


            ParentPanel.StatusText = "Setting Columns"

            Dim iColumn As Integer = 0

            Dim blv As New BindingListView(Of Object)


            ' Descriptors are added in the pivot table's column order: the first column holds the
            ' Field1 value as date or text, and every later column is numeric.
            For Each dc As DataColumn In dtData.Columns
                iColumn += 1
                If iColumn = 1 Then

                    If IsField1DateField() Then
                        blv.GetItemProperties(Nothing).Add(New Field(New CustomDateField(dc.ColumnName, Field1.DataType), "", Nothing))
                    Else
                        blv.GetItemProperties(Nothing).Add(New Field(New CustomTextField(dc.ColumnName), "", Nothing))
                    End If

                Else
                    ' For Count the values are plain numbers. Otherwise they take the data type of
                    ' Columns(NumKPIFields), the first saved column after the group-by fields.
                    ' Example: with NumKPIFields 2 and columns Region, Status and Amount,
                    ' Columns(2) is Amount.
                    If Me.FunctionType() = "Count" Then
                        blv.GetItemProperties(Nothing).Add(New Field(New CustomNumberField(dc.ColumnName, Norreren.IField.DataTypes.Numeric), "", Nothing))
                    Else
                        Dim fldField As IField = Me.Columns(MyBase.NumKPIFields).Field
                        blv.GetItemProperties(Nothing).Add(New Field(New CustomNumberField(dc.ColumnName, fldField.DataType), "", Nothing))
                    End If
                End If

            Next

            Try


                'load data into collection
                Dim lngLoadCount As Long = 0
                ParentPanel.ShowProgressBar(True)
                ' The progress maximum is the source component count, while the loop walks the
                ' pivoted rows and updates the bar on every fifth row.
                ParentPanel.SetProgressBarMax(Components.Count)
                ParentPanel.SetProgressBarValue(CInt(lngLoadCount))
                For Each dr As DataRow In dtData.Rows
                    blv.Add(dr)

                    lngLoadCount += 1
                    If lngLoadCount Mod 5 = 0 Then
                        ParentPanel.SetProgressBarValue(CInt(lngLoadCount))
                    End If
                Next

                ParentPanel.StatusText = "Preparing View"

                ' Binding the BindingListView makes the grid build its band-0 columns from the
                ' descriptors added above.
                grdData.DataSource = blv
                grdData.DataBind()
                For Each ultColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn In grdData.DisplayLayout.Bands(0).Columns

                    For Each lstColumn As ListColumn In MyBase.Columns
                        ' A saved width is applied only when the descriptor's field is the same
                        ' object as a saved column's field.
                        If lstColumn.Field Is DirectCast(ultColumn.PropertyDescriptor, Field).MyField Then
                            ultColumn.Width = lstColumn.Width
                        End If
                    Next

                    ' _SortColumn is -1 when nothing was restored, and -1 matches no column index.
                    If ultColumn.Index = _SortColumn Then
                        'the correct syntax
                        ultColumn.Band.SortedColumns.Add(ultColumn.Key, (_SortOrder = Infragistics.Win.UltraWinGrid.SortIndicator.Descending), False)
                        ultColumn.SortComparer = New PropertyComparer(DirectCast(ultColumn.PropertyDescriptor, Field), CType(_SortOrder = Infragistics.Win.UltraWinGrid.SortIndicator.Descending, System.ComponentModel.ListSortDirection))
                    End If
                Next

                MyBase.SetGridColumns()

            Catch ex As Exception
                ' Any exception while loading, binding or setting up columns is logged at info
                ' level, and the method goes on to the sort and progress cleanup.
                Logging.WriteToLog("Error loading data into collection", Logging.DiagnosticLevel.InfoLog, ex)
            End Try

            ' The sort is applied again outside the Try, guarded so that a saved index at or
            ' beyond the band's column count is ignored.
            If grdData.DisplayLayout.Bands.All.Length > 0 AndAlso _SortColumn >= 0 AndAlso grdData.DisplayLayout.Bands(0).Columns.All.Length > _SortColumn Then
                grdData.DisplayLayout.Bands(0).SortedColumns.Add(grdData.DisplayLayout.Bands(0).Columns(_SortColumn), _SortOrder = Infragistics.Win.UltraWinGrid.SortIndicator.Descending)
            End If
            ' Hiding the progress bar and clearing the status are best effort.
            Try
                ParentPanel.ShowProgressBar(False)
                ParentPanel.StatusText = ""
            Catch
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Pivots the source rows. Column 0 is the row key (Field1). With one KPI field, column 1 is
    ''' the value and the single value column is named after FunctionType. With two fields, column 1
    ''' is the column key, column 2 is the value, and a Total column is added. Example: (East, Open,
    ''' 3), (East, Closed, 2) and (West, Open, 5) give columns Field1, Open, Closed and Total, with
    ''' rows East 3/2/5 and West 5/empty/5.
    ''' </summary>
    Private Function GetNewDataTable(ByVal DataTable As DataTable) As DataTable

        Dim dtDataTable As New DataTable

        dtDataTable.Columns.Add(Field1.DisplayName)

        ' The outer key is the Field1 text and the inner key is the column name. SortedDictionary
        ' orders rows by the key's text under the default string comparer, so dates sort by their
        ' string form rather than by date value.
        Dim dtAllData As New SortedDictionary(Of String, SortedDictionary(Of String, Decimal))

        For Each dr As DataRow In DataTable.Rows
            Dim strField1 As String = GetValue(dr, 0)
            ' Date and DateTime keys, but not Time keys, are normalised: a null or empty value
            ' becomes Blank, and any other value is parsed with AssumeUniversal and turned back
            ' into text.
            If Field1.DataType = Norreren.IField.DataTypes.Date OrElse Field1.DataType = Norreren.IField.DataTypes.DateTime Then
                If dr.Item(0) Is DBNull.Value OrElse dr.Item(0).ToString = "" Then
                    strField1 = "Blank"
                ElseIf Not strField1 = "Blank" Then
                    strField1 = DateTime.Parse(strField1, Nothing, System.Globalization.DateTimeStyles.AssumeUniversal)
                End If
            End If

            Dim strField2 As String
            Dim decKPI As Decimal
            If MyBase.NumKPIFields = 1 Then
                strField2 = MyBase.FunctionType()
                decKPI = CDec(GetValue(dr, 1))
            Else
                strField2 = GetValue(dr, 1)
                decKPI = CDec(GetValue(dr, 2))
            End If

            ' Value columns are created in the order their names first appear and are typed
            ' Decimal, so a row with no value for a column leaves that cell DBNull.
            If Not dtDataTable.Columns.Contains(strField2) Then
                dtDataTable.Columns.Add(strField2).DataType = GetType(Decimal)
            End If

            If Not dtAllData.ContainsKey(strField1) Then
                dtAllData.Add(strField1, New SortedDictionary(Of String, Decimal))
            End If

            ' A repeated row and column pair overwrites the earlier value rather than adding to
            ' it.
            If Not dtAllData(strField1).ContainsKey(strField2) Then
                dtAllData(strField1).Add(strField2, decKPI)
            Else
                dtAllData(strField1)(strField2) = decKPI
            End If
        Next

        If MyBase.NumKPIFields = 2 Then
            dtDataTable.Columns.Add("Total").DataType = GetType(Decimal)
        End If

        For Each strKey As String In dtAllData.Keys
            Dim dr As DataRow = dtDataTable.NewRow()

            ' Total sums only the cells present for this row key.
            Dim decTotal As Decimal = CDec(0)

            dr.Item(Field1.DisplayName) = strKey
            For Each strColumnName As String In dtAllData(strKey).Keys
                dr.Item(strColumnName) = dtAllData(strKey)(strColumnName)
                decTotal += dtAllData(strKey)(strColumnName)
            Next
            If MyBase.NumKPIFields = 2 Then
                dr.Item("Total") = decTotal
            End If
            dtDataTable.Rows.Add(dr)
        Next

        Return dtDataTable
    End Function

    ''' <summary>
    ''' Returns the cell as it is, or a substitute for a null or empty value: Blank when the table's
    ''' second column is named Count, otherwise 0. The check reads column 1's name whichever column
    ''' is being read.
    ''' </summary>
    Private Function GetValue(ByVal dr As DataRow, ByVal ColumnIndex As Integer) As Object
        Dim objResult As Object = dr.Item(ColumnIndex)

        If objResult Is DBNull.Value OrElse objResult.ToString = "" Then
            If dr.Table.Columns.Item(1).ColumnName = "Count" Then
                Return "Blank"
            Else
                Return 0
            End If
        Else
            Return objResult
        End If
    End Function

#Region "Private Members"

#Region "Event Handlers"

    ''' <summary>
    ''' Switches the band layout between OutlookGroupBy and Vertical; Close removes the header
    ''' button that carries this handler.
    ''' </summary>
    Private Sub ToggleGroupView_Click(ByVal sender As Object, ByVal e As EventArgs)
        If grdData.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy Then
            grdData.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.Vertical
        Else
            grdData.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        End If
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Drills down from a double-clicked cell. It builds query items and a grid filter from the
    ''' row's Field1 value and, for a value column of a two-field KPI, from the column's Field2
    ''' value, then shows them in the child list panel, creating that panel if needed.
    ''' </summary>
    Private Sub grdData_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles grdData.DoubleClickCell

        Dim clm As Infragistics.Win.UltraWinGrid.UltraGridColumn = e.Cell.Column
        Dim rw As Infragistics.Win.UltraWinGrid.UltraGridRow = e.Cell.Row
        Dim booSecondColumn As Boolean = False
        ' booSecondColumn is True only for a value column of a two-field KPI; the first column and
        ' Total filter by the row value alone.
        If Me.NumKPIFields() = 2 Then
            If clm.Index > 0 AndAlso clm.Header.Caption <> "Total" Then
                booSecondColumn = True
            End If
        End If

        Dim strText As String = "KPI Results - "
        Dim strField1TableName As String
        ' Query items need the table name, taken from the query table when the field has one; the
        ' field's Table is kept separately as the alias.
        If Not GroupByFields(0).QueryField Is Nothing Then
            strField1TableName = GroupByFields(0).QueryField.QueryTable.Table.DisplayName
        Else
            strField1TableName = GroupByFields(0).Table
        End If

        Dim strField1TableAlias As String = GroupByFields(0).Table
        Dim strField1Item As String = GroupByFields(0).DisplayName
        Dim strField1Value As String = CStr(rw.Cells(0).Value)
        ' Yes/No cells shown as Yes or No are converted to the Boolean's string form before they
        ' are used in the query and the filter.
        If GroupByFields(0).DataType = Norreren.IField.DataTypes.YesNo Then
            If strField1Value = "Yes" Then
                strField1Value = CStr(True)
            ElseIf strField1Value = "No" Then
                strField1Value = CStr(False)
            End If
        End If
        strText &= strField1Item & " = " & strField1Value

        'variables for second header
        Dim strField2TableName As String = ""
        Dim strField2TableAlias As String = ""
        Dim strField2Item As String = ""
        Dim strField2Value As String = ""
        If booSecondColumn Then
            If Not GroupByFields(1).QueryField Is Nothing Then
                strField2TableName = GroupByFields(1).QueryField.QueryTable.Table.DisplayName
            Else
                strField2TableName = GroupByFields(1).Table
            End If
            strField2TableAlias = GroupByFields(1).Table
            strField2Item = GroupByFields(1).DisplayName
            ' The column's header caption is the Field2 value, because GetNewDataTable named each
            ' value column after it.
            strField2Value = clm.Header.Caption
            strText &= ", " & strField2Item & " = " & strField2Value
        End If

        Dim booUseExisting As Boolean = False
        Dim actNewACTPanel As BasePanel = Nothing
        ' An empty ChildListId skips the search and goes straight to creating a panel.
        If Me.ChildListId.Length > 0 Then
            For Each apnPanel As BasePanel In Me.ParentPanel.HostDashboard.GetAllPanels
                If apnPanel.ID = Me.ChildListId Then
                    actNewACTPanel = apnPanel
                    Exit For
                End If
            Next
        End If

        ' When no panel matches, a new strip holding an ACTPanel is added at the end. Its ID is
        ' saved as ChildListId so that later clicks reuse it, and booUseExisting is set so that a
        ' fresh list control is installed below.
        If actNewACTPanel Is Nothing Then
            'the panel was deleted but the list id was not updated. Just add a new panel
            Me.ParentPanel.HostDashboard.AddStrip()
            Me.ParentPanel.HostDashboard.GetStrip(Me.ParentPanel.HostDashboard.NumStrips - 1).Panel(0) = New ACTPanel
            actNewACTPanel = Me.ParentPanel.HostDashboard.GetStrip(Me.ParentPanel.HostDashboard.NumStrips - 1).Panel(0)
            Me.ChildListId = actNewACTPanel.ID
            booUseExisting = True
        End If
        If Not actNewACTPanel Is Nothing Then
            ' The child's component is replaced by Me.Component.Clone(), and the drill-down items
            ' are appended to that clone's QueryItems.
            actNewACTPanel.Component = Me.Component.Clone()

            Dim qitQueryItems As QueryItemsList = CType(actNewACTPanel.Component, AdvancedQueryInfo).QueryItems

            Dim qitField1Item As QueryItem = GetQueryItem(strField1TableName, strField1TableAlias, strField1Item, strField1Value)
            ' Each new item's Index is the list count before it is added, so the numbering
            ' continues from the existing items. With a second item, the pair is wrapped in
            ' parentheses.
            qitField1Item.Index = qitQueryItems.Count
            qitQueryItems.Add(qitField1Item)
            If booSecondColumn Then
                qitField1Item.LParenthesis = "("
                Dim qitField2Item As QueryItem = GetQueryItem(strField2TableName, strField2TableAlias, strField2Item, strField2Value)
                qitField2Item.Index = qitQueryItems.Count
                qitField2Item.RParenthesis = ")"
                qitQueryItems.Add(qitField2Item)
            End If

            If booUseExisting Then
                ' A newly created panel receives an instance of the component's DefaultListControl
                ' type, which the DirectCast requires to be an ACTUltraListControl.
                Dim lstList As ACTUltraListControl = DirectCast(Activator.CreateInstance(Me.Component.DefaultListControl), ACTUltraListControl)
                lstList.Component = actNewACTPanel.Component
                actNewACTPanel.DisplayStyle = lstList
            End If

            'Assumption: If the DisplayStyle of the new List is of type ACTUltraList, then assume
            'that the columns are the same as the parent list. If not, EBCR on adding some of
            'the columns here
            If actNewACTPanel.DisplayStyle.GetType Is GetType(ACTUltraListControl) OrElse actNewACTPanel.DisplayStyle.GetType Is GetType(UltraList) Then
                ' Runs only when the display style is exactly ACTUltraListControl or UltraList:
                ' any KPI column whose field name is missing from the child list is added with
                ' width 100.
                For Each lstColumn As ListColumn In MyBase.Columns
                    Dim booFound As Boolean = False
                    For Each lstColumn2 As ListColumn In DirectCast(actNewACTPanel.DisplayStyle, UltraList).Columns
                        If Not lstColumn2.Field Is Nothing AndAlso lstColumn.Field.Name = lstColumn2.Field.Name Then
                            booFound = True
                        End If
                    Next
                    If Not booFound Then
                        Dim lstNewListCol = New ListColumn(lstColumn.Field, 100)
                        DirectCast(actNewACTPanel.DisplayStyle, UltraList).Columns.Add(lstNewListCol)
                    End If
                Next


                ' The grid filter is built as XML text, with names and values escaped, one
                ' ColumnFilter per drill-down field, and operator codes of 0.
                Dim sbFilter As New System.Text.StringBuilder
                sbFilter.AppendLine("<GridFilter>")
                sbFilter.Append("<ColumnFilter Column=""")
                sbFilter.Append(System.Security.SecurityElement.Escape(strField1Item))
                sbFilter.AppendLine(""" LogicalOperator=""0"">")
                sbFilter.Append("<FilterCondition CompareValue=""")
                sbFilter.Append(System.Security.SecurityElement.Escape(strField1Value))
                sbFilter.AppendLine(""" ComparisonOperator=""0"" />")
                sbFilter.AppendLine("</ColumnFilter>")

                If booSecondColumn Then
                    sbFilter.Append("<ColumnFilter Column=""")
                    sbFilter.Append(System.Security.SecurityElement.Escape(strField2Item))
                    sbFilter.AppendLine(""" LogicalOperator=""0"">")
                    sbFilter.Append("<FilterCondition CompareValue=""")
                    sbFilter.Append(System.Security.SecurityElement.Escape(strField2Value))
                    sbFilter.AppendLine(""" ComparisonOperator=""0"" />")
                    sbFilter.AppendLine("</ColumnFilter>")
                End If
                sbFilter.AppendLine("</GridFilter>")
                DirectCast(actNewACTPanel.DisplayStyle, UltraList).FilterXML = sbFilter.ToString
            End If

            ' The child refreshes with its new query and takes the "KPI Results - field = value"
            ' title built above.
            actNewACTPanel.BeginRefreshData(True)

            actNewACTPanel.Title = strText

        End If

    End Sub

    ''' <summary>
    ''' Builds one query item for FieldName in TableName under TableAlias. Blank means an empty
    ''' value and selects the first operator named Does Not Contain Data that accepts the field's
    ''' physical type; any other value selects Equals. When no operator fits, Operator is left as
    ''' Nothing.
    ''' </summary>
    Private Function GetQueryItem(ByVal TableName As String, ByVal TableAlias As String, ByVal FieldName As String, ByVal Value As String) As Norreren.QueryFramework.QueryItem

        If Value = "Blank" Then
            Value = ""
        End If

        Dim tblTable As Norreren.QueryFramework.Table = Globals.QueryEngine.TableController.GetTable(TableName)
        Dim fldField As Norreren.QueryFramework.Field = tblTable.GetField(FieldName)
        Dim qtaQueryTable As Norreren.QueryFramework.QueryTable = New QueryTable()
        qtaQueryTable.Table = tblTable
        qtaQueryTable.TableAlias = TableAlias

        Dim qopOperator As Norreren.QueryFramework.QueryOperator = Nothing
        For Each qopTempOperator As Norreren.QueryFramework.QueryOperator In Globals.QueryEngine.Operators
            If qopTempOperator.IsValidDataType(fldField.PhysicalDataType) Then
                If (Not String.IsNullOrEmpty(Value) AndAlso qopTempOperator.Name = "Equals") OrElse _
                   (String.IsNullOrEmpty(Value) AndAlso qopTempOperator.Name = "Does Not Contain Data") Then
                    qopOperator = qopTempOperator
                    Exit For
                End If
            End If
        Next

        Return New QueryItem() With {.Table = qtaQueryTable, .Field = fldField, .Operator = qopOperator, .Value = Value}

    End Function


    Public Overrides Sub Close()
        MyBase.Close()

        ' After the base close, the ToggleGroupView header button is removed if a parent panel is
        ' still attached.
        If Not ParentPanel Is Nothing Then
            ParentPanel.RemoveHeaderButton("ToggleGroupView", AddressOf ToggleGroupView_Click)
        End If
    End Sub

#Region "Private members originally in template"


    ''' <summary>
    ''' The sort restored by deserialization, applied on the next RefreshDisplay; -1 means no saved
    ''' sort.
    ''' </summary>
    Protected _SortColumn As Integer = -1
    Protected _SortOrder As Integer = -1
#End Region


End Class
