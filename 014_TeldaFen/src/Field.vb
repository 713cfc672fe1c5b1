' Wraps an Act framework property descriptor in a PropertyDescriptor of its own, so a record's
' field can be read and written in a grid and can report its type, length, default, precision and
' picklist. Setting FieldDescriptor, and optionally Field, copies the wrapped name into the base
' class. The type checks, metadata and serialization then read those two descriptors plus
' Relationship. GetValue and SetValue share a per-instance cache keyed by record Guid. Lookup
' fields turn a stored GUID string into display text through Relationship, LookupRecord and the
' parent table's display field, and framework calls need Entity or CustomTable set.
Imports System.ComponentModel
Imports TeldaFen.Scripting
Imports Act.Framework.Database

''' <summary>
''' FieldDescriptor and Field are both optional, but GetValue, SetValue, ResetValue,
''' ShouldSerializeValue, Serialize and ParentEntityName call FieldDescriptor without a Nothing
''' check. FieldDescriptor must therefore be set before any of these is used.
''' </summary>
Public Class Field
    Inherits PropertyDescriptor

#Region "Private Data Members"
    ''' <summary>
    ''' The table this field belongs to when it is built for a custom table. When set, ActFwk falls
    ''' back to it, the Field setter looks up ColumnRestriction through it, and Serialize writes its
    ''' Name as the table.
    ''' </summary>
    Private _CustomTable As CustomTable
    ''' <summary>
    ''' The entity the field belongs to. ActFwk prefers it over CustomTable, and SetDropdown,
    ''' SetDefaultValue and script loading in Deserialize go through it directly, so those need it
    ''' to be non-Nothing.
    ''' </summary>
    Private _Entity As ACTEntity
    ''' <summary>
    ''' The wrapped descriptor that does the actual value reads and writes. Most type checks inspect
    ''' its runtime type or its Name.
    ''' </summary>
    Private _FieldDescriptor As PropertyDescriptor
    ''' <summary>
    ''' Framework field metadata: alias, empty rule, tracking, picklist and length attributes. It is
    ''' optional, and when it is Nothing the metadata properties fall back to their defaults.
    ''' </summary>
    Private _Field As FieldDescriptor
    ''' <summary>
    ''' Link to a parent table. Its ParentTableName drives the lookup and record-type checks, and
    ''' its ParentTableDisplayField supplies the text shown for linked records.
    ''' </summary>
    Private _Relationship As Relationship
    Private _Script As Scripting.Script

    ''' <summary>
    ''' Per-instance cache of values keyed by record Guid. A missing key reads back as the sentinel
    ''' string from GetCachedValue, while a stored Nothing is a real cached value, so a record with
    ''' no match isn't fetched again.
    ''' </summary>
    Private _CachedValues As New Hashtable
#End Region

#Region "Construction"
    ''' <summary>
    ''' The base name "field" is only a placeholder; setting FieldDescriptor or Field later
    ''' overwrites the base class's name fields by reflection.
    ''' </summary>
    Public Sub New()
        MyBase.New("field", New Attribute() {})

        _CachedValues = New Hashtable
    End Sub

    Public Sub New(ByVal CustomTable As CustomTable)
        MyBase.New("field", New Attribute() {})
        Me._CustomTable = CustomTable
        _CachedValues = New Hashtable
    End Sub

    ''' <summary>
    ''' The reader must be positioned on a Field element. Entity is still Nothing during this call,
    ''' so any Script child is read past without being loaded.
    ''' </summary>
    Public Sub New(ByVal CustomTable As CustomTable, ByVal reader As Xml.XmlReader)
        MyBase.New("field", New Attribute() {})
        Me._CustomTable = CustomTable
        _CachedValues = New Hashtable
        Deserialize(reader)
    End Sub
#End Region

#Region "Cached Data - Required for performance reasons (due to slow codebase)"
    ''' <summary>
    ''' Adds a value only if its key is absent; SetValue uses UpdateCachedValue when it needs to
    ''' overwrite. The size check runs before the add, so the cache can reach 1001 entries. On the
    ''' next call 300 keys are dropped, leaving 701, and the new key makes 702. The dropped keys are
    ''' the first 300 in Hashtable enumeration order, which is not insertion order.
    ''' </summary>
    Private Sub AddCachedValue(ByVal ID As Guid, ByVal Value As Object)
        'If the cache is too big, clear part of it.
        If _CachedValues.Count > 1000 Then
            Dim i As Integer = 0
            ' Keys are copied to a list first because removing from a Hashtable while enumerating
            ' its Keys raises an InvalidOperationException.
            Dim l As New ArrayList
            For Each k As Guid In _CachedValues.Keys
                i += 1
                If i <= 300 Then
                    l.Add(k)
                Else
                    Exit For
                End If
            Next

            For Each k As Guid In l
                _CachedValues.Remove(k)
            Next
        End If

        'Does value exist? Then do nothing. Most DB data is immutable by ID, so we don't need to update it.
        If Not _CachedValues.ContainsKey(ID) Then
            _CachedValues.Add(ID, Value)
        End If
    End Sub

    ''' <summary>
    ''' Returns the sentinel string on a miss so callers can tell a miss from a cached Nothing. A
    ''' stored value whose ToString equals the sentinel also reads as a miss in GetValue.
    ''' </summary>
    Private Function GetCachedValue(ByVal ID As Guid) As Object
        If _CachedValues.ContainsKey(ID) Then
            Return _CachedValues(ID)
        Else
            Return "*|NoData|*"
        End If
    End Function

    ''' <summary>
    ''' Overwrites or adds without the size check in AddCachedValue. Entries written only through
    ''' SetValue can therefore take the cache past 1000 until the next AddCachedValue trims it.
    ''' </summary>
    Private Sub UpdateCachedValue(ByVal ID As Guid, ByVal Value As Object)
        If _CachedValues.ContainsKey(ID) Then
            _CachedValues(ID) = Value
        Else
            _CachedValues.Add(ID, Value)
        End If
    End Sub

    ''' <summary>
    ''' Drops every cached value, so the next GetValue for each record goes back to the wrapped
    ''' descriptor and the lookup records.
    ''' </summary>
    Public Sub ClearCachedData()
        _CachedValues.Clear()
    End Sub
