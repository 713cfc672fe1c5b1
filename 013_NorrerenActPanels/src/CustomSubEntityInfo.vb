' Defines a dashboard panel component that lists records of one custom sub-entity table, chosen by
' name, from the Act framework. Setting SubEntityName resolves the entity's descriptor and
' manager, and every field list, filter and action afterwards goes through them. Components
' queries the manager with date and record-manager criteria, then filters the rows in memory by
' the optional Field/Operator/Value triple. InnerSerialize and InnerDeserialize persist the table
' name, the date-filter flag, the date field and that triple. Right-click and double-click
' handlers open, delete or navigate from the selected rows, using each ListView item's Tag as the
' entity.
Imports System.Xml
Imports TeldaFen
Imports Act.Framework
Imports Act.Framework.Database
Imports Act.Framework.Companies
Imports Act.Framework.MutableEntities
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.CustomEntities
Imports Act.Framework.Lookups

''' <summary>
''' Panel component for one custom sub-entity table; almost nothing works until SubEntityName has
''' been assigned, because the descriptor and manager fields start empty.
''' </summary>
Public Class CustomSubEntityInfo
    Inherits ACTEntityComponent


#Region " Declarations "

    ''' <summary>
    ''' Name of the sub-entity table; its setter fills the descriptor and manager fields below.
    ''' </summary>
    Private _SubEntityName As String
    Private _SubEntityDescriptor As CustomEntityDescriptor
    ''' <summary>
    ''' Manager used for every query and delete on the sub-entity; it stays Nothing while no valid
    ''' SubEntityName has been set.
    ''' </summary>
    Private _SubEntityManager As CustomSubEntityManager(Of CustomSubEntity)

    Private _CustomTable As TeldaFen.CustomTable

    ''' <summary>
    ''' _Field, _Operator and _Value together form the optional in-memory filter that Components
    ''' applies after the database query; the filter is off while _Field is Nothing.
    ''' </summary>
    Private _Field As ACTField
    Private _Operator As String
    Private _Value As String

    'obsolete
    Private _Criteria As Criteria()
    ''' <summary>
    ''' _XML and _Criteria are only stored and returned by their properties and are not used
    ''' anywhere else in this class.
    ''' </summary>
    Private _XML As String = ""
    ''' <summary>
    ''' Backs both FilterByDate and UsesDateFields, so turning the date filter on also tells the
    ''' host that this panel uses date fields.
    ''' </summary>
    Private _AllowFilterByDate As Boolean

    ''' <summary>
    ''' Per-instance flag so the out-of-date message in Fields is shown at most once, even though
    ''' Fields is read again and again.
    ''' </summary>
    Private mmeExceptionShown As Boolean

#End Region

#Region " Constructors "
#End Region

#Region " Properties "

#Region " Designer properties "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Custom Sub Entity"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            ' Builds a text that lists the display name of each sub-entity currently defined, one
            ' per line, after a fixed introduction.
            Dim s As String = "Allows you to view data from custom tables." & vbNewLine & vbNewLine & "Entities that can be shown: "
            For Each desc As CustomEntityDescriptor In ACTApp.CustomEntities.GetCustomSubEntities
                s = s & vbNewLine & desc.DisplayName
            Next

            ' IsDepricated returns False in this class, so the retirement note is added only if a
            ' derived class overrides it.
            If IsDepricated Then
                s = s & vbNewLine & vbNewLine & "This module has been retired and is only available for legacy reasons."
            End If

            Return s
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Custom Tables"
        End Get
    End Property

    Public Overrides ReadOnly Property ShowSelectGroupButton() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType As Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.CustomSubEntity
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            ' The panel is offered only when the version check passes, the application object
            ' exists and at least one custom sub-entity is defined; the short-circuit AndAlso
            ' keeps ACTApp from being dereferenced when it is Nothing.
            If Globals.IsVersionAllowed AndAlso Not ACTApp Is Nothing AndAlso ACTApp.CustomEntities.GetCustomSubEntities.Length > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property UsesDateFields() As Boolean
        Get
            Return _AllowFilterByDate
        End Get
    End Property

    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            ' A new preferences form is created and bound to this component on each read of the
            ' property.
            Dim f As New CustomSubEntityPreferences
            f.SetComponent(Me)
            Return f
        End Get
    End Property

    Public ReadOnly Property CustomTable() As TeldaFen.CustomTable
        Get
            ' Looks up the table definition by SubEntityName, and only when the designer's
            ' framework object is present; otherwise callers get Nothing.
            If Not Globals.Designer.ActFwk Is Nothing Then
                Return Globals.Designer.CTM.CustomTables(SubEntityName)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region " Record properties "

    Public Overrides ReadOnly Property fdRecordManager() As IField
        Get

            ' Returns the first sub-entity field whose internal name contains MANAGERUSERNAME, or
            ' Nothing when none matches; DefaultFields and DefaultGraphCategoryField both depend
            ' on this lookup.
            For Each fd As ACTField In ACTComponentController.GetCustomSubEntityFields(SubEntityManager)
                If fd.Name.Contains("MANAGERUSERNAME") Then
                    Return fd
                End If
            Next

            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
        Get
            Dim alFields As New ArrayList
            ' The list is built in a fixed order: sub-entity fields, then contact fields, then
            ' company and group fields when the descriptor allows those links, then fields of
            ' related parent tables.
            alFields.AddRange(ACTComponentController.GetCustomSubEntityFields(SubEntityManager))
            alFields.AddRange(ACTComponentController.GetContactFields)
            If AllowedLinkToCompany Then
                alFields.AddRange(ACTComponentController.GetCompanyFields)
            End If
            If AllowedLinkToGroup Then
                alFields.AddRange(ACTComponentController.GetGroupFields)
            End If

            Try
                If Not Me.CustomTable Is Nothing Then
                    ' Only relationships in which this sub-entity is the child table, compared
                    ' without regard to case, contribute parent-table fields, and only when both
                    ' the parent table and the child field are set.
                    For Each r As Relationship In Me.CustomTable.Relationships
                        If LCase(r.ChildTableName) = LCase(Me.SubEntityName) Then
                            If Not r.ParentTable Is Nothing _
                                AndAlso Not r.ChildTableField Is Nothing Then
                                alFields.AddRange(ACTComponentController.GetCustomSubEntityFields(r, r.ParentTable))
                            End If
                        End If
                    Next
                End If
            Catch mme As MissingMethodException
                ' A MissingMethodException here is caught so the fields gathered so far are still
                ' returned; the user is told once per instance.
                If Not mmeExceptionShown Then
                    MsgBox("Your version of Norreren Designer is out of date.  You must upgrade to the latest version for this to work.  https://www.designer-vendor.example/shop/designer.html", MsgBoxStyle.Information)
                    mmeExceptionShown = True
                End If
            End Try

            Return alFields
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            Dim alFields As New ArrayList
            ' The record manager column, when such a field exists, always comes first at width
            ' 100.
            If Not CType(Me.fdRecordManager, ACTField) Is Nothing Then
                alFields.Add(New ListColumn(Me.fdRecordManager, 100))
            End If

            Dim i As Integer = 0
            ' Adds at most five further columns at width 100, skipping any field whose display
            ' name contains one of the system names below; with eight fields of which two are
            ' system fields, the first five others are taken, giving six columns including the
            ' record manager.
            For Each fd As ACTField In ACTComponentController.GetCustomSubEntityFields(SubEntityManager)
                If Not fd.DisplayName.Contains("Create Date") _
                    AndAlso Not fd.DisplayName.Contains("Record Creator") _
                    AndAlso Not fd.DisplayName.Contains("Edit Date") _
                    AndAlso Not fd.DisplayName.Contains("Last Edited By") _
                    AndAlso Not fd.DisplayName.Contains("Record Manager") _
                    AndAlso Not fd.DisplayName.Contains("Private") Then

                    alFields.Add(New ListColumn(fd, 100))
                    i = i + 1
                    If i >= 5 Then
                        Exit For
                    End If
                End If
            Next
            Return alFields
        End Get
    End Property

    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            'No Graphs
            Return New ArrayList
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphCategoryField() As IField
        Get
            Return fdRecordManager
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphGroupField() As IField
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphValueField() As IField
        Get
            Return Nothing
        End Get
    End Property

    Public Property Field() As ACTField
        Get
            Return _Field
        End Get
        Set(ByVal Value As ACTField)
            _Field = Value
        End Set
    End Property

    Public Property [Operator]() As String
        Get
            Return _Operator
        End Get
        Set(ByVal Value As String)
            _Operator = Value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal Value As String)
            _Value = Value
        End Set
    End Property

#End Region

#Region " Deserialization "

    ''' <summary>
    ''' The base class writes its data first, then this method adds a CustomSubEntity element;
    ''' InnerDeserialize reads the same element names and attributes back, so the two must be
    ''' changed together.
    ''' </summary>
    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        MyBase.InnerSerialize(xw)
        xw.WriteStartElement("CustomSubEntity")
        xw.WriteAttributeString("SubEntityName", SubEntityName)
        ' The Boolean is written as its string form, which Boolean.TryParse in InnerDeserialize
        ' accepts.
        xw.WriteAttributeString("FilterByDate", FilterByDate)

        ' DateField falls back to the Create Date field when none was set, so this element is
        ' written whenever that fallback lookup finds a field, not only when a date field was
        ' chosen.
        If Not DateField Is Nothing Then
            'Date Fields
            xw.WriteStartElement("FilterDateField")
            DateField.Serialize(xw)
            xw.WriteEndElement()
        End If

        ' The Filter element, carrying operator, value and field, is written only when a filter
        ' field exists.
        If Not Field Is Nothing Then
            xw.WriteStartElement("Filter")
            xw.WriteAttributeString("FilterOperator", Me.Operator)
            xw.WriteAttributeString("FilterValue", Value)
            Field.Serialize(xw)
            xw.WriteEndElement()
        End If

        xw.WriteEndElement()
    End Sub

    Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)
        MyBase.InnerDeserialize(reader)
        ' Reads nodes after the base class data until the CustomSubEntity end tag, or until an
        ' empty element is met; an empty CustomSubEntity element therefore ends the loop right
        ' after its attributes are read.
        Do
            reader.Read()
            If reader.NodeType = XmlNodeType.Element Then
                Select Case reader.LocalName
                    Case "CustomSubEntity"
                        ' Assigning SubEntityName runs its setter, so the descriptor and manager
                        ' are resolved while the XML is still being read.
                        Me.SubEntityName = reader.Item("SubEntityName")
                        ' When the attribute is missing or not a Boolean, TryParse leaves
                        ' FilterByDate as False.
                        Boolean.TryParse(reader.Item("FilterByDate"), FilterByDate)

                        If Not reader.IsEmptyElement Then
                            Do
                                reader.Read()
                                If reader.NodeType = XmlNodeType.Element Then
                                    Select Case reader.Name
                                        Case "FilterDateField"
                                            ' Component type -1 is passed as the type argument for
                                            ' both fields read from the XML.
                                            _DateField = ACTField.Deserialize(reader, CType(-1, Globals.ComponentTypes), Me)
                                        Case "Filter"
                                            ' XmlReader.Item reads attributes of the current node,
                                            ' so operator and value are taken while the reader is
                                            ' still on the Filter start tag, before the reader is
                                            ' handed to ACTField.Deserialize.
                                            Me.Operator = reader.Item("FilterOperator")
                                            Me.Value = reader.Item("FilterValue")
                                            _Field = CType(ACTField.Deserialize(reader, CType(-1, Globals.ComponentTypes), Me), ACTField)
                                    End Select
                                End If
                            Loop Until reader.NodeType = XmlNodeType.EndElement AndAlso reader.Name = "CustomSubEntity"
                        End If

                End Select
            End If
        Loop Until reader.IsEmptyElement OrElse reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = "CustomSubEntity"


    End Sub
