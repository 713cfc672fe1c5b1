' Imports rows from a CSV file or an OLE DB query into a custom table, linking each row's record
' to contacts, companies, groups and opportunities found through lookups built from mapped
' columns, and to parent records in other tables. The match lists and the field map, DataMap, hold
' source column to field pairs; Save writes them to an XML file and LoadDataMap reads them back
' and resolves each field by display name. The usual order is to set CustomTable and the mappings
' (or call LoadDataMap), fill DataSet with LoadDataFromCSV or LoadDataFromQuery, then call Import.
' Import reads only the first table of DataSet. It reports progress through the RecordImporting,
' RecordImported and LogRecorded events.
Imports System.ComponentModel
Public Class ImportHelper

#Region " Variables "

    ''' <summary>
    ''' Set only by the constructor. It supplies CTM, ATM and ActFwk, which loading and importing
    ''' use to resolve field descriptors, tables and lookups.
    ''' </summary>
    Private _MetadataManager As MetaDataManager
    ''' <summary>
    ''' Maps source columns to fields of the target custom table. Import writes these values onto
    ''' each record, and FindDupes compares the items flagged DupeCheck against saved records.
    ''' </summary>
    Private _DataMap As List(Of DataMapItem) = New List(Of DataMapItem)
    ''' <summary>
    ''' Each item turns the row's value in SourceField into one lookup criterion against the contact
    ''' field in ACTField. The company, group and opportunity lists below work the same way for
    ''' their own entity kinds.
    ''' </summary>
    Private _ContactMatch As List(Of DataMapItem) = New List(Of DataMapItem)
    Private _CompanyMatch As List(Of DataMapItem) = New List(Of DataMapItem)
    Private _GroupMatch As List(Of DataMapItem) = New List(Of DataMapItem)
    Private _OpportunityMatch As List(Of DataMapItem) = New List(Of DataMapItem)
    ''' <summary>
    ''' Keys are parent table names with real spaces (not the "__" form used in XML), and values are
    ''' List(Of DataMapItem). Because this is a Hashtable, Save and Import visit the tables in hash
    ''' order, not in the order they were added.
    ''' </summary>
    Private _ParentMatch As Hashtable = New Hashtable
    ''' <summary>
    ''' Target table of the import. LoadDataMap sets it from the file's ImportEntity attribute, and
    ''' Save, Import and FindDupes all require it to be set.
    ''' </summary>
    Private _CustomEntity As CustomTable
    Private _DataSet As DataSet
    ''' <summary>
    ''' Import checks this only at the top of each row, so setting it during a row stops the import
    ''' before the next row starts.
    ''' </summary>
    Private _CancelImport As Boolean

#End Region