#End Region

#Region "ACT Data Properties"

    ''' <summary>
    ''' Reaches the framework through Entity if it is set, otherwise through CustomTable. With both
    ''' Nothing the property raises a NullReferenceException, so LookupRecord, picklist
    ''' serialization and ColumnRestriction each need one of them.
    ''' </summary>
    Private ReadOnly Property ActFwk() As Act.Framework.ActFramework
        Get
            If Not Me.Entity Is Nothing Then
                Return Me.Entity.ATM.MetadataManager.ActFwk
            Else
                Return Me.CustomTable.ATM.MetadataManager.ActFwk
            End If
        End Get
    End Property

    ''' <summary>
    ''' For a related-entity descriptor this names the relationship's child table field, or the
    ''' parent table when that field is "N/A". Otherwise it is the custom table's or entity's
    ''' display name, and "" when neither is set. FullDisplayName joins this to the field's display
    ''' name with a dot.
    ''' </summary>
    Public Overridable ReadOnly Property ParentEntityName() As String
        Get
            If FieldDescriptor.GetType Is GetType(RelatedEntityFieldDescriptor) Then
                Dim childfield As String = CType(FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.ChildTableFieldName()
                If childfield = "N/A" Then
                    Return CType(FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.ParentTableName
                Else
                    Return CType(FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.ChildTableFieldName
                End If
            Else
                If Me.CustomTable IsNot Nothing Then
                    Return Me.CustomTable.DisplayName
                ElseIf Entity IsNot Nothing Then
                    Return Entity.DisplayName
                End If
            End If
            Return ""
        End Get
    End Property
#End Region

#Region "Custom Data Properties"
    Public Property Entity() As ACTEntity
        Get
            Return _Entity
        End Get
        Set(ByVal value As ACTEntity)
            _Entity = value
        End Set
    End Property

    Public ReadOnly Property CustomTable() As CustomTable
        Get
            Return _CustomTable
        End Get
    End Property

    ''' <summary>
    ''' The setter needs a non-Nothing value. Me.GetType.BaseType.BaseType is MemberDescriptor while
    ''' Me is exactly Field (Field, then PropertyDescriptor, then MemberDescriptor); in a subclass
    ''' of Field the same expression reaches a different type.
    ''' </summary>
    Public Property FieldDescriptor() As PropertyDescriptor
        Get
            Return _FieldDescriptor
        End Get
        Set(ByVal value As PropertyDescriptor)
            _FieldDescriptor = value

            'This property is used to hide the infrastructure - thus sharing the name, display name, and 'nameHash' (used for dictionary lookups) from the underlying property
            'descriptor with the public FieldDescriptor object makes this an 'invisible shim', or clean-up of the MS classes to hide the inner workings of existing NorrerenSOA
            'classes. This makes the developer experience a lot better once it is understood that we are working with a shim type in Norreren to normalize a codebase.

            Dim fieldInfo As Reflection.FieldInfo

            ' IgnoreCase lets the lowercase strings match the base class's private fields whatever
            ' their casing.
            fieldInfo = Me.GetType.BaseType.BaseType.GetField("name", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.IgnoreCase)
            fieldInfo.SetValue(Me, value.Name)

            fieldInfo = Me.GetType.BaseType.BaseType.GetField("displayname", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.IgnoreCase)
            ' The display-name field also gets value.Name, not value.DisplayName. The overridden
            ' DisplayName property still returns the descriptor's own display name.
            fieldInfo.SetValue(Me, value.Name)

            fieldInfo = Me.GetType.BaseType.BaseType.GetField("nameHash", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.IgnoreCase)
            ' The stored hash is computed from the name, so any base-class member that uses it
            ' sees the wrapped field's name rather than the placeholder.
            fieldInfo.SetValue(Me, value.Name.GetHashCode)
        End Set

    End Property

    ''' <summary>
    ''' Unlike FieldDescriptor, this accepts Nothing, which just clears the metadata. When both are
    ''' set, whichever setter runs last decides the base-class name.
    ''' </summary>
    Public Property Field() As FieldDescriptor
        Get
            Return _Field
        End Get
        Set(ByVal value As FieldDescriptor)
            _Field = value

            If Not value Is Nothing Then
                'This property is used to hide the infrastructure - thus sharing the name, display name, and 'nameHash' (used for dictionary lookups) from the underlying property
                'descriptor with the public FieldDescriptor object makes this an 'invisible shim', or clean-up of the MS classes to hide the inner workings of existing NorrerenSOA
                'classes. This makes the developer experience a lot better once it is understood that we are working with a shim type in Norreren to normalize a codebase.

                Dim fieldInfo As Reflection.FieldInfo

                fieldInfo = Me.GetType.BaseType.BaseType.GetField("name", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.IgnoreCase)
                fieldInfo.SetValue(Me, value.Name)

                fieldInfo = Me.GetType.BaseType.BaseType.GetField("displayname", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.IgnoreCase)
                fieldInfo.SetValue(Me, value.Name)

                fieldInfo = Me.GetType.BaseType.BaseType.GetField("nameHash", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.IgnoreCase)
                fieldInfo.SetValue(Me, value.Name.GetHashCode)

                ' Act!'s own column of a table's field: its access and whether it may be left empty.
                If Not Me.CustomTable Is Nothing Then ColumnRestriction = ActFwk.Lookups.GetCriteriaColumn(value).Column
            End If
        End Set
    End Property

    Public Property Script() As Scripting.Script
        Get
            Return _Script
        End Get
        Set(ByVal value As Scripting.Script)
            _Script = value
        End Set
    End Property
#End Region