#End Region

#Region " Base class overrides "

    Protected Overrides ReadOnly Property DefaultDateFrom() As String
        Get
            Return "Today"
        End Get
    End Property

    Public Overrides ReadOnly Property DateField() As ACTField
        Get
            ' When no date field was loaded or set, the Create Date field of custom sub-entities
            ' is used, looked up by display name.
            If _DateField Is Nothing Then
                'set for backwards compatibility
                Return CType(ACTComponentController.GetField(Globals.ComponentTypes.CustomSubEntity, ACTComponentController.FieldNameType.DisplayName, "Create Date"), ACTField)
            Else
                Return _DateField
            End If
        End Get
    End Property

#End Region

#Region " Sub Entity Properties "

    Public Property SubEntityName() As String
        Get
            Return _SubEntityName
        End Get
        Set(ByVal Value As String)
            _SubEntityName = Value
            _SubEntityDescriptor = ACTApp.CustomEntities.GetCustomEntityDescriptor(Value)
            If Not _SubEntityDescriptor Is Nothing Then
                _SubEntityManager = ACTApp.CustomEntities.GetSubEntityManager(Of CustomSubEntity)(_SubEntityDescriptor)
            Else
                Logging.WriteToLog("Panel could not be loaded because sub-entity (" & Value & ") does not exist.", Logging.DiagnosticLevel.WarningLog, Nothing)
            End If
        End Set
    End Property

    Public ReadOnly Property SubEntityDescriptor() As CustomEntityDescriptor
        Get
            Return _SubEntityDescriptor
        End Get
    End Property

    Public ReadOnly Property SubEntityManager() As CustomSubEntityManager(Of CustomSubEntity)
        Get
            Return _SubEntityManager
        End Get
    End Property