#Region " Event "

    ''' <summary>
    ''' RecordNumber is the one-based position of the row about to be processed in
    ''' DataSet.Tables(0).
    ''' </summary>
    Public Class RecordImportingEventArgs : Inherits EventArgs
        Public RecordNumber As Long
    End Class

    ''' <summary>
    ''' Raised once per row, after the cancel and row-limit checks have passed and before any
    ''' lookups run.
    ''' </summary>
    Public Event RecordImporting(ByVal sender As Object, ByVal e As RecordImportingEventArgs)

    Public Class LogRecordedEventArgs : Inherits EventArgs
        Public Message As String
    End Class

    ''' <summary>
    ''' The message already carries a timestamp and tab indentation added by ImportTablesWriteToLog.
    ''' </summary>
    Public Event LogRecorded(ByVal sender As Object, ByVal e As LogRecordedEventArgs)

    Public Class RecordImportedEventArgs : Inherits EventArgs
        ''' <summary>
        ''' Added and Updated are reported per custom record that Import saved, so one row can
        ''' produce several results.
        ''' </summary>
        Public Enum ResultsList As Integer
            Added = 0
            Updated = 1
            NoFieldsChanged = 2
            NoMainEntityFound = 3
            ErrorRecorded = 4
        End Enum
        Public Results As ResultsList
        Public Row As DataRow
    End Class

    ''' <summary>
    ''' Raised once for each custom record a row touched, or once with NoMainEntityFound. It is not
    ''' raised for rows skipped as duplicates or rows that ended in an exception.
    ''' </summary>
    Public Event RecordImported(ByVal sender As Object, ByVal e As RecordImportedEventArgs)

#End Region

#Region " Constructor "

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        _MetadataManager = MetadataManager
    End Sub

#End Region

#Region " Properties "

    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    ''' <summary>
    ''' Import uses only Tables(0) and reads its rows in order. LoadDataFromCSV can leave this
    ''' Nothing when the file does not exist.
    ''' </summary>
    Public Property DataSet() As DataSet
        Get
            Return _DataSet
        End Get
        Set(ByVal value As DataSet)
            _DataSet = value
        End Set
    End Property

    Public Property ContactMatch() As List(Of DataMapItem)
        Get
            Return _ContactMatch
        End Get
        Set(ByVal Value As List(Of DataMapItem))
            _ContactMatch = Value
        End Set
    End Property

    Public Property CompanyMatch() As List(Of DataMapItem)
        Get
            Return _CompanyMatch
        End Get
        Set(ByVal Value As List(Of DataMapItem))
            _CompanyMatch = Value
        End Set
    End Property

    Public Property GroupMatch() As List(Of DataMapItem)
        Get
            Return _GroupMatch
        End Get
        Set(ByVal Value As List(Of DataMapItem))
            _GroupMatch = Value
        End Set
    End Property

    Public Property OpportunityMatch() As List(Of DataMapItem)
        Get
            Return _OpportunityMatch
        End Get
        Set(ByVal Value As List(Of DataMapItem))
            _OpportunityMatch = Value
        End Set
    End Property

    Public Property ParentMatch() As Hashtable
        Get
            Return _ParentMatch
        End Get
        Set(ByVal Value As Hashtable)
            _ParentMatch = Value
        End Set
    End Property

    ''' <summary>
    ''' SourceField names a column of the imported table. ACTField is resolved by display name when
    ''' a map is loaded and stays Nothing if no descriptor matches. ACTFieldTable is read from the
    ''' file only for parent-table matches.
    ''' </summary>
    Public Class DataMapItem
        Public Property SourceField() As String
        Public Property ACTFieldTable() As String
        Public Property ACTField() As PropertyDescriptor
        Public Property DupeCheck() As Boolean
    End Class

    ''' <summary>
    ''' Assigning Nothing is tolerated; the next read replaces it with an empty list.
    ''' </summary>
    Public Property DataMap() As List(Of DataMapItem)
        Get
            If _DataMap Is Nothing Then
                _DataMap = New List(Of DataMapItem)
            End If
            Return _DataMap
        End Get
        Set(ByVal Value As List(Of DataMapItem))
            _DataMap = Value
        End Set
    End Property

    Public Property CustomTable() As CustomTable
        Get
            Return _CustomEntity
        End Get
        Set(ByVal Value As CustomTable)
            _CustomEntity = Value
        End Set
    End Property

    Public Property CancelImport() As Boolean
        Get
            Return _CancelImport
        End Get
        Set(ByVal Value As Boolean)
            _CancelImport = Value
        End Set
    End Property

#End Region

#Region " Save Datamap "

    ''' <summary>
    ''' Does nothing if the dialog is cancelled. Otherwise it writes a DataMap root whose
    ''' ImportEntity attribute is CustomTable's display name, so CustomTable must be set. Non-empty
    ''' lists follow in a fixed order: the four entity lists, then parent tables, then FieldMap. The
    ''' writer is closed in Finally, so an exception part way through can leave a partial file
    ''' behind.
    ''' </summary>
    Public Sub Save()
        Dim dlg As New SaveFileDialog
        dlg.Filter = "(*.xml)|*.xml"
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fs As New System.Xml.XmlTextWriter(dlg.FileName, System.Text.Encoding.UTF8)
            Try
            fs.WriteStartDocument()
            fs.WriteStartElement("DataMap")
            fs.WriteAttributeString("ImportEntity", CustomTable.DisplayName)
            SaveMapList(fs, ContactMatch, "Contact")
            SaveMapList(fs, CompanyMatch, "Company")
            SaveMapList(fs, GroupMatch, "Group")
            SaveMapList(fs, OpportunityMatch, "Opportunity")
            ' Parent tables with no items are skipped here, matching the Count check inside
            ' SaveMapList.
            For Each MatchKey As String In ParentMatch.Keys
                If CType(ParentMatch.Item(MatchKey), List(Of DataMapItem)).Count > 0 Then
                    SaveMapList(fs, CType(ParentMatch.Item(MatchKey), List(Of DataMapItem)), MatchKey)
                End If
            Next
            ' Written last under the name "FieldMapMatch", which LoadDataMap tests for before its
            ' generic parent-table branch.
            SaveMapList(fs, DataMap, "FieldMap")
            fs.WriteEndElement()
            fs.WriteEndDocument()
            fs.Flush()
            Finally
                fs.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The element name is Type with spaces replaced by "__" plus "Match", because XML names cannot
    ''' hold spaces; "Sales Region" becomes "Sales__RegionMatch". An empty list writes nothing. A
    ''' non-empty list always writes its wrapper element, even when every item is filtered out.
    ''' </summary>
    Private Sub SaveMapList(ByVal xw As System.Xml.XmlWriter, ByVal MatchList As List(Of DataMapItem), ByVal Type As String)
        If MatchList.Count > 0 Then
            xw.WriteStartElement(Type.Replace(" ", "__") & "Match")
            For Each Match As DataMapItem In MatchList
                ' Items with no resolved field or no source column are left out. In VB a Nothing
                ' string compares equal to "", so a Nothing SourceField is also dropped.
                If Match.ACTField IsNot Nothing AndAlso Match.SourceField <> "" Then
                    xw.WriteStartElement("MatchItem")
                    xw.WriteAttributeString("ACTField", Match.ACTField.DisplayName)
                    xw.WriteAttributeString("ACTFieldTable", Match.ACTFieldTable)
                    xw.WriteAttributeString("DataSourceField", Match.SourceField)
                    ' CStr writes "True" or "False", which the CBool calls in LoadDataMapItem read
                    ' back.
                    xw.WriteAttributeString("DeDupe", CStr(Match.DupeCheck))
                    xw.WriteEndElement()
                End If
            Next
            xw.WriteEndElement()
        End If
    End Sub

#End Region

#Region " Load Datamap "

    ''' <summary>
    ''' Throws if the file is missing. The whole file is read into memory and then parsed. If the
    ''' root has no ImportEntity value, the lists end up cleared and CustomTable keeps its old
    ''' value.
    ''' </summary>
    Public Sub LoadDataMap(ByVal FileName As String)
        If IO.File.Exists(FileName) = False Then
            Throw New Exception("Could not load datamap file " & FileName & " because the file could not be found.")
        End If
        ' STEP 1: READ THE XML TO A STRING
        Dim sr As New IO.StreamReader(FileName)
        Dim xDoc As String = sr.ReadToEnd
        sr.Close()
        ' STEP 2: READ THE STRING TO THE CONTENT OF YOUR \XML FILE.
        Dim settings As System.Xml.XmlReaderSettings = New System.Xml.XmlReaderSettings()
        ' Default reader settings keep whitespace nodes. The loop below skips them because it
        ' reacts only to Element nodes.
        Dim reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(xDoc), settings)
        ' For a file written by Save, the first Read lands on the XML declaration and the second
        ' on the DataMap root, whose attributes are read next.
        reader.Read()
        reader.Read()
        ' STEP 3: CLEAR BINDING LIST
        ContactMatch.Clear()
        CompanyMatch.Clear()
        GroupMatch.Clear()
        OpportunityMatch.Clear()
        ParentMatch.Clear()
        DataMap.Clear()
        ' STEP 4: READ TO YOUR CLASS INSTANCES (OR DBNULL)
        Dim ImportTable As String = reader.Item("ImportEntity")
        If ImportTable <> "" Then
            ' Set before the loop because the FieldMapMatch branch resolves its fields from
            ' CustomTable.FieldDescriptors.
            CustomTable = MetadataManager.CTM.CustomTable(ImportTable)
            Do
                reader.Read()
                If reader.NodeType = Xml.XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "ContactMatch"
                            ' Each named list is resolved against the framework's own descriptors
                            ' for that entity kind. The Type argument ("Contact" and so on) plus
                            ' "Match" is the end element that stops LoadDataMapItem.
                            LoadDataMapItem(reader, ContactMatch, "Contact", MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors)
                        Case "CompanyMatch"
                            LoadDataMapItem(reader, CompanyMatch, "Company", MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors)
                        Case "GroupMatch"
                            LoadDataMapItem(reader, GroupMatch, "Group", MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors)
                        Case "OpportunityMatch"
                            LoadDataMapItem(reader, OpportunityMatch, "Opportunity", MetadataManager.ActFwk.Opportunities.GetFieldDescriptors)
                        Case Else
                            If reader.LocalName = "FieldMapMatch" Then
                                ' Checked here before the generic branch, since "FieldMapMatch"
                                ' also contains "Match" and would otherwise be taken for a parent
                                ' table.
                                LoadDataMapItem(reader, DataMap, "FieldMap", CustomTable.FieldDescriptors.ToArray())
                            ElseIf reader.LocalName.Contains("Match") Then
                                ' Any element name containing "Match" that is not one of the named
                                ' lists is taken as a parent table. MatchItem children never reach
                                ' here because LoadDataMapItem consumes them. Only the last
                                ' "Match" in the name is removed.
                                Dim ParentTable As String = reader.LocalName.Substring(0, reader.LocalName.LastIndexOf("Match", StringComparison.Ordinal))
                                ' The key turns "__" back into spaces to reverse the Save
                                ' encoding; "Sales__RegionMatch" gives key "Sales Region".
                                ' Hashtable.Add throws if the same table appears twice in one
                                ' file.
                                ParentMatch.Add(ParentTable.Replace("__", " "), New List(Of DataMapItem))
                                ' The encoded name is passed as Type so that Type & "Match" equals
                                ' the element name exactly as written, which is what ends the item
                                ' loop.
                                LoadDataMapItem(reader, ParentMatch.Item(ParentTable.Replace("__", " ")), ParentTable)
                            End If
                    End Select
                End If
            Loop Until reader.NodeType = Xml.XmlNodeType.None And reader.LocalName = ""
        End If
    End Sub

    ''' <summary>
    ''' Used for the four entity lists and the field map. It reads child nodes until the end element
    ''' named Type &amp; "Match". An empty element such as &lt;ContactMatch/&gt; has no children and
    ''' is skipped. Each MatchItem's field is the first descriptor in FDs whose DisplayName equals
    ''' the ACTField attribute.
    ''' </summary>
    Private Sub LoadDataMapItem(ByVal reader As System.Xml.XmlReader, ByVal MatchList As List(Of DataMapItem), ByVal Type As String, ByVal FDs As PropertyDescriptor())
        If reader.IsEmptyElement = False Then
            Do
                reader.Read()
                If reader.NodeType = Xml.XmlNodeType.Element Then
                    If reader.LocalName = "MatchItem" Then
                        Dim MatchItem As New DataMapItem
                        Dim actfield As String = reader.Item("ACTField")
                        For Each FD As PropertyDescriptor In FDs
                            If FD.DisplayName = actfield Then
                                MatchItem.ACTField = FD
                                Exit For
                            End If
                        Next
                        MatchItem.SourceField = reader.Item("DataSourceField")
                        MatchItem.DupeCheck = CBool(reader.Item("DeDupe"))
                        MatchList.Add(MatchItem)
                    End If
                End If
            Loop Until (reader.IsEmptyElement = True Or reader.NodeType = Xml.XmlNodeType.EndElement) AndAlso reader.LocalName = Type & "Match"
        End If
    End Sub

    ''' <summary>
    ''' Used for parent tables. Each MatchItem names its own table in ACTFieldTable, so descriptors
    ''' are fetched per item from ATM. ACTFieldTable is kept on the item because Import later takes
    ''' the table of a list's first item to decide where to search.
    ''' </summary>
    Private Sub LoadDataMapItem(ByVal reader As System.Xml.XmlReader, ByVal MatchList As List(Of DataMapItem), ByVal Type As String)
        If reader.IsEmptyElement = False Then
            Do
                reader.Read()
                ' Read on every node, but only used when the node is a MatchItem element; on other
                ' nodes it is Nothing.
                Dim ACTFieldTable As String = reader.Item("ACTFieldTable")
                If reader.NodeType = Xml.XmlNodeType.Element Then
                    If reader.LocalName = "MatchItem" Then
                        Dim ACTFieldDescriptors As PropertyDescriptor() = MetadataManager.ATM.ACTEntity(ACTFieldTable).FieldDescriptors.ToArray
                        Dim MatchItem As New DataMapItem
                        Dim actfield As String = reader.Item("ACTField")
                        ' Each descriptor in the entity's array is treated as a Field, and the
                        ' item stores the wrapped FieldDescriptor rather than the Field itself.
                        For Each FD As Field In ACTFieldDescriptors
                            If FD.DisplayName = actfield Then
                                MatchItem.ACTField = FD.FieldDescriptor
                                Exit For
                            End If
                        Next
                        MatchItem.SourceField = reader.Item("DataSourceField")
                        MatchItem.DupeCheck = CBool(reader.Item("DeDupe"))
                        MatchItem.ACTFieldTable = reader.Item("ACTFieldTable")
                        MatchList.Add(MatchItem)
                    End If
                End If
            Loop Until (reader.IsEmptyElement = True Or reader.NodeType = Xml.XmlNodeType.EndElement) AndAlso reader.LocalName = Type & "Match"
        End If
    End Sub

#End Region

#Region " Import "

    ''' <summary>
    ''' For each row, Import finds linked entities, collects existing custom records that match
    ''' (FindDupes) or creates one new record, sets parent-table links and mapped fields on each
    ''' collected record, and saves the records that changed. A NumRecordsToImport of zero or less
    ''' imports every row. SkipIfDupeFound leaves a row untouched when any duplicate exists. Errors
    ''' inside a row are logged and the next row follows. The outer Catch handles failures such as a
    ''' Nothing DataSet.
    ''' </summary>
    Public Sub Import(ByVal NumRecordsToImport As Long, ByVal SkipIfDupeFound As Boolean)
        Try
            Dim rowNum As Integer = 0
            Dim RowLog As String = ""
            ' SetIndent 0 resets the shared indent level for the whole run.
            ImportTablesWriteToLog(RowLog, "Beginning Import.  Importing " & DataSet.Tables(0).Rows.Count & " rows.", 0, 0)
            ' Loop through each row of data.
            For Each dr As DataRow In DataSet.Tables(0).Rows
                Try
                    If CancelImport Then
                        ImportTablesWriteToLog(RowLog, "Import was cancelled", , -1)
                        Exit For
                    End If
                    ' Counted before the limit check, so with NumRecordsToImport = 3 rows 1 to 3
                    ' are imported and row 4 gets rowNum 4 and ends the loop.
                    rowNum += 1
                    If NumRecordsToImport > 0 AndAlso rowNum > NumRecordsToImport Then
                        ImportTablesWriteToLog(RowLog, "Stopping early because only the first " & NumRecordsToImport & " were specified to be imported.", , -1)
                        Exit For
                    End If
                    RaiseEvent RecordImporting(Me, New RecordImportingEventArgs With {.RecordNumber = rowNum})
                    ' Each stays Nothing when its match list is empty or yields no criteria.
                    ' GetMatchingParentRecords assigns them ByRef.
                    Dim Contacts As Act.Framework.Contacts.ContactList = Nothing
                    Dim Companies As Act.Framework.Companies.CompanyList = Nothing
                    Dim Groups As Act.Framework.Groups.GroupList = Nothing
                    Dim Opportunities As Act.Framework.Opportunities.OpportunityList = Nothing
                    ImportTablesWriteToLog(RowLog, "Beginning Import of Row " & rowNum, 1)
                    ' Save each table found in the dataset to the appropriate table.
                    GetMatchingParentRecords("Contact", ContactMatch, Contacts, dr, RowLog)
                    GetMatchingParentRecords("Company", CompanyMatch, Companies, dr, RowLog)
                    GetMatchingParentRecords("Group", GroupMatch, Groups, dr, RowLog)
                    GetMatchingParentRecords("Opportunity", OpportunityMatch, Opportunities, dr, RowLog)

                    ' At least one linked entity of any kind is required; otherwise the row is
                    ' reported as NoMainEntityFound and nothing is written.
                    If (Contacts IsNot Nothing AndAlso Contacts.Count > 0) OrElse _
                    (Companies IsNot Nothing AndAlso Companies.Count > 0) OrElse _
                    (Groups IsNot Nothing AndAlso Groups.Count > 0) OrElse _
                    (Opportunities IsNot Nothing AndAlso Opportunities.Count > 0) Then
                        Dim BDupeFound As Boolean = False
                        ' Keyed by custom record ID. It collects every record to update for this
                        ' row: the duplicates FindDupes finds, or the single record created below.
                        Dim htCustomEntities As Hashtable = New Hashtable
                        ' FindDupes skips IDs already collected, so a record linked to both a
                        ' contact and a company is counted once.
                        If Contacts IsNot Nothing Then
                            For Each Contact As Act.Framework.Contacts.Contact In Contacts
                                FindDupes(BDupeFound, htCustomEntities, Contact, dr)
                            Next
                        End If
                        If Companies IsNot Nothing Then
                            For Each Company As Act.Framework.Companies.Company In Companies
                                FindDupes(BDupeFound, htCustomEntities, Company, dr)
                            Next
                        End If
                        If Groups IsNot Nothing Then
                            For Each Group As Act.Framework.Groups.Group In Groups
                                FindDupes(BDupeFound, htCustomEntities, Group, dr)
                            Next
                        End If
                        If Opportunities IsNot Nothing Then
                            For Each Opportunity As Act.Framework.Opportunities.Opportunity In Opportunities
                                FindDupes(BDupeFound, htCustomEntities, Opportunity, dr)
                            Next
                        End If
                        If Not BDupeFound Then
                            ImportTablesWriteToLog(RowLog, "Importing new row")
                            ' The new record is linked to every non-empty entity list and saved at
                            ' once, before any field values are written. It is added to
                            ' htCustomEntities so the update loop fills its fields.
                            Dim NewCustomEntity As Act.Framework.CustomEntities.CustomSubEntity = Me.CustomTable.CreateRow
                            If Contacts IsNot Nothing AndAlso Contacts.Count > 0 Then
                                NewCustomEntity.SetContacts(Contacts)
                            End If
                            If Companies IsNot Nothing AndAlso Companies.Count > 0 Then
                                NewCustomEntity.SetCompanies(Companies)
                            End If
                            If Groups IsNot Nothing AndAlso Groups.Count > 0 Then
                                NewCustomEntity.SetGroups(Groups)
                            End If
                            If Opportunities IsNot Nothing AndAlso Opportunities.Count > 0 Then
                                NewCustomEntity.SetOpportunities(Opportunities)
                            End If
                            NewCustomEntity.Update()
                            htCustomEntities.Add(NewCustomEntity.ID, NewCustomEntity)
                            ImportTablesWriteToLog(RowLog, "New record created.  Updating fields.")
                        End If
                        ' When duplicates exist but skipping is off, every collected duplicate is
                        ' updated, not just the first.
                        If (BDupeFound) AndAlso SkipIfDupeFound Then
                            ImportTablesWriteToLog(RowLog, "Not importing this row because a duplicate was found.", -1)
                        Else
                            ' Each record gets its parent-table links first and then the mapped
                            ' field values. It is saved only if one of these changed something.
                            For Each ActCustomEntity As Act.Framework.CustomEntities.CustomSubEntity In htCustomEntities.Values
                                ImportTablesWriteToLog(RowLog, "Updating record.", 1)
                                Dim RecordIsChanged As Boolean = False
                                ' For each parent table with items, criteria are built from the
                                ' row's mapped columns and the first found record's ID is written
                                ' into the matching relationship field.
                                For Each Table As String In ParentMatch.Keys
                                    Dim ImportMatch As List(Of DataMapItem) = CType(ParentMatch.Item(Table), List(Of DataMapItem))
                                    If ImportMatch.Count > 0 Then
                                        Try
                                            ImportTablesWriteToLog(RowLog, "Attempting to find a parent record in the " & Table & " table.", 1)
                                            ' The table of the list's first item decides the table
                                            ' searched for the whole list.
                                            Dim Fields As ACTEntity = Me.MetadataManager.CTM.ACTEntity(CType(ParentMatch.Item(Table)(0), DataMapItem).ACTFieldTable)
                                            Dim Filter As New ArrayList
                                            Dim Criteria As New ArrayList
                                            Dim Records As Object
                                            For Each ImportItem As DataMapItem In ImportMatch
                                                ' Three descriptor shapes are handled. GetType Is
                                                ' compares exact types, so subclasses of Field or
                                                ' ACTFieldDescriptor fall through to the
                                                ' DBFieldDescriptor subclass test. Any other type
                                                ' adds no criterion.
                                                If ImportItem.ACTField.GetType Is GetType(Field) Then
                                                    ' Date, DateTime, Time and Memo fields are never
                                                    ' used for matching, so no criterion is built for
                                                    ' them.
                                                    If CType(CType(ImportItem.ACTField, Field).FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.ACTFieldType <> MetaDataManager.FieldDataTypes.Date And _
                                                        CType(CType(ImportItem.ACTField, Field).FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.ACTFieldType <> MetaDataManager.FieldDataTypes.DateTime And _
                                                        CType(CType(ImportItem.ACTField, Field).FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.ACTFieldType <> MetaDataManager.FieldDataTypes.Time And _
                                                        CType(CType(ImportItem.ACTField, Field).FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.ACTFieldType <> MetaDataManager.FieldDataTypes.Date And _
                                                        CType(CType(ImportItem.ACTField, Field).FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.ACTFieldType <> MetaDataManager.FieldDataTypes.Memo Then
                                                        ' Custom tables are searched with
                                                        ' ComparisonFilterCriteria passed to GetRecords;
                                                        ' other tables use lookup Criteria built from a
                                                        ' criteria column.
                                                        If TypeOf Fields Is CustomTable Then
                                                            Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = CType(CType(ImportItem.ACTField, Field).FieldDescriptor, ACTFieldDescriptor).FieldDescriptor
                                                            Dim Crit As Act.Framework.ComparisonFilterCriteria = New Act.Framework.ComparisonFilterCriteria(fd, CType(0, Act.Framework.ComparisonFilterCriteria.Operation), GetString(dr, ImportItem.SourceField))
                                                            Filter.Add(Crit)
                                                        Else
                                                            Dim CriteriaColumn As Act.Framework.Lookups.CriteriaColumn = Me.MetadataManager.ActFwk.Lookups.GetCriteriaColumn(CType(CType(CType(ImportItem.ACTField, Field).FieldDescriptor, ACTFieldDescriptor).FieldDescriptor, Act.Framework.MutableEntities.MutableEntityFieldDescriptor))
                                                            Dim Crit As New Act.Framework.Lookups.Criteria(CType(1, Act.Framework.Lookups.LogicalOperator), 0, 0, CriteriaColumn, CType(3, Act.Framework.Lookups.OperatorEnum), GetString(dr, ImportItem.SourceField))
                                                            Criteria.Add(Crit)
                                                        End If
                                                        ImportTablesWriteToLog(RowLog, "Looking for a record in " & Table & " table - " & ImportItem.ACTField.DisplayName & " = " & GetString(dr, ImportItem.SourceField), 0)
                                                    End If
                                                ElseIf ImportItem.ACTField.GetType Is GetType(ACTFieldDescriptor) Then
                                                    If CType(ImportItem.ACTField, ACTFieldDescriptor).FieldDescriptor.ACTFieldType <> MetaDataManager.FieldDataTypes.Date And _
                                                        CType(ImportItem.ACTField, ACTFieldDescriptor).FieldDescriptor.ACTFieldType <> MetaDataManager.FieldDataTypes.DateTime And _
                                                        CType(ImportItem.ACTField, ACTFieldDescriptor).FieldDescriptor.ACTFieldType <> MetaDataManager.FieldDataTypes.Time And _
                                                        CType(ImportItem.ACTField, ACTFieldDescriptor).FieldDescriptor.ACTFieldType <> MetaDataManager.FieldDataTypes.Date And _
                                                        CType(ImportItem.ACTField, ACTFieldDescriptor).FieldDescriptor.ACTFieldType <> MetaDataManager.FieldDataTypes.Memo Then
                                                        If TypeOf Fields Is CustomTable Then
                                                            Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = CType(ImportItem.ACTField, ACTFieldDescriptor).FieldDescriptor
                                                            Dim Crit As Act.Framework.ComparisonFilterCriteria = New Act.Framework.ComparisonFilterCriteria(fd, CType(0, Act.Framework.ComparisonFilterCriteria.Operation), GetString(dr, ImportItem.SourceField))
                                                            Filter.Add(Crit)
                                                        Else
                                                            Dim CriteriaColumn As Act.Framework.Lookups.CriteriaColumn = Me.MetadataManager.ActFwk.Lookups.GetCriteriaColumn(CType(CType(ImportItem.ACTField, ACTFieldDescriptor).FieldDescriptor, Act.Framework.MutableEntities.MutableEntityFieldDescriptor))
                                                            Dim Crit As New Act.Framework.Lookups.Criteria(CType(1, Act.Framework.Lookups.LogicalOperator), 0, 0, CriteriaColumn, CType(3, Act.Framework.Lookups.OperatorEnum), GetString(dr, ImportItem.SourceField))
                                                            Criteria.Add(Crit)
                                                        End If
                                                        ImportTablesWriteToLog(RowLog, "Looking for a record in " & Table & " table - " & ImportItem.ACTField.DisplayName & " = " & GetString(dr, ImportItem.SourceField), 0)
                                                    End If
                                                ElseIf ImportItem.ACTField.GetType.IsSubclassOf(GetType(Act.Framework.ComponentModel.DBFieldDescriptor)) Then
                                                    If CType(ImportItem.ACTField, Act.Framework.ComponentModel.DBFieldDescriptor).ACTFieldType <> MetaDataManager.FieldDataTypes.Date And _
                                                        CType(ImportItem.ACTField, Act.Framework.ComponentModel.DBFieldDescriptor).ACTFieldType <> MetaDataManager.FieldDataTypes.DateTime And _
                                                        CType(ImportItem.ACTField, Act.Framework.ComponentModel.DBFieldDescriptor).ACTFieldType <> MetaDataManager.FieldDataTypes.Time And _
                                                        CType(ImportItem.ACTField, Act.Framework.ComponentModel.DBFieldDescriptor).ACTFieldType <> MetaDataManager.FieldDataTypes.Date And _
                                                        CType(ImportItem.ACTField, Act.Framework.ComponentModel.DBFieldDescriptor).ACTFieldType <> MetaDataManager.FieldDataTypes.Memo Then
                                                        If TypeOf Fields Is CustomTable Then
                                                            Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = CType(ImportItem.ACTField, Act.Framework.ComponentModel.DBFieldDescriptor)
                                                            Dim Crit As Act.Framework.ComparisonFilterCriteria = New Act.Framework.ComparisonFilterCriteria(fd, CType(0, Act.Framework.ComparisonFilterCriteria.Operation), GetString(dr, ImportItem.SourceField))
                                                            Filter.Add(Crit)
                                                        Else
                                                            Dim CriteriaColumn As Act.Framework.Lookups.CriteriaColumn = Me.MetadataManager.ActFwk.Lookups.GetCriteriaColumn(CType(ImportItem.ACTField, Act.Framework.MutableEntities.MutableEntityFieldDescriptor))
                                                            Dim Crit As New Act.Framework.Lookups.Criteria(CType(1, Act.Framework.Lookups.LogicalOperator), 0, 0, CriteriaColumn, CType(3, Act.Framework.Lookups.OperatorEnum), GetString(dr, ImportItem.SourceField))
                                                            Criteria.Add(Crit)
                                                        End If
                                                        ImportTablesWriteToLog(RowLog, "Looking for a record in " & Table & " table - " & ImportItem.ACTField.DisplayName & " = " & GetString(dr, ImportItem.SourceField), 0)
                                                    End If
                                                End If
                                            Next
                                            ' The filter path passes its criteria unchanged. Only
                                            ' the lookup path below rewrites the last item's
                                            ' logical operator.
                                            If TypeOf Fields Is CustomTable Then
                                                Records = CType(Fields, CustomTable).GetRecords(Nothing, CType(Filter.ToArray(GetType(Act.Framework.IFilterCriteria)), Act.Framework.IFilterCriteria()))
                                            Else
                                                Dim LastCritItem As Act.Framework.Lookups.Criteria() = CType(Criteria.ToArray(GetType(Act.Framework.Lookups.Criteria)), Act.Framework.Lookups.Criteria())
                                                If LastCritItem.Length > 0 Then
                                                    ' The last criterion gets logical operator 0 while
                                                    ' all others carry 1, the same pattern
                                                    ' GetMatchingParentRecords uses.
                                                    LastCritItem(LastCritItem.Length - 1).LogicalOperator = CType(0, Act.Framework.Lookups.LogicalOperator)
                                                End If
                                                Records = Fields.GetRecords(Nothing, LastCritItem)
                                            End If
                                            ' Records is Object, so Count and Records(0).ID are
                                            ' bound at run time.
                                            If Records IsNot Nothing Then
                                                ImportTablesWriteToLog(RowLog, "Found " & Records.Count & " matches.")
                                                If Records.Count > 0 Then
                                                    ' Only relationships whose ChildTableFieldName
                                                    ' equals the parent table name, ignoring case, are
                                                    ' filled. With three matches, only Records(0)'s ID
                                                    ' is stored.
                                                    For Each Relationship As Relationship In Me.CustomTable.Relationships
                                                        If LCase(Relationship.ChildTableFieldName) = LCase(Table) Then
                                                            ImportTablesWriteToLog(RowLog, "Setting field " & Relationship.ChildTableField.Name & " to " & Records(0).ID.ToString, 0)
                                                            ' The ID is stored as a string. UpdateRecord reports
                                                            ' whether the value actually differed, which drives
                                                            ' RecordIsChanged.
                                                            If UpdateRecord(ActCustomEntity, Relationship.ChildTableField.Name, Records(0).ID.ToString) Then RecordIsChanged = True
                                                        End If
                                                    Next
                                                End If
                                                ImportTablesWriteToLog(RowLog, "Finished updating parent record " & Table & ".", -1)
                                            Else
                                                ImportTablesWriteToLog(RowLog, "No matching parent records found.", -1)
                                            End If
                                        Catch ex As Exception
                                            ' A failure for one parent table is logged and the
                                            ' loop continues with the next table and then the
                                            ' mapped fields.
                                            ImportTablesWriteToLog(RowLog, "There was a problem finding a parent record for " & Table & ".  " & ex.ToString, -1)
                                        End Try
                                    End If
                                Next
                                For Each ImportItem As DataMapItem In DataMap
                                    Try
                                        ' Unmapped items and items whose field is named "-None"
                                        ' are skipped.
                                        If ImportItem.ACTField IsNot Nothing AndAlso ImportItem.ACTField.Name <> "-None" Then
                                            Select Case ImportItem.ACTField.DisplayName
                                                Case "Contact", "Company", "Group", "Opportunity"
                                                    ' Do nothing.  These dont need to be saved to the database with "UpdateRecord".
                                                Case Else
                                                    ' Fields in the map are treated as Field, and
                                                    ' ACTFieldType picks the conversion. For Number,
                                                    ' CInt(GetNumber(...)) turns "12.7" into 13 and an
                                                    ' empty cell into 0. CInt rounds halves to even, so
                                                    ' "12.5" becomes 12.
                                                    Select Case CType(ImportItem.ACTField, Field).ACTFieldType
                                                        Case MetaDataManager.FieldDataTypes.Character, MetaDataManager.FieldDataTypes.InitalCaps, MetaDataManager.FieldDataTypes.Lowercase, MetaDataManager.FieldDataTypes.Uppercase, MetaDataManager.FieldDataTypes.Memo, MetaDataManager.FieldDataTypes.Url, MetaDataManager.FieldDataTypes.Email
                                                            If UpdateRecord(ActCustomEntity, ImportItem.ACTField.Name, GetString(dr, ImportItem.SourceField).ToString) Then RecordIsChanged = True
                                                        Case MetaDataManager.FieldDataTypes.Number
                                                            If UpdateRecord(ActCustomEntity, ImportItem.ACTField.Name, CInt(GetNumber(dr, ImportItem.SourceField))) Then RecordIsChanged = True
                                                        Case MetaDataManager.FieldDataTypes.Currency, MetaDataManager.FieldDataTypes.Decimal
                                                            If UpdateRecord(ActCustomEntity, ImportItem.ACTField.Name, CDec(GetNumber(dr, ImportItem.SourceField))) Then RecordIsChanged = True
                                                        Case MetaDataManager.FieldDataTypes.Date, MetaDataManager.FieldDataTypes.Time, MetaDataManager.FieldDataTypes.DateTime
                                                            Dim d As Date
                                                            ' The cell is parsed with Date.TryParse under the
                                                            ' current culture. An empty or unparseable value
                                                            ' leaves the field unchanged instead of raising an
                                                            ' error. dr.Item still throws if the column does not
                                                            ' exist.
                                                            If Date.TryParse(dr.Item(ImportItem.SourceField).ToString, d) Then
                                                                If UpdateRecord(ActCustomEntity, ImportItem.ACTField.Name, d) Then RecordIsChanged = True
                                                            End If
                                                        Case MetaDataManager.FieldDataTypes.YesNo
                                                            ' DBNull becomes False. Other text goes through
                                                            ' CBool, and strings it cannot convert throw and are
                                                            ' logged below.
                                                            If UpdateRecord(ActCustomEntity, ImportItem.ACTField.Name, GetBoolean(dr, ImportItem.SourceField)) Then RecordIsChanged = True
                                                    End Select
                                            End Select
                                        End If
                                    Catch ex As Exception
                                        ' Columns.Contains guards the message itself, so a missing
                                        ' source column does not raise a second exception inside
                                        ' the Catch.
                                        ImportTablesWriteToLog(RowLog, "ERROR updating field " & ImportItem.ACTField.DisplayName & " to " & If(dr.Table.Columns.Contains(ImportItem.SourceField), dr.Item(ImportItem.SourceField).ToString, "") & ".  " & ex.ToString, -1)
                                    End Try
                                Next
                                ' A newly created record was already saved by the earlier Update,
                                ' so NoFieldsChanged here still means the record exists. Added
                                ' versus Updated follows whether duplicates were found for the
                                ' row, not the record.
                                If RecordIsChanged Then
                                    ActCustomEntity.Update()
                                    ImportTablesWriteToLog(RowLog, "Record Updated", -1)
                                    If Not BDupeFound Then
                                        RaiseEvent RecordImported(Me, New RecordImportedEventArgs With {.Row = dr, .Results = RecordImportedEventArgs.ResultsList.Added})
                                    Else
                                        RaiseEvent RecordImported(Me, New RecordImportedEventArgs With {.Row = dr, .Results = RecordImportedEventArgs.ResultsList.Updated})
                                    End If
                                Else
                                    ImportTablesWriteToLog(RowLog, "No fields were changed so the record was not updated", -1)
                                    RaiseEvent RecordImported(Me, New RecordImportedEventArgs With {.Row = dr, .Results = RecordImportedEventArgs.ResultsList.NoFieldsChanged})
                                End If
                            Next
                            ImportTablesWriteToLog(RowLog, "Finished Importing Row", -1)
                        End If
                    Else
                        ImportTablesWriteToLog(RowLog, "No matching records found for this row.", -1)
                        RaiseEvent RecordImported(Me, New RecordImportedEventArgs With {.Row = dr, .Results = RecordImportedEventArgs.ResultsList.NoMainEntityFound})
                    End If
                Catch ex As Exception
                    ' An unexpected error in one row is logged and the loop moves on. The indent
                    ' level may be left wherever that row stopped changing it.
                    ImportTablesWriteToLog(RowLog, "There was an unexpected error importing data. " & ex.ToString, -1)
                End Try
            Next
        Catch ex As Exception
            Log.WriteToLog("There was an error importing data.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the current value and compares it to Value with a late-bound =. It writes and returns
    ''' True only when they differ or nothing is stored yet, so a stored "Smith" and an imported
    ''' "Smith" cause no write and return False.
    ''' </summary>
    Private Function UpdateRecord(ByRef cse As Act.Framework.CustomEntities.CustomSubEntity, ByVal FieldName As String, ByVal Value As Object) As Boolean
        Dim fieldVal As Object = cse.Fields(FieldName, True)
        If fieldVal Is Nothing OrElse Not fieldVal = Value Then
            cse.Fields(FieldName, True) = Value
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each item with a SourceField adds one criterion. A non-empty cell value is compared with
    ''' operator 3, and an empty value uses operator 101 with value enum 100. If MatchCriteria is
    ''' empty or no criterion is built, EntityList keeps what the caller passed in, which Import
    ''' sets to Nothing. Log is ByVal, but indentation still changes because the level lives in the
    ''' field n.
    ''' </summary>
    Private Sub GetMatchingParentRecords(ByVal Type As String, ByVal MatchCriteria As List(Of DataMapItem), ByRef EntityList As Act.Framework.MutableEntities.MutableEntityList, ByVal dr As DataRow, ByVal Log As String)
        Dim criteria As New ArrayList
        criteria.Clear()
        If MatchCriteria.Count > 0 Then
            For Each Cnt As DataMapItem In MatchCriteria
                If Cnt.SourceField IsNot Nothing Then
                    Dim val As String = GetString(dr, Cnt.SourceField)
                    Dim Crit As Act.Framework.Lookups.Criteria = Nothing
                    If Type = "Contact" Then
                        If val <> "" Then
                            ' The descriptor is cast to the entity-specific type so Lookups can
                            ' turn it into a criteria column. The Opportunity branch uses the
                            ' general MutableEntityFieldDescriptor.
                            Crit = New Act.Framework.Lookups.Criteria(CType(1, Act.Framework.Lookups.LogicalOperator), 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn(CType(Cnt.ACTField, Act.Framework.Contacts.ContactFieldDescriptor)), CType(3, Act.Framework.Lookups.OperatorEnum), val)
                        Else
                            Crit = New Act.Framework.Lookups.Criteria(CType(1, Act.Framework.Lookups.LogicalOperator), 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn(CType(Cnt.ACTField, Act.Framework.Contacts.ContactFieldDescriptor)), CType(101, Act.Framework.Lookups.OperatorEnum), CType(100, Act.Framework.Lookups.ValueEnum))
                        End If
                    ElseIf Type = "Company" Then
                        If val <> "" Then
                            Crit = New Act.Framework.Lookups.Criteria(CType(1, Act.Framework.Lookups.LogicalOperator), 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn(CType(Cnt.ACTField, Act.Framework.Companies.CompanyFieldDescriptor)), CType(3, Act.Framework.Lookups.OperatorEnum), val)
                        Else
                            Crit = New Act.Framework.Lookups.Criteria(CType(1, Act.Framework.Lookups.LogicalOperator), 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn(CType(Cnt.ACTField, Act.Framework.Companies.CompanyFieldDescriptor)), CType(101, Act.Framework.Lookups.OperatorEnum), CType(100, Act.Framework.Lookups.ValueEnum))
                        End If
                    ElseIf Type = "Group" Then
                        If val <> "" Then
                            Crit = New Act.Framework.Lookups.Criteria(CType(1, Act.Framework.Lookups.LogicalOperator), 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn(CType(Cnt.ACTField, Act.Framework.Groups.GroupFieldDescriptor)), CType(3, Act.Framework.Lookups.OperatorEnum), val)
                        Else
                            Crit = New Act.Framework.Lookups.Criteria(CType(1, Act.Framework.Lookups.LogicalOperator), 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn(CType(Cnt.ACTField, Act.Framework.Groups.GroupFieldDescriptor)), CType(101, Act.Framework.Lookups.OperatorEnum), CType(100, Act.Framework.Lookups.ValueEnum))
                        End If
                    ElseIf Type = "Opportunity" Then
                        If val <> "" Then
                            Crit = New Act.Framework.Lookups.Criteria(CType(1, Act.Framework.Lookups.LogicalOperator), 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn(CType(Cnt.ACTField, Act.Framework.MutableEntities.MutableEntityFieldDescriptor)), CType(3, Act.Framework.Lookups.OperatorEnum), val)
                        Else
                            Crit = New Act.Framework.Lookups.Criteria(CType(1, Act.Framework.Lookups.LogicalOperator), 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn(CType(Cnt.ACTField, Act.Framework.MutableEntities.MutableEntityFieldDescriptor)), CType(101, Act.Framework.Lookups.OperatorEnum), CType(100, Act.Framework.Lookups.ValueEnum))
                        End If
                    End If
                    If Crit IsNot Nothing Then
                        criteria.Add(Crit)
                        ImportTablesWriteToLog(Log, Type & " Criteria " & Cnt.ACTField.DisplayName & " = " & val)
                    End If
                End If
            Next
            If criteria.Count > 0 Then
                ' The last criterion gets logical operator 0 while the earlier ones keep the 1 set
                ' when they were built.
                CType(criteria.Item(criteria.Count - 1), Act.Framework.Lookups.Criteria).LogicalOperator = CType(0, Act.Framework.Lookups.LogicalOperator)
                If Type = "Contact" Then
                    ' The *Replace lookups are called with the criteria array and the matching
                    ' entities are read back. The contact lookup also passes two extra True
                    ' arguments.
                    EntityList = MetadataManager.ActFwk.Lookups.LookupContactsReplace(CType(criteria.ToArray(GetType(Act.Framework.Lookups.Criteria)), Act.Framework.Lookups.Criteria()), True, True).GetContacts(Nothing)
                ElseIf Type = "Company" Then
                    EntityList = MetadataManager.ActFwk.Lookups.LookupCompaniesReplace(CType(criteria.ToArray(GetType(Act.Framework.Lookups.Criteria)), Act.Framework.Lookups.Criteria())).GetCompanies(Nothing)
                ElseIf Type = "Group" Then
                    EntityList = MetadataManager.ActFwk.Lookups.LookupGroupsReplace(CType(criteria.ToArray(GetType(Act.Framework.Lookups.Criteria)), Act.Framework.Lookups.Criteria())).GetGroups(Nothing)
                ElseIf Type = "Opportunity" Then
                    EntityList = MetadataManager.ActFwk.Lookups.LookupOpportunitiesReplace(CType(criteria.ToArray(GetType(Act.Framework.Lookups.Criteria)), Act.Framework.Lookups.Criteria())).GetOpportunities(Nothing)
                End If
                ImportTablesWriteToLog(Log, "Found " & EntityList.Count & " matching " & Type & ".")
            Else
                ImportTablesWriteToLog(Log, "Found no matching " & Type & ".")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds custom records already linked to Entity and tests each against the DataMap items
    ''' flagged DupeCheck. A stored non-empty value that equals the row text is a match, one that
    ''' differs is a conflict, and stored empty values count as neither. A record is a duplicate
    ''' only with at least one match and no conflict. Example: Name "A" and Code "" stored, row Name
    ''' "A" and Code "7", gives one match and no conflict, so it is a duplicate. With no DupeCheck
    ''' items nothing is ever a duplicate. Returns the same Hashtable it was given.
    ''' </summary>
    Private Function FindDupes(ByRef DupeFound As Boolean, ByVal Dupes As Hashtable, ByVal Entity As Act.Framework.MutableEntities.MutableEntity, ByVal DataRow As DataRow) As Hashtable
        Dim EntityList As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity) = Nothing
        ' The custom table's rows are fetched by entity kind, tested in the order Contact,
        ' Company, Group, Opportunity. An entity matching none of them leaves EntityList Nothing
        ' and adds nothing.
        If Entity.GetType.IsAssignableFrom(GetType(Act.Framework.Contacts.Contact)) Then
            EntityList = CustomTable.GetRows(CType(Entity, Act.Framework.Contacts.Contact), Nothing)
        ElseIf Entity.GetType.IsAssignableFrom(GetType(Act.Framework.Companies.Company)) Then
            EntityList = CustomTable.GetRows(CType(Entity, Act.Framework.Companies.Company), Nothing)
        ElseIf Entity.GetType.IsAssignableFrom(GetType(Act.Framework.Groups.Group)) Then
            EntityList = CustomTable.GetRows(CType(Entity, Act.Framework.Groups.Group), Nothing)
        ElseIf Entity.GetType.IsAssignableFrom(GetType(Act.Framework.Opportunities.Opportunity)) Then
            EntityList = CustomTable.GetRows(CType(Entity, Act.Framework.Opportunities.Opportunity), Nothing)
        End If
        If EntityList IsNot Nothing Then
            For Each CustomEntity As Act.Framework.CustomEntities.CustomSubEntity In EntityList
                ' Records already collected from another linked entity are not compared or logged
                ' again.
                If Not Dupes.ContainsKey(CustomEntity.ID) Then
                    ' There is at least one record that has the same Type File ID as the one being imported.
                    ' Start checking for dupes.  This is different than a "DupeCheck" on the main import screen
                    ' because the main import screen checks for dupes based on records as the import tool manipulates 
                    ' the custom entity but doesent actually update and save them.  This checks against actually
                    ' record values that have been saved.
                    Dim DupeCheck As Boolean = False
                    Dim FieldsAreDifferent As Boolean = False
                    Dim MatchStrings As New ArrayList
                    For Each DeDupe As DataMapItem In DataMap
                        If DeDupe.DupeCheck Then
                            ' The dupe field is checked
                            DupeCheck = True
                            ' The stored value is read through the field descriptor and compared
                            ' as text with the row cell's ToString.
                            If DeDupe.ACTField.GetValue(CustomEntity) IsNot Nothing AndAlso DeDupe.ACTField.GetValue(CustomEntity).ToString <> "" Then
                                If DeDupe.ACTField.GetValue(CustomEntity).ToString <> DataRow.Item(DeDupe.SourceField).ToString Then
                                    FieldsAreDifferent = True
                                Else
                                    MatchStrings.Add(DeDupe.ACTField.DisplayName & " = " & DataRow.Item(DeDupe.SourceField).ToString)
                                End If
                            End If
                        End If
                    Next
                    ' Requires all three conditions, so a record whose checked fields are all
                    ' empty is not a duplicate.
                    If DupeCheck AndAlso Not FieldsAreDifferent AndAlso MatchStrings.Count > 0 Then
                        Dim L As String = "Found duplicate " & Me.CustomTable.DisplayName & " by"
                        For Each item As String In MatchStrings
                            L &= ", " & item
                        Next
                        ImportTablesWriteToLog("", L)
                        DupeFound = True
                        ' Adding the record here makes Import update this existing record instead
                        ' of creating a new one, unless SkipIfDupeFound is set.
                        Dupes.Add(CustomEntity.ID, CustomEntity)
                    End If
                End If
            Next
        End If
        Return Dupes
    End Function

    ''' <summary>
    ''' DBNull becomes "", and anything else is converted with CStr. An unknown column name makes
    ''' dr.Item throw.
    ''' </summary>
    Private Function GetString(ByVal dr As DataRow, ByVal Column As String) As String
        Dim val As Object = dr.Item(Column)
        If val Is DBNull.Value Then Return ""
        Return CStr(val)
    End Function

    ''' <summary>
    ''' DBNull or an empty string gives 0. Other values go through CDbl, which parses text with the
    ''' current culture and throws on non-numeric text.
    ''' </summary>
    Private Function GetNumber(ByVal dr As DataRow, ByVal Column As String) As Double
        Dim val As Object = dr.Item(Column)
        If val Is DBNull.Value OrElse val.ToString = "" Then Return 0
        Return CDbl(val)
    End Function

    ''' <summary>
    ''' Converts the cell with CDate.
    ''' </summary>
    Private Function GetDate(ByVal dr As DataRow, ByVal Column As String) As Date
        Dim val As Object = dr.Item(Column)
        If val Is DBNull.Value Then Return CDate("")
        Return CDate(val)
    End Function

    ''' <summary>
    ''' DBNull gives False; any other value is converted by CBool.
    ''' </summary>
    Private Function GetBoolean(ByVal dr As DataRow, ByVal Column As String) As Boolean
        Dim val As Object = dr.Item(Column)
        If val Is DBNull.Value Then Return False
        Return CBool(val)
    End Function

#End Region

#Region " Read CSV to DataSet "

    ''' <summary>
    ''' Returns Nothing when the file does not exist. Otherwise it returns a DataSet named "CSV"
    ''' holding the one parsed table. Parse errors are rethrown as a new exception carrying only the
    ''' original message.
    ''' </summary>
    Public Function ReadCSVintoDataSet(ByVal strFileName As String) As DataSet

        Dim ds As DataSet
        Dim dt As DataTable

        If System.IO.File.Exists(strFileName) Then
            Try
                ' import all lines:
                Dim Data As String = System.IO.File.ReadAllText(strFileName)
                ' parse:
                dt = ParseCSV(Data)
                ds = New DataSet("CSV")
                ds.Tables.Add(dt)
                Return ds
            Catch e As Exception
                ' manage errors as wished:
                Throw New Exception("Could not manually load CSV file.  " & e.Message)
            End Try
        Else
            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Replaces DataSet, leaving it Nothing when the file is missing. Import then fails in its
    ''' outer Catch.
    ''' </summary>
    Public Sub LoadDataFromCSV(ByVal FileName As String)
        DataSet = ReadCSVintoDataSet(FileName)
    End Sub

