' Base class for scripts attached to a custom sub-entity form. It implements IScript with empty
' overridable OnLoad, OnFieldChange and OnBeforeClose handlers, and gives derived scripts helpers
' built on the form, framework and metadata manager passed to the constructor. Field helpers find
' fields by display name in one of two ways: values go through the current table's field
' descriptors, while visibility, enabled state, pick lists and errors go through a scan of the
' form's layout controls. Relationship helpers read the linked contact, company or group, and
' follow foreign-key fields to parent, child and sibling rows in other custom tables through
' MetadataManager.CTM. Further helpers schedule activities, record histories and issue
' auto-numbered IDs whose counter is stored in a user's contact fields.
#Region " Imports "

Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports System.Windows.Forms
Imports Act.Shared.Collections
Imports Act.Framework.Database
Imports Act.Framework.Activities
Imports Act.Framework.Histories
Imports Act.Framework.Users
Imports Act.Framework.Opportunities
Imports Act.Framework.MutableEntities

#End Region

Public Class CustomEntityScriptBaseClass
    
    Implements IScript

    ''' <summary>
    ''' Stored from the constructor. ACTFwk is read directly only by GetAutoNumberIdValue; the other
    ''' framework calls go through MetadataManager.ActFwk and MetadataManager.ActUI.
    ''' </summary>
    Public ACTFwk As Act.Framework.ActFramework
    Public ACTUI As Act.UI.ActApplication
    ''' <summary>
    ''' Supplies CTM, which resolves custom tables by name, plus the ActFwk and ActUI used for
    ''' contact, company, group, user, activity and history lookups.
    ''' </summary>
    Public MetadataManager As MetaDataManager
    ''' <summary>
    ''' The scripted form. SubEntity is the current record, CustomTable is its table, and Table is
    ''' the container whose direct child controls the UI helpers scan.
    ''' </summary>
    Public SubEntityForm As SubEntityForm
    Private _Version As String = "1.0"

    ''' <summary>
    ''' Empty hooks called through IScript. A derived script overrides the ones it needs, and the
    ''' others do nothing.
    ''' </summary>
    Public Overridable Sub OnBeforeClose(ByVal e As ScriptOnBeforeCloseEventArgs) Implements IScript.OnBeforeClose
    End Sub

    Public Overridable Sub OnFieldChange(ByVal e As ScriptOnFieldChangeEventArgs) Implements IScript.OnFieldChange
    End Sub

    Public Overridable Sub OnLoad(ByVal e As ScriptOnLoadEventArgs) Implements IScript.OnLoad
    End Sub

    ''' <summary>
    ''' Only stores the references and validates nothing, so every helper that dereferences
    ''' SubEntityForm or MetadataManager needs them to be non-null.
    ''' </summary>
    Public Sub New(ByVal ACTFwk As Act.Framework.ActFramework, ByVal ACTUI As Act.UI.ActApplication, ByVal SubEntityForm As SubEntityForm, ByVal MetadataManager As MetaDataManager)
        Me.ACTFwk = ACTFwk
        Me.ACTUI = ACTUI
        Me.SubEntityForm = SubEntityForm
        Me.MetadataManager = MetadataManager
    End Sub

    Public ReadOnly Property Version() As String
        Get
            Return _Version
        End Get
    End Property

    ''' <summary>
    ''' Launches and attaches a debugger only when none is attached, so repeated calls during a
    ''' debug session do not prompt again. DebuggerStepThrough keeps the debugger from stopping
    ''' inside this method.
    ''' </summary>
    <DebuggerStepThrough()> _
    Public Sub LaunchDebugger()
        If Not Debugger.IsAttached Then Debugger.Launch()
    End Sub

    ''' <summary>
    ''' The other helpers read SubEntityForm.SubEntity directly rather than this property, so
    ''' overriding it does not change which record they use.
    ''' </summary>
    Public Overridable ReadOnly Property Record() As CustomSubEntity
        Get
            Return Me.SubEntityForm.SubEntity
        End Get
    End Property

    ''' <summary>
    ''' Reads the raw stored value behind the form control that GetField finds, through that
    ''' control's field descriptor, rather than the control's text. A missing or empty value becomes
    ''' "". If no control matches, GetField gives Nothing and this line raises a
    ''' NullReferenceException.
    ''' </summary>
    Public Overridable Function GetLookupID(ByVal DisplayName As String) As String
        Dim lookupValue As String = CStr(GetField(DisplayName).Field.FieldDescriptor.GetValue(Me.SubEntityForm.SubEntity))
        If String.IsNullOrEmpty(lookupValue) Then
            Return ""
        Else
            Return lookupValue
        End If
    End Function

    ''' <summary>
    ''' Returns the rows of ChildTableName whose foreign-key field, found by display name, equals
    ''' the current record's ID. It returns Nothing when the child table is not found, and throws
    ''' when the table exists but has no field with that display name.
    ''' </summary>
    Public Overridable Function GetChildRecords(ByVal ChildTableName As String, ByVal ChildTableFieldDescriptor As String) As CustomEntityList(Of CustomSubEntity)
        Dim childTable As CustomTable = MetadataManager.CTM.CustomTable(ChildTableName)
        If childTable IsNot Nothing Then
            Dim fieldDesc As ACTFieldDescriptor = GetFieldDescriptor(ChildTableName, ChildTableFieldDescriptor)
            If fieldDesc IsNot Nothing Then
                ' Compares against the ID value itself, whereas GetSiblingRecords passes the
                ' parent ID as a string.
                Dim filter As New ComparisonFilterCriteria(fieldDesc.FieldDescriptor, ComparisonFilterCriteria.Operation.Equals, Me.SubEntityForm.SubEntity.ID)
                Return childTable.GetRows(Nothing, New IFilterCriteria() {filter})
            End If
            Throw New Exception("Invalid Field Name.  Field names are case-sensative.")
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds rows of this form's own table that share the current record's parent. GetParentRecord
    ''' first resolves the parent through ForeignKeyName, and then the same foreign-key field in
    ''' this table is filtered for that parent's ID. ParentTableName is used only to load the
    ''' parent. The result is Nothing when no parent is found.
    ''' </summary>
    Public Overridable Function GetSiblingRecords(ByVal ParentTableName As String, ByVal ForeignKeyName As String) As CustomEntityList(Of CustomSubEntity)
        Dim parentRecord As CustomSubEntity = GetParentRecord(ParentTableName, ForeignKeyName)
        If parentRecord IsNot Nothing Then
            Dim thisTable As CustomTable = Me.SubEntityForm.CustomTable
            If thisTable IsNot Nothing Then
                Dim fieldDesc As ACTFieldDescriptor = GetFieldDescriptor(thisTable.Name, ForeignKeyName)
                If fieldDesc IsNot Nothing Then
                    Dim filter As New ComparisonFilterCriteria(fieldDesc.FieldDescriptor, ComparisonFilterCriteria.Operation.Equals, parentRecord.ID.ToString())
                    Return thisTable.GetRows(Nothing, New IFilterCriteria() {filter})
                End If
                Throw New Exception("Invalid Field Name.  Field names are case-sensative.")
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Scans the named table's fields in order and returns the descriptor of the first one whose
    ''' display name matches exactly, or Nothing. Unlike GetChildRecords, it does not check that the
    ''' table was found before looping.
    ''' </summary>
    Public Overridable Function GetFieldDescriptor(ByVal TableName As String, ByVal DisplayName As String) As ACTFieldDescriptor
        Dim table As CustomTable = MetadataManager.CTM.CustomTable(TableName)
        For Each fld As Field In table.FieldDescriptors
            If fld.DisplayName = DisplayName Then Return CType(fld.FieldDescriptor, ACTFieldDescriptor)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads a field of the current record by display name through the current table's descriptors
    ''' and converts it to text with CStr. An unknown name gives "" rather than an error, so callers
    ''' such as GetNumber cannot tell a missing field from an empty one.
    ''' </summary>
    Public Overridable Function GetValue(ByVal DisplayName As String) As String
        For Each fld As Field In Me.SubEntityForm.CustomTable.FieldDescriptors
            If fld.DisplayName = DisplayName Then Return CStr(fld.GetValue(Me.SubEntityForm.SubEntity))
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Default indexed property, so a derived script can write Me("Field") = value. It writes to
    ''' the first non-relationship field with that display name and calls Update at once, so each
    ''' assignment is saved on its own. An unknown name or a related-entity field is ignored without
    ''' error.
    ''' </summary>
    Default Public Overridable WriteOnly Property SetValue(ByVal DisplayName As String) As Object
        Set(ByVal value As Object)
            For Each fld As Field In Me.SubEntityForm.CustomTable.FieldDescriptors
                If fld.DisplayName = DisplayName AndAlso Not fld.IsRelatedEntityField Then
                    fld.SetValue(Me.SubEntityForm.SubEntity, value)
                    Me.SubEntityForm.SubEntity.Update()
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Matches an ACTFieldControl on its descriptor's display name, or on its relationship name
    ''' when the control has no descriptor. The type test is exact, so subclasses of ACTFieldControl
    ''' are skipped here, unlike in Visible and Enabled. Only direct children of Table are searched,
    ''' and Nothing means no match.
    ''' </summary>
    Public ReadOnly Property GetField(ByVal DisplayName As String) As ACTFieldControl
        Get
            For Each ctl As Control In Me.SubEntityForm.Table.Controls
                If ctl.GetType() Is GetType(ACTFieldControl) Then
                    If CType(ctl, ACTFieldControl).FieldDescriptor IsNot Nothing Then
                        If CType(ctl, ACTFieldControl).FieldDescriptor.DisplayName = DisplayName Then Return CType(ctl, ACTFieldControl)
                    ElseIf CType(ctl, ACTFieldControl).Relationship IsNot Nothing Then
                        If CType(ctl, ACTFieldControl).Relationship.RelationshipName = DisplayName Then Return CType(ctl, ACTFieldControl)
                    End If
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Controls are typed As Object, so FieldDescriptor and Visible are resolved by late binding,
    ''' which needs Option Strict Off. Both ACTFieldControl and its subclasses match. The getter
    ''' returns False for an unknown name, the same as for a hidden field, and the setter changes
    ''' only the first match.
    ''' </summary>
    Public Overridable Property Visible(ByVal DisplayName As String) As Boolean
        Get
            For Each ctl As Object In Me.SubEntityForm.Table.Controls
                If ctl.GetType() Is GetType(ACTFieldControl) OrElse ctl.GetType().IsSubclassOf(GetType(ACTFieldControl)) Then
                    If ctl.FieldDescriptor IsNot Nothing AndAlso ctl.FieldDescriptor.DisplayName = DisplayName Then
                        Return CBool(ctl.Visible)
                    End If
                End If
            Next
            Return False
        End Get
        Set(ByVal value As Boolean)
            For Each ctl As Object In Me.SubEntityForm.Table.Controls
                If ctl.GetType() Is GetType(ACTFieldControl) OrElse ctl.GetType().IsSubclassOf(GetType(ACTFieldControl)) Then
                    If ctl.FieldDescriptor IsNot Nothing AndAlso ctl.FieldDescriptor.DisplayName = DisplayName Then
                        ctl.Visible = value
                        Exit For
                    End If
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Uses the same late-bound search as Visible, applied to Enabled. An unknown name reads as
    ''' False and is ignored when set.
    ''' </summary>
    Public Overridable Property Enabled(ByVal DisplayName As String) As Boolean
        Get
            For Each ctl As Object In Me.SubEntityForm.Table.Controls
                If ctl.GetType() Is GetType(ACTFieldControl) OrElse ctl.GetType().IsSubclassOf(GetType(ACTFieldControl)) Then
                    If ctl.FieldDescriptor IsNot Nothing AndAlso ctl.FieldDescriptor.DisplayName = DisplayName Then
                        Return CBool(ctl.Enabled)
                    End If
                End If
            Next
            Return False
        End Get
        Set(ByVal value As Boolean)
            For Each ctl As Object In Me.SubEntityForm.Table.Controls
                If ctl.GetType() Is GetType(ACTFieldControl) OrElse ctl.GetType().IsSubclassOf(GetType(ACTFieldControl)) Then
                    If ctl.FieldDescriptor IsNot Nothing AndAlso ctl.FieldDescriptor.DisplayName = DisplayName Then
                        ctl.Enabled = value
                        Exit For
                    End If
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Contacts linked to the current record. The helpers that take no Contact argument use item 0
    ''' of this list, which is the first linked contact.
    ''' </summary>
    Public Overridable Function GetParentContacts() As ContactList
        Return Me.SubEntityForm.SubEntity.GetContacts(Nothing)
    End Function

    ''' <summary>
    ''' Companies linked to the current record. The company helpers without a Company argument use
    ''' item 0.
    ''' </summary>
    Public Overridable Function GetParentCompanies() As CompanyList
        Return Me.SubEntityForm.SubEntity.GetCompanies(Nothing)
    End Function

    ''' <summary>
    ''' Groups linked to the current record. The group helpers without a Group argument use item 0.
    ''' </summary>
    Public Overridable Function GetParentGroups() As GroupList
        Return Me.SubEntityForm.SubEntity.GetGroups(Nothing)
    End Function

    ''' <summary>
    ''' Uses the first linked contact. Any error, including having no linked contact, is caught and
    ''' yields Nothing, whereas the overload returns "" for an unknown field name.
    ''' </summary>
    Public Overridable Function GetContactFieldValue(ByVal FieldDisplayName As String) As Object
        Try
            Return GetContactFieldValue(GetParentContacts()(0), FieldDisplayName)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps the display name to the internal field name by scanning the contact field descriptors,
    ''' then reads Contact.Fields by that internal name. An unknown display name gives "".
    ''' </summary>
    Public Overridable Function GetContactFieldValue(ByVal Contact As Act.Framework.Contacts.Contact, ByVal FieldDisplayName As String) As Object
        For Each fieldDesc As DBFieldDescriptor In MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors()
            If fieldDesc.DisplayName = FieldDisplayName Then Return Contact.Fields(fieldDesc.Name, True)
        Next
        Return ""
    End Function

    Public Overridable Sub SetContactFieldValue(ByVal FieldDisplayName As String, ByVal Value As Object)
        Try
            ' Raises the error when the record has no linked contact or the value cannot be
            ' converted.
            SetContactFieldValue(GetParentContacts()(0), FieldDisplayName, Value)
        Catch ex As Exception
            ' Throw with no argument rethrows the original exception with its stack, so this Try
            ' behaves as if it were absent.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Converts Value to the field's type before assigning: CDec for currency and decimal, CInt for
    ''' number, CBool for yes/no and CStr for the rest, so a value that cannot be converted throws.
    ''' CInt rounds halves to even, so 2.5 is stored as 2 and 3.5 as 4. The loop does not exit on a
    ''' match, so every descriptor with that display name is written and updated.
    ''' </summary>
    Public Overridable Sub SetContactFieldValue(ByVal Contact As Act.Framework.Contacts.Contact, ByVal FieldDisplayName As String, ByVal Value As Object)
        For Each fieldDesc As DBFieldDescriptor In MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors()
            If fieldDesc.DisplayName = FieldDisplayName Then
                Select Case fieldDesc.ACTFieldType
                    Case FieldDataType.Currency, FieldDataType.Decimal
                        Contact.Fields(fieldDesc.Name, True) = CDec(Value)
                    Case FieldDataType.Date, FieldDataType.DateTime, FieldDataType.Time
                        Dim dateValue As DateTime
                        ' Value is turned into text and parsed back, so a DateTime argument
                        ' round-trips through its string form. Text that fails to parse leaves the
                        ' field unchanged, but Update below still runs.
                        If DateTime.TryParse(CStr(Value), dateValue) Then Contact.Fields(fieldDesc.Name, True) = dateValue
                    Case FieldDataType.Number
                        Contact.Fields(fieldDesc.Name, True) = CInt(Value)
                    Case FieldDataType.YesNo
                        Contact.Fields(fieldDesc.Name, True) = CBool(Value)
                    Case Else
                        Contact.Fields(fieldDesc.Name, True) = CStr(Value)
                End Select
                Contact.Update()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same as the contact version, using the first linked company. Any error yields Nothing.
    ''' </summary>
    Public Overridable Function GetCompanyFieldValue(ByVal FieldDisplayName As String) As Object
        Try
            Return GetCompanyFieldValue(GetParentCompanies()(0), FieldDisplayName)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps the display name to the internal name through the company field descriptors. An unknown
    ''' display name gives "".
    ''' </summary>
    Public Overridable Function GetCompanyFieldValue(ByVal Company As Act.Framework.Companies.Company, ByVal FieldDisplayName As String) As Object
        For Each fieldDesc As DBFieldDescriptor In MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors()
            If fieldDesc.DisplayName = FieldDisplayName Then Return Company.Fields(fieldDesc.Name, True)
        Next
        Return ""
    End Function

    Public Overridable Sub SetCompanyFieldValue(ByVal FieldDisplayName As String, ByVal Value As Object)
        Try
            SetCompanyFieldValue(GetParentCompanies()(0), FieldDisplayName, Value)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same type conversions and date parsing as SetContactFieldValue. Each company field
    ''' with a matching display name is written and saved.
    ''' </summary>
    Public Overridable Sub SetCompanyFieldValue(ByVal Company As Act.Framework.Companies.Company, ByVal FieldDisplayName As String, ByVal Value As Object)
        For Each fieldDesc As DBFieldDescriptor In MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors()
            If fieldDesc.DisplayName = FieldDisplayName Then
                Select Case fieldDesc.ACTFieldType
                    Case FieldDataType.Currency, FieldDataType.Decimal
                        Company.Fields(fieldDesc.Name, True) = CDec(Value)
                    Case FieldDataType.Date, FieldDataType.DateTime, FieldDataType.Time
                        Dim dateValue As DateTime
                        If DateTime.TryParse(CStr(Value), dateValue) Then Company.Fields(fieldDesc.Name, True) = dateValue
                    Case FieldDataType.Number
                        Company.Fields(fieldDesc.Name, True) = CInt(Value)
                    Case FieldDataType.YesNo
                        Company.Fields(fieldDesc.Name, True) = CBool(Value)
                    Case Else
                        Company.Fields(fieldDesc.Name, True) = CStr(Value)
                End Select
                Company.Update()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same as the contact version, using the first linked group. Any error yields Nothing.
    ''' </summary>
    Public Overridable Function GetGroupFieldValue(ByVal FieldDisplayName As String) As Object
        Try
            Return GetGroupFieldValue(GetParentGroups()(0), FieldDisplayName)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps the display name to the internal name through the group field descriptors. An unknown
    ''' display name gives "".
    ''' </summary>
    Public Overridable Function GetGroupFieldValue(ByVal Group As Act.Framework.Groups.Group, ByVal FieldDisplayName As String) As Object
        For Each fieldDesc As DBFieldDescriptor In MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors()
            If fieldDesc.DisplayName = FieldDisplayName Then Return Group.Fields(fieldDesc.Name, True)
        Next
        Return ""
    End Function

    Public Overridable Sub SetGroupFieldValue(ByVal FieldDisplayName As String, ByVal Value As Object)
        Try
            SetGroupFieldValue(GetParentGroups()(0), FieldDisplayName, Value)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same type conversions and date parsing as SetContactFieldValue, applied to group
    ''' fields. Each match is saved with Group.Update.
    ''' </summary>
    Public Overridable Sub SetGroupFieldValue(ByVal Group As Act.Framework.Groups.Group, ByVal FieldDisplayName As String, ByVal Value As Object)
        For Each fieldDesc As DBFieldDescriptor In MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors()
            If fieldDesc.DisplayName = FieldDisplayName Then
                Select Case fieldDesc.ACTFieldType
                    Case FieldDataType.Currency, FieldDataType.Decimal
                        Group.Fields(fieldDesc.Name, True) = CDec(Value)
                    Case FieldDataType.Date, FieldDataType.DateTime, FieldDataType.Time
                        Dim dateValue As DateTime
                        If DateTime.TryParse(CStr(Value), dateValue) Then Group.Fields(fieldDesc.Name, True) = dateValue
                    Case FieldDataType.Number
                        Group.Fields(fieldDesc.Name, True) = CInt(Value)
                    Case FieldDataType.YesNo
                        Group.Fields(fieldDesc.Name, True) = CBool(Value)
                    Case Else
                        Group.Fields(fieldDesc.Name, True) = CStr(Value)
                End Select
                Group.Update()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the rows of this form's table that are linked to the current record's first contact,
    ''' fetched by CustomTable.GetRows with that contact. Other linked contacts are not considered.
    ''' The result is Nothing when there is no contact or when any call fails.
    ''' </summary>
    Public Overridable Function GetContactSiblingRecords() As CustomEntityList(Of CustomSubEntity)
        Try
            Dim parentContacts As ContactList = Me.SubEntityForm.SubEntity.GetContacts(Nothing)
            If parentContacts.Count > 0 Then
                Return Me.SubEntityForm.CustomTable.GetRows(parentContacts(0), Nothing)
            End If
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Company counterpart of GetContactSiblingRecords, using only the first linked company. It is
    ''' not Overridable, unlike the contact version.
    ''' </summary>
    Public Function GetCompanySiblingRecords() As CustomEntityList(Of CustomSubEntity)
        Try
            Dim parentCompanies As CompanyList = Me.SubEntityForm.SubEntity.GetCompanies(Nothing)
            If parentCompanies.Count > 0 Then
                Return Me.SubEntityForm.CustomTable.GetRows(parentCompanies(0), Nothing)
            End If
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Group counterpart of GetContactSiblingRecords, using only the first linked group. Failures
    ''' and a missing group both yield Nothing.
    ''' </summary>
    Public Function GetGroupSiblingRecords() As CustomEntityList(Of CustomSubEntity)
        Try
            Dim parentGroups As GroupList = Me.SubEntityForm.SubEntity.GetGroups(Nothing)
            If parentGroups.Count > 0 Then
                Return Me.SubEntityForm.CustomTable.GetRows(parentGroups(0), Nothing)
            End If
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' First reads by display name through Fields with FieldNameType.Display. If that throws, it
    ''' falls back to the descriptors of this form's table, not the record's own table, and reads
    ''' through the matching one. It returns "" when neither step finds the field.
    ''' </summary>
    Public Overridable Function GetSubEntityRecordValue(ByVal SiblingRecord As CustomSubEntity, ByVal DisplayName As String) As String
        Try
            Return CStr(SiblingRecord.Fields(DisplayName, FieldNameType.Display))
        Catch ex As Exception
            For Each fld As Field In Me.SubEntityForm.CustomTable.FieldDescriptors
                If fld.DisplayName = DisplayName Then
                    Return CStr(fld.GetValue(SiblingRecord))
                End If
            Next
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Writes by display name and saves at once. Unlike the getter, it has no fallback and no error
    ''' handling.
    ''' </summary>
    Public Overridable Sub SetSubEntityRecordValue(ByVal SiblingRecord As CustomSubEntity, ByVal DisplayName As String, ByVal Value As Object)
        SiblingRecord.Fields(DisplayName, FieldNameType.Display) = Value
        SiblingRecord.Update()
    End Sub

    Public Overridable Sub AddPickListItem(ByVal DisplayName As String, ByVal Value As String)
        ' Controls in Table.Controls that are not ACTFieldControl are skipped.
        For Each ctl As Control In Me.SubEntityForm.Table.Controls
            ' TryCast also accepts subclasses of ACTFieldControl, unlike the exact type test in
            ' GetField. Only the first matching control is changed, and unknown names are ignored.
            Dim fieldControl As ACTFieldControl = TryCast(ctl, ACTFieldControl)
            If fieldControl IsNot Nothing AndAlso fieldControl.FieldDescriptor IsNot Nothing AndAlso fieldControl.FieldDescriptor.DisplayName = DisplayName Then
                fieldControl.AddPickListItem(Value)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same control search as AddPickListItem. The value is removed from the first match
    ''' only.
    ''' </summary>
    Public Overridable Sub RemovePickListItem(ByVal DisplayName As String, ByVal Value As String)
        For Each ctl As Control In Me.SubEntityForm.Table.Controls
            Dim fieldControl As ACTFieldControl = TryCast(ctl, ACTFieldControl)
            If fieldControl IsNot Nothing AndAlso fieldControl.FieldDescriptor IsNot Nothing AndAlso fieldControl.FieldDescriptor.DisplayName = DisplayName Then
                fieldControl.RemovePickListItem(Value)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears every item from the first matching control's pick list. Nothing happens when no
    ''' control matches.
    ''' </summary>
    Public Overridable Sub ClearPickListItems(ByVal DisplayName As String)
        For Each ctl As Control In Me.SubEntityForm.Table.Controls
            Dim fieldControl As ACTFieldControl = TryCast(ctl, ACTFieldControl)
            If fieldControl IsNot Nothing AndAlso fieldControl.FieldDescriptor IsNot Nothing AndAlso fieldControl.FieldDescriptor.DisplayName = DisplayName Then
                fieldControl.ClearPickListItems()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns an empty array rather than Nothing for an unknown name, so callers such as
    ''' PopulateDropdown can loop over the result directly.
    ''' </summary>
    Public Overridable ReadOnly Property GetFullPickList(ByVal DisplayName As String) As String()
        Get
            For Each ctl As Control In Me.SubEntityForm.Table.Controls
                Dim fieldControl As ACTFieldControl = TryCast(ctl, ACTFieldControl)
                If fieldControl IsNot Nothing AndAlso fieldControl.FieldDescriptor IsNot Nothing AndAlso fieldControl.FieldDescriptor.DisplayName = DisplayName Then Return fieldControl.GetFullPickList
            Next
            Return New String() {}
        End Get
    End Property

    ''' <summary>
    ''' Finds the user by exact logon name and the activity type by exact name. It then creates the
    ''' activity for that user, links ScheduleWith, sets Details and Regarding, and saves without
    ''' showing any UI. When either lookup fails, nothing is created and Nothing is returned.
    ''' </summary>
    Public Overridable Function CreateActivitySilent(ByVal sActivityType As String, ByVal StartTime As DateTime, ByVal EndTime As DateTime, ByVal UserName As String, ByVal ScheduleWith As Act.Framework.Contacts.Contact, ByVal Regarding As String, ByVal Details As String) As ActivityTemplate
        Dim scheduleFor As User = Nothing
        Dim foundType As ActivityType
        For Each candidate As User In MetadataManager.ActFwk.Users.Users
            If candidate.UserLogOn = UserName Then
                scheduleFor = candidate
                Exit For
            End If
        Next
        foundType = Nothing
        For Each candidateType As ActivityType In MetadataManager.ActFwk.Activities.GetActivityTypes()
            If candidateType.Name = sActivityType Then
                foundType = candidateType
                Exit For
            End If
        Next
        If scheduleFor IsNot Nothing AndAlso foundType IsNot Nothing Then
            Dim newTemplate As ActivityTemplate = MetadataManager.ActFwk.Activities.CreateActivity(foundType, StartTime, EndTime, scheduleFor.ID)
            newTemplate.ActivityContacts.Add(ScheduleWith)
            newTemplate.Details = Details
            newTemplate.Regarding = Regarding
            newTemplate.Update()
            Return newTemplate
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Uses the same lookups and save as CreateActivitySilent and then opens the saved activity in
    ''' the editor. When the user or type is not found, nothing happens.
    ''' </summary>
    Public Overridable Sub CreateActivityPopup(ByVal sActivityType As String, ByVal StartTime As DateTime, ByVal EndTime As DateTime, ByVal UserName As String, ByVal ScheduleWith As Act.Framework.Contacts.Contact, ByVal Regarding As String, ByVal Details As String)
        Dim scheduleFor As User = Nothing
        Dim foundType As ActivityType
        For Each candidate As User In MetadataManager.ActFwk.Users.Users
            If candidate.UserLogOn = UserName Then
                scheduleFor = candidate
                Exit For
            End If
        Next
        foundType = Nothing
        For Each candidateType As ActivityType In MetadataManager.ActFwk.Activities.GetActivityTypes()
            If candidateType.Name = sActivityType Then
                foundType = candidateType
                Exit For
            End If
        Next
        If scheduleFor IsNot Nothing AndAlso foundType IsNot Nothing Then
            Dim newTemplate As ActivityTemplate = MetadataManager.ActFwk.Activities.CreateActivity(foundType, StartTime, EndTime, scheduleFor.ID)
            newTemplate.ActivityContacts.Add(ScheduleWith)
            newTemplate.Details = Details
            newTemplate.Regarding = Regarding
            newTemplate.Update()
            ' The editor works on an Activity instance, so the activity is fetched back by the new
            ' template's ActivityId. Item 0 needs the save to have produced at least one instance.
            Dim newActivity As Activity = MetadataManager.ActFwk.Activities.GetActivityInstancesByActivityId(New Guid() {newTemplate.ActivityId})(0)
            ' The OK branch is empty because Update has already saved the activity. Any other
            ' dialog result deletes it, so cancelling leaves no activity behind.
            If MetadataManager.ActUI.UIActivityManager.EditActivity(newActivity, False) = DialogResult.OK Then
            Else
                MetadataManager.ActUI.UIActivityManager.DeleteActivity(newActivity, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the history type by scanning all types for an exact name, then records one history for
    ''' Contact with HistoryDate as both its start and end. An unknown type records nothing. The
    ''' created History is held only in a local variable and is not returned.
    ''' </summary>
    Public Overridable Sub CreateHistory(ByVal Contact As Act.Framework.Contacts.Contact, ByVal sHistoryType As String, ByVal HistoryDate As DateTime, ByVal Regarding As String, ByVal Details As String)
        Dim newHistory As History
        Dim foundType As HistoryType = Nothing
        For Each candidateType As HistoryType In MetadataManager.ActFwk.Histories.GetHistoryTypes()
            If candidateType.Name = sHistoryType Then
                foundType = candidateType
                Exit For
            End If
        Next
        If foundType IsNot Nothing Then newHistory = MetadataManager.ActFwk.Histories.CreateHistory(Contact, Nothing, foundType, False, HistoryDate, HistoryDate, Regarding, Details)
    End Sub

    ''' <summary>
    ''' Uses the first linked contact and looks up the type with GetHistoryType instead of a scan.
    ''' Nothing is recorded when the record has no contact or the type is not found.
    ''' GetParentContacts is called twice, once for the count and once for the item.
    ''' </summary>
    Public Overridable Sub CreateHistory(ByVal sHistoryType As String, ByVal HistoryDate As DateTime, ByVal Regarding As String, ByVal Details As String)
        If GetParentContacts().Count > 0 Then
            Dim newHistory As History
            Dim parentContact As Act.Framework.Contacts.Contact = GetParentContacts()(0)
            Dim foundType As HistoryType = Nothing
            foundType = MetadataManager.ActFwk.Histories.GetHistoryType(sHistoryType)
            If foundType IsNot Nothing Then newHistory = MetadataManager.ActFwk.Histories.CreateHistory(parentContact, Nothing, foundType, False, HistoryDate, HistoryDate, Regarding, Details)
        End If
    End Sub

    Public Overridable Function SendEmailViaOutlook(ByVal ToEmail As String, ByVal Subject As String, ByVal Message As String) As Boolean
        ' Delegates to Globals.SendEmailViaOutlook with 0 as the fourth argument and returns its
        ' result unchanged.
        Return Globals.SendEmailViaOutlook(ToEmail, Subject, Message, 0)
    End Function

    ''' <summary>
    ''' Reads the current record's foreign-key field, found by display name, parses its text as a
    ''' Guid, and loads that ID through ParentTableName's manager. An empty field leaves parentID as
    ''' Guid.Empty and gives Nothing. Text that is not a Guid raises "Could not get parent record
    ''' ID" wrapping the parse error. An unknown parent table or an ID with no row also gives
    ''' Nothing.
    ''' </summary>
    Public Overridable Function GetParentRecord(ByVal ParentTableName As String, ByVal ForeignKeyFieldName As String) As CustomSubEntity
        Dim fieldDesc As ACTFieldDescriptor = GetFieldDescriptor(Me.SubEntityForm.CustomTable.Name, ForeignKeyFieldName)
        Dim parentID As Guid
        If fieldDesc IsNot Nothing Then
            Dim idText As String
            Try
                idText = CStr(fieldDesc.FieldDescriptor.GetValue(Me.SubEntityForm.SubEntity))
                If idText IsNot Nothing AndAlso idText.Length > 0 Then parentID = New Guid(idText)
            Catch ex As Exception
                Throw New Exception("Could not get parent record ID", ex)
            End Try
            ' Comparing the string forms gives the same result as comparing the two Guid values
            ' directly.
            If parentID.ToString() <> Guid.Empty.ToString() Then
                Dim records As CustomEntityList(Of CustomSubEntity)
                Dim parentTable As CustomTable = MetadataManager.CTM.CustomTable(ParentTableName)
                If parentTable IsNot Nothing Then
                    ' CType throws InvalidCastException if the table's Manager is not a
                    ' CustomEntityManager(Of CustomSubEntity).
                    records = CType(parentTable.Manager, CustomEntityManager(Of CustomSubEntity)).GetCustomEntitiesByID(Nothing, New Guid() {parentID})
                    If records.Count > 0 Then Return records(0)
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Same steps as the other overload, but it reads the foreign key from ChildRecord using
    ''' ChildTableName's descriptors. This lets it resolve the parent of a record other than the
    ''' form's current one.
    ''' </summary>
    Public Overridable Function GetParentRecord(ByVal ChildTableName As String, ByVal ChildRecord As CustomSubEntity, ByVal ParentTableName As String, ByVal ForeignKeyFieldName As String) As CustomSubEntity
        Dim fieldDesc As ACTFieldDescriptor = GetFieldDescriptor(ChildTableName, ForeignKeyFieldName)
        Dim parentID As Guid
        If fieldDesc IsNot Nothing Then
            Dim idText As String
            Try
                idText = CStr(fieldDesc.FieldDescriptor.GetValue(ChildRecord))
                If idText IsNot Nothing AndAlso idText.Length > 0 Then parentID = New Guid(idText)
            Catch ex As Exception
                Throw New Exception("Could not get parent record ID", ex)
            End Try
            If parentID.ToString() <> Guid.Empty.ToString() Then
                Dim records As CustomEntityList(Of CustomSubEntity)
                Dim parentTable As CustomTable = MetadataManager.CTM.CustomTable(ParentTableName)
                If parentTable IsNot Nothing Then
                    records = CType(parentTable.Manager, CustomEntityManager(Of CustomSubEntity)).GetCustomEntitiesByID(Nothing, New Guid() {parentID})
                    If records.Count > 0 Then Return records(0)
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Sums FieldToTotal over the rows from GetChildRecords and skips values that IsNumeric
    ''' rejects, so child values "10", "" and "2.5" give 12.5. Each addition passes through Double
    ''' before converting back to Decimal, so the sum has Double's precision.
    ''' </summary>
    Public Overridable Function GetChildTableTotal(ByVal ChildTableName As String, ByVal ForeignKey As String, ByVal FieldToTotal As String) As Decimal
        Dim total As Decimal
        total = 0
        ' An unknown child table makes GetChildRecords return Nothing, which For Each cannot
        ' enumerate.
        For Each childRecord As CustomSubEntity In GetChildRecords(ChildTableName, ForeignKey)
            Dim fieldValue As String = GetSubEntityRecordValue(childRecord, FieldToTotal)
            If IsNumeric(fieldValue) Then total = CDec(Convert.ToDouble(total) + CDbl(fieldValue))
        Next
        Return total
    End Function

    ''' <summary>
    ''' Rebuilds a dropdown's pick list from another custom table. It removes every current item,
    ''' then adds the non-empty DataSourceReturnField values of rows where each
    ''' DataSourceMatchField(i) equals MatchValue(i). MatchValue must be at least as long as
    ''' DataSourceMatchField, and an empty match array matches every row. For example, match
    ''' {"Region"} = {"North"} over rows North/A, South/B, North/A and North/C gives items A and C.
    ''' </summary>
    Public Overridable Sub PopulateDropdown(ByVal DropdownFieldName As String, ByVal DataSourceTable As String, ByVal DataSourceMatchField As String(), ByVal MatchValue As String(), ByVal DataSourceReturnField As String)
        Dim sourceTable As CustomTable = MetadataManager.CTM.CustomTable(DataSourceTable)
        Dim dropdown As ACTFieldControl = GetField(DropdownFieldName)
        Dim items As ArrayList
        For Each item As String In dropdown.GetFullPickList
            dropdown.RemovePickListItem(item)
        Next
        ' Duplicates are dropped in the ArrayList through Contains before any item reaches the
        ' control, and the first-seen order is kept.
        items = New ArrayList()
        For Each sourceRecord As CustomSubEntity In sourceTable.GetRows(Nothing)
            Dim isMatch As Boolean = True
            For i As Integer = 0 To DataSourceMatchField.Length - 1
                If GetSubEntityRecordValue(sourceRecord, DataSourceMatchField(i)) <> MatchValue(i) Then
                    isMatch = False
                    Exit For
                End If
            Next
            If isMatch Then
                Dim returnValue As String = GetSubEntityRecordValue(sourceRecord, DataSourceReturnField)
                If Not String.IsNullOrEmpty(returnValue) AndAlso Not items.Contains(returnValue) Then items.Add(returnValue)
            End If
        Next
        For Each item As String In items
            dropdown.AddPickListItem(item)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same row matching as PopulateDropdown, but writes the return value of the first
    ''' matching row into FieldName through the default SetValue property, which also saves the
    ''' current record. With no match, the field is left unchanged.
    ''' </summary>
    Public Overridable Sub PopulateFieldFromAnotherTable(ByVal FieldName As String, ByVal DataSourceTable As String, ByVal DataSourceMatchField As String(), ByVal MatchValue As String(), ByVal DataSourceReturnField As String)
        Dim sourceTable As CustomTable = MetadataManager.CTM.CustomTable(DataSourceTable)
        For Each sourceRecord As CustomSubEntity In sourceTable.GetRows(Nothing)
            Dim isMatch As Boolean = True
            For i As Integer = 0 To DataSourceMatchField.Length - 1
                If GetSubEntityRecordValue(sourceRecord, DataSourceMatchField(i)) <> MatchValue(i) Then
                    isMatch = False
                    Exit For
                End If
            Next
            If isMatch Then
                Dim returnValue As String = GetSubEntityRecordValue(sourceRecord, DataSourceReturnField)
                SetValue(FieldName) = returnValue
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Issues the next ID from a counter kept on a user's contact record. The prefix comes from the
    ''' current user's contact, and the counter comes from the contact of the user named
    ''' NextIdUserName, or of the current user when that name is blank. For example, prefix "AB",
    ''' counter 41 and Format "{0}-{1}" return "AB-41" and store 42. A non-numeric counter is
    ''' treated as 100, which returns "AB-100" and stores 101.
    ''' </summary>
    Public Overridable Function GetAutoNumberIdValue(ByVal UserPrefixFieldName As String, ByVal UserNextIdFieldName As String, ByVal NextIdUserName As String, ByVal Format As String) As String
        Dim prefix As String = ""
        If Not String.IsNullOrEmpty(UserPrefixFieldName) Then prefix = CStr(GetContactFieldValue(ACTFwk.CurrentUser.Contact, UserPrefixFieldName))
        Dim nextId As String = ""
        Dim idUser As User = Nothing
        If String.IsNullOrEmpty(NextIdUserName) Then
            idUser = ACTFwk.CurrentUser
        Else
            For Each candidate As User In ACTFwk.Users.Users
                ' There is no Exit For, so if several users share the logon name, the last one
                ' wins.
                If candidate.UserLogOn = NextIdUserName Then idUser = candidate
            Next
        End If
        If idUser IsNot Nothing Then
            nextId = CStr(GetContactFieldValue(idUser.Contact, UserNextIdFieldName))
            If Not IsNumeric(nextId) Then nextId = CStr(100)
            ' The counter is incremented and saved before the Format check below, so a call with
            ' an empty Format still consumes a number.
            SetContactFieldValue(idUser.Contact, UserNextIdFieldName, CInt(nextId) + 1)
            idUser.Contact.Update()
        Else
            MsgBox("The specified NextIdUserName was not found.  Please add a user called " & NextIdUserName, MsgBoxStyle.Information)
            Return ""
        End If
        If String.IsNullOrEmpty(Format) Then
            MsgBox("You must specify a Format for the AutoId.  If you are unsure what to type, use ""{0}-{1}"".  {0} is translated into the prefix and {1} is translated into the next number.", MsgBoxStyle.Information)
            Return ""
        Else
            Return String.Format(Format, prefix, nextId)
        End If
    End Function

    ''' <summary>
    ''' Shows Message as the validation error beside the field's input control. GetField is called
    ''' twice and must find the control both times, otherwise a NullReferenceException is raised.
    ''' </summary>
    Public Overridable Sub SetError(ByVal FieldName As String, ByVal Message As String)
        GetField(FieldName).FieldControl.SetError(GetField(FieldName).InputControl, Message)
    End Sub

    Public Overridable Sub ClearError(ByVal FieldName As String)
        ' Clears the error shown by SetError on the same field's control. It needs GetField to
        ' find the control.
        GetField(FieldName).FieldControl.ClearError()
    End Sub

    Public Overridable Function GetParentRecordValue(ByVal ParentTableName As String, ByVal ForeignKeyFieldName As String, ByVal DisplayName As String) As Object
        ' With no parent, GetParentRecord returns Nothing, and Nothing is returned.
        Dim ParentRecord As CustomSubEntity = GetParentRecord(ParentTableName, ForeignKeyFieldName)
        If ParentRecord Is Nothing Then Return Nothing
        ' When direct lookup fails, GetSubEntityRecordValue falls back to the descriptors of this
        ' form's table, not the parent table's.
        Return GetSubEntityRecordValue(ParentRecord, DisplayName)
    End Function

    ''' <summary>
    ''' Same as the other overload, but it filters on ParentRecord's ID, so the children of any
    ''' record can be fetched. ParentRecord must not be Nothing.
    ''' </summary>
    Public Overridable Function GetChildRecords(ByVal ParentRecord As CustomSubEntity, ByVal ChildTableName As String, ByVal ChildTableFieldDescriptor As String) As CustomEntityList(Of CustomSubEntity)
        Dim childTable As CustomTable = MetadataManager.CTM.CustomTable(ChildTableName)
        If childTable IsNot Nothing Then
            Dim fieldDesc As ACTFieldDescriptor = GetFieldDescriptor(ChildTableName, ChildTableFieldDescriptor)
            If fieldDesc IsNot Nothing Then
                Dim filter As New ComparisonFilterCriteria(fieldDesc.FieldDescriptor, ComparisonFilterCriteria.Operation.Equals, ParentRecord.ID)
                Return childTable.GetRows(Nothing, New IFilterCriteria() {filter})
            End If
            Throw New Exception("Invalid Field Name.  Field names are case-sensative.")
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets CSEDest's contacts to the source's linked contacts when there are any; a source with
    ''' none leaves CSEDest's links unchanged. CSEDest is passed ByRef but is never reassigned, and
    ''' no Update is called here.
    ''' </summary>
    Public Overridable Sub CopyContacts(ByVal CSESource As CustomSubEntity, ByRef CSEDest As CustomSubEntity)
        Dim sourceContacts As ContactList = CSESource.GetContacts(Nothing)
        If sourceContacts IsNot Nothing AndAlso sourceContacts.Count > 0 Then CSEDest.SetContacts(sourceContacts)
    End Sub

    ''' <summary>
    ''' Same pattern as CopyContacts, for companies. An empty source list leaves the destination
    ''' unchanged.
    ''' </summary>
    Public Overridable Sub CopyCompanies(ByVal CSESource As CustomSubEntity, ByRef CSEDest As CustomSubEntity)
        Dim sourceCompanies As CompanyList = CSESource.GetCompanies(Nothing)
        If sourceCompanies IsNot Nothing AndAlso sourceCompanies.Count > 0 Then CSEDest.SetCompanies(sourceCompanies)
    End Sub

    ''' <summary>
    ''' Same pattern as CopyContacts, for groups. No Update is called.
    ''' </summary>
    Public Overridable Sub CopyGroups(ByVal CSESource As CustomSubEntity, ByRef CSEDest As CustomSubEntity)
        Dim sourceGroups As GroupList = CSESource.GetGroups(Nothing)
        If sourceGroups IsNot Nothing AndAlso sourceGroups.Count > 0 Then CSEDest.SetGroups(sourceGroups)
    End Sub

    ''' <summary>
    ''' Same pattern as CopyContacts, for opportunities. An empty source list leaves the destination
    ''' unchanged.
    ''' </summary>
    Public Overridable Sub CopyOpportunities(ByVal CSESource As CustomSubEntity, ByRef CSEDest As CustomSubEntity)
        Dim sourceOpportunities As OpportunityList = CSESource.GetOpportunities(Nothing)
        If sourceOpportunities IsNot Nothing AndAlso sourceOpportunities.Count > 0 Then CSEDest.SetOpportunities(sourceOpportunities)
    End Sub

    ''' <summary>
    ''' Reads through GetValue and returns 0 for anything IsNumeric rejects, including an unknown
    ''' field name, which GetValue turns into "". For example, "12.50" gives 12.50 and "abc" gives
    ''' 0.
    ''' </summary>
    Public Overridable Function GetNumber(ByVal FieldName As String) As Decimal
        Dim fieldValue As String = GetValue(FieldName)
        If Not IsNumeric(fieldValue) Then fieldValue = CStr(0)
        Return CDec(fieldValue)
    End Function

End Class 'CustomEntityScriptBaseClass
