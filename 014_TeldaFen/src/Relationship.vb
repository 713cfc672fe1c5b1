' Holds one parent-to-child table link between the application's built-in entities (Contact,
' Company, Group, Activity, Opportunity, History) or a custom table and a child custom table. It
' resolves table names through the shared MetaDataManager and fetches child rows for a given
' parent ID. It finds the parent record of a child row and keeps per-user grid layouts that fall
' back to each table's default field list. The link is stored as a "Relationship" XML element by
' Serialize and rebuilt by Deserialize. The XML constructor needs the manager assigned before
' Deserialize runs, because every table lookup goes through it. A relationship with no
' ChildTableField is the lightweight form: children are reached through the framework's own entity
' links instead of a filter on a link field.
Imports DevComponents.DotNetBar.Tree
Imports Act.Framework
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.CustomEntities
Imports Act.Framework.Activities
Imports Act.Framework.Opportunities
Imports Act.Framework.ComponentModel
Imports Act.Framework.ComponentModel.Core
Imports Act.Framework.ComponentModel.Framework
Imports Act.Framework.Windows.Forms
Imports Act.Shared.Collections
Imports Act.Shared
Imports Act.Shared.ComponentModel
Imports Act.Shared.ComponentModel.Framework


Imports EVTAVIK.Designer

Public Class Relationship
#Region "Properties"
    ''' <summary>
    ''' Source of every table, screen and entity lookup in this class; set only by the constructors
    ''' and exposed read-only.
    ''' </summary>
    Private _MetadataManager As MetaDataManager
#End Region
#Region "Constructors"

    ''' <summary>
    ''' The manager is stored first because Deserialize resolves ChildTable and the parent entity
    ''' manager through it.
    ''' </summary>
    Public Sub New(ByVal MetadataManager As MetaDataManager, ByVal reader As Xml.XmlReader)
        _MetadataManager = MetadataManager
        Deserialize(reader)
    End Sub
    ''' <summary>
    ''' Builds a field-linked relationship and sets the child field's Relationship back-reference to
    ''' this instance, so ChildTableField must not be Nothing here.
    ''' </summary>
    Public Sub New(ByVal MetadataManager As MetaDataManager, ByVal Name As String, ByVal ParentTableName As String, ByVal ChildTableName As String, ByVal ChildTableField As Field, ByVal ParentTableDisplayField As Field, ByVal ScreenName As String)
        _MetadataManager = MetadataManager
        _Name = Name
        _ParentTableName = ParentTableName
        _ChildTableName = ChildTableName
        _ChildTableField = ChildTableField
        _ParentTableDisplayField = ParentTableDisplayField
        _ScreenName = ScreenName
        _ChildTableField.Relationship = Me
    End Sub
    ''' <summary>
    ''' Builds the lightweight form: ChildTableField stays Nothing, so GetChildRecords and
    ''' GetParentRecord use the framework's entity links instead of a field filter.
    ''' </summary>
    Public Sub New(ByVal MetadataManager As MetaDataManager, ByVal Name As String, ByVal ParentTableName As String, ByVal ChildTableName As String, ByVal ParentTableDisplayField As Field, ByVal ScreenName As String)
        _MetadataManager = MetadataManager
        _Name = Name
        _ParentTableName = ParentTableName
        _ChildTableName = ChildTableName
        _ParentTableDisplayField = ParentTableDisplayField
        _ScreenName = ScreenName
        'Don't need to tag the relationship to the child table field when it's a quick LK Definition.
    End Sub

    ''' <summary>
    ''' Produces a placeholder named "Non" with no metadata manager; the parameter's value is never
    ''' read.
    ''' </summary>
    Public Sub New(ByVal IsEmpty As Boolean)
        RelationshipName = "Non"
    End Sub

#End Region
#Region "Public Properties"
    Public ReadOnly Property MetadataManager As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property
    ''' <summary>
    ''' Group-by columns for the child grid, created on first read and emptied by
    ''' ClearAllPersonalSettings; unlike the column lists they are never refilled with defaults.
    ''' </summary>
    Private _ChildGridGroups As List(Of GridColumn)
    Public ReadOnly Property ChildGridGroups As List(Of GridColumn)
        Get
            If _ChildGridGroups Is Nothing Then
                _ChildGridGroups = New List(Of GridColumn)
            End If
            Return _ChildGridGroups
        End Get
    End Property
    Private _ParentGridGroups As List(Of GridColumn)
    Public ReadOnly Property ParentGridGroups As List(Of GridColumn)
        Get
            If _ParentGridGroups Is Nothing Then
                _ParentGridGroups = New List(Of GridColumn)
            End If
            Return _ParentGridGroups
        End Get
    End Property
    ''' <summary>
    ''' Resets every user-customised grid setting. Emptied column lists are rebuilt from table
    ''' defaults on the next read of ChildGridColumns or ParentGridColumns.
    ''' </summary>
    Public Sub ClearAllPersonalSettings()
        If _ChildGridColumns IsNot Nothing Then
            _ChildGridColumns.Clear()
        End If
        If _ParentGridColumns IsNot Nothing Then
            _ParentGridColumns.Clear()
        End If
        If _ChildGridGroups IsNot Nothing Then
            _ChildGridGroups.Clear()
        End If
        If _ParentGridGroups IsNot Nothing Then
            _ParentGridGroups.Clear()
        End If
        ' Only a filter that was already set is reset to empty; a filter that was never set stays
        ' Nothing.
        If _GridFilter IsNot Nothing Then
            _GridFilter = ""
        End If

    End Sub

    Private _ChildGridColumns As List(Of GridColumn)
    ''' <summary>
    ''' Adding even one column makes the list non-empty, so the ChildGridColumns getter then returns
    ''' the added columns instead of the defaults.
    ''' </summary>
    Public Sub AddChildGridColumn(ByVal gc As GridColumn)
        If _ChildGridColumns Is Nothing Then
            _ChildGridColumns = New List(Of GridColumn)
        End If
        _ChildGridColumns.Add(gc)
    End Sub
    Private _ParentGridColumns As List(Of GridColumn)
    Public Sub AddParentGridColumn(ByVal gc As GridColumn)
        If _ParentGridColumns Is Nothing Then
            _ParentGridColumns = New List(Of GridColumn)
        End If
        _ParentGridColumns.Add(gc)
    End Sub


    Public ReadOnly Property ChildGridColumns As List(Of GridColumn)
        Get
            ' Child columns are rebuilt from the table's defaults when the list is Nothing or
            ' empty. Parent columns below are rebuilt the same way. So after
            ' ClearAllPersonalSettings both grids revert to defaults on the next read.
            If _ChildGridColumns Is Nothing OrElse _ChildGridColumns.Count = 0 Then
                _ChildGridColumns = New List(Of GridColumn)
                If Me.ChildTable IsNot Nothing Then
                    For Each f As Field In Me.ChildTable.GetDefaultFieldList
                        Dim gc As New GridColumn(f)
                        _ChildGridColumns.Add(gc)
                    Next
                End If
            End If

            Return _ChildGridColumns
        End Get
    End Property
    Public ReadOnly Property ParentGridColumns As List(Of GridColumn)
        Get
            If _ParentGridColumns Is Nothing OrElse _ParentGridColumns.Count = 0 Then
                _ParentGridColumns = New List(Of GridColumn)
                If Me.ParentTable IsNot Nothing Then
                    For Each f As Field In Me.ParentTable.GetDefaultFieldList
                        Dim gc As New GridColumn(f)
                        _ParentGridColumns.Add(gc)
                    Next
                End If
            End If
            Return _ParentGridColumns
        End Get
    End Property
    Private _ShowLayoutTab As Boolean
    Public Property ShowLayoutTab As Boolean
        Get
            Return _ShowLayoutTab
        End Get
        Set(value As Boolean)
            _ShowLayoutTab = value
        End Set
    End Property

    ''' <summary>
    ''' Maps a table name to its entity manager. The six built-in names go to ATM; any other name is
    ''' looked up as a custom table in CTM. Deserialize uses a non-Nothing result as its condition
    ''' for restoring the parent display field.
    ''' </summary>
    Public Function GetEntityManager(ByVal TableName As String) As ACTEntity
        Select Case TableName
            Case "Contact"
                Return MetadataManager.ATM.GetEntityManager(MetaDataManager.EntityTypes.Contact)
            Case "Company"
                Return MetadataManager.ATM.GetEntityManager(MetaDataManager.EntityTypes.Company)
            Case "Group"
                Return MetadataManager.ATM.GetEntityManager(MetaDataManager.EntityTypes.Group)
            Case "Activity"
                Return MetadataManager.ATM.GetEntityManager(MetaDataManager.EntityTypes.Activity)
            Case "Opportunity"
                Return MetadataManager.ATM.GetEntityManager(MetaDataManager.EntityTypes.Opportunity)
            Case "History"
                Return MetadataManager.ATM.GetEntityManager(MetaDataManager.EntityTypes.History)
            Case Else
                ' A failed custom-table lookup is reported as Nothing instead of raising an
                ' exception.
                Try
                    Return MetadataManager.CTM.CustomTable(TableName)
                Catch ex As Exception
                    Return Nothing
                End Try
        End Select
    End Function

    Private _Name As String
    Public Property RelationshipName As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property
    ''' <summary>
    ''' Makes the name safe for identifiers: spaces become underscores and hyphens are dropped, so
    ''' "Order - Items" becomes "Order_-_Items" and then "Order__Items".
    ''' </summary>
    Public ReadOnly Property RelationshipNameClean As String
        Get
            Return RelationshipName.Replace(" ", "_").Replace("-", "")
        End Get
    End Property
    Private _ParentTableName As String
    Public ReadOnly Property ParentTableName As String
        Get
            Return _ParentTableName
        End Get
    End Property
    Public ReadOnly Property ParentTable As ACTEntity
        Get
            ' The built-in names match those handled by GetEntityManager. Enum.Parse is
            ' case-sensitive, so the names must match EntityTypes members exactly.
            If Me.ParentTableName <> "Contact" AndAlso Me.ParentTableName <> "Company" AndAlso Me.ParentTableName <> "Group" AndAlso Me.ParentTableName <> "Activity" AndAlso Me.ParentTableName <> "Opportunity" AndAlso Me.ParentTableName <> "History" Then

                Return MetadataManager.CTM.CustomTable(Me.ParentTableName)
            Else
                Return MetadataManager.ATM.GetEntityManager([Enum].Parse(GetType(MetaDataManager.EntityTypes), Me.ParentTableName))
            End If
        End Get
    End Property
    Private _ChildTableName As String
    Public ReadOnly Property ChildTableName As String
        Get
            Return _ChildTableName
        End Get
    End Property
    ''' <summary>
    ''' Always resolved as a custom table, so the child side of a relationship is never a built-in
    ''' entity.
    ''' </summary>
    Public ReadOnly Property ChildTable As CustomTable
        Get
            Return MetadataManager.CTM.CustomTable(_ChildTableName)
        End Get
    End Property
    Private _ChildTableField As Field
    Public Property ChildTableField As Field
        Get
            Return _ChildTableField
        End Get
        Set(value As Field)
            _ChildTableField = value
        End Set
    End Property
    ''' <summary>
    ''' "N/A" marks the lightweight form, which has no link field.
    ''' </summary>
    Public ReadOnly Property ChildTableFieldName As String
        Get
            If ChildTableField IsNot Nothing Then
                Return ChildTableField.DisplayName
            Else
                Return "N/A"
            End If
        End Get
    End Property
    Private _CurrentFilter As String
    Private _GridFilter As String

    Public Property GridFilter As String
        Get
            Return _GridFilter

        End Get
        Set(value As String)
            _GridFilter = value
        End Set
    End Property
    Private _ScreenName As String
    Public Property ScreenName As String
        Get
            ' Returns the stored name only while LayoutManager still holds a screen under it, so a
            ' deleted screen reads as "" and is saved as "" by Serialize.
            If _ScreenName IsNot Nothing AndAlso MetadataManager.LayoutManager.Screens.ContainsKey(_ScreenName) Then
                Return _ScreenName
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            _ScreenName = value
        End Set
    End Property
    Public ReadOnly Property Screen As Layout.Screen
        Get
            ' ScreenName never returns Nothing, so this check always passes; an unregistered name
            ' leads to the fallback branch.
            If ScreenName IsNot Nothing Then
                If MetadataManager.LayoutManager.Screens.ContainsKey(ScreenName) Then
                    Return MetadataManager.LayoutManager.Screens(ScreenName)
                Else
                    ' With no registered screen, the child table's first screen is used, if it has
                    ' any.
                    If ChildTable IsNot Nothing AndAlso ChildTable.Screens IsNot Nothing AndAlso ChildTable.Screens.Count > 0 Then
                        Return ChildTable.Screens(0)
                    End If
                End If
            End If
            Return Nothing
        End Get
    End Property
    Private _ParentTableDisplayField As Field
    Public ReadOnly Property ParentTableDisplayField As Field
        Get
            Return _ParentTableDisplayField
        End Get
    End Property

    Public Sub SetParentTableDisplayField(ByVal value As Field)
        _ParentTableDisplayField = value
    End Sub
    ''' <summary>
    ''' Text shown for the parent side; "ID" is shown when no display field was chosen or restored.
    ''' </summary>
    Public ReadOnly Property DisplayField As String
        Get
            If ParentTableDisplayField IsNot Nothing Then
                Return ParentTableDisplayField.DisplayName
            Else
                Return "ID"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the child rows for a parent. With a link field, it filters child rows whose link
    ''' field equals ParentTableID, ordered by CREATE_DATE ascending. With no link field, it asks
    ''' the table manager for the sub-entities attached to the parent looked up by ID. It returns
    ''' Nothing when the child table is unknown or that lookup throws.
    ''' </summary>
    Public Function GetChildRecords(ByVal ParentTableID As String) As CustomEntityList(Of CustomSubEntity)
        Dim ct As CustomTable = MetadataManager.CTM.CustomTable(ChildTableName)
        If ct IsNot Nothing AndAlso ChildTableField IsNot Nothing Then
            ' Assumes every child custom table has a CREATE_DATE field; the sort criteria reads
            ' its descriptor directly.
            Dim CreateDateField As Field = ct.GetField("CREATE_DATE")
            Dim cfc As New ComparisonFilterCriteria(ChildTableField.FieldDescriptor, ComparisonFilterCriteria.Operation.Equal, ParentTableID)
            Dim scl As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(CreateDateField.FieldDescriptor, System.ComponentModel.ListSortDirection.Ascending)}
            Return ct.GetRows(scl, New Act.Framework.IFilterCriteria() {cfc})
        ElseIf ct IsNot Nothing Then
            Dim CreateDateField As Field = ct.GetField("CREATE_DATE")

            Try
                Dim scl As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(CreateDateField.FieldDescriptor, System.ComponentModel.ListSortDirection.Ascending)}

                ' Indexes ParentTable with the ID to get the parent entity; any exception here is
                ' swallowed and the method returns Nothing.
                Return ct.Manager.GetCustomSubEntities(ParentTable(ParentTableID), scl)
            Catch ex As Exception
            End Try
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Same two paths as the one-argument overload, but ordered by the named field. An unknown
    ''' field name falls back to the CREATE_DATE ordering of that overload.
    ''' </summary>
    Public Function GetChildRecords(ByVal ParentTableID As String, ByVal SortField As String) As CustomEntityList(Of CustomSubEntity)
        Dim ct As CustomTable = MetadataManager.CTM.CustomTable(ChildTableName)
        If ct IsNot Nothing AndAlso ChildTableField IsNot Nothing Then
            Dim SortF As Field = ct.GetField(SortField)
            If SortF Is Nothing Then
                Return GetChildRecords(ParentTableID)
            End If
            Dim cfc As New ComparisonFilterCriteria(ChildTableField.FieldDescriptor, ComparisonFilterCriteria.Operation.Equal, ParentTableID)
            Dim scl As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(SortF.FieldDescriptor, System.ComponentModel.ListSortDirection.Ascending)}
            Return ct.GetRows(scl, New Act.Framework.IFilterCriteria() {cfc})
        ElseIf ct IsNot Nothing Then

            Dim SortF As Field = ct.GetField(SortField)
            If SortF Is Nothing Then
                Return GetChildRecords(ParentTableID)
            End If
            Try
                Dim scl As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(SortF.FieldDescriptor, System.ComponentModel.ListSortDirection.Ascending)}
                Return ct.Manager.GetCustomSubEntities(ParentTable(ParentTableID), scl)
            Catch ex As Exception
            End Try
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' SortField is the primary order and SortField2 breaks ties. As in the single-field overload,
    ''' an unknown name falls back to the CREATE_DATE ordering.
    ''' </summary>
    Public Function GetChildRecords(ByVal ParentTableID As String, ByVal SortField As String, ByVal SortField2 As String) As CustomEntityList(Of CustomSubEntity)
        Dim ct As CustomTable = MetadataManager.CTM.CustomTable(ChildTableName)
        If ct IsNot Nothing AndAlso ChildTableField IsNot Nothing Then
            Dim SortF As Field = ct.GetField(SortField)
            Dim SortF2 As Field = ct.GetField(SortField2)
            ' Both names must resolve; if either is unknown, neither is used and the CREATE_DATE
            ' ordering applies.
            If SortF Is Nothing OrElse SortF2 Is Nothing Then
                Return GetChildRecords(ParentTableID)
            End If

            Dim cfc As New ComparisonFilterCriteria(ChildTableField.FieldDescriptor, ComparisonFilterCriteria.Operation.Equal, ParentTableID)
            Dim scl As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(SortF.FieldDescriptor, System.ComponentModel.ListSortDirection.Ascending), New Act.Shared.Collections.SortCriteria(SortF2.FieldDescriptor, System.ComponentModel.ListSortDirection.Ascending)}
            Return ct.GetRows(scl, New Act.Framework.IFilterCriteria() {cfc})
        ElseIf ct IsNot Nothing Then
            Dim SortF As Field = ct.GetField(SortField)
            Dim SortF2 As Field = ct.GetField(SortField2)
            If SortF Is Nothing OrElse SortF2 Is Nothing Then
                Return GetChildRecords(ParentTableID)
            End If
            Try
                Dim scl As Act.Shared.Collections.SortCriteria() = {New Act.Shared.Collections.SortCriteria(SortF.FieldDescriptor, System.ComponentModel.ListSortDirection.Ascending), New Act.Shared.Collections.SortCriteria(SortF2.FieldDescriptor, System.ComponentModel.ListSortDirection.Ascending)}

                Return ct.Manager.GetCustomSubEntities(ParentTable(ParentTableID), scl)
            Catch ex As Exception
            End Try
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Candidate parents for a child row linked to a contact. The parent name is looked up only in
    ''' the custom tables, and rows come back only if that table may link to contacts; otherwise
    ''' Nothing. The Company, Group and Opportunity overloads below follow the same pattern.
    ''' </summary>
    Public Function GetPotentialParentList(ByVal Contact As Contact) As CustomEntityList(Of CustomSubEntity)
        Dim ct As CustomTable = MetadataManager.CTM.CustomTable(Me.ParentTableName)
        If ct.AllowedLinkToContact Then
            Return ct.GetRows(Contact, Nothing)
        End If
        Return Nothing
    End Function
    Public Function GetPotentialParentList(ByVal Company As Company) As CustomEntityList(Of CustomSubEntity)
        Dim ct As CustomTable = MetadataManager.CTM.CustomTable(Me.ParentTableName)
        If ct.AllowedLinkToCompany Then
            Return ct.GetRows(Company, Nothing)
        End If
        Return Nothing
    End Function
    Public Function GetPotentialParentList(ByVal Group As Group) As CustomEntityList(Of CustomSubEntity)
        Dim ct As CustomTable = MetadataManager.CTM.CustomTable(Me.ParentTableName)
        If ct.AllowedLinkToGroup Then
            Return ct.GetRows(Group, Nothing)
        End If
        Return Nothing
    End Function
    Public Function GetPotentialParentList(ByVal Opportunity As Opportunity) As CustomEntityList(Of CustomSubEntity)
        Dim ct As CustomTable = MetadataManager.CTM.CustomTable(Me.ParentTableName)
        If ct.AllowedLinkToOpportunity Then
            Return ct.GetRows(Opportunity, Nothing)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the parent of a child row as an untyped object. The lightweight form returns the
    ''' first linked Contact, Company, Group or Opportunity. The field-linked form reads the stored
    ''' parent ID from the link field and indexes ParentTable with it. Failures are logged and yield
    ''' Nothing.
    ''' </summary>
    Public Function GetParentRecord(ByVal component As Act.Framework.CustomEntities.CustomSubEntity)
        Try
            ' Activity and History parents have no case here. If no linked entity is found,
            ' control falls through to the link-field read below, whose failure is caught and
            ' logged.
            If ChildTableField Is Nothing Then
                Select Case ParentTableName
                    Case "Contact"
                        Dim cc = component.GetContacts(Nothing)
                        If cc IsNot Nothing AndAlso cc.Count > 0 Then
                            Return cc(0)
                        End If
                    Case "Company"
                        Dim cc = component.GetCompanies(Nothing)
                        If cc IsNot Nothing AndAlso cc.Count > 0 Then
                            Return cc(0)
                        End If
                    Case "Group"
                        Dim cc = component.GetGroups(Nothing)
                        If cc IsNot Nothing AndAlso cc.Count > 0 Then
                            Return cc(0)
                        End If
                    Case "Opportunity"
                        Dim cc = component.GetOpportunities(Nothing)
                        If cc IsNot Nothing AndAlso cc.Count > 0 Then
                            Return cc(0)
                        End If

                End Select

            End If
            ' The link field holds the parent's ID as text; an empty field value means there is no
            ' parent, and Nothing is returned.
            Dim ID As String = ChildTableField.FieldDescriptor.GetValue(component)
            If ID IsNot Nothing Then
                Return ParentTable(ID)


            End If
        Catch ex As Exception
            Log.WriteToLog("There was a problem getting the parent record.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
        Return Nothing
    End Function


#End Region


#Region "Methods"
    ''' <summary>
    ''' Writes one "Relationship" element. The child link field is saved by its alias, and the
    ''' parent display field by both Name and DisplayName, so Deserialize has a second way to find
    ''' it.
    ''' </summary>
    Friend Sub Serialize(ByRef xw As Xml.XmlWriter)
        xw.WriteStartElement("Relationship")
        Try

            xw.WriteAttributeString("Name", Me.RelationshipName)
            ' The Boolean is written through implicit string conversion, giving "True" or "False",
            ' which Boolean.TryParse in Deserialize reads back.
            xw.WriteAttributeString("ShowLayoutTab", Me.ShowLayoutTab)
            xw.WriteAttributeString("ParentTableName", Me.ParentTableName)
            xw.WriteAttributeString("ChildTableName", Me.ChildTableName)
            If Me.ChildTableField IsNot Nothing Then
                xw.WriteAttributeString("ChildTableField", Me.ChildTableField.FieldAlias)
            End If
            If ParentTableDisplayField IsNot Nothing Then
                xw.WriteAttributeString("ParentTableDisplayField", Me.ParentTableDisplayField.Name)
                xw.WriteAttributeString("ParentTableDisplayFieldDisplayName", Me.ParentTableDisplayField.DisplayName)
            End If
            ' Goes through the ScreenName getter, so a screen no longer registered is saved as "".
            xw.WriteAttributeString("ScreenName", Me.ScreenName)

        Catch ex As Exception
            Log.WriteToLog("There was an error saving a relationship.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
        ' Kept outside the Try so the element is closed even when writing an attribute fails,
        ' which keeps the surrounding XML well formed.
        xw.WriteEndElement()

    End Sub
    ''' <summary>
    ''' The reader must be positioned on a "Relationship" element; any other element leaves the
    ''' instance unchanged. Names are always read, but fields, screen and layout flag are restored
    ''' only when the child table exists in CTM.
    ''' </summary>
    Friend Sub Deserialize(ByVal reader As Xml.XmlReader)
        If reader.LocalName = "Relationship" Then
            _Name = reader.Item("Name")
            _ParentTableName = reader.Item("ParentTableName")
            _ChildTableName = reader.Item("ChildTableName")
            If Me.ChildTable IsNot Nothing Then
                ' A missing attribute reads as Nothing, which VB compares equal to "", so a
                ' relationship saved without a link field stays in the lightweight form.
                If reader.Item("ChildTableField") <> "" Then
                    _ChildTableField = Me.ChildTable.GetField(reader.Item("ChildTableField"))
                    If _ChildTableField IsNot Nothing Then
                        ' Restores the back-reference that the field-linked constructor sets.
                        _ChildTableField.Relationship = Me
                    End If
                End If
                If GetEntityManager(ParentTableName) IsNot Nothing Then
                    Try
                        ' First lookup uses the saved Name; a failure is ignored so that the
                        ' DisplayName fallback below can run.
                        _ParentTableDisplayField = GetEntityManager(ParentTableName).FieldDescriptor(reader.Item("ParentTableDisplayField"))
                    Catch
                    End Try
                    ' The DisplayName fallback searches ParentTable's fields, covering cases where
                    ' the Name lookup raised or returned Nothing.
                    If _ParentTableDisplayField Is Nothing Then
                        Try
                            _ParentTableDisplayField = ParentTable.GetField(reader.Item("ParentTableDisplayFieldDisplayName"))
                        Catch

                        End Try
                    End If
                End If


                ' Stored without checking; the ScreenName getter filters out names that are not
                ' registered.
                _ScreenName = reader.Item("ScreenName")
                Dim sl As String = reader.Item("ShowLayoutTab")
                ' When the attribute is missing or unparsable, the lightweight form defaults to
                ' showing the layout tab. A field-linked relationship keeps False in that case.
                If sl = "" AndAlso ChildTableField Is Nothing Then
                    Me.ShowLayoutTab = True
                Else
                    ' The property is passed ByRef, so a failed parse writes False back to it
                    ' before the True default is applied.
                    If Not Boolean.TryParse(sl, Me.ShowLayoutTab) AndAlso ChildTableField Is Nothing Then
                        Me.ShowLayoutTab = True
                    End If
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The relationship name is the text shown wherever an instance is listed or displayed as a
    ''' string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return RelationshipName
    End Function
End Class
