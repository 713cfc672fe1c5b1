Imports System.Windows.Forms
Imports Act.Framework.CustomEntities
Imports Act.Framework
Imports Act.Framework.ComponentModel


''' <summary>
''' Base class for screen scripts. Record is the row at UltraScreen.Index. Field access is by
''' display name. Buttons added at run time are removed in OnUnload.
''' </summary>
Public Class UltraScriptBaseClass
    Implements IUltraScript

    Public ACTFwk As Act.Framework.ActFramework
    Public ACTUI As Act.UI.ActApplication
    Public MetadataManager As MetaDataManager
    Public UltraScreen As UltraScreen
    Private _Version As String = "1.0"


    Public Sub New(ByVal ACTFwk As Act.Framework.ActFramework, _
                   ByVal ACTUI As Act.UI.ActApplication, _
                   ByVal UltraScreen As UltraScreen, ByVal MetadataManager As MetaDataManager)

        ' References are stored as given, with no checks for Nothing.
        Me.ACTFwk = ACTFwk
        Me.ACTUI = ACTUI
        Me.UltraScreen = UltraScreen
        Me.MetadataManager = MetadataManager
     
    End Sub

    ''' <summary>
    '''Script Version
    ''' </summary>
    Public ReadOnly Property Version() As String
        Get
            Return _Version
        End Get
    End Property

    '''<summary>
    '''Programically start debugging
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
Public Sub LaunchDebugger()
        ' Launch is skipped when a debugger is already attached. DebuggerStepThrough keeps the
        ' debugger from stopping inside this method.
        If Not System.Diagnostics.Debugger.IsAttached Then
            System.Diagnostics.Debugger.Launch()
        End If
    End Sub

    ''' <summary>
    '''Get reference to current record
    ''' </summary>
    Public Overridable ReadOnly Property Record() As Act.Framework.CustomEntities.CustomSubEntity
        Get

            ' Evaluated on every access, so it follows the screen when Index moves to another row.
            Return UltraScreen.CSE(UltraScreen.Index)

        End Get
    End Property

    ''' <summary>
    '''Get lookup value
    ''' </summary>
    ''' <param name="DisplayName">LookupFieldName</param>
    Public Overridable Function GetLookupID(ByVal DisplayName As String) As String
        ' The control must be on the screen, since GetField's result is used unchecked.
        Dim LookupID As String = GetField(DisplayName).Field.FieldDescriptor.GetValue(Record)

        ' Nothing and "" both come back as "".
        If String.IsNullOrEmpty(LookupID) Then
            Return ""
        Else
            Return LookupID
        End If



    End Function

    '''<summary>
    'Get child records for the current sub entity
    '''</summary>
    '''<param name="ChildTableName">Table name to query</param>
    '''<param name="ChildTableFieldDescriptor">DisplayName of the parent field in the child table</param>
    '''<returns>CustomEntityList of CustomSubEntity</returns>
    '''<example>
    '''Private Sub CopyOpportunity(ByVal ParentRecord As CustomSubEntity)
    '''  For Each ChildRecord As CustomSubEntity In ParentRecord.CustomEntityFieldDescriptor.GetValue.CustomEntityList
    '''Next
    '''</example>
    Public Overridable Function GetChildRecords(ByVal ChildTableName As String, ByVal ChildTableFieldDescriptor As String) As CustomEntityList(Of CustomSubEntity)
        Dim ChildCustomTable = Me.MetadataManager.CTM.CustomTable(ChildTableName)

        If ChildCustomTable IsNot Nothing Then

            Dim ChildFieldDescriptor = Me.GetFieldDescriptor(ChildTableName, ChildTableFieldDescriptor)

            If ChildFieldDescriptor IsNot Nothing Then
                ' Children are the rows whose parent field holds the current record's ID. Display
                ' names are compared exactly, so case matters.
                Dim filter As New ComparisonFilterCriteria(ChildFieldDescriptor.FieldDescriptor, ComparisonFilterCriteria.Operation.EqualTo, Me.Record.ID)

                Return ChildCustomTable.GetRows(Nothing, New IFilterCriteria() {filter})
            Else
                Throw New Exception("Invalid Field Name.  Field names are case-sensative.")
            End If
        End If

        ' Nothing here means the table name is unknown. An unknown field name throws instead.
        Return Nothing

    End Function

    '''<summary>
    'Get sibling records for the current sub entity
    '''</summary>
    '''<param name="ParentTableName">Parent table name</param>
    '''<param name="ForeignKeyName">DisplayName of the Foreign Key Field</param>
    '''<example>
    '''Private Sub CopyOpportunity(ByVal ParentRecord As CustomSubEntity)
    '''  For Each SiblingRecord As CustomSubEntity In ParentRecord.CustomEntityFieldDescriptor.GetValue.CustomEntityList
    '''Next
    '''</example>
    Public Overridable Function GetSiblingRecords(ByVal ParentTableName As String, ByVal ForeignKeyName As String) As CustomEntityList(Of CustomSubEntity)
        Dim ParentRecord As CustomSubEntity = Me.GetParentRecord(ParentTableName, ForeignKeyName)
        ' A blank foreign key gives no parent, and the method returns Nothing.
        If ParentRecord IsNot Nothing Then ' if the field is not blank get the record
            Dim SiblingCustomTable As CustomTable = Me.UltraScreen.CustomTable
            If SiblingCustomTable IsNot Nothing Then
                ' The foreign key is found by the same display name in the screen's own table. The
                ' result includes the current record, since it holds the same parent ID.
                Dim ChildFieldDescriptor = Me.GetFieldDescriptor(SiblingCustomTable.Name, ForeignKeyName)
                If ChildFieldDescriptor IsNot Nothing Then
                    Dim filter As New ComparisonFilterCriteria(ChildFieldDescriptor.FieldDescriptor, ComparisonFilterCriteria.Operation.EqualTo, ParentRecord.ID.ToString)
                    Return SiblingCustomTable.GetRows(Nothing, New IFilterCriteria() {filter})
                Else
                    Throw New Exception("Invalid Field Name.  Field names are case-sensative.")
                End If
            End If
        End If
        Return Nothing
    End Function

    '''<summary>
    'Return a reference to Field Descriptor object for any table
    '''</summary>
    '''<param name="TableName">Table name to use</param>
    '''<param name="DisplayName">DisplayName of the field</param>
    '''<see cref="GetSubEntityRecordValue"></see>
    '''<see cref="SetSubEntityRecordValue"></see>
    Public Overridable Function GetFieldDescriptor(ByVal TableName As String, ByVal DisplayName As String) As ACTFieldDescriptor
        Dim CTB As CustomTable = MetadataManager.CTM.CustomTable(TableName)
        ' The first field with an exact display-name match wins. The table must exist: a Nothing
        ' table stops this loop with an exception, so GetChildRecords checks the table first.
        For Each fd As Field In CTB.FieldDescriptors
            If fd.DisplayName = DisplayName Then
                Return fd.FieldDescriptor
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    '''Get control value
    ''' </summary>
    Public Overridable Function GetValue(ByVal DisplayName As String) As String

        For Each fd As Field In Me.UltraScreen.CustomTable.FieldDescriptors
            If fd.DisplayName = DisplayName Then
                ' This reads from the screen's own table only.
                Return fd.GetValue(Record)
            End If
        Next

        ' "" for an unknown name, the same as an empty value.
        Return ""

    End Function

    ''' <summary>
    '''Set the value of a control value
    ''' </summary>
    ''' <param name="DisplayName">Control Display Name</param>
    Default Public Overridable WriteOnly Property SetValue(ByVal DisplayName As String)
        Set(ByVal value)
            For Each fd As Field In Me.UltraScreen.CustomTable.FieldDescriptors
                ' Related-entity fields are skipped, so assigning to one does nothing. An unknown
                ' name also writes nothing.
                If fd.DisplayName = DisplayName AndAlso Not fd.IsRelatedEntityField Then
                    fd.SetValue(Record, value)
                    ' Each assignment saves the record at once, so setting several fields means
                    ' several updates.
                    Record.Update()
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    '''Return the DesignerControl object
    ''' </summary>
    ''' <param name="DisplayName">Control Display Name</param>
    ''' <see cref="DesignerControl"></see>
    Public ReadOnly Property GetField(ByVal DisplayName As String) As TeldaFen.DesignerControl
        Get
            For Each ctl As DesignerControl In Me.UltraScreen.DesignerControlsOnScreen
                ' Field controls match on the field's display name. The rest match on relationship
                ' name. The first control in screen order wins.
                If ctl.Field IsNot Nothing Then
                    If ctl.Field.DisplayName = DisplayName Then
                        Return ctl
                    End If
                ElseIf ctl.Relationship IsNot Nothing Then
                    If ctl.Relationship.RelationshipName = DisplayName Then
                        Return ctl
                    End If
                End If
            Next
            ' Nothing for an unknown name. SetError, ClearError, GetLookupID and PopulateDropdown
            ' use the result unchecked, so they need a name that is on the screen.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    '''Get the visible property of the control
    ''' </summary>
    ''' <param name="DisplayName">Control Display Name</param>
    Public Overridable Property Visible(ByVal DisplayName As String) As Boolean
        Get
            Dim ctl As DesignerControl = Me.GetField(DisplayName)
            If ctl IsNot Nothing Then
                Return ctl.Visible
            End If
            ' False for an unknown name, the same as for a hidden control.
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim ctl As DesignerControl = Me.GetField(DisplayName)
            If ctl IsNot Nothing Then
                ctl.Visible = value
                ' Section height is recomputed, so hiding a control closes its gap and showing it
                ' makes room.
                ctl.SectionControl.SetSectionHeight()
            End If
        End Set
    End Property

    ''' <summary>
    '''Get the Enable property of the control
    ''' </summary>
    ''' <param name="DisplayName">Control Display Name</param>
    Public Overridable Property Enabled(ByVal DisplayName As String) As Boolean
        Get
            Dim ctl As DesignerControl = Me.GetField(DisplayName)
            If ctl IsNot Nothing Then
                Return ctl.Enabled
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim ctl As DesignerControl = Me.GetField(DisplayName)
            If ctl IsNot Nothing Then
                ctl.Enabled = value
            End If
        End Set
    End Property

    ''' <summary>
    '''Get the parent contact
    ''' </summary>
    '''<example>
    ''' Dim MyParentContact = GetParentContacts()(0)
    '''</example>
    Public Overridable Function GetParentContacts() As Act.Framework.Contacts.ContactList
        Return Record.GetContacts()
    End Function


    ''' <summary>
    '''Get the parent company
    ''' </summary>
    '''<example>
    ''' Dim MyParentCompany = GetParentCompanies()(0)
    '''</example>
    Public Overridable Function GetParentCompanies() As Act.Framework.Companies.CompanyList
        Return Record.GetCompanies()
    End Function

    ''' <summary>
    '''Get the parent group
    ''' </summary>
    '''<example>
    ''' Dim MyParentGroup = Record.GetGroups()(0)
    '''</example>
    Public Overridable Function GetParentGroups() As Act.Framework.Groups.GroupList
        Return Record.GetGroups()
    End Function


    ''' <summary>
    '''Get the parent opportunity
    ''' </summary>
    '''<example>
    ''' Dim MyParentOpp = Record.GetOpportunities()(0)
    '''</example>
    Public Overridable Function GetParentOpportunities() As Act.Framework.Opportunities.OpportunityList
        Return Record.GetOpportunities
    End Function

    ''' <summary>
    '''Get contact field data
    ''' </summary>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <returns>Object containing the data</returns>
    ''' <example>
    '''  '  Dim myValue As String = GetContactFieldValue("Date of Birth")
    ''' </example>
    Public Overridable Function GetContactFieldValue(ByVal FieldDisplayName As String) As Object
        Try
            ' Nothing means there is no linked contact or an error occurred while reading. "" from
            ' the two-argument overload means no contact field has this display name.
            Return Me.GetContactFieldValue(Me.GetParentContacts(0), FieldDisplayName)

        Catch ex As Exception
            Return Nothing

        End Try
    End Function


    ''' <summary>
    '''Get contact field data
    ''' </summary>
    ''' <Param name="Contact">Act! Contact to query</param>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <returns>Object containing the data</returns>
    ''' <example>
    '''   Dim MyContact as Act.Framework.Contacts.Contact
    '''   ' take the code that is in the revision script or a calculation script and add it to the ontype script
    '''  ' Dim myValue As String = GetContactFieldValue(MyContact, "Date of Birth")
    ''' </example>
    Public Overridable Function GetContactFieldValue(ByVal Contact As Act.Framework.Contacts.Contact, ByVal FieldDisplayName As String) As Object
        For Each fd As Act.Framework.Contacts.ContactFieldDescriptor In MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors
            If fd.DisplayName = FieldDisplayName Then
                ' The field is read by its internal name. The display name only serves to find the
                ' descriptor.
                Return Contact.Fields.Item(fd.Name, True)
            End If

        Next
        ' "" on no match, so an unknown field name looks the same as an empty value.
        Return ""

    End Function

    ''' <summary>
    '''Set contact field data
    ''' </summary>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <param name="Value">Value to set field to, must be the correct ACT type but the system will normally throw an error</param>
    ''' <example>
    ''' Dim MyContact as Act.Framework.Contacts.Contact
    '''   SetContactFieldValue(MyContact, "Date of Birth", MyValue)
    ''' </example>
    Public Overridable Sub SetContactFieldValue(ByVal FieldDisplayName As String, ByVal Value As Object)
        Try
            ' A missing contact or a failed conversion raises the error to the caller. Only the
            ' first linked contact is written.
            Me.SetContactFieldValue(Me.GetParentContacts(0), FieldDisplayName, Value)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    '''Set contact field data
    ''' </summary>
    ''' <Param name="Contact">Act! Contact to query</param>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <param name="Value">Value to set field to, must be the correct ACT type but the system will normally throw an error</param>
    ''' <example>
    ''' Dim MyContact as Act.Framework.Contacts.Contact
    '''   SetContactFieldValue(MyContact, "Date of Birth", MyValue)
    ''' </example>
    Public Overridable Sub SetContactFieldValue(ByVal Contact As Act.Framework.Contacts.Contact, ByVal FieldDisplayName As String, ByVal Value As Object)
        For Each fd As Act.Framework.Contacts.ContactFieldDescriptor In MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors
            ' There is no Exit For, so every descriptor with this display name is written and
            ' saved.
            If fd.DisplayName = FieldDisplayName Then
                ' Value is converted to the field's type before the write. Money and Double go
                ' through CDec, so "12.50" becomes 12.5. Long goes through CInt, which rounds
                ' halves to even: "2.5" becomes 2 and "3.5" becomes 4. Values outside the 32-bit
                ' range throw OverflowException. Text that cannot be converted throws from CDec,
                ' CInt or CBool.
                Select Case fd.ACTFieldType
                    Case Act.Framework.Database.FieldDataType.Money, Act.Framework.Database.FieldDataType.Double
                        Contact.Fields.Item(fd.Name, True) = CDec(Value)
                    Case Act.Framework.Database.FieldDataType.DateTime, Act.Framework.Database.FieldDataType.Date, Act.Framework.Database.FieldDataType.Time

                        Dim MyDate As DateTime
                        ' A date that does not parse leaves the field unchanged, but Update still
                        ' runs and no error is raised. A DateTime passed in is turned into text
                        ' and parsed back under the current culture.
                        If DateTime.TryParse(Value, MyDate) Then
                            Contact.Fields.Item(fd.Name, True) = MyDate
                        End If
                    Case Act.Framework.Database.FieldDataType.Long
                        Contact.Fields.Item(fd.Name, True) = CInt(Value)
                    Case Act.Framework.Database.FieldDataType.Boolean
                        Contact.Fields.Item(fd.Name, True) = CBool(Value)
                    Case Else
                        Contact.Fields.Item(fd.Name, True) = CStr(Value)
                End Select
                Contact.Update()
            End If
        Next
    End Sub


    ''' <summary>
    '''Get company field data
    ''' </summary>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <returns>Object containing the data</returns>
    ''' <example>
    '''  '  Dim myValue As String = GetCompanyFieldValue("Date of Birth")
    ''' </example>
    Public Overridable Function GetCompanyFieldValue(ByVal FieldDisplayName As String) As Object
        Try
            ' Nothing means no linked company or an error. "" means no company field has this
            ' display name.
            Return Me.GetCompanyFieldValue(Me.GetParentCompanies(0), FieldDisplayName)

        Catch ex As Exception
            Return Nothing

        End Try
    End Function


    ''' <summary>
    '''Get company field data
    ''' </summary>
    ''' <Param name="Company">Act! Company to query</param>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <returns>Object containing the data</returns>
    ''' <example>
    '''   Dim MyCompany as Act.Framework.Companies.Company
    '''   ' take the code that is in the revision script or a calculation script and add it to the ontype script
    '''  ' Dim myValue As String = GetCompanyFieldValue(MyCompany, "Date of Birth")
    ''' </example>
    Public Overridable Function GetCompanyFieldValue(ByVal Company As Act.Framework.Companies.Company, ByVal FieldDisplayName As String) As Object
        For Each fd As Act.Framework.Companies.CompanyFieldDescriptor In MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors
            If fd.DisplayName = FieldDisplayName Then
                Return Company.Fields.Item(fd.Name, True)
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    '''Set company field data
    ''' </summary>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <param name="Value">Value to set field to, must be the correct ACT type but the system will normally throw an error</param>
    ''' <example>
    ''' Dim MyCompany as Act.Framework.Companies.Company
    '''   SetCompanyFieldValue(MyCompany, "Date of Birth", MyValue)
    ''' </example>
    Public Overridable Sub SetCompanyFieldValue(ByVal FieldDisplayName As String, ByVal Value As Object)
        Try
            ' Errors reach the caller. Only the first linked company is written.
            Me.SetCompanyFieldValue(Me.GetParentCompanies(0), FieldDisplayName, Value)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    '''Set company field data
    ''' </summary>
    ''' <Param name="Company">Act! Company to query</param>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <param name="Value">Value to set field to, must be the correct ACT type but the system will normally throw an error</param>
    ''' <example>
    ''' Dim MyCompany as Act.Framework.Companies.Company
    '''   SetCompanyFieldValue(MyCompany, "Date of Birth", MyValue)
    ''' </example>
    Public Overridable Sub SetCompanyFieldValue(ByVal Company As Act.Framework.Companies.Company, ByVal FieldDisplayName As String, ByVal Value As Object)
        For Each fd As Act.Framework.Companies.CompanyFieldDescriptor In MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors
            If fd.DisplayName = FieldDisplayName Then
                ' Same conversions as SetContactFieldValue: CDec, CInt (halves to even, 32-bit
                ' range) and CBool throw on text they cannot convert.
                Select Case fd.ACTFieldType
                    Case Act.Framework.Database.FieldDataType.Money, Act.Framework.Database.FieldDataType.Double
                        Company.Fields.Item(fd.Name, True) = CDec(Value)
                    Case Act.Framework.Database.FieldDataType.DateTime, Act.Framework.Database.FieldDataType.Date, Act.Framework.Database.FieldDataType.Time

                        Dim MyDate As DateTime
                        ' An unparsable date leaves the field unchanged, and Update still runs.
                        If DateTime.TryParse(Value, MyDate) Then
                            Company.Fields.Item(fd.Name, True) = MyDate
                        End If
                    Case Act.Framework.Database.FieldDataType.Long
                        Company.Fields.Item(fd.Name, True) = CInt(Value)
                    Case Act.Framework.Database.FieldDataType.Boolean
                        Company.Fields.Item(fd.Name, True) = CBool(Value)
                    Case Else
                        Company.Fields.Item(fd.Name, True) = CStr(Value)
                End Select
                Company.Update()
            End If
        Next
    End Sub

    ''' <summary>
    '''Get Group  field data
    ''' </summary>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <returns>Object containing the data</returns>
    ''' <example>
    '''  '  Dim myValue As String = GetGroupFieldValue("Date of Birth")
    ''' </example>
    Public Overridable Function GetGroupFieldValue(ByVal FieldDisplayName As String) As Object
        Try
            ' Nothing means no linked group or an error. "" means no group field has this display
            ' name.
            Return Me.GetGroupFieldValue(Me.GetParentGroups(0), FieldDisplayName)

        Catch ex As Exception
            Return Nothing

        End Try
    End Function


    ''' <summary>
    '''Get Group field data
    ''' </summary>
    ''' <Param name="Group">Act! Group to query</param>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <returns>Object containing the data</returns>
    ''' <example>
    '''   Dim MyGroup as Act.Framework.Groups.Group
    '''   ' take the code that is in the revision script or a calculation script and add it to the ontype script
    '''  ' Dim myValue As String = GetGroupFieldValue(MyGroup, "Date of Birth")
    ''' </example>
    Public Overridable Function GetGroupFieldValue(ByVal Group As Act.Framework.Groups.Group, ByVal FieldDisplayName As String) As Object
        For Each fd As Act.Framework.Groups.GroupFieldDescriptor In MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors
            If fd.DisplayName = FieldDisplayName Then
                Return Group.Fields.Item(fd.Name, True)
            End If
        Next

        Return ""

    End Function

    ''' <summary>
    '''Set Groupfield data
    ''' </summary>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <param name="Value">Value to set field to, must be the correct ACT type but the system will normally throw an error</param>
    ''' <example>
    ''' Dim MyGroup as Act.Framework.Groups.Group
    '''   SetGroupFieldValue(MyGroup, "Date of Birth", MyValue)
    ''' </example>
    Public Overridable Sub SetGroupFieldValue(ByVal FieldDisplayName As String, ByVal Value As Object)
        Try
            ' Errors reach the caller. Only the first linked group is written.
            Me.SetGroupFieldValue(Me.GetParentGroups(0), FieldDisplayName, Value)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    '''Set Groupfield data
    ''' </summary>
    ''' <Param name="Group">Act! Group to query</param>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <param name="Value">Value to set field to, must be the correct ACT type but the system will normally throw an error</param>
    ''' <example>
    ''' Dim MyGroup as Act.Framework.Groups.Group
    '''   SetGroupFieldValue(MyGroup, "Date of Birth", MyValue)
    ''' </example>
    Public Overridable Sub SetGroupFieldValue(ByVal Group As Act.Framework.Groups.Group, ByVal FieldDisplayName As String, ByVal Value As Object)
        For Each fd As Act.Framework.Groups.GroupFieldDescriptor In MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors
            If fd.DisplayName = FieldDisplayName Then
                ' Same conversions as SetContactFieldValue, with the same exceptions on text that
                ' cannot be converted.
                Select Case fd.ACTFieldType
                    Case Act.Framework.Database.FieldDataType.Money, Act.Framework.Database.FieldDataType.Double
                        Group.Fields.Item(fd.Name, True) = CDec(Value)
                    Case Act.Framework.Database.FieldDataType.DateTime, Act.Framework.Database.FieldDataType.Date, Act.Framework.Database.FieldDataType.Time

                        Dim MyDate As DateTime
                        ' An unparsable date leaves the field unchanged, and Update still runs.
                        If DateTime.TryParse(Value, MyDate) Then
                            Group.Fields.Item(fd.Name, True) = MyDate
                        End If
                    Case Act.Framework.Database.FieldDataType.Long
                        Group.Fields.Item(fd.Name, True) = CInt(Value)
                    Case Act.Framework.Database.FieldDataType.Boolean
                        Group.Fields.Item(fd.Name, True) = CBool(Value)
                    Case Else
                        Group.Fields.Item(fd.Name, True) = CStr(Value)
                End Select
                Group.Update()
            End If
        Next
    End Sub


    ''' <summary>
    '''Get Opportunity  field data
    ''' </summary>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <returns>Object containing the data</returns>
    ''' <example>
    '''  '  Dim myValue As String = GetOpportunityFieldValue("Date of Birth")
    ''' </example>
    Public Overridable Function GetOpportunityFieldValue(ByVal FieldDisplayName As String) As Object
        Try
            ' Nothing means no linked opportunity or an error. "" means no opportunity field has
            ' this display name.
            Return Me.GetOpportunityFieldValue(Me.GetParentOpportunities(0), FieldDisplayName)

        Catch ex As Exception
            Return Nothing

        End Try
    End Function
    ''' <summary>
    '''Get Opportunity field data
    ''' </summary>
    ''' <Param name="Opportunity">Act! Opportunity to query</param>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <returns>Object containing the data</returns>
    ''' <example>
    '''   Dim Myopportunity as Act.Framework.opportunities.opportunity
    '''   ' take the code that is in the revision script or a calculation script and add it to the ontype script
    '''  ' Dim myValue As String = GetOpportunityFieldValue(Myopportunity, "Date of Birth")
    ''' </example>
    Public Overridable Function GetOpportunityFieldValue(ByVal Opportunity As Act.Framework.Opportunities.Opportunity, ByVal FieldDisplayName As String) As Object
        For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In MetadataManager.ActFwk.Opportunities.GetFieldDescriptors
            If fd.DisplayName = FieldDisplayName Then
                Return Opportunity.Fields.Item(fd.Name, True)
            End If
        Next

        Return ""

    End Function


    ''' <summary>
    '''Set Opportunity field data
    ''' </summary>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <param name="Value">Value to set field to, must be the correct ACT type but the system will normally throw an error</param>
    ''' <example>
    ''' Dim MyOpportunity as Act.Framework.Opportunities.Opportunity
    '''   SetOpportunityFieldValue(MyOpportunity, "Date of Birth", MyValue)
    ''' </example>
    Public Overridable Sub SetOpportunityFieldValue(ByVal FieldDisplayName As String, ByVal Value As Object)
        Try
            ' Errors reach the caller. Only the first linked opportunity is written.
            Me.SetOpportunityFieldValue(Me.GetParentOpportunities(0), FieldDisplayName, Value)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    '''Set Opportunity field data
    ''' </summary>
    ''' <Param name="Opportunity">Act! Opportunity to query</param>
    ''' <Param name="FieldDisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <param name="Value">Value to set field to, must be the correct ACT type but the system will normally throw an error</param>
    ''' <example>
    ''' Dim MyOpportunity as Act.Framework.Opportunities.Opportunity
    '''   SetOpportunityFieldValue(MyOpportunity, "Date of Birth", MyValue)
    ''' </example>
    Public Overridable Sub SetOpportunityFieldValue(ByVal Opportunity As Act.Framework.Opportunities.Opportunity, ByVal FieldDisplayName As String, ByVal Value As Object)
        For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In MetadataManager.ActFwk.Opportunities.GetFieldDescriptors
            If fd.DisplayName = FieldDisplayName Then
                ' Same conversions as SetContactFieldValue, with the same exceptions on text that
                ' cannot be converted.
                Select Case fd.ACTFieldType
                    Case Act.Framework.Database.FieldDataType.Money, Act.Framework.Database.FieldDataType.Double
                        Opportunity.Fields.Item(fd.Name, True) = CDec(Value)
                    Case Act.Framework.Database.FieldDataType.DateTime, Act.Framework.Database.FieldDataType.Date, Act.Framework.Database.FieldDataType.Time

                        Dim MyDate As DateTime
                        ' An unparsable date leaves the field unchanged, and Update still runs.
                        If DateTime.TryParse(Value, MyDate) Then
                            Opportunity.Fields.Item(fd.Name, True) = MyDate
                        End If
                    Case Act.Framework.Database.FieldDataType.Long
                        Opportunity.Fields.Item(fd.Name, True) = CInt(Value)
                    Case Act.Framework.Database.FieldDataType.Boolean
                        Opportunity.Fields.Item(fd.Name, True) = CBool(Value)
                    Case Else
                        Opportunity.Fields.Item(fd.Name, True) = CStr(Value)
                End Select
                Opportunity.Update()
            End If
        Next
    End Sub

    ''' <summary>
    ''' This function gets a list of subentities tied to the contact that are from the sub table
    ''' </summary>
    ''' <returns>CustomEntityList<CustomSubEntity></returns>
    ''' <remarks>This can be used to query information from other subentity records for the same contact and update or get information before copy record</remarks>
    Public Overridable Function GetContactSiblingRecords() As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity)
        Try
            Dim ContactList As Act.Framework.Contacts.ContactList = Me.Record.GetContacts()

            ' Only the first linked contact's rows are returned, and they include the current
            ' record. Nothing is returned on no contact or any error.
            If ContactList.Count > 0 Then
                Return Me.UltraScreen.CustomTable.GetRows(ContactList(0), Nothing)

            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' This function gets a list of subentities tied to the company that are from the sub table
    ''' </summary>
    ''' <returns>CustomEntityList<CustomSubEntity></returns>
    ''' <remarks>This can be used to query information from other subentity records for the same company and update or get information before copy record</remarks>
    Public Function GetCompanySiblingRecords() As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity)
        Try
            Dim CompanyList As Act.Framework.Companies.CompanyList = Me.Record.GetCompanies()

            ' Only the first linked company is used. Nothing on no company or any error.
            If CompanyList.Count > 0 Then
                Return Me.UltraScreen.CustomTable.GetRows(CompanyList(0), Nothing)

            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' This function gets a list of subentities tied to the group that are from the sub table
    ''' </summary>
    ''' <returns>CustomEntityList<CustomSubEntity></returns>
    ''' <remarks>This can be used to query information from other subentity records for the same group and update or get information before copy record</remarks>
    Public Function GetGroupSiblingRecords() As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity)
        Try
            Dim GroupList As Act.Framework.Groups.GroupList = Me.Record.GetGroups()

            ' Only the first linked group is used. Nothing on no group or any error.
            If GroupList.Count > 0 Then
                Return Me.UltraScreen.CustomTable.GetRows(GroupList(0), Nothing)

            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Retrives record value from a subentity record
    ''' </summary>
    ''' <param name="SiblingRecord">This sub entity record to query the data from</param>
    ''' <param name="DisplayName">Display name of the field</param>
    Public Overridable Function GetSubEntityRecordValue(ByVal SiblingRecord As Act.Framework.CustomEntities.CustomSubEntity, ByVal DisplayName As String) As String
        Try

            ' The first attempt reads the value by display name from the record itself.
            Return CStr(SiblingRecord.Fields.Item(DisplayName, Act.Framework.MutableEntities.FieldNameType.DisplayName))
        Catch ex As Exception
            ' The fallback searches only the screen's own table, so a record from another table
            ' gets "" unless the screen's table has a field with this display name.
            For Each fd As Field In Me.UltraScreen.CustomTable.FieldDescriptors
                If fd.DisplayName = DisplayName Then
                    Return fd.GetValue(SiblingRecord)
                End If
            Next
            Return ""
        End Try
    End Function

    ''' <summary>
    '''Sets the value of a subentity field
    ''' </summary>
    ''' <param name="SiblingRecord">This sub entity record to set the value</param>
    ''' <param name="DisplayName">Display name of the field</param>
    ''' <param name="Value">Value to set the field to</param>
    ''' <remarks>Can also be used to setvalues on other records for final calculations or totals</remarks>
    Public Overridable Sub SetSubEntityRecordValue(ByVal SiblingRecord As Act.Framework.CustomEntities.CustomSubEntity, ByVal DisplayName As String, ByVal Value As Object)
        SiblingRecord.Fields.Item(DisplayName, Act.Framework.MutableEntities.FieldNameType.DisplayName) = Value
        ' The record is saved at once. No type conversion is done here.
        SiblingRecord.Update()

    End Sub

    ''' <summary>
    '''Adds a PickList Item to Field
    ''' </summary>
    ''' <Param name="DisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <Param name="Value">PickList Value To add to the Field</param>
    ''' <example>
    '''   AddPickListItem("Lookup", "Large")
    ''' </example>
    ''' <see cref="ClearPickListItems"></see>
    ''' <see cref="AddPickListItem"></see>
    ''' <see cref="RemovePickListItem"></see>
    Public Overridable Sub AddPickListItem(ByVal DisplayName As String, ByVal Value As String)
        Dim ctl As DesignerControl = Me.GetField(DisplayName)
        If ctl IsNot Nothing Then
            ' An unknown name is ignored. The same holds for removing and clearing items.
            Me.GetField(DisplayName).AddPickListItem(Value)
        End If

    End Sub

    ''' <summary>
    '''Removes a PickList Item from Field
    ''' </summary>
    ''' <Param name="DisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <Param name="Value">PickList Value To remove from the Field</param>
    ''' <example>
    '''   RemovePickListItem("Lookup", "Large")
    ''' </example>
    ''' <see cref="ClearPickListItems"></see>
    ''' <see cref="AddPickListItem"></see>
    ''' <see cref="RemovePickListItem"></see>
    Public Overridable Sub RemovePickListItem(ByVal DisplayName As String, ByVal Value As String)
        Dim ctl As DesignerControl = Me.GetField(DisplayName)
        If ctl IsNot Nothing Then
            Me.GetField(DisplayName).RemovePickListItem(Value)
        End If
    End Sub

    ''' <summary>
    '''Clear all PickList Items
    ''' </summary>
    ''' <Param name="DisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <example>
    '''   ClearPickListItems("Lookup")
    ''' </example>
    ''' <see cref="ClearPickListItems"></see>
    ''' <see cref="AddPickListItem"></see>
    ''' <see cref="RemovePickListItem"></see>
    Public Overridable Sub ClearPickListItems(ByVal DisplayName As String)
        Dim ctl As DesignerControl = Me.GetField(DisplayName)
        If ctl IsNot Nothing Then
            Me.GetField(DisplayName).ClearPickListItems()
        End If
    End Sub

    ''' <summary>
    '''Get a list of all picklist items
    ''' </summary>
    ''' <Param name="DisplayName">Field Display Name to pull data from, must be only a single table field</param>
    ''' <see cref="ClearPickListItems"></see>
    ''' <see cref="AddPickListItem"></see>
    ''' <see cref="RemovePickListItem"></see>
    Public Overridable ReadOnly Property GetFullPickList(ByVal DisplayName As String) As String()
        Get
            Dim ctl As DesignerControl = Me.GetField(DisplayName)
            If ctl IsNot Nothing Then
                Return Me.GetField(DisplayName).GetFullPickList
            End If
            ' An unknown name gives an empty array rather than Nothing.
            Return New String() {}
        End Get
    End Property

    Public Overridable Function CreateActivitySilent(ByVal sActivityType As String, ByVal StartTime As DateTime, ByVal EndTime As DateTime, ByVal UserName As String, ByVal ScheduleWith As Act.Framework.Contacts.Contact, ByVal Regarding As String, ByVal Details As String) As Act.Framework.Activities.ActivityTemplate

        Dim MyUser As Act.Framework.Users.User = Nothing

        ' The logon is compared exactly, and the first matching user is taken.
        For Each User As Act.Framework.Users.User In Me.MetadataManager.ActFwk.Users.Users

            If User.UserLogOn = UserName Then
                MyUser = User
                Exit For
            End If
        Next

        Dim sType As Act.Framework.Activities.ActivityType = Nothing

        For Each item As Act.Framework.Activities.ActivityType In Me.MetadataManager.ActFwk.Activities.GetActivityTypes
            If item.Name = sActivityType Then
                sType = item
                Exit For
            End If
        Next

        ' If the logon or type name has no match, nothing is created and Nothing is returned.
        If MyUser IsNot Nothing AndAlso sType IsNot Nothing Then
            Dim activityImpl As Act.Framework.Activities.ActivityTemplate = Me.MetadataManager.ActFwk.Activities.CreateActivity(sType, StartTime, EndTime, MyUser.ID)
            ' ScheduleWith is attached before Update, so it is saved with the activity.
            activityImpl.ActivityContacts.Add(ScheduleWith)

            activityImpl.Details = Details
            activityImpl.Regarding = Regarding

            activityImpl.Update()

            Return activityImpl
        End If

        Return Nothing

    End Function

    Public Overridable Sub CreateActivityPopup(ByVal sActivityType As String, ByVal StartTime As DateTime, ByVal EndTime As DateTime, ByVal UserName As String, ByVal ScheduleWith As Act.Framework.Contacts.Contact, ByVal Regarding As String, ByVal Details As String)

        Dim MyUser As Act.Framework.Users.User = Nothing

        For Each User As Act.Framework.Users.User In Me.MetadataManager.ActFwk.Users.Users
            If User.UserLogOn = UserName Then
                MyUser = User
                Exit For
            End If
        Next

        Dim sType As Act.Framework.Activities.ActivityType = Nothing

        For Each item As Act.Framework.Activities.ActivityType In Me.MetadataManager.ActFwk.Activities.GetActivityTypes
            If item.Name = sActivityType Then
                sType = item
                Exit For
            End If
        Next

        ' If the logon or type name has no match, nothing is created and no editor is shown.
        If MyUser IsNot Nothing AndAlso sType IsNot Nothing Then
            Dim activityImpl As Act.Framework.Activities.ActivityTemplate = Me.MetadataManager.ActFwk.Activities.CreateActivity(sType, StartTime, EndTime, MyUser.ID)
            activityImpl.ActivityContacts.Add(ScheduleWith)

            activityImpl.Details = Details
            activityImpl.Regarding = Regarding

            ' The activity is saved before the editor opens, because the editor works on a stored
            ' instance fetched by ActivityId.
            activityImpl.Update()

            ' Only the first instance of the activity is opened.
            Dim aActivities As Act.Framework.Activities.Activity() = Me.MetadataManager.ActFwk.Activities.GetActivityInstancesByActivityId(New Guid() {activityImpl.ActivityId})


            ' Any result but OK deletes the saved activity, so cancelling leaves no activity
            ' behind.
            If Me.MetadataManager.ActUI.UIActivityManager.EditActivity(aActivities(0), False) = System.Windows.Forms.DialogResult.OK Then

            Else
                Me.MetadataManager.ActUI.UIActivityManager.DeleteActivity(aActivities(0), False)
            End If

        End If
    End Sub


    Public Overridable Sub CreateHistory(ByVal Contact As Act.Framework.Contacts.Contact, ByVal sHistoryType As String, ByVal HistoryDate As DateTime, ByVal Regarding As String, ByVal Details As String)
        Dim sType As Act.Framework.Histories.HistoryType = Nothing

        For Each item As Act.Framework.Histories.HistoryType In Me.MetadataManager.ActFwk.Histories.GetHistoryTypes
            If item.Name = sHistoryType Then
                sType = item
                Exit For
            End If
        Next

        Dim History As Act.Framework.Histories.History
        If sType IsNot Nothing Then
            ' Start and end are both HistoryDate. An unknown type name creates nothing and raises
            ' no error.
            History = Me.MetadataManager.ActFwk.Histories.CreateHistory(Contact, Nothing, sType, False, HistoryDate, HistoryDate, Regarding, Details)
        End If
    End Sub

    Public Overridable Sub CreateHistory(ByVal sHistoryType As String, ByVal HistoryDate As DateTime, ByVal Regarding As String, ByVal Details As String)
        ' With no linked contact, nothing is written.
        If Me.GetParentContacts.Count > 0 Then

            Dim Contact As Act.Framework.Contacts.Contact = Me.GetParentContacts()(0)

            Dim sType As Act.Framework.Histories.HistoryType = Nothing
            ' The type is found by name through GetHistoryType, not by the loop the other overload
            ' uses.
            sType = Me.MetadataManager.ActFwk.Histories.GetHistoryType(sHistoryType)
            Dim History As Act.Framework.Histories.History
            If sType IsNot Nothing Then
                History = Me.MetadataManager.ActFwk.Histories.CreateHistory(Contact, Nothing, sType, False, HistoryDate, HistoryDate, Regarding, Details)
            End If
    End If
    End Sub

    Public Overridable Function SendEmailViaOutlook(ByVal ToEmail As String, ByVal Subject As String, ByVal Message As String) As Boolean
        Return Globals.SendEmailViaOutlook(ToEmail, Subject, Message, 0)
    End Function

    '''<summary>
    'Gets Parent Record as CustomSubentity
    '''</summary>
    '''<param name="ParentTableName">Parent table name pointed to by the foreign key of the current row</param>
    '''<param name="ForeignKeyFieldName">Foreign Key Field name of the current row</param>
    '''<returns>CustomSubEntity as a CustomSubEntity</returns>
    '''<see cref="GetParentRecord(ByVal ChildTableName As String, ByVal ChildRecord As CustomSubEntity, ByVal ParentTableName As String, ByVal ForeignKeyFieldName As String)"></see>
    Public Overridable Function GetParentRecord(ByVal ParentTableName As String, ByVal ForeignKeyFieldName As String) As Act.Framework.CustomEntities.CustomSubEntity

        Dim FD = Me.GetFieldDescriptor(Me.UltraScreen.CustomTable.Name, ForeignKeyFieldName)
        If FD IsNot Nothing Then
            Dim ParentID As String
            Dim ParentGuid As New Guid

            Try
                ParentID = FD.FieldDescriptor.GetValue(Me.Record)

                ' A blank foreign key leaves ParentGuid as Guid.Empty, which skips the lookup and
                ' returns Nothing.
                If ParentID IsNot Nothing AndAlso ParentID.Length > 0 Then
                    ParentGuid = New Guid(ParentID)
                End If

            Catch ex As Exception
                ' Text that is not a GUID ends up here, wrapped with the original error as the
                ' inner exception.
                Throw New Exception("Could not get parent record ID", ex)
            End Try

            If ParentGuid.ToString <> Guid.Empty.ToString Then

                Dim ParentCustomTable As CustomTable = Me.MetadataManager.CTM.CustomTable(ParentTableName)

                If ParentCustomTable IsNot Nothing Then
                    Dim ParentCSE As CustomEntityList(Of CustomSubEntity) = ParentCustomTable.Manager.GetCustomEntitiesByID(Nothing, New Guid() {ParentGuid})

                    ' If no row has that ID, the method returns Nothing.
                    If ParentCSE.Count > 0 Then
                        Return ParentCSE(0)
                    End If
                End If
            End If
        End If


        Return Nothing
    End Function

    Public Overridable Function GetParentRecord(ByVal ChildTableName As String, ByVal ChildRecord As CustomSubEntity, ByVal ParentTableName As String, ByVal ForeignKeyFieldName As String) As Act.Framework.CustomEntities.CustomSubEntity

        ' Same as the other GetParentRecord, but the key is read from ChildRecord in
        ' ChildTableName rather than from the record on screen.
        Dim FD = Me.GetFieldDescriptor(ChildTableName, ForeignKeyFieldName)
        If FD IsNot Nothing Then
            Dim ParentID As String
            Dim ParentGuid As New Guid

            Try
                ParentID = FD.FieldDescriptor.GetValue(ChildRecord)

                If ParentID IsNot Nothing AndAlso ParentID.Length > 0 Then
                    ParentGuid = New Guid(ParentID)
                End If

            Catch ex As Exception
                Throw New Exception("Could not get parent record ID", ex)
            End Try

            ' An empty or blank key returns Nothing without querying the parent table.
            If ParentGuid.ToString <> Guid.Empty.ToString Then

                Dim ParentCustomTable As CustomTable = Me.MetadataManager.CTM.CustomTable(ParentTableName)

                If ParentCustomTable IsNot Nothing Then
                    Dim ParentCSE As CustomEntityList(Of CustomSubEntity) = ParentCustomTable.Manager.GetCustomEntitiesByID(Nothing, New Guid() {ParentGuid})

                    If ParentCSE.Count > 0 Then
                        Return ParentCSE(0)
                    End If
                End If
            End If
        End If


        Return Nothing
    End Function

    '''<summary>
    'Total records in a table to handle excluding/including of puttin in a string
    'instead of a value type
    '''</summary>
    '''<param name="ChildTableName">Table name of records to total up.  This is the name of the sub table tied to this records parent table</param>
    '''<param name="ForeignKey">Foreign Key field on records to total that poin to current record.  This field is the display name of the field</param>
    '''<param name="FieldToTotal">Field Name of the field to totalup.  This field is the display name of the field</param>
    '''<see cref="GetParentRecordValue"></see>
    Public Overridable Function GetChildTableTotal(ByVal ChildTableName As String, ByVal ForeignKey As String, ByVal FieldToTotal As String) As Decimal

        Dim result As Decimal = 0
        ' GetChildRecords returns Nothing for an unknown ChildTableName, and this loop then
        ' throws. An unknown ForeignKey display name throws "Invalid Field Name".
        For Each childRecord In Me.GetChildRecords(ChildTableName, ForeignKey)
            Dim value As String = Me.GetSubEntityRecordValue(childRecord, FieldToTotal)
            ' Blank and non-numeric values are skipped. Example: "10", "abc" and "2.5" total 12.5.
            If IsNumeric(value) Then
                result = result + value
            End If
        Next

        Return result


    End Function


    '''<summary>
    'Populate the pick list of sub table field with a list of records from another table
    'The populate list will be unique.  Unlike a lookup this can come from the same table
    '''</summary>
    '''<param name="DropdownFieldName">Dropdown field name to populate.  Must have a control of type lookup</param>
    '''<param name="DataSourceTable">Data source table.  The records from this table will be used to fill the dropdown list</param>
    '''<param name="DataSourceMatchField">Array of field name of match control fields.  This is the name of the field that will the data will be matched to</param>
    '''<param name="MatchValue">Array of values to match.  The values to select by</param>
    '''<param name="DataSourceReturnField">Field name return value.  The name of the field to return the data from</param>
    Public Overridable Sub PopulateDropdown(ByVal DropdownFieldName As String, ByVal DataSourceTable As String, ByVal DataSourceMatchField As String(), ByVal MatchValue As String(), ByVal DataSourceReturnField As String)
        ' The table name must exist, or the row loop throws.
        Dim cm As CustomTable = MetadataManager.CTM.CustomTable(DataSourceTable)

        Dim ctl As DesignerControl = Me.GetField(DropdownFieldName)

        ' GetFullPickList returns an array, so items can be removed while looping over it. The
        ' control must be on the screen.
        For Each item As String In ctl.GetFullPickList
            ctl.RemovePickListItem(item)
        Next

        Dim PickListItems As New ArrayList

        For Each dataRecord As Act.Framework.CustomEntities.CustomSubEntity In cm.GetRows(Nothing)

            Dim Match As Boolean = True
            ' Every pair must match. MatchValue needs at least as many entries as
            ' DataSourceMatchField. With empty arrays, every row matches. Example: fields
            ' {"State","Type"} with values {"NY","Retail"} keep only rows that have both.
            For x As Integer = 0 To DataSourceMatchField.Length - 1
                If Not Me.GetSubEntityRecordValue(dataRecord, DataSourceMatchField(x)) = MatchValue(x) Then
                    Match = False
                    Exit For
                End If
            Next

            If Match Then
                Dim value As String = Me.GetSubEntityRecordValue(dataRecord, DataSourceReturnField)
                ' Blank values are skipped and repeats are kept once, in row order.
                If Not String.IsNullOrEmpty(value) Then
                    If Not PickListItems.Contains(value) Then
                        PickListItems.Add(value)
                    End If
                End If
            End If
        Next

        For Each item As String In PickListItems
            ctl.AddPickListItem(item)
        Next
    End Sub

    '''<summary>
    'Pulls data from another table into a field on the screen.  The data is matched based on fields on the current record
    '''</summary>
    '''<param name="FieldName">Name of the field to populate with the data.  This is the display name of the field</param>
    '''<param name="DataSourceTable">The table to pull from</param>
    '''<param name="DataSourceMatchField">Array of field name of match control fields.  This is the name of the field that will the data will be matched to</param>
    '''<param name="MatchValue">Array of values to match.  The values to select by</param>
    '''<param name="DataSourceReturnField">Field name return value.  The name of the field to return the data from</param>
    Public Overridable Sub PopulateFieldFromAnotherTable(ByVal FieldName As String, ByVal DataSourceTable As String, ByVal DataSourceMatchField As String(), ByVal MatchValue As String(), ByVal DataSourceReturnField As String)
        Dim cm As CustomTable = MetadataManager.CTM.CustomTable(DataSourceTable)

        For Each dataRecord As Act.Framework.CustomEntities.CustomSubEntity In cm.GetRows(Nothing)

            Dim Match As Boolean = True
            For x As Integer = 0 To DataSourceMatchField.Length - 1
                If Not Me.GetSubEntityRecordValue(dataRecord, DataSourceMatchField(x)) = MatchValue(x) Then
                    Match = False
                    Exit For
                End If
            Next

            ' The first matching row wins, even if its return value is blank. With no match, the
            ' field is left as it was.
            If Match Then
                Dim value As String = Me.GetSubEntityRecordValue(dataRecord, DataSourceReturnField)
                ' This goes through the default SetValue property, which saves the record at once.
                Me(FieldName) = value
                Exit For
            End If
        Next
    End Sub


    ''' <summary>
    ''' Get a auto numbered ID value to fill a field.  Will increment the ID based on location data on the user record
    ''' </summary>
    ''' <param name="UserPrefixFieldName">Prefix stored on the contact for the user</param>
    ''' <param name="UserNextIdFieldName">ID Stored on the contact record that holds the next ID</param>
    ''' <param name="NextIdUserName">User Name to use to pull the ID number.  Useful if you want to use a data entry id for all new records</param>
    ''' <param name="Format">Format to put ID together with</param>
    Public Overridable Function GetAutoNumberIdValue(ByVal UserPrefixFieldName As String, ByVal UserNextIdFieldName As String, ByVal NextIdUserName As String, ByVal Format As String) As String
        Dim Prefix As String = ""

        If Not String.IsNullOrEmpty(UserPrefixFieldName) Then
            ' The prefix always comes from the current user's contact, even when NextIdUserName
            ' picks another user's counter.
            Prefix = Me.GetContactFieldValue(ACTFwk.CurrentUser.Contact, UserPrefixFieldName)

        End If

        Dim Id As String = ""
        Dim User As Act.Framework.Users.User = Nothing

        If String.IsNullOrEmpty(NextIdUserName) Then
            User = ACTFwk.CurrentUser
        Else
            ' There is no Exit For, so if several users share this logon, the last one in the list
            ' holds the counter.
            For Each u As Act.Framework.Users.User In ACTFwk.Users.Users
                If u.UserLogOn = NextIdUserName Then
                    User = u
                End If
            Next
        End If

        If User IsNot Nothing Then
            Id = Me.GetContactFieldValue(User.Contact, UserNextIdFieldName)
            If Not IsNumeric(Id) Then
                ' This is also reached when UserNextIdFieldName names no contact field, because
                ' the lookup then gives "". The write then finds no field either, so every call
                ' returns 100.
                Id = 100

            End If

            ' The counter moves on before the ID is formatted, and the value read (not the new
            ' one) is returned. Example: a stored "57" returns "57" and leaves 58 behind. A blank
            ' or non-numeric value starts at 100 and leaves 101.
            Me.SetContactFieldValue(User.Contact, UserNextIdFieldName, CInt(Id) + 1)
            User.Contact.Update()
        Else
            MsgBox("The specified NextIdUserName was not found.  Please add a user called " & NextIdUserName, MsgBoxStyle.Information)
            Return ""

        End If

        ' {0} is the prefix and {1} is the number. Example: Format "{0}-{1}" with prefix "NY" and
        ' number 57 gives "NY-57". The default "{1}" leaves the prefix out.
        If String.IsNullOrEmpty(Format) Then Format = "{1}"

        Return String.Format(Format, Prefix, Id)
    End Function

    Public Overridable Sub SetError(ByVal FieldName As String, ByVal Message As String)
        ' The field must be on the screen. The message stays on its input control until
        ' ClearError.
        Me.GetField(FieldName).Control.SetError(Me.GetField(FieldName).Control.InputControl, Message)
    End Sub

    Public Overridable Sub ClearError(ByVal FieldName As String)
        Me.GetField(FieldName).Control.ClearError()
    End Sub

    '''<summary>
    'Get the value of a field on a record from a parent table
    '''</summary>
    '''<param name="ParentTableName">the parent table name</param>
    '''<param name="ForeignKeyFieldName">the current tables foreign key field</param>
    '''<param name="DisplayName">The display name of the field to bring data from.  Note that you can set the user prefix to keep the dispay names short</param>
    '''<returns>Object containing the data.  Change to type using best judgement</returns>
    '''<example>
    ''' Dim CMP As Object = Script.GetParentRecordValue("Account", "Parent Account","Website")
    ''' if CMP IsNot Nothing Then
    '''      MsgBox (CStr(CMP) & Record.Fields.FullDisplayName("LastName",FieldNameType.DisplayName))
    ''' end if
    '''</example>
    Public Overridable Function GetParentRecordValue(ByVal ParentTableName As String, ByVal ForeignKeyFieldName As String, ByVal DisplayName As String) As Object

        Dim ParentRecord As CustomSubEntity = Me.GetParentRecord(ParentTableName, ForeignKeyFieldName)

        ' With no parent, ParentRecord is Nothing, and Nothing is returned.
        If ParentRecord Is Nothing Then Return Nothing
        Return Me.GetSubEntityRecordValue(ParentRecord, DisplayName)

    End Function

    '''<summary>
    'Get record
    '''</summary>
    '''<param name="ParentRecord">Sub entity to query for child records</param>
    '''<param name="ChildTableName">Table name to query. This is the table assigned to the screen marked as a sub field for the current sub entity and where the FK field is associated to the parent table</param>
    '''<param name="ChildTableFieldDescriptor">DisplayName of the parent field in the child table.  This will usually start with the parent table name and cannot be different than what is set on the child table field</param>
    '''<returns>CustomEntityList of CustomSubEntity</returns>
    Public Overridable Function GetChildRecords(ByVal ParentRecord As Act.Framework.CustomEntities.CustomSubEntity, ByVal ChildTableName As String, ByVal ChildTableFieldDescriptor As String) As CustomEntityList(Of CustomSubEntity)
        Dim ChildCustomTable = Me.MetadataManager.CTM.CustomTable(ChildTableName)

        If ChildCustomTable IsNot Nothing Then

            Dim ChildFieldDescriptor = Me.GetFieldDescriptor(ChildTableName, ChildTableFieldDescriptor)

            If ChildFieldDescriptor IsNot Nothing Then
                ' Same as the other GetChildRecords, but for any given parent rather than the
                ' record on screen. ParentRecord must not be Nothing.
                Dim filter As New ComparisonFilterCriteria(ChildFieldDescriptor.FieldDescriptor, ComparisonFilterCriteria.Operation.EqualTo, ParentRecord.ID)

                Return ChildCustomTable.GetRows(Nothing, New IFilterCriteria() {filter})
            Else
                Throw New Exception("Invalid Field Name.  Field names are case-sensative.")
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Copies the contacts from a parent record to another record
    ''' </summary>
    ''' <param name="CSESource">Source CSE</param>
    ''' <param name="CSEDest">Destination CSE</param>
    Public Overridable Sub CopyContacts(ByVal CSESource As Act.Framework.CustomEntities.CustomSubEntity, ByRef CSEDest As Act.Framework.CustomEntities.CustomSubEntity)
        Dim List As Act.Framework.Contacts.ContactList = CSESource.GetContacts()
        ' An empty source list leaves the destination's links as they were rather than clearing
        ' them.
        If List IsNot Nothing AndAlso List.Count > 0 Then
            CSEDest.SetContacts(List)

        End If

    End Sub

    ''' <summary>
    ''' Copies the Companies from a parent record to another record
    ''' </summary>
    ''' <param name="CSESource">Source CSE</param>
    ''' <param name="CSEDest">Destination CSE</param>
    Public Overridable Sub CopyCompanies(ByVal CSESource As Act.Framework.CustomEntities.CustomSubEntity, ByRef CSEDest As Act.Framework.CustomEntities.CustomSubEntity)
        Dim List As Act.Framework.Companies.CompanyList = CSESource.GetCompanies()
        ' An empty list leaves the destination's companies unchanged.
        If List IsNot Nothing AndAlso List.Count > 0 Then
            CSEDest.SetCompanies(List)

        End If
    End Sub

    ''' <summary>
    ''' Copies the Groups from a parent record to another record
    ''' </summary>
    ''' <param name="CSESource">Source CSE</param>
    ''' <param name="CSEDest">Destination CSE</param>
    Public Overridable Sub CopyGroups(ByVal CSESource As Act.Framework.CustomEntities.CustomSubEntity, ByRef CSEDest As Act.Framework.CustomEntities.CustomSubEntity)
        Dim List As Act.Framework.Groups.GroupList = CSESource.GetGroups()
        ' An empty list leaves the destination's groups unchanged.
        If List IsNot Nothing AndAlso List.Count > 0 Then
            CSEDest.SetGroups(List)

        End If

    End Sub

    ''' <summary>
    ''' Copies the Opportunities from a parent record to another record
    ''' </summary>
    ''' <param name="CSESource">Source CSE</param>
    ''' <param name="CSEDest">Destination CSE</param>
    Public Overridable Sub CopyOpportunities(ByVal CSESource As Act.Framework.CustomEntities.CustomSubEntity, ByRef CSEDest As Act.Framework.CustomEntities.CustomSubEntity)
        Dim List As Act.Framework.Opportunities.OpportunityList = CSESource.GetOpportunities()
        ' An empty list leaves the destination's opportunities unchanged.
        If List IsNot Nothing AndAlso List.Count > 0 Then
            CSEDest.SetOpportunities(List)

        End If

    End Sub

    ''' <summary>
    '''Gets a field value and changes it to 0 if it is not numeric
    ''' </summary>
    ''' <Param name="FieldName">DisplayName to get the value from</param>
    Public Overridable Function GetNumber(ByVal FieldName As String) As Decimal
        Dim Number As String = Me.GetValue(FieldName)

        ' Blank or non-numeric text gives 0. Example: "abc" gives 0 and "12.5" gives 12.5.
        If Not IsNumeric(Number) Then
            Number = 0
        End If

        Return CType(Number, Decimal)

    End Function

    Public ReadOnly Property Tab(ByVal Name As String) As TeldaFen.TabControl
        Get
            Return Me.UltraScreen(Name)
        End Get
    End Property

    ''' <summary>
    ''' Holds every button AddButton creates, so OnUnload can detach and remove them.
    ''' </summary>
    Private _Buttons As New List(Of Button)

    ''' <summary>
    ''' Each button name may only be added once
    ''' </summary>
    ''' <param name="VerticalLocation">Set to -1 to append to the bottom</param>
    Public Function AddButton(ByVal Tab As String, ByVal Section As String, ByVal SectionColumn As Integer, ByVal VerticalLocation As Integer, ByVal Name As String, ByVal click As EventHandler) As Button
        ' Each name may be added only once. A repeat returns Nothing and keeps the first button
        ' and its handler. The name is also the key OnUnload uses to find the handler to detach,
        ' so a button's Name must not change after this call.
        If _ButtonHandler.ContainsKey(Name) Then Return Nothing

        Dim NewButton As New Button
        NewButton.Name = Name
        NewButton.Text = Name
        AddHandler NewButton.Click, click
        _Buttons.Add(NewButton)
        _ButtonHandler.Add(Name, click)

        Me.Tab(Tab).Section(Section).Column(SectionColumn).Controls.Add(NewButton)
        If VerticalLocation <> -1 Then

            ' The button must already be in the column's collection before its index can be set.
            ' VerticalLocation is a position among the column's controls, not a pixel offset.
            Me.Tab(Tab).Section(Section).Column(SectionColumn).Controls.SetChildIndex(NewButton, VerticalLocation)
        End If

        Dim g As System.Drawing.Graphics = Me.UltraScreen.Form.CreateGraphics()
        Dim textSize As System.Drawing.SizeF = g.MeasureString(Name, NewButton.Font)
        g.Dispose()
        ' This only widens the button. It keeps its current width unless the measured text plus 18
        ' pixels is larger. Example: text measuring 90.4 pixels gives a width of 108, while text
        ' of 40 pixels leaves the standard 75.
        NewButton.Width = Math.Max(NewButton.Width, textSize.Width + 18)

        ' Heights are recomputed after the button is added, so the tab and section grow to show
        ' it.
        Me.Tab(Tab).SetTabHeight()
        Me.Tab(Tab).Section(Section).SetSectionHeight()

        Return NewButton
    End Function

#Region "OnLoad"

    ''' <summary>
    ''' Empty hooks for the screen script to override. The base class does nothing here.
    ''' </summary>
    Public Overridable Sub OnBeforeClose(ByVal e As TeldaFen.ScriptUltraOnBeforeCloseEventArgs) Implements IUltraScript.OnBeforeClose
    End Sub
    Public Overridable Sub OnFieldChange(ByVal e As ScriptUltraOnFieldChangeEventArgs) Implements IUltraScript.OnFieldChange
    End Sub
    Public Overridable Sub OnLoad(ByVal e As ScriptUltraOnLoadEventArgs) Implements IUltraScript.OnLoad
    End Sub

#End Region

#Region "OnUnload"
    ''' <summary>
    ''' Maps each button name to its Click handler. AddButton uses it for the duplicate check and
    ''' OnUnload uses it to detach handlers.
    ''' </summary>
    Private _ButtonHandler As New Hashtable

    ''' <summary>
    ''' Not Overridable, so a subclass cannot replace the button cleanup by overriding.
    ''' </summary>
    Public Sub OnUnload() Implements IUltraScript.OnUnload
        If _Buttons IsNot Nothing AndAlso _Buttons.Count > 0 Then

            For Each btn In _Buttons
                ' The handler is looked up by the button's Name, the same key AddButton stored.
                ' Each button is expected still to sit in its column here. One already taken off
                ' has Parent set to Nothing, and the Remove call then throws.
                RemoveHandler btn.Click, _ButtonHandler(btn.Name)

                btn.Parent.Controls.Remove(btn)
            Next
        End If
    End Sub


#End Region

End Class