#End Region

#Region " Settings properties - persistent "

    'Only for reverse compatibility
    Public Property XML() As String
        Get
            Return _XML
        End Get
        Set(ByVal Value As String)
            _XML = Value
        End Set
    End Property

    'Only for reverse compatibility
    Public Property Criteria() As Act.Framework.Lookups.Criteria()
        Get
            Return _Criteria
        End Get
        Set(ByVal Value As Act.Framework.Lookups.Criteria())
            _Criteria = Value
        End Set
    End Property

    Public Property FilterByDate() As Boolean
        Get
            Return _AllowFilterByDate
        End Get
        Set(ByVal Value As Boolean)
            _AllowFilterByDate = Value
        End Set
    End Property


#End Region

#Region " Settings properties - dynamic "

    Public Overrides ReadOnly Property FilterCriteria() As Act.Framework.IFilterCriteria()
        Get

            ' The criteria list is rebuilt from scratch on each read, so changes to dates, users
            ' or the flag take effect on the next query.
            _FilterCriteria = New ArrayList()

            'date clause
            If _AllowFilterByDate AndAlso Not Me.DateField Is Nothing Then
                Dim datFrom As DateTime = DateTime.Parse(DateFrom)
                Dim datTo As DateTime = DateTime.Parse(DateTo)
                Dim fcDateFrom As New Act.Framework.ComparisonFilterCriteria(Me.DateField.FieldDescriptor, Act.Framework.ComparisonFilterCriteria.Operation.GreaterThan, datFrom)
                Dim fcDateTo As New Act.Framework.ComparisonFilterCriteria(Me.DateField.FieldDescriptor, Act.Framework.ComparisonFilterCriteria.Operation.LessThan, datTo)
                _FilterCriteria.Add(fcDateFrom)
                _FilterCriteria.Add(fcDateTo)
            End If

            'User Name
            Dim ioUserFilterCriteria As New Act.Framework.InFilterCriteria(Me.SubEntityManager.GetRecordManagerFieldDescriptor, UserNames)
            _FilterCriteria.Add(ioUserFilterCriteria)

            Return CType(_FilterCriteria.ToArray(GetType(Act.Framework.IFilterCriteria)), Act.Framework.IFilterCriteria())
        End Get
    End Property