#End Region

#Region " Read Query to DataSet "

    ''' <summary>
    ''' Fill opens and closes the connection itself and puts the results in a new table at index 0,
    ''' which Import reads. Any exception propagates unchanged to the caller.
    ''' </summary>
    Public Sub LoadDataFromQuery(ByVal ConnectionString As String, ByVal SelectStatement As String)
        Try
            Dim conx As New System.Data.OleDb.OleDbConnection(ConnectionString)
            Dim comx As New System.Data.OleDb.OleDbDataAdapter(SelectStatement, conx)
            DataSet = New DataSet
            comx.Fill(DataSet)
        Catch ex As ArgumentException
            Throw
        Catch ex1 As Exception
            Throw
        End Try
    End Sub


#End Region

#Region " CSV Data Parser "

    ''' <summary>
    ''' The first record supplies the column names, so repeated header names make Columns.Add throw.
    ''' Columns are added by name only, so all of them hold strings. Any failure, including an empty
    ''' input, is rethrown wrapped in a new exception.
    ''' </summary>
    Friend Function ParseCSV(ByVal CSV As String) As DataTable

        ' Create a parser and point it to your csv file.
        Dim TextFieldParser As New Microsoft.VisualBasic.FileIO.TextFieldParser(New IO.StringReader(CSV))

        ' The parser lets you specify whether the fields are separated by 
        ' a specific delimiter or are pre-defined widths.  We will use 
        ' FieldTypes.Delimited 
        TextFieldParser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited

        ' Specify that the text fields are separated by a comma.
        TextFieldParser.Delimiters = New String() {","}

        ' Set HasFieldsEnclosedInQuotes to True to handle fields enclosed in quotes. 
        TextFieldParser.HasFieldsEnclosedInQuotes = True

        'We will declare the following variables: 
        'CurrentRow - an array representing the entire row of the CSV file (current row) 
        'FinalTable - a new DataTable object. We used Dim FinalTable As New DataTable. In one fell swoop we are both declaring the variable object and assigning it a new instance of the DataTable class.

        Dim CurrentRow As String()
        Dim FinalTable As New DataTable

        Try
            ' TextFieldParser splits on commas, honours quoted fields that contain commas, and
            ' skips blank lines.
            CurrentRow = TextFieldParser.ReadFields
            For Each Item As String In CurrentRow
                FinalTable.Columns.Add(Item)
            Next

            ' Process the remaining rows in the CSV file until you reach the end of the file. 
            Do While TextFieldParser.EndOfData = False

                ' Obtain a row from the text file. 
                CurrentRow = TextFieldParser.ReadFields

                'Create a new DataRow object for each row in the CSV 
                'file. The Rows.Add method will after each iteration. 
                Dim NewRow As DataRow = FinalTable.NewRow
                ' Values are copied by position up to the header's column count. A longer row
                ' drops its extra fields, and a shorter row throws and stops the whole parse.
                For ColumnIndex As Integer = 0 To FinalTable.Columns.Count - 1
                    NewRow(ColumnIndex) = CurrentRow(ColumnIndex)
                Next

                FinalTable.Rows.Add(NewRow)
            Loop
        Catch ex As Exception
            Throw New Exception("There was a problem parsing the CSV", ex)
        End Try

        Return FinalTable

    End Function

#End Region

#Region " Write Log "

    ''' <summary>
    ''' Shared indent level for every log call. It persists across rows and calls and is reset only
    ''' by SetIndent.
    ''' </summary>
    Dim n As Integer
    ''' <summary>
    ''' SetIndent, when not -1, sets the level first. The message then gets n tabs and a Now
    ''' timestamp and is raised through LogRecorded. ModifyIndent is added afterwards, so a call
    ''' with 1 is written at the old level and indents the lines after it: with n = 1, one tab is
    ''' written and n becomes 2. A level of zero or below adds no tabs.
    ''' </summary>
    Private Sub ImportTablesWriteToLog(ByRef Log As String, ByVal msg As String, Optional ByVal ModifyIndent As Integer = 0, Optional ByVal SetIndent As Integer = -1)
        If SetIndent <> -1 Then n = SetIndent
        For i As Integer = 0 To n - 1
            msg = vbTab & msg
        Next
        msg = Now.ToString & " - " & msg
        RaiseEvent LogRecorded(Me, New LogRecordedEventArgs With {.Message = msg})
        n += ModifyIndent
    End Sub

#End Region


End Class