#Region "Lookup Properties"
    ''' <summary>
    ''' Builds the grid text for a lookup field. With a display field on the parent table, a Nothing
    ''' key gives Nothing; otherwise the key is resolved through LookupRecord. An unresolved key
    ''' gives "", a blank display value gives "(Linked X)" with X this field's display name, and any
    ''' other display value is returned as is. Without a display field no lookup is done, and the
    ''' result is "" or the "(Linked X)" text.
    ''' </summary>
    Private Function GetLookupFieldValue(ByVal component As Object) As Object
        'If we have an ID field (a field that links to columns with a certain data type) we have to get the values to display in the grid
        If Not LookupTableDisplayField() Is Nothing Then
            ' The cast requires the component to be a MutableEntity; the branch without a display
            ' field passes the component on uncast.
            Dim me_ As Act.Framework.MutableEntities.MutableEntity = CType(component, Act.Framework.MutableEntities.MutableEntity)
            Dim keyvalue As String = CType(FieldDescriptor.GetValue(me_), String)
            If keyvalue Is Nothing Then
                Return Nothing
            Else
                Dim lkpValue As Object = Me.LookupRecord(keyvalue)
                If lkpValue Is Nothing Then
                    Return ""
                Else
                    ' LookupTableDisplayField is itself a Field, so this GetValue runs through
                    ' that field's own cache and type rules.
                    Dim lkpDisplayValue As Object = LookupTableDisplayField.GetValue(lkpValue)
                    If Not lkpDisplayValue Is Nothing AndAlso lkpDisplayValue.ToString <> "" Then
                        Return lkpDisplayValue
                    Else
                        Return "(Linked " & Me.DisplayName & ")"
                    End If
                End If
            End If
        Else
            Dim keyvalue As String = CType(FieldDescriptor.GetValue(component), String)

            If keyvalue Is Nothing Then
                Return ""
            Else
                Return "(Linked " & Me.DisplayName & ")"
            End If
        End If
    End Function

    ''' <summary>
    ''' Act!'s column of this field (its access for the current user, whether it may be left
    ''' empty), which the field controls check; Nothing until a table's field gets its Act! field.
    ''' </summary>
    Public Property ColumnRestriction() As Act.Framework.MetaData.Column

    Public Property Relationship() As Relationship
        Get
            Return _Relationship
        End Get
        Set(ByVal value As Relationship)
            _Relationship = value
        End Set
    End Property

    Public ReadOnly Property LookupTableName() As String
        Get
            If Not Relationship Is Nothing Then
                Return Relationship.ParentTableName
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' With a descriptor and no Entity, a non-custom field is read as an ACTFieldDescriptor
    ''' wrapping a CustomEntityFieldDescriptor. Its Alias is used first, then Field.Alias, then its
    ''' ColumnName, taking the first that isn't empty. A custom field gives the descriptor Name.
    ''' Otherwise only a DBFieldDescriptor subclass yields its column name, and anything else gives
    ''' "". Serialize writes this value as both Name and Alias.
    ''' </summary>
    Public ReadOnly Property FieldAlias() As String
        Get
            If FieldDescriptor IsNot Nothing AndAlso Entity Is Nothing Then
                If Not IsCustomField Then
                    ' Both casts raise if the runtime types differ. IsCustomField being False only
                    ' means the runtime type is one of the three types it tests, or a base class
                    ' of one.
                    Dim customDescriptor As Act.Framework.CustomEntities.CustomEntityFieldDescriptor = CType(CType(FieldDescriptor, ACTFieldDescriptor).FieldDescriptor, Act.Framework.CustomEntities.CustomEntityFieldDescriptor)
                    If customDescriptor.Alias <> "" Then
                        Return customDescriptor.Alias
                    ElseIf Field IsNot Nothing AndAlso Field.Alias <> "" Then
                        Return Field.Alias
                    Else
                        Return customDescriptor.ColumnName
                    End If
                Else
                    Return FieldDescriptor.Name
                End If
            Else
                Dim dbDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                ' IsSubclassOf excludes a descriptor whose type is exactly DBFieldDescriptor, so
                ' such a descriptor gives "".
                If FieldDescriptor IsNot Nothing AndAlso FieldDescriptor.GetType.IsSubclassOf(GetType(Act.Framework.ComponentModel.DBFieldDescriptor)) Then
                    dbDescriptor = CType(FieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor)
                    Return dbDescriptor.ColumnName
                Else
                    Return ""
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' True only when no Field metadata is attached and the descriptor is exactly
    ''' ACTFieldDescriptor over the MANAGERUSERNAME column.
    ''' </summary>
    Public ReadOnly Property IsRecordManagerField() As Boolean
        Get
            If Field Is Nothing AndAlso FieldDescriptor IsNot Nothing Then
                If FieldDescriptor.GetType Is GetType(ACTFieldDescriptor) AndAlso CType(FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.ColumnName = "MANAGERUSERNAME" Then Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Type.IsAssignableFrom asks whether the listed type can be assigned to the descriptor's
    ''' runtime type. Each test therefore matches when that runtime type is the listed type or one
    ''' of its base classes. The result is True only when none of the three match, and False when
    ''' there is no descriptor.
    ''' </summary>
    Public ReadOnly Property IsCustomField() As Boolean
        Get
            If FieldDescriptor IsNot Nothing Then
                Return Not FieldDescriptor.GetType.IsAssignableFrom(GetType(Act.Framework.CustomEntities.CustomEntityFieldDescriptor)) AndAlso Not FieldDescriptor.GetType.IsAssignableFrom(GetType(Act.Framework.CustomEntities.CustomEntityAccessorFieldDescriptor)) AndAlso Not FieldDescriptor.GetType.IsAssignableFrom(GetType(ACTFieldDescriptor))
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Default indexer, so indexing a field with an id resolves a linked record. The id must be 36
    ''' characters, the length of a hyphenated GUID. A 32-digit form without hyphens is rejected
    ''' even though Guid would parse it, and unparseable text returns Nothing instead of raising.
    ''' </summary>
    Default Public ReadOnly Property LookupRecord(ByVal ID As String) As Object
        Get
            If ID Is Nothing OrElse ID.Length <> 36 Then Return Nothing

            Dim idGuid As Guid
            Try
                idGuid = New Guid(ID)
            Catch ex As Exception
                Return Nothing
            End Try

            If ID IsNot Nothing AndAlso ID.Length > 0 Then
                ' Chooses the manager by the relationship's parent table name, in this order.
                ' "History" returns Nothing, and any other name is treated as a custom sub-entity
                ' table of that name, which needs Relationship to be set.
                If IsActivityField Then
                    Dim activities As Act.Framework.Activities.ActivityList = Nothing
                    activities = ActFwk.Activities.GetActivityInstancesByActivityId(New Guid() {idGuid})
                    ' Only the first record of the returned list is used; an empty list falls
                    ' through to Nothing.
                    If activities.Count > 0 Then Return activities(0)
                ElseIf IsFieldType("Opportunity") Then
                    Dim opportunities As Act.Framework.Opportunities.OpportunityList = Nothing
                    opportunities = ActFwk.Opportunities.GetOpportunities(New Guid() {idGuid}, Nothing)
                    If opportunities.Count > 0 Then Return opportunities(0)
                ElseIf IsFieldType("Contact") Then
                    Dim contacts As Act.Framework.Contacts.ContactList = ActFwk.Contacts.GetContactsByID(Nothing, New Guid() {idGuid})
                    If contacts.Count > 0 Then Return contacts(0)
                ElseIf IsFieldType("Company") Then
                    Dim companies As Act.Framework.Companies.CompanyList = ActFwk.Companies.GetCompaniesByID(Nothing, New Guid() {idGuid})
                    If companies.Count > 0 Then Return companies(0)
                ElseIf IsFieldType("Group") Then
                    Dim groups As Act.Framework.Groups.GroupList = ActFwk.Groups.GetGroupsByID(Nothing, New Guid() {idGuid})
                    If groups.Count > 0 Then Return groups(0)
                ElseIf Not IsFieldType("History") Then
                    Dim entities As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity) = Nothing
                    entities = ActFwk.CustomEntities.GetSubEntityManager(Of Act.Framework.CustomEntities.CustomSubEntity)(Relationship.ParentTableName).GetCustomEntitiesByID(Nothing, New Guid() {idGuid})
                    If entities.Count > 0 Then Return entities(0)
                End If
            End If

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Nothing without a relationship, which makes GetLookupFieldValue skip the record lookup.
    ''' </summary>
    Public Function LookupTableDisplayField() As Field
        If Not Relationship Is Nothing Then
            Return Relationship.ParentTableDisplayField
        Else
            Return Nothing
        End If
    End Function
#End Region

#Region "FieldDescriptor Property Overrides"
    ''' <summary>
    ''' These overrides read the wrapped descriptor each time, so they follow it even if it changes
    ''' after the reflection copy; with no descriptor they return "".
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            If FieldDescriptor IsNot Nothing Then
                Return FieldDescriptor.Name
            Else
                Return ""
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            If FieldDescriptor IsNot Nothing Then Return FieldDescriptor.DisplayName
            Return ""
        End Get
    End Property

    Public ReadOnly Property FullDisplayName() As String
        Get
            Return ParentEntityName & "." & DisplayName
        End Get
    End Property
#End Region

#Region "Field Properties"
    ''' <summary>
    ''' The checks run in a fixed order and the first hit wins: the relationship's parent table,
    ''' then the special descriptor names, then IsLookupField, then the type the descriptor reports.
    ''' A field related to "Company" reports Company whatever its descriptor says. A 36-character
    ''' string field related to another table reports Lookup.
    ''' </summary>
    Public ReadOnly Property ACTFieldType() As MetaDataManager.FieldDataTypes
        Get
            If IsActivityField Then
                Return MetaDataManager.FieldDataTypes.Activity
            ElseIf IsFieldType("Opportunity") Then
                Return MetaDataManager.FieldDataTypes.Opportunity
            ElseIf IsFieldType("Contact") Then
                Return MetaDataManager.FieldDataTypes.Contact
            ElseIf IsFieldType("Company") Then
                Return MetaDataManager.FieldDataTypes.Company
            ElseIf IsFieldType("Group") Then
                Return MetaDataManager.FieldDataTypes.Group
            ElseIf IsContactField Then
                Return MetaDataManager.FieldDataTypes.Contact
            ElseIf IsCompanyField Then
                Return MetaDataManager.FieldDataTypes.Company
            ElseIf IsGroupField Then
                Return MetaDataManager.FieldDataTypes.Group
            ElseIf IsOpportunityField Then
                Return MetaDataManager.FieldDataTypes.Opportunity
            ElseIf IsLookupField Then
                Return MetaDataManager.FieldDataTypes.Lookup
            Else
                If FieldDescriptor IsNot Nothing Then
                    If Not IsCustomField AndAlso FieldDescriptor.GetType.IsAssignableFrom(GetType(ACTFieldDescriptor)) Then
                        Return CType(FieldDescriptor, ACTFieldDescriptor).FieldDescriptor.ACTFieldType

                    ElseIf FieldDescriptor.GetType.IsSubclassOf(GetType(Act.Framework.ComponentModel.DBFieldDescriptor)) Then
                        Return CType(FieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor).ACTFieldType
                    End If
                End If
            End If
            'Default value if we get a raw SQL type. Then we default to Character.
            Return MetaDataManager.FieldDataTypes.Character
        End Get
    End Property

    ''' <summary>
    ''' A lookup field has a relationship and a descriptor carrying a string size of exactly 36, the
    ''' GUID text length LookupRecord requires. A relationship over any other size, or over a
    ''' descriptor that fails the ACTFieldDescriptor test, doesn't count.
    ''' </summary>
    Public ReadOnly Property IsLookupField() As Boolean
        Get
            If Relationship IsNot Nothing Then
                If FieldDescriptor IsNot Nothing AndAlso FieldDescriptor.GetType.IsAssignableFrom(GetType(ACTFieldDescriptor)) Then
                    Dim entityFieldDescriptor As ACTFieldDescriptor = CType(FieldDescriptor, ACTFieldDescriptor)

                    Dim sizeAttribute As Act.Framework.MutableEntities.StringSizeAttribute = CType(entityFieldDescriptor.FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.StringSizeAttribute)), Act.Framework.MutableEntities.StringSizeAttribute)
                    If sizeAttribute IsNot Nothing Then
                        If sizeAttribute.Size = 36 Then
                            Return True
                        End If
                    End If
                End If
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' IsMemoField and IsBooleanField go through ACTFieldType. A field whose relationship or
    ''' descriptor name claims a record type therefore never reports Memo or YesNo.
    ''' </summary>
    Public ReadOnly Property IsMemoField() As Boolean
        Get
            If FieldDescriptor IsNot Nothing Then
                If ACTFieldType = TeldaFen.MetaDataManager.FieldDataTypes.Memo Then Return True
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property IsBooleanField() As Boolean
        Get
            If FieldDescriptor IsNot Nothing Then
                If ACTFieldType = TeldaFen.MetaDataManager.FieldDataTypes.YesNo Then Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' These four compare the descriptor's Name with fixed names; unlike IsFieldType, they don't
    ''' look at Relationship.
    ''' </summary>
    Public ReadOnly Property IsContactField() As Boolean
        Get
            If FieldDescriptor IsNot Nothing Then
                If FieldDescriptor.Name = "CustomContactFD" Then Return True
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property IsCompanyField() As Boolean
        Get
            If FieldDescriptor IsNot Nothing Then
                If FieldDescriptor.Name = "CustomCompanyFD" Then Return True
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property IsGroupField() As Boolean
        Get
            If FieldDescriptor IsNot Nothing Then
                If FieldDescriptor.Name = "CustomGroupFD" Then Return True
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property IsOpportunityField() As Boolean
        Get
            If FieldDescriptor IsNot Nothing Then
                If FieldDescriptor.Name = "CustomOpportunityFD" Then Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Same test as IsFieldType("Activity"). LookupRecord and ACTFieldType check it before the
    ''' other record types.
    ''' </summary>
    Public ReadOnly Property IsActivityField() As Boolean
        Get
            If Not Relationship Is Nothing Then
                If Relationship.ParentTableName = "Activity" Then Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Exact type match, so subclasses of RelatedEntityFieldDescriptor don't count. Serialize skips
    ''' these fields, and GetValue caches their values.
    ''' </summary>
    Public ReadOnly Property IsRelatedEntityField() As Boolean
        Get
            If FieldDescriptor IsNot Nothing Then
                If FieldDescriptor.GetType Is GetType(RelatedEntityFieldDescriptor) Then Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Exact type match; Serialize repeats the same test inline to skip ID fields.
    ''' </summary>
    Public ReadOnly Property IsIdField() As Boolean
        Get
            If FieldDescriptor IsNot Nothing Then
                If FieldDescriptor.GetType Is GetType(IDFieldDescriptor) Then Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Compares the relationship's parent table name with the given text; with no relationship the
    ''' result is False.
    ''' </summary>
    Public ReadOnly Property IsFieldType(ByVal FieldType As String) As Boolean
        Get
            If Relationship IsNot Nothing Then
                If Relationship.ParentTableName = FieldType Then Return True
            End If
            Return False
        End Get
    End Property
#End Region

#Region "Dropdown List Properties"
    ''' <summary>
    ''' Any failure reading or casting the Picklist attribute, such as an attribute of another type,
    ''' gives Nothing instead of raising.
    ''' </summary>
    Public ReadOnly Property DropdownAttribute() As PickListAttribute
        Get
            If Not Field Is Nothing Then
                Try
                    Return CType(Field.Attributes(FieldProperty.Picklist), PickListAttribute)

                Catch
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads DropdownAttribute twice, fetching the attribute each time. An attribute that exists
    ''' but isn't bound counts as no dropdown.
    ''' </summary>
    Public ReadOnly Property HasDropdown() As Boolean
        Get
            If DropdownAttribute IsNot Nothing AndAlso DropdownAttribute.IsBound Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Goes through Entity directly rather than ActFwk, so Entity must be set even when CustomTable
    ''' is. SaveChanges is passed on to AssignPicklist as is.
    ''' </summary>
    Public Sub SetDropdown(ByVal PickList As String, ByVal isLimitToList As Boolean, ByVal isMultiSelect As Boolean, ByVal isTypeAhead As Boolean, ByVal ShowDescription As Boolean, ByVal SaveChanges As Boolean)
        Entity.ATM.MetadataManager.CTM.AssignPicklist(Field, PickList, isLimitToList, isMultiSelect, isTypeAhead, ShowDescription, SaveChanges)
    End Sub
#End Region

#Region "Default Values"
    ''' <summary>
    ''' Defaults to False without Field metadata; Serialize writes AllowBlank only when Field is
    ''' present.
    ''' </summary>
    Public ReadOnly Property AllowBlank() As Boolean
        Get
            If Not Field Is Nothing Then
                Return Field.AllowEmpty
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property IsTracked() As Boolean
        Get
            If Not Field Is Nothing Then
                Return Field.IsTracked
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' The getter reads the StringSizeAttribute from the inner descriptor of an ACTFieldDescriptor,
    ''' or else from the wrapped descriptor's own attributes, and returns 0 when neither has one.
    ''' The setter stores a LengthAttribute on Field, so Field must be set.
    ''' </summary>
    Public Property MaxLength() As Integer
        Get
            If Not Me.FieldDescriptor Is Nothing AndAlso Me.FieldDescriptor.GetType.IsAssignableFrom(GetType(ACTFieldDescriptor)) Then
                Dim entityFieldDescriptor As ACTFieldDescriptor = CType(FieldDescriptor, ACTFieldDescriptor)

                Dim length As Act.Framework.MutableEntities.StringSizeAttribute = CType(entityFieldDescriptor.FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.StringSizeAttribute)), Act.Framework.MutableEntities.StringSizeAttribute)
                If length IsNot Nothing Then Return length.Size
            ElseIf FieldDescriptor IsNot Nothing Then
                Dim length As Act.Framework.MutableEntities.StringSizeAttribute = CType(FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.StringSizeAttribute)), Act.Framework.MutableEntities.StringSizeAttribute)
                If length IsNot Nothing Then Return length.Size
            End If

            Return 0 'We can't find a length
        End Get
        Set(ByVal value As Integer)
            Field.Attributes(FieldProperty.Length) = New LengthAttribute(value)
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lookup order as MaxLength, but for DefaultFieldValueAttribute. It returns ""
    ''' when no attribute is found, so an empty default and a missing one look alike.
    ''' </summary>
    Public ReadOnly Property DefaultValue() As String
        Get

            If Not Me.FieldDescriptor Is Nothing AndAlso Me.FieldDescriptor.GetType.IsAssignableFrom(GetType(ACTFieldDescriptor)) Then
                Dim entityFieldDescriptor As ACTFieldDescriptor = CType(FieldDescriptor, ACTFieldDescriptor)

                Dim defaultAttribute As Act.Framework.MutableEntities.DefaultFieldValueAttribute = CType(entityFieldDescriptor.FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.DefaultFieldValueAttribute)), Act.Framework.MutableEntities.DefaultFieldValueAttribute)
                If defaultAttribute IsNot Nothing Then Return defaultAttribute.DefaultValue
            ElseIf FieldDescriptor IsNot Nothing Then
                Dim defaultAttribute As Act.Framework.MutableEntities.DefaultFieldValueAttribute = CType(FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.DefaultFieldValueAttribute)), Act.Framework.MutableEntities.DefaultFieldValueAttribute)
                If defaultAttribute IsNot Nothing Then Return defaultAttribute.DefaultValue
            End If

            Return "" 'We can't find a default value, assume
        End Get
    End Property

    ''' <summary>
    ''' PrecisionLeft and PrecisionRight take the left and right digits of
    ''' DecimalPrecisionAttribute, found in the same order as MaxLength. Each is 0 when the
    ''' attribute is absent, and Serialize writes that 0 for every field without one.
    ''' </summary>
    Public ReadOnly Property PrecisionLeft() As Integer
        Get
            'no set left, we don't need to have left session specifically in ACTPrecisionAttribute
            If Not FieldDescriptor Is Nothing AndAlso FieldDescriptor.GetType.IsAssignableFrom(GetType(ACTFieldDescriptor)) Then
                Dim entityFieldDescriptor As ACTFieldDescriptor = CType(FieldDescriptor, ACTFieldDescriptor)

                Dim presicionvalue As Act.Framework.MutableEntities.DecimalPrecisionAttribute = CType(entityFieldDescriptor.FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.DecimalPrecisionAttribute)), Act.Framework.MutableEntities.DecimalPrecisionAttribute)
                If presicionvalue IsNot Nothing Then Return presicionvalue.Left
            ElseIf FieldDescriptor IsNot Nothing Then
                Dim defaultAttribute As Act.Framework.MutableEntities.DecimalPrecisionAttribute = CType(FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.DecimalPrecisionAttribute)), Act.Framework.MutableEntities.DecimalPrecisionAttribute)
                If defaultAttribute IsNot Nothing Then Return defaultAttribute.Left
            End If

            Return 0 'We can't find a default value, assume
        End Get

    End Property

    Public ReadOnly Property PrecisionRight() As Integer
        Get
            'no set right
            If Not FieldDescriptor Is Nothing AndAlso FieldDescriptor.GetType.IsAssignableFrom(GetType(ACTFieldDescriptor)) Then
                Dim entityFieldDescriptor As ACTFieldDescriptor = CType(FieldDescriptor, ACTFieldDescriptor)

                Dim presicionvalue As Act.Framework.MutableEntities.DecimalPrecisionAttribute = CType(entityFieldDescriptor.FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.DecimalPrecisionAttribute)), Act.Framework.MutableEntities.DecimalPrecisionAttribute)
                If presicionvalue IsNot Nothing Then Return presicionvalue.Right
            ElseIf FieldDescriptor IsNot Nothing Then
                Dim defaultAttribute As Act.Framework.MutableEntities.DecimalPrecisionAttribute = CType(FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.DecimalPrecisionAttribute)), Act.Framework.MutableEntities.DecimalPrecisionAttribute)
                If defaultAttribute IsNot Nothing Then Return defaultAttribute.Right
            End If

            Return 0 'We can't find a default value, assume
        End Get
    End Property

    ''' <summary>
    ''' Like SetDropdown, this needs Entity set and passes SaveChanges through. It leaves the cached
    ''' values unchanged.
    ''' </summary>
    Public Sub SetDefaultValue(ByVal DefaultValue As String, ByVal SaveChanges As Boolean)
        Entity.ATM.MetadataManager.CTM.SetDefaultValue(Field, DefaultValue, SaveChanges)
    End Sub
#End Region

#Region "Serialization"
    ''' <summary>
    ''' Writes one Field element with this field's settings, its picklist and its script;
    ''' related-entity and ID fields write nothing. FieldDescriptor must be set, since its type is
    ''' read first. Boolean and Integer values reach WriteAttributeString through implicit
    ''' conversion to text, such as "True" or "12".
    ''' </summary>
    Friend Sub Serialize(ByRef xw As Xml.XmlWriter)
        If IsRelatedEntityField Then Exit Sub
        If FieldDescriptor.GetType Is GetType(IDFieldDescriptor) Then Exit Sub 'We should only save out the field for the one object we're editing

        xw.WriteStartElement("Field")
        ' Errors inside the try are logged, and the WriteEndElement after the catch still runs, so
        ' whatever was already written stays in the output.
        Try
            'Save out general attributes
            If Not CustomTable Is Nothing Then
                xw.WriteAttributeString("Table", CustomTable.Name)
            Else
                ' Without a custom table the descriptor must be a DBFieldDescriptor. Otherwise the
                ' cast raises and, through the catch, the element is closed with no attributes.
                xw.WriteAttributeString("Table", CType(FieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor).TableName)
            End If
            ' Name and Alias both get FieldAlias; the descriptor's Name goes to SQLFieldName.
            xw.WriteAttributeString("Name", Me.FieldAlias)
            xw.WriteAttributeString("Alias", Me.FieldAlias)
            xw.WriteAttributeString("DisplayName", FieldDescriptor.DisplayName)
            xw.WriteAttributeString("SQLFieldName", FieldDescriptor.Name)
            If Not Field Is Nothing Then
                xw.WriteAttributeString("IsCustom", Field.IsCustom)
                xw.WriteAttributeString("AllowBlank", Field.AllowEmpty)
            Else
                'Bug fix for RTC25593, 
                'IsCustom value seems to no vaild (always return true or false). While create a new field in the Screen Designer, the IsCustom attribute is false.
                If FieldDescriptor.Name.Contains("CUST_") Then
                    ' Without Field metadata, a SQL name containing "CUST_" anywhere is written as
                    ' custom.
                    xw.WriteAttributeString("IsCustom", True)
                Else
                    xw.WriteAttributeString("IsCustom", False)
                End If
            End If
            ' The type is written as the integer value of its enum member, so a reader must map
            ' the number back to FieldDataTypes.
            xw.WriteAttributeString("ACTFieldType", CInt(ACTFieldType))
            xw.WriteAttributeString("MaxLength", MaxLength)
            xw.WriteAttributeString("DefaultValue", DefaultValue)
            xw.WriteAttributeString("IsTracked", IsTracked)
            xw.WriteAttributeString("PrecisionLeft", PrecisionLeft)
            xw.WriteAttributeString("PrecisionRight", PrecisionRight)

            'Store dropdown attributes
            If Not DropdownAttribute Is Nothing AndAlso DropdownAttribute.IsBound Then
                ' Only bound picklists that the framework can find are written. The picklist is
                ' fetched a second time below to list its items.
                Dim DropdownList As Act.Framework.PickLists.PickList = ActFwk.PickLists.GetPickList(DropdownAttribute.PickListID)
                If Not DropdownList Is Nothing Then
                    xw.WriteAttributeString("Dropdown", True)
                    xw.WriteAttributeString("PicklistName", DropdownList.Name)

                    xw.WriteAttributeString("IsLimitToList", DropdownAttribute.IsLimitToList)
                    xw.WriteAttributeString("IsMultiSelect", DropdownAttribute.IsMultiSelect)
                    xw.WriteAttributeString("IsTypeAhead", DropdownAttribute.IsTypeAhead)
                    xw.WriteAttributeString("ShowDescription", DropdownAttribute.ShowDescription)

                    'Grab the picklist values and output each one individually - custom dropdown lists will not show up as they do not exist in ACTOL
                    xw.WriteStartElement("PicklistItems")
                    ' Each item becomes a PicklistItem child, with its value written as Name and
                    ' its description as Description.
                    For Each Item As Act.Framework.PickLists.PickListItem In ActFwk.PickLists.GetPickList(DropdownAttribute.PickListID).Items
                        xw.WriteStartElement("PicklistItem")
                        xw.WriteAttributeString("Name", Item.Value)
                        xw.WriteAttributeString("Description", Item.Description)
                        xw.WriteEndElement()
                    Next
                    xw.WriteEndElement() '/PicklistItems
                End If
            End If

            'Save the column script
            If Not Script Is Nothing Then Script.Serialize(xw)
        Catch ex As Exception
            Log.WriteToLog("There was an error saving a field.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try

        xw.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Acts only when the reader is on a Field element, and reads none of that element's
    ''' attributes. Children are read until the matching Field end element, and only Script children
    ''' are handled. With Entity set, each Script becomes a script tied to this field and registered
    ''' with the script manager; otherwise it is read past.
    ''' </summary>
    Friend Sub Deserialize(ByVal reader As Xml.XmlReader)
        If reader.LocalName = "Field" Then
            If Not reader.IsEmptyElement Then 'Read Column's child nodes 
                Dim EndOfElement As Boolean
                Do
                    reader.Read()
                    If reader.NodeType = Xml.XmlNodeType.Element Then
                        Select Case reader.LocalName
                            Case "Script"
                                If Entity IsNot Nothing Then
                                    Dim s As New Scripting.Script(Entity.ATM.MetadataManager)
                                    s.Deserialize(reader)
                                    ' The field is attached after deserializing and before
                                    ' registering, so the script manager receives a script that is
                                    ' already bound to this field.
                                    s.Field = Me
                                    Entity.ATM.MetadataManager.ScriptManager.AddScript(s)
                                End If

                        End Select
                    End If
                    ' The loop ends at the first Field end element. An empty Field element is left
                    ' as is, without any reads.
                    EndOfElement = reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "Field"
                Loop Until EndOfElement
            End If
        End If
    End Sub
#End Region

#Region "gimmie"
    ''' <summary>
    ''' Lists show the descriptor's display name; without a descriptor the base ToString is used.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Not FieldDescriptor Is Nothing Then Return FieldDescriptor.DisplayName
        Return MyBase.ToString()
    End Function
#End Region

#Region "PropertyDescriptor & Property Editor Grid Overrides"
    ''' <summary>
    ''' Returns False, so a grid won't offer a reset for this property.
    ''' </summary>
    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Declares MutableEntity as the component type, which matches the cast in GetLookupFieldValue.
    ''' </summary>
    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return GetType(Act.Framework.MutableEntities.MutableEntity)
        End Get
    End Property

    ''' <summary>
    ''' The descriptor's flag wins whenever a descriptor exists; Field.IsReadOnly is used only
    ''' without one.
    ''' </summary>
    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            If Not FieldDescriptor Is Nothing Then
                Return FieldDescriptor.IsReadOnly
            Else
                If Not Field Is Nothing Then
                    Return Field.IsReadOnly
                End If
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Falls back to String when there is no descriptor.
    ''' </summary>
    Public Overrides ReadOnly Property PropertyType() As System.Type
        Get
            If Not FieldDescriptor Is Nothing Then
                Return FieldDescriptor.PropertyType
            End If
            Return GetType(String) 'Default return value, but this should not occur
        End Get
    End Property


    Public Overrides Sub ResetValue(ByVal component As Object)
        FieldDescriptor.ResetValue(component)
    End Sub

    ''' <summary>
    ''' A Nothing component gives the text "(none)". Lookup fields return resolved display text
    ''' cached per record Guid, and a cached Nothing counts as a hit. The Not(...) test below
    ''' reduces to a related-entity, contact, company, group or opportunity field. Those values are
    ''' cached too, and on a miss the descriptor is read, cached, then read again at the end. Every
    ''' other field reads the descriptor directly, with no cache.
    ''' </summary>
    Public Overrides Function GetValue(ByVal component As Object) As Object
        If component Is Nothing Then Return "(none)"

        'Values are looked up in the cache first - it avoids additional requests to the server (since the caching is to stop slow code from causing performance problems), and should be quickest.
        'If the value is not cached, it is fetched from the database and then cached.

        If IsLookupField Then
            'Is it in the cache?
            Try
                ' component.ID is late-bound. A component without ID, or whose ID isn't a Guid,
                ' raises here; the error is logged and the value is fetched without the cache.
                Dim cachedValue As Object = GetCachedValue(CType(component.ID, Guid))
                If cachedValue Is Nothing OrElse cachedValue.ToString <> "*|NoData|*" Then Return cachedValue 'a null could represent a real value (if no match in db...), so store null in that case, prevents repeated calls to server
            Catch ex As Exception
                Log.WriteToLog(ex.ToString(), Log.DiagnosticLevel.ErrorLog, False)
            End Try

            Dim value As Object = GetLookupFieldValue(component)
            Try
                ' Late binding ignores case, so id here is the same member as ID above.
                AddCachedValue(CType(component.id, Guid), value)
            Catch ex As Exception 'Unusual key - don't cache and use a slow path
                Log.WriteToLog(ex.ToString(), Log.DiagnosticLevel.ErrorLog, False)
            End Try

            Return value
        Else
            'Is it a major object (a.k.a, object with an ID)? We want to return a value from the cache, OR if that fails, use the data in the code. (Fail last and use the slow data lookup path.)
            If Not (Not IsRelatedEntityField AndAlso Not IsContactField AndAlso Not IsCompanyField AndAlso Not IsGroupField) OrElse IsOpportunityField Then
                'Is it in the cache?
                Try
                    Dim cachedValue As Object = GetCachedValue(CType(component.ID, Guid))
                    If cachedValue Is Nothing OrElse cachedValue.ToString <> "*|NoData|*" Then Return cachedValue 'a null could represent a real value (if no match in db...), so store null in that case, prevents repeated calls to server
                Catch ex As Exception
                    Log.WriteToLog(ex.ToString(), Log.DiagnosticLevel.ErrorLog, False)
                End Try

                'Get value if it doesn't exist, then cache it.
                Dim value As Object = FieldDescriptor.GetValue(component)
                Try
                    AddCachedValue(CType(component.id, Guid), value)
                Catch ex As Exception 'Unusual key - don't cache and use a slow path
                    Log.WriteToLog(ex.ToString(), Log.DiagnosticLevel.ErrorLog, False)
                End Try
            End If
        End If

        ' Also the return after a cache miss on the cached path, so the value just cached is read
        ' from the descriptor a second time.
        Return FieldDescriptor.GetValue(component)
    End Function

    ''' <summary>
    ''' Converts the value by ACTFieldType before writing it. Currency and decimal fields get a
    ''' Decimal, the date kinds a DateTime, Number an Integer and YesNo a Boolean; everything else
    ''' gets a String. Text that doesn't convert, such as "abc" for a Number field, raises, and then
    ''' nothing is written or cached. Number rounds to even: "12.5" becomes 12 and "13.5" becomes
    ''' 14. Nothing is passed straight through.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        If value Is Nothing Then
            FieldDescriptor.SetValue(component, Nothing)
        Else
            Select Case ACTFieldType
                Case MetaDataManager.FieldDataTypes.Currency, MetaDataManager.FieldDataTypes.Decimal
                    FieldDescriptor.SetValue(component, CType(value, Decimal))
                Case MetaDataManager.FieldDataTypes.Date, MetaDataManager.FieldDataTypes.Time, MetaDataManager.FieldDataTypes.DateTime, MetaDataManager.FieldDataTypes.AnnualEvent
                    Dim dateValue As DateTime
                    ' A date that fails to parse leaves the record unchanged rather than raising;
                    ' the cache below is still updated with the raw value.
                    If DateTime.TryParse(value, dateValue) Then FieldDescriptor.SetValue(component, dateValue)
                Case MetaDataManager.FieldDataTypes.Number
                    FieldDescriptor.SetValue(component, CType(value, Integer))
                Case MetaDataManager.FieldDataTypes.YesNo
                    FieldDescriptor.SetValue(component, CType(value, Boolean))
                Case Else
                    FieldDescriptor.SetValue(component, CType(value, String))
            End Select
        End If

        'Cache data for performance reasons
        Try
            ' Stores the value as passed in, before the conversion above, and replaces any cached
            ' entry; a lookup field's entry is dropped so GetValue resolves the display text again.
            ' Any failure, such as a component without an ID, is ignored.
            If IsLookupField Then
                _CachedValues.Remove(CType(component.id, Guid))
            Else
                UpdateCachedValue(CType(component.id, Guid), value)
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Delegates to the wrapped descriptor, which must be set.
    ''' </summary>
    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return FieldDescriptor.ShouldSerializeValue(component)
    End Function

#End Region

End Class