#End Region

#End Region

#Region " Overridable methods "

    Public Overrides Property Components() As System.Collections.ICollection
        Get
            ' A collection already held by the base class is returned at once; only when none is
            ' held is the data loaded again.
            If Not MyBase.Components Is Nothing Then Return MyBase.Components

            onRetrieveDataBegin(Me, New EventArgs)


            Dim oCustomEntityList As CustomEntityList(Of CustomSubEntity) = Nothing
            Dim hash As New ArrayList
            ' Records are queried only when no group is selected; with a group set, the result is
            ' Nothing when no filter field exists, or an empty list otherwise.
            If Me.Group Is Nothing Then
                Try
                    oCustomEntityList = Me.SubEntityManager.GetCustomEntities(Nothing, FilterCriteria)
                    ' With a filter field set, rows from the database query are checked one by one
                    ' in memory; rows whose field value is Nothing never pass.
                    If Not Me.Field Is Nothing _
                        Then
                        For Each item As CustomSubEntity In oCustomEntityList
                            Dim fieldValue As Object = Me.Field.FieldDescriptor.GetValue(item)
                            If Not fieldValue Is Nothing Then
                                Select Case Me.Operator
                                    ' Contains is a substring test without regard to case; for
                                    ' example, a value of ab matches a field reading xABy.
                                    Case "Contains"
                                        If LCase(fieldValue.ToString).Contains(LCase(Me.Value)) Then
                                            hash.Add(item)
                                        End If
                                    Case "="
                                        Select Case Me.Field.FieldDescriptor.ACTFieldType
                                            ' For these scalar types, equality compares the text
                                            ' of both sides without regard to case.
                                            Case FieldDataType.Boolean, FieldDataType.Short, _
                                                FieldDataType.String, FieldDataType.Numeric, _
                                                FieldDataType.LargeNumeric, FieldDataType.Float, _
                                                FieldDataType.Currency

                                                If LCase(fieldValue.ToString) = LCase(Me.Value) Then
                                                    hash.Add(item)
                                                End If

                                            ' DateTime equality compares only the short date
                                            ' texts, so the time of day is ignored; a Value that
                                            ' cannot be parsed as a date matches nothing.
                                            Case FieldDataType.DateTime
                                                Dim datVal As Date
                                                If Date.TryParse(Me.Value, datVal) Then
                                                    If (CType(fieldValue, Date)).ToShortDateString = datVal.ToShortDateString Then
                                                        hash.Add(item)
                                                    End If

                                                End If

                                            ' Long text, note and object fields need an exact,
                                            ' case-sensitive text match.
                                            Case FieldDataType.LongString, FieldDataType.Note, FieldDataType.Object
                                                If fieldValue.ToString = Me.Value Then
                                                    hash.Add(item)
                                                End If

                                            ' For Time fields a date is built from the field
                                            ' value's year and the parsed Value's month and day,
                                            ' then compared by short date text, so a row matches
                                            ' when its month and day equal those of Value,
                                            ' whatever its year.
                                            Case FieldDataType.Time
                                                Dim d As DateTime
                                                If DateTime.TryParse(Me.Value, d) Then
                                                    Dim datToDate As Date = CType(fieldValue, Date)
                                                    Dim datFromTime As New Date(datToDate.Year, d.Month, d.Day)
                                                    If datFromTime.ToShortDateString = CType(fieldValue, Date).ToShortDateString Then
                                                        hash.Add(item)
                                                    End If
                                                End If
                                            Case FieldDataType.Unknown
                                                If LCase(fieldValue.ToString) = LCase(Me.Value) Then
                                                    hash.Add(item)
                                                End If
                                            ' Field types not listed here never match the =
                                            ' operator.
                                            Case Else
                                                'nothing
                                        End Select

                                    ' Less-than is handled only for DateTime, long text and Time
                                    ' fields; for every other type, numbers included, no row
                                    ' passes.
                                    Case "<"
                                        Select Case Me.Field.FieldDescriptor.ACTFieldType
                                            Case FieldDataType.DateTime
                                                Dim d As DateTime
                                                If DateTime.TryParse(Me.Value, d) AndAlso CType(fieldValue, Date) < d Then
                                                    hash.Add(item)
                                                End If


                                            Case FieldDataType.LongString, FieldDataType.Note, FieldDataType.Object

                                                ' Object compared with String is a late-bound
                                                ' comparison resolved at run time from the value's
                                                ' actual type.
                                                If fieldValue < Me.Value Then
                                                    hash.Add(item)
                                                End If

                                            ' As with equality, a date is built from the field's
                                            ' year and Value's month and day; the row passes when
                                            ' that date is later than the field value.
                                            Case FieldDataType.Time
                                                Dim d As DateTime
                                                If DateTime.TryParse(Me.Value, d) Then
                                                    Dim datValue As Date = CType(fieldValue, Date)
                                                    d = New Date(datValue.Year, d.Month, d.Day)
                                                    If d > CType(fieldValue, Date) Then
                                                        hash.Add(item)
                                                    End If
                                                End If
                                            Case Else
                                                'nothing
                                        End Select

                                    ' Greater-than mirrors the less-than branch, including its
                                    ' limits to DateTime, long text and Time fields.
                                    Case ">"
                                        Select Case Me.Field.FieldDescriptor.ACTFieldType
                                            Case FieldDataType.DateTime
                                                Dim d As DateTime
                                                If DateTime.TryParse(Me.Value, d) AndAlso CType(fieldValue, Date) > d Then
                                                    hash.Add(item)
                                                End If

                                            Case FieldDataType.LongString, FieldDataType.Note, FieldDataType.Object

                                                If fieldValue > Me.Value Then
                                                    hash.Add(item)
                                                End If

                                            Case FieldDataType.Time
                                                Dim d As DateTime
                                                If DateTime.TryParse(Me.Value, d) Then
                                                    Dim datToDate As Date = CType(fieldValue, Date)
                                                    ' The row passes when the date built from the
                                                    ' field's year and Value's month and day is earlier
                                                    ' than the field value.
                                                    d = New Date(datToDate.Year, d.Month, d.Day)
                                                    If d < CType(fieldValue, Date) Then
                                                        hash.Add(item)
                                                    End If
                                                End If

                                            Case Else
                                                'nothing
                                        End Select
                                End Select

                            End If
                        Next
                    End If


                Catch sex As SqlClient.SqlException
                    ' Database errors are reported as a timeout, and the method goes on to return
                    ' whatever was gathered, which may be Nothing.
                    Globals.ShowTimeoutError(sex, "CustomSubEntityInfo - No Group")
                Catch ex As Exception
                    ' IsKnownError picks out a duplicate-key error; for that case the getter waits
                    ' one second and reads Components again, and this call does not raise its own
                    ' completion event.
                    If Not Me.IsKnownError(ex) Then
                        Logging.WriteToLog("", Logging.DiagnosticLevel.ErrorLog, ex)
                    Else
                        Threading.Thread.Sleep(1000)
                        Return Me.Components
                    End If
                End Try
            End If

            ' The completion event pairs with onRetrieveDataBegin above; it is raised on every
            ' path except the retry.
            onRetrieveDataComplete(Me, New EventArgs)
            ' Without a filter field the framework's list is returned as it is; otherwise the list
            ' of rows that passed the in-memory filter is returned.
            If Me.Field Is Nothing Then
                Return oCustomEntityList
            Else
                Return hash

            End If
        End Get
        Set(ByVal Value As System.Collections.ICollection)
            MyBase.Components = Value
        End Set
    End Property

    ''' <summary>
    ''' Recognises the dictionary duplicate-key message; for any other exception the function ends
    ''' without a Return and so yields the default False.
    ''' </summary>
    Private Function IsKnownError(ByVal ex As Exception) As Boolean
        If ex.Message.Contains("Item has already been added. Key in dictionary:") Then
            Return True
        End If
    End Function

    Public Overrides Sub DoubleClickAction(ByVal Component As Object)

        ' Opens a record only when the Act user interface is present and the table has at least
        ' one screen; the first screen's entity form is used.
        If Not Globals.ACTUI Is Nothing Then
            Dim table As TeldaFen.CustomTable = Globals.Designer.CTM.CustomTables(Me.SubEntityName)

            If Not table Is Nothing Then
                Dim f As SubEntityForm = Nothing
                If Not table Is Nothing AndAlso table.Screens.Count > 0 Then
                    f = table.Screens(0).EntityForm
                End If

                If Not f Is Nothing Then
                    Dim entity As CustomEntityList(Of CustomSubEntity)
                    ' The double-clicked row is fetched again by its ID, so the form gets a fresh
                    ' copy in its list.
                    entity = Me.SubEntityManager.GetCustomEntitiesByID(Nothing, New Guid() {CType(Component, CustomSubEntity).ID})
                    f.SubEntityList = entity
                    For Each item As CustomSubEntity In entity
                        ' IDs are compared as text to pick the matching entity from the fetched
                        ' list; the form is shown only when a match was found.
                        If CType(Component, CustomSubEntity).ID.ToString = item.ID.ToString Then
                            f.SubEntity = item
                        End If
                    Next

                    If Not f.SubEntity Is Nothing Then
                        f.Show()

                    End If
                End If
            End If
        End If
    End Sub

    Public Overloads Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of RightClickAction)
        Get
            Dim alActions As New List(Of RightClickAction)

            ' Delete is always offered and reads SubEntityDescriptor.DisplayName, so this property
            ' needs a resolved descriptor; the go-to actions appear only with the user interface
            ' present and when the descriptor allows that parent link.
            alActions.Add(New RightClickAction("Delete " & Me.SubEntityDescriptor.DisplayName, AddressOf DeleteCustomSubEntity))
            If Not Globals.ACTUI Is Nothing Then
                If Me.AllowedLinkToContact Then
                    alActions.Add(New RightClickAction("Go to Contact", AddressOf GoToContact))
                End If
                If Me.AllowedLinkToCompany Then
                    alActions.Add(New RightClickAction("Go to Company", AddressOf GoToCompany))
                End If
                If Me.AllowedLinkToGroup Then
                    alActions.Add(New RightClickAction("Go to Groups", AddressOf GoToGroup))
                End If

            End If

            Return alActions
        End Get
    End Property

    Public ReadOnly Property AllowedLinkToContact() As Boolean
        Get
            If Not Me.SubEntityDescriptor Is Nothing Then
                ' ParentEntity is a flag set; the bitwise And keeps only the Contact bit, and when
                ' it is not set the getter ends without a Return and yields False, as do the two
                ' properties below.
                If (Me.SubEntityDescriptor.ParentEntity And CustomEntityDescriptor.ParentEntityTypes.Contact) = CustomEntityDescriptor.ParentEntityTypes.Contact Then
                    Return True
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property AllowedLinkToCompany() As Boolean
        Get
            If Not Me.SubEntityDescriptor Is Nothing Then
                If (Me.SubEntityDescriptor.ParentEntity And CustomEntityDescriptor.ParentEntityTypes.Company) = CustomEntityDescriptor.ParentEntityTypes.Company Then
                    Return True
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property AllowedLinkToGroup() As Boolean
        Get
            If Not Me.SubEntityDescriptor Is Nothing Then
                If (Me.SubEntityDescriptor.ParentEntity And CustomEntityDescriptor.ParentEntityTypes.Group) = CustomEntityDescriptor.ParentEntityTypes.Group Then
                    Return True
                End If
            End If
        End Get
    End Property

