' Wraps one Act! framework entity type (contact, company, group, opportunity, activity, history,
' note or custom) behind a single object that a table manager and its metadata manager feed.
' RefreshFieldDescriptorList must run before the field lookups, because GetField, FieldDescriptor,
' GetFieldDescriptorsByType and GetDefaultFieldList all read the list of Field objects it builds.
' ACTRecordType and ACTFieldDescriptors decide which framework calls supply that list.
' ACTFieldDescriptor adapts a framework DBFieldDescriptor to the standard PropertyDescriptor
' contract by forwarding every member to it.
Imports System.ComponentModel

''' <summary>
''' Base entity whose overridable members return empty answers, such as no links, no records and
''' Nothing for GetRecords; an overriding class can supply real ones.
''' </summary>
Public Class ACTEntity
    Private _ATM As ACTTableManager
    ''' <summary>
    ''' Filled only by RefreshFieldDescriptorList and replaced wholesale by
    ''' ResetFieldDescriptorList, so references taken before a refresh keep pointing at the old
    ''' list.
    ''' </summary>
    Private _FieldDescriptors As New List(Of Field)
    Private _EntityType As MetaDataManager.EntityTypes
    ''' <summary>
    ''' Never assigned in this class; while it stays empty, EntityName falls back to the EntityType
    ''' enum name.
    ''' </summary>
    Private _EntityName As String

    Public Sub New(ByVal ATM As ACTTableManager, ByVal EntityType As MetaDataManager.EntityTypes)
        _ATM = ATM
        _EntityType = EntityType
    End Sub

    Public ReadOnly Property ATM() As ACTTableManager
        Get
            Return _ATM
        End Get
    End Property

    Public ReadOnly Property EntityType() As MetaDataManager.EntityTypes
        Get
            Return _EntityType
        End Get
    End Property
    ''' <summary>
    ''' Default property, so entity("guid-string") fetches the record whose ID matches the GUID
    ''' text, using the framework lookup for the entity type and taking the first hit.
    ''' </summary>
    Default Public Overridable ReadOnly Property GetRecordByID(ByVal sID As String) As Object
        Get
            Dim oErr As ArgumentOutOfRangeException
            ' The Guid is parsed outside the Try, so text that isn't a valid GUID throws to the
            ' caller instead of returning Nothing.
            Dim g As New Guid(sID)

            Try

                ' CustomEntity, History and Note have no lookup branch here; they leave the Select
                ' and reach the final Return Nothing.
                Select Case EntityType
                    Case MetaDataManager.EntityTypes.Activity
                        Return ATM.MetadataManager.ActFwk.Activities.GetActivityInstancesByActivityId(g)(0)
                    Case MetaDataManager.EntityTypes.Company
                        Return ATM.MetadataManager.ActFwk.Companies.GetCompaniesByID(Nothing, g)(0)
                    Case MetaDataManager.EntityTypes.Contact
                        Return ATM.MetadataManager.ActFwk.Contacts.GetContactsByID(Nothing, g)(0)
                    Case MetaDataManager.EntityTypes.CustomEntity
                    Case MetaDataManager.EntityTypes.Group
                        Return ATM.MetadataManager.ActFwk.Groups.GetGroupsByID(Nothing, g)(0)
                    Case MetaDataManager.EntityTypes.History
                    Case MetaDataManager.EntityTypes.Note
                    Case MetaDataManager.EntityTypes.Opportunity
                        Return ATM.MetadataManager.ActFwk.Opportunities.GetOpportunitiesByID(Nothing, g)(0)
                End Select

            Catch oErr
                Return Nothing
            End Try

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Maps a framework object to its EntityTypes value by exact runtime type, so a subclass of
    ''' Contact, for example, does not match and ends up as CustomEntity; Component must not be
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetEntityType(ByVal Component As Object) As MetaDataManager.EntityTypes

        If Component.GetType Is GetType(Act.Framework.Activities.Activity) Then
            Return MetaDataManager.EntityTypes.Activity
        ElseIf Component.GetType Is GetType(Act.Framework.Companies.Company) Then
            Return MetaDataManager.EntityTypes.Company
        ElseIf Component.GetType Is GetType(Act.Framework.Contacts.Contact) Then
            Return MetaDataManager.EntityTypes.Contact
        ElseIf Component.GetType Is GetType(Act.Framework.Groups.Group) Then
            Return MetaDataManager.EntityTypes.Group
        ElseIf Component.GetType Is GetType(Act.Framework.Opportunities.Opportunity) Then
            Return MetaDataManager.EntityTypes.Opportunity
        ElseIf Component.GetType Is GetType(Act.Framework.Histories.History) Then
            Return MetaDataManager.EntityTypes.History
        ElseIf Component.GetType Is GetType(Act.Framework.Notes.Note) Then
            Return MetaDataManager.EntityTypes.Note
        Else
            Return MetaDataManager.EntityTypes.CustomEntity
        End If

    End Function

    ''' <summary>
    ''' Only the four record-based types have a framework RecordType; every other type gets -1 cast
    ''' to RecordType, which RefreshFieldDescriptorList tests for before calling Fields.GetFields.
    ''' </summary>
    Public ReadOnly Property ACTRecordType() As Act.Framework.RecordType
        Get
            Select Case EntityType
                Case MetaDataManager.EntityTypes.Contact : Return Act.Framework.RecordType.Contact
                Case MetaDataManager.EntityTypes.Company : Return Act.Framework.RecordType.Company
                Case MetaDataManager.EntityTypes.Group : Return Act.Framework.RecordType.Group
                Case MetaDataManager.EntityTypes.Opportunity : Return Act.Framework.RecordType.Opportunity
                Case Else
                    Return CType(-1, Act.Framework.RecordType)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds FieldDescriptors: each framework descriptor becomes a Field that points back to
    ''' this entity, and a synthetic ID field is appended at the end.
    ''' </summary>
    Public Sub RefreshFieldDescriptorList()
        Log.WriteToLog("Refreshing field descriptors for " & EntityType.ToString, Log.DiagnosticLevel.InfoLog)
        ' The list is cleared first, so an exception part way through leaves a partially filled
        ' list that is only logged, not rolled back.
        ResetFieldDescriptorList()
        Try
            ' ACTFieldDescriptors is Nothing for CustomEntity, in which case the list stays empty
            ' and not even the ID field is added.
            If ACTFieldDescriptors IsNot Nothing Then
                Dim fdc As Act.Framework.Database.FieldDescriptorCollection = Nothing
                ' fdc stays Nothing for types without a RecordType; the same -1 test inside the
                ' loop keeps the code from enumerating it in that case.
                If Me.ACTRecordType <> CType(-1, Act.Framework.RecordType) Then
                    fdc = ATM.MetadataManager.ActFwk.Fields.GetFields(Me.ACTRecordType)
                End If
                For Each fd In ACTFieldDescriptors
                    Dim f As New Field
                    f.FieldDescriptor = fd
                    If Me.ACTRecordType <> CType(-1, Act.Framework.RecordType) Then
                        ' Pairs the component descriptor with the database descriptor that has the
                        ' same ColumnName; if several match, the last one wins, and with no match
                        ' f.Field is left unset.
                        For Each ffd As Act.Framework.Database.FieldDescriptor In fdc
                            If ffd.ColumnName = fd.ColumnName Then
                                f.Field = ffd
                            End If
                        Next
                    End If
                    f.Entity = Me
                    FieldDescriptors.Add(f)
                Next
                Dim fIDField As New Field
                ' The ID field is created with an empty name and no attributes and is not given an
                ' Entity reference, unlike the fields built above.
                fIDField.FieldDescriptor = New IDFieldDescriptor("", New Attribute() {})
                FieldDescriptors.Add(fIDField)
            End If
        Catch ex As Exception
            Log.WriteToLog("There was an error refreshing field descriptors", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the live list itself, so callers that add to or remove from it change the entity's
    ''' state.
    ''' </summary>
    Public ReadOnly Property FieldDescriptors() As List(Of Field)
        Get
            Return _FieldDescriptors
        End Get
    End Property

    ''' <summary>
    ''' Picks the framework's component-model field descriptors for the entity type; CustomEntity,
    ''' and anything else not listed, gets Nothing.
    ''' </summary>
    Public ReadOnly Property ACTFieldDescriptors() As Act.Framework.ComponentModel.DBFieldDescriptor()
        Get
            Select Case EntityType
                Case MetaDataManager.EntityTypes.Contact
                    Return ATM.MetadataManager.ActFwk.Contacts.GetFieldDescriptors
                Case MetaDataManager.EntityTypes.Company
                    Return ATM.MetadataManager.ActFwk.Companies.GetFieldDescriptors
                Case MetaDataManager.EntityTypes.Group
                    Return ATM.MetadataManager.ActFwk.Groups.GetFieldDescriptors
                Case MetaDataManager.EntityTypes.Activity
                    Dim r() = ATM.MetadataManager.ActFwk.Activities.GetFieldDescriptors()
                    Dim a As New ArrayList
                    For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In r
                        ' For activities, descriptors with an empty display name are dropped, and
                        ' so is every descriptor whose ActivityField value is in the fixed list
                        ' below; all the rest are kept in their original order.
                        If fd.DisplayName <> "" Then
                            Select Case DirectCast(fd, Act.Framework.Activities.ActivityFieldDescriptor).Field
                                Case CType(14, Act.Framework.Activities.ActivityField), _
                                    CType(17, Act.Framework.Activities.ActivityField), _
                                    CType(22, Act.Framework.Activities.ActivityField), _
                                    CType(23, Act.Framework.Activities.ActivityField), _
                                    CType(28, Act.Framework.Activities.ActivityField), _
                                    CType(29, Act.Framework.Activities.ActivityField), _
                                    CType(30, Act.Framework.Activities.ActivityField), _
                                    CType(33, Act.Framework.Activities.ActivityField), _
                                    CType(34, Act.Framework.Activities.ActivityField), _
                                    CType(35, Act.Framework.Activities.ActivityField), _
                                    CType(37, Act.Framework.Activities.ActivityField), _
                                    CType(39, Act.Framework.Activities.ActivityField), _
                                    CType(43, Act.Framework.Activities.ActivityField), _
                                    CType(49, Act.Framework.Activities.ActivityField), _
                                    CType(52, Act.Framework.Activities.ActivityField), _
                                    CType(68, Act.Framework.Activities.ActivityField), _
                                    CType(77, Act.Framework.Activities.ActivityField)
                                    ' do nothing
                                Case Else
                                    a.Add(fd)
                            End Select
                        End If
                    Next
                    ' ArrayList.ToArray with an element type gives back a DBFieldDescriptor array,
                    ' matching the return type of the other branches.
                    Return a.ToArray(GetType(Act.Framework.ComponentModel.DBFieldDescriptor))

                Case MetaDataManager.EntityTypes.Opportunity
                    Return ATM.MetadataManager.ActFwk.Opportunities.GetFieldDescriptors
                Case MetaDataManager.EntityTypes.History
                    Return ATM.MetadataManager.ActFwk.Histories.GetFieldDescriptors
                Case MetaDataManager.EntityTypes.Note
                    Return ATM.MetadataManager.ActFwk.Notes.GetFieldDescriptors
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Builds a new list on every call from the metadata manager's relationships, keeping those
    ''' whose parent or child table name equals EntityName ignoring case; a self-relationship is
    ''' added once because the test is one OrElse.
    ''' </summary>
    Public Overridable ReadOnly Property Relationships() As List(Of Relationship)
        Get
            Dim r As New List(Of Relationship)
            For Each rs As Relationship In ATM.MetadataManager.Relationships
                If LCase(rs.ParentTableName) = LCase(EntityName) OrElse _
                LCase(rs.ChildTableName) = LCase(EntityName) Then
                    r.Add(rs)
                End If
            Next
            Return r
        End Get
    End Property

    ''' <summary>
    ''' Returns the fields whose ACTFieldType equals Type, leaving out fields that come from related
    ''' entities; the result is empty, never Nothing, when nothing matches.
    ''' </summary>
    Public Function GetFieldDescriptorsByType(ByVal Type As MetaDataManager.FieldDataTypes) As List(Of Field)
        Dim fdc As New List(Of Field)

        If FieldDescriptors IsNot Nothing Then
            For Each fd In FieldDescriptors
                If Not fd.IsRelatedEntityField Then
                    If fd.ACTFieldType = Type Then
                        fdc.Add(fd)
                    End If
                End If
            Next
        End If

        Return fdc
    End Function

    ''' <summary>
    ''' Whether records of this table can be linked to contacts, companies, groups and
    ''' opportunities. Only custom tables hold such links; the built-in tables answer False.
    ''' </summary>
    Public Overridable ReadOnly Property AllowedLinkToContact() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Same as AllowedLinkToContact: False here, overridable by a subclass.
    ''' </summary>
    Public Overridable ReadOnly Property AllowedLinkToCompany() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property AllowedLinkToGroup() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property AllowedLinkToOpportunity() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Defaults to EntityName, so unless a subclass overrides it, the name shown and the name
    ''' matched against relationship tables are the same.
    ''' </summary>
    Public Overridable ReadOnly Property DisplayName() As String
        Get
            Return EntityName
        End Get
    End Property

    Public Overridable ReadOnly Property EntityName() As String
        Get
            ' An empty or Nothing _EntityName both fail this test, because VB string comparison
            ' treats Nothing as empty.
            If _EntityName <> "" Then
                Return _EntityName
            Else
                Return EntityType.ToString
            End If
        End Get
    End Property

    ''' <summary>
    ''' Finds the Field whose Name equals the framework descriptor's Name; the comparison is exact
    ''' and case-sensitive, and the first match is returned.
    ''' </summary>
    Public ReadOnly Property FieldDescriptor(ByVal fd As Act.Framework.ComponentModel.DBFieldDescriptor) As Field
        Get
            For Each f As Field In FieldDescriptors
                If fd.Name = f.Name Then
                    Return f
                End If
            Next

            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Case-sensitive lookup that accepts the alias, the internal name or the display name, and
    ''' returns the first field matching any of them; GetDefaultFieldList uses it to find "Contact"
    ''' and "Company".
    ''' </summary>
    Public ReadOnly Property FieldDescriptor(ByVal Name As String) As Field
        Get
            For Each f As Field In FieldDescriptors
                If Not f Is Nothing AndAlso Not f.FieldDescriptor Is Nothing Then
                    If f.FieldAlias = Name OrElse f.Name = Name OrElse f.DisplayName = Name Then
                        Return f
                    End If
                End If
            Next

            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Case-insensitive lookup that includes related-entity fields.
    ''' </summary>
    Public Function GetField(ByVal Name As String) As Field
        Return GetField(Name, Nothing, True)
    End Function
    Public Function GetField(ByVal Name As String, ByVal ShowRelatedFields As Boolean) As Field
        Return GetField(Name, Nothing, ShowRelatedFields)
    End Function

    ''' <summary>
    ''' Case-insensitive field lookup. With no Relationship it searches all fields, optionally
    ''' skipping related-entity fields; with a Relationship it considers only related-entity fields
    ''' belonging to that relationship, matched by RelationshipName.
    ''' </summary>
    Public Function GetField(ByVal Name As String, ByVal Relationship As Relationship, ByVal ShowRelatedFields As Boolean) As Field
        ' Upper-casing the argument once means each candidate only needs its own ToUpper call; a
        ' Nothing Name throws here.
        Name = Name.ToUpper

        If Relationship Is Nothing Then
            For Each f As Field In FieldDescriptors
                Try
                    If ShowRelatedFields OrElse (Not ShowRelatedFields AndAlso Not f.IsRelatedEntityField) Then
                        If Not f Is Nothing AndAlso Not f.FieldDescriptor Is Nothing Then
                            ' Appending "" turns a Nothing alias into an empty string, so ToUpper
                            ' cannot fail on it; name "phone" matches alias "Phone", name "PHONE"
                            ' or display name "Phone" alike.
                            If (f.FieldAlias & "").ToUpper = Name OrElse _
                                f.Name.ToUpper = Name OrElse _
                                f.DisplayName.ToUpper = Name Then
                                Return f
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next
            Return Nothing
        Else
            For Each f As Field In FieldDescriptors
                ' The type check compares the type names, so it matches
                ' RelatedEntityFieldDescriptor exactly but not its subclasses.
                If f.FieldDescriptor.GetType.Name Is GetType(RelatedEntityFieldDescriptor).Name Then
                    Dim r As Relationship = DirectCast(f.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship
                    If Not r Is Nothing Then
                        If r.RelationshipName = Relationship.RelationshipName Then
                            If Not f Is Nothing AndAlso Not f.FieldDescriptor Is Nothing Then
                                If (f.FieldAlias & "").ToUpper = Name OrElse _
                                    f.Name.ToUpper = Name OrElse _
                                    f.DisplayName.ToUpper = Name Then
                                    Return f
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Swaps in a fresh list rather than clearing the old one, so a list a caller already holds
    ''' keeps its contents.
    ''' </summary>
    Public Sub ResetFieldDescriptorList()
        _FieldDescriptors = New List(Of Field)
    End Sub
    ''' <summary>
    ''' Chooses a starter column set in a fixed order, with at most 14 fields: one yes/no, Contact,
    ''' Company, one date (or else date-time), one currency (or else decimal), up to three character
    ''' fields, and up to two each of lookup, activity and opportunity fields.
    ''' </summary>
    Public Function GetDefaultFieldList() As List(Of Field)

        Dim dfl As New List(Of Field)
        Dim i As Integer = 0

        ' Find a yes/no field
        For Each fd In GetFieldDescriptorsByType(MetaDataManager.FieldDataTypes.YesNo)
            ' Dont return audit fields or private fields
            Dim re As New System.Text.RegularExpressions.Regex("(CREATE|EDIT|PRIVATE|MANAGERUSERNAME|ID)")

            ' The regex is a case-sensitive substring match on the field name, so "CREATEDATE" and
            ' "PAID" are both skipped because they contain CREATE and ID, while "Paid" is kept.
            If Not re.IsMatch(fd.Name) Then
                dfl.Add(fd)
                Exit For
            End If
        Next

        ' These two lookups use the case-sensitive FieldDescriptor overload, so the fields must be
        ' named, aliased or displayed exactly "Contact" and "Company" to be added.
        Dim f As Field = Me.FieldDescriptor("Contact")

        If Not f Is Nothing Then
            dfl.Add(f)
        End If

        Dim fc As Field = Me.FieldDescriptor("Company")

        If Not fc Is Nothing Then
            dfl.Add(fc)
        End If

        Dim dateAdded As Boolean = False
        For Each fd In GetFieldDescriptorsByType(MetaDataManager.FieldDataTypes.Date)
            ' Dont return audit fields or private fields
            Dim re As New System.Text.RegularExpressions.Regex("(CREATE|EDIT|PRIVATE|MANAGERUSERNAME|ID)")

            If Not re.IsMatch(fd.Name) Then
                dfl.Add(fd)
                dateAdded = True
                Exit For
            End If
        Next

        ' Date-time fields are only tried when no plain date field passed the filter, so the
        ' result holds at most one date-like field.
        If Not dateAdded Then
            For Each fd In GetFieldDescriptorsByType(MetaDataManager.FieldDataTypes.DateTime)
                ' Dont return audit fields or private fields
                Dim re As New System.Text.RegularExpressions.Regex("(CREATE|EDIT|PRIVATE|MANAGERUSERNAME|ID)")

                If Not re.IsMatch(fd.Name) Then
                    dfl.Add(fd)
                    Exit For
                End If
            Next
        End If

        Dim currencyAdded As Boolean = False
        For Each fd In GetFieldDescriptorsByType(MetaDataManager.FieldDataTypes.Currency)
            ' Dont return audit fields or private fields
            Dim re As New System.Text.RegularExpressions.Regex("(CREATE|EDIT|PRIVATE|MANAGERUSERNAME|ID)")

            If Not re.IsMatch(fd.Name) Then
                dfl.Add(fd)
                currencyAdded = True
                Exit For
            End If
        Next

        ' Decimal is the fallback when no currency field passed the filter, so at most one numeric
        ' field of these two kinds is added.
        If Not currencyAdded Then
            For Each fd In GetFieldDescriptorsByType(MetaDataManager.FieldDataTypes.Decimal)
                ' Dont return audit fields or private fields
                Dim re As New System.Text.RegularExpressions.Regex("(CREATE|EDIT|PRIVATE|MANAGERUSERNAME|ID)")

                If Not re.IsMatch(fd.Name) Then
                    dfl.Add(fd)
                    Exit For
                End If
            Next
        End If

        ' Just take the first three character attributes
        i = 0
        For Each fd In GetFieldDescriptorsByType(MetaDataManager.FieldDataTypes.Character)
            ' Dont return audit fields or private fields
            Dim re As New System.Text.RegularExpressions.Regex("(CREATE|EDIT|PRIVATE|MANAGERUSERNAME|ID)")

            If Not re.IsMatch(fd.Name) Then
                dfl.Add(fd)
                i += 1
                ' The counter only advances for fields that pass the filter, so three fields are
                ' taken even if excluded audit fields come first.
                If i >= 3 Then Exit For
            End If
        Next

        ' Just take the first two lookup attributes

        i = 0
        For Each fd In GetFieldDescriptorsByType(MetaDataManager.FieldDataTypes.Lookup)

            ' Dont return audit fields or private fields
            Dim re As New System.Text.RegularExpressions.Regex("(CREATE|EDIT|PRIVATE|MANAGERUSERNAME|ID)")

            If Not re.IsMatch(fd.Name) Then
                dfl.Add(fd)
                i += 1
                If i >= 2 Then
                    Exit For
                End If
            End If

        Next

        i = 0
        ' The activity and opportunity filters leave MANAGERUSERNAME out of the pattern, so fields
        ' carrying only that text are not excluded here.
        For Each fd In GetFieldDescriptorsByType(MetaDataManager.FieldDataTypes.Activity)
            ' Dont return audit fields or private fields
            Dim re As New System.Text.RegularExpressions.Regex("(CREATE|EDIT|PRIVATE|ID)")

            If Not re.IsMatch(fd.Name) Then
                dfl.Add(fd)
                i += 1
                If i >= 2 Then
                    Exit For
                End If
            End If
        Next


        i = 0
        For Each fd In GetFieldDescriptorsByType(MetaDataManager.FieldDataTypes.Opportunity)
            ' Dont return audit fields or private fields
            Dim re As New System.Text.RegularExpressions.Regex("(CREATE|EDIT|PRIVATE|ID)")

            If Not re.IsMatch(fd.Name) Then
                dfl.Add(fd)
                i += 1
                If i >= 2 Then
                    Exit For
                End If
            End If
        Next


        Return dfl
    End Function

    ''' <summary>
    ''' Base version returns Nothing for both the filter-criteria and lookup-criteria forms.
    ''' </summary>
    Public Overridable Function GetRecords(ByVal Sort() As Act.Shared.Collections.SortCriteria, ByVal filter As Act.Framework.IFilterCriteria()) As Object
        Return Nothing
    End Function
    Public Overridable Function GetRecords(ByVal Sort() As Act.Shared.Collections.SortCriteria, ByVal Criteria() As Act.Framework.Lookups.Criteria) As Object
        Return Nothing
    End Function
End Class

''' <summary>
''' PropertyDescriptor adapter around a framework DBFieldDescriptor; its Name comes from the wrapped
''' descriptor's Name, it carries no attributes, and every value operation is forwarded to the
''' wrapped descriptor.
''' </summary>
Public Class ACTFieldDescriptor
    Inherits PropertyDescriptor

    Private _FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor
    Public Sub New(ByVal FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor)
        ' FieldDescriptor must not be Nothing, since its Name is read before anything is stored.
        MyBase.New(FieldDescriptor.Name, New Attribute() {})
        _FieldDescriptor = FieldDescriptor
    End Sub
    Public ReadOnly Property FieldDescriptor() As Act.Framework.ComponentModel.DBFieldDescriptor
        Get
            Return _FieldDescriptor
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return FieldDescriptor.DisplayName
        End Get
    End Property
    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return FieldDescriptor.CanResetValue(component)
    End Function

    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return FieldDescriptor.ComponentType
        End Get
    End Property

    Public Overrides Function GetValue(ByVal component As Object) As Object
        Return FieldDescriptor.GetValue(component)
    End Function

    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return FieldDescriptor.IsReadOnly
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As System.Type
        Get
            Return FieldDescriptor.PropertyType
        End Get
    End Property

    Public Overrides Sub ResetValue(ByVal component As Object)
        FieldDescriptor.ResetValue(component)
    End Sub

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        FieldDescriptor.SetValue(component, value)
    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return FieldDescriptor.ShouldSerializeValue(component)
    End Function

    ''' <summary>
    ''' Returning DisplayName lets lists and combo boxes bound to these objects show the friendly
    ''' field name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return DisplayName
    End Function
End Class