#Region " Right click actions "

    Private Sub UpdateFields(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)

    End Sub

    Private Sub DeleteCustomSubEntity(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        ' Nothing happens when no selected row carries an entity; otherwise one confirmation
        ' covers all the selected rows.
        Dim lst As System.Collections.ArrayList = Me.GetSelectedComponents(e.SelectedObjects)
        If lst.Count > 0 Then
            If MsgBox("Warning: This will delete all selected " & SubEntityDescriptor.DisplayName & ".  Are you sure that you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                For Each subEntity As CustomSubEntity In Me.GetSelectedComponents(e.SelectedObjects)
                    If Not subEntity Is Nothing Then
                        ' Each delete has its own error handler, so one failed row is reported and
                        ' the remaining rows are still deleted.
                        Try
                            Me.SubEntityManager.DeleteCustomEntity(subEntity)
                        Catch ex As Exception
                            Call ErrorController.HandleError(ex, "Could not delete item")
                        End Try
                    End If

                Next
            End If
        End If

    End Sub

    Private Sub GoToContact(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim lst As System.Collections.ArrayList = Me.GetSelectedComponents(e.SelectedObjects)
        If lst.Count > 0 Then
            Dim contactIDs As New ArrayList
            ' Gathers the IDs of all contacts linked to any selected row; the IDs are not
            ' deduplicated, so one contact linked to two rows counts twice and leads to the list
            ' view.
            For Each subEntity As CustomSubEntity In Me.GetSelectedComponents(e.SelectedObjects)
                If Not subEntity Is Nothing Then
                    If Not subEntity.GetContacts(Nothing) Is Nothing Then
                        For Each contactItem As Contact In subEntity.GetContacts(Nothing)
                            contactIDs.Add(contactItem.ID)
                        Next
                    End If
                End If
            Next

            Dim contactList As Contacts.ContactList = ACTApp.Contacts.GetContactsByID(Nothing, contactIDs.ToArray(GetType(Guid)))
            ' The contact list is made current even when it is empty; a view is opened only for
            ' one ID (detail) or more (list).
            ACTUI.ApplicationState.SetCurrentContactList(contactList, Nothing)
            If contactIDs.Count > 1 Then

                ACTUI.UIContactManager.ShowListView()
            ElseIf contactIDs.Count = 1 Then
                ACTUI.UIContactManager.ShowDetailView()
            End If
        End If
    End Sub

    Private Sub GoToCompany(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim lst As System.Collections.ArrayList = Me.GetSelectedComponents(e.SelectedObjects)
        If lst.Count > 0 Then
            Dim companyIDs As New ArrayList
            For Each subEntity As CustomSubEntity In Me.GetSelectedComponents(e.SelectedObjects)
                If Not subEntity Is Nothing Then
                    If Not subEntity.GetCompanies(Nothing) Is Nothing Then
                        For Each companyItem As Company In subEntity.GetCompanies(Nothing)
                            companyIDs.Add(companyItem.ID)
                        Next
                    End If
                End If
            Next

            ' Companies are fetched before the count is checked; with one ID that company is shown
            ' in detail view, with more the list becomes current and the list view opens, and with
            ' none nothing changes.
            Dim companyList As CompanyList = ACTApp.Companies.GetCompaniesByID(Nothing, companyIDs.ToArray(GetType(Guid)))

            If companyIDs.Count > 0 Then
                If companyIDs.Count > 1 Then
                    ACTUI.ApplicationState.CurrentCompanyList = companyList
                    ACTUI.UICompanyManager.ShowListView()
                ElseIf companyIDs.Count = 1 Then
                    ACTUI.UICompanyManager.ShowCompany(companyList(0))
                    ACTUI.UICompanyManager.ShowDetailView()
                End If
            End If
        End If
    End Sub

    Private Sub GoToGroup(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        Dim lst As System.Collections.ArrayList = Me.GetSelectedComponents(e.SelectedObjects)
        If lst.Count > 0 Then
            ' Group navigation follows the same rules as company navigation: list view for several
            ' IDs, detail view of the single group for one, nothing for none.
            Dim groupIDs As New ArrayList
            For Each subEntity As CustomSubEntity In Me.GetSelectedComponents(e.SelectedObjects)
                If Not subEntity Is Nothing Then
                    If Not subEntity.GetGroups(Nothing) Is Nothing Then
                        For Each groupItem As Group In subEntity.GetGroups(Nothing)
                            groupIDs.Add(groupItem.ID)
                        Next
                    End If
                End If
            Next

            Dim groupList As GroupList = ACTApp.Groups.GetGroupsByID(Nothing, groupIDs.ToArray(GetType(Guid)))
            If groupIDs.Count > 1 Then
                ACTUI.ApplicationState.CurrentGroupList = groupList
                ACTUI.UIGroupManager.ShowListView()
            ElseIf groupIDs.Count = 1 Then
                ACTUI.UIGroupManager.ShowGroup(groupList(0))
                ACTUI.UIGroupManager.ShowDetailView()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the selected components from a list of ListView items.
    ''' </summary>
    Protected Overridable Function GetSelectedComponents(ByVal SelectedObjects As System.Collections.ICollection) As ArrayList

        Dim selected As New ArrayList

        ' Each selected object must be a ListViewItem, since the loop casts every element; items
        ' without a Tag are skipped, and the Tag holds the entity that the right-click handlers
        ' cast to CustomSubEntity.
        For Each c As ListViewItem In SelectedObjects
            If Not c.Tag Is Nothing Then
                selected.Add(c.Tag)
            End If
        Next

        Return selected

    End Function

#End Region

#Region " KPI "
    Public Overrides ReadOnly Property KPIs() As System.Collections.Generic.List(Of KPI)
        Get
            ' The panel offers no KPIs, and likewise no graph fields above.
            Return New List(Of KPI)
        End Get
    End Property

#End Region

#Region " Deprication "

    Public Overrides ReadOnly Property IsDepricated() As Boolean
        Get
            ' Returning False keeps this panel selectable and keeps the retirement note out of
            ' Description.
            Return False
        End Get
    End Property

#End Region

#End Region

End Class
