' Wraps one field descriptor from the Act framework so that it can be shown, read, compared and
' saved as an IField. A field's identity is its table alias plus the descriptor name, joined by
' "$". Value fetches data through ACTComponentController and normalises it: rich text becomes
' plain text, date-only fields lose their time, and missing data gets a typed placeholder.
' Serialize writes a small XML element. The shared Deserialize reads that element back by building
' the matching data component, then searching its Fields for an entry with the same name and
' category. Compare orders values by DataType unless a delegate was installed with
' SetCompareDelegate.
Imports System.ComponentModel
Imports System.Xml
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Shared
Imports System.Windows.Forms
Imports TeldaFen

Public Class ACTField
    Implements IField

    ''' <summary>
    ''' Stored and written out by Serialize, but nothing in this class branches on it; the shorter
    ''' constructors always pass Field.
    ''' </summary>
    Public Enum Type As Integer
        Field
        Dynamic
    End Enum

    Private _FD As DBFieldDescriptor
    ''' <summary>
    ''' The component kind this field belongs to. It is passed to GetSubComponent, and TableID
    ''' returns it converted to a string.
    ''' </summary>
    Protected _Table As Globals.ComponentTypes
    ''' <summary>
    ''' Optional alias for the table. It is used in Name and DisplayName when DisplayCategory is
    ''' empty, and it replaces the enum name in Table when set.
    ''' </summary>
    Private _TableName As String
    Private _DisplayCategory As String
    Private _Type As Type
    ''' <summary>
    ''' -1 is a sentinel meaning "derive the type from the descriptor". Any other value comes from
    ''' SetDataType and overrides that mapping.
    ''' </summary>
    Private _DataType As IField.DataTypes = -1
    ''' <summary>
    ''' Optional custom comparer. When set, Compare hands all work to it instead of using the
    ''' built-in ordering.
    ''' </summary>
    Private _CompareMethod As IField.dCompare

    Public Sub New(ByVal FieldDescriptor As DBFieldDescriptor, ByVal Table As Globals.ComponentTypes)
        Me.New(FieldDescriptor, Table, Type.Field, "")
    End Sub

    Public Sub New(ByVal FieldDescriptor As DBFieldDescriptor, ByVal Table As Globals.ComponentTypes, ByVal TableName As String)
        Me.New(FieldDescriptor, Table, Type.Field, TableName)
    End Sub

    ''' <summary>
    ''' All constructors end here. The descriptor may be Nothing, and most members then fall back to
    ''' empty or default results.
    ''' </summary>
    Public Sub New(ByVal FieldDescriptor As DBFieldDescriptor, ByVal Table As Globals.ComponentTypes, ByVal Type As Type, ByVal TableName As String)
        _FD = FieldDescriptor
        _Table = Table
        _Type = Type
        _TableName = TableName
    End Sub

    Private ReadOnly Property CompareMethod() As IField.dCompare
        Get
            Return _CompareMethod
        End Get
    End Property

    Public Overridable ReadOnly Property DisplayName() As String Implements IField.DisplayName
        Get
            If Not FieldDescriptor Is Nothing Then
                ' The alias prefers DisplayCategory over _TableName. For example, a descriptor
                ' shown as "Phone" with category "Home" gives "Phone (Home)", and with no alias at
                ' all it gives just "Phone".
                Dim TableAliasDisplayName As String = If(String.IsNullOrEmpty(Me.DisplayCategory), _TableName, Me.DisplayCategory)
                Return FieldDescriptor.DisplayName & IIf(Not String.IsNullOrEmpty(TableAliasDisplayName), " (" & TableAliasDisplayName & ")", "")
            Else
                Return ""
            End If
        End Get
    End Property

    Public Overridable ReadOnly Property Name() As String Implements IField.Name
        Get
            If Not FieldDescriptor Is Nothing Then
                Dim TableAliasDisplayName As String = If(String.IsNullOrEmpty(Me.DisplayCategory), _TableName, Me.DisplayCategory)
                ' The key is alias, then "$", then the descriptor name, e.g. "Home$Phone". With no
                ' alias it becomes "$Phone". Serialize and Deserialize both strip everything up to
                ' the first "$" to get back the bare name.
                Return TableAliasDisplayName & "$" & FieldDescriptor.Name
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property Table() As String Implements IField.Table
        Get
            ' An empty or Nothing alias falls back to the enum member's name.
            If _TableName = "" Then
                Return _Table.ToString
            Else
                Return _TableName
            End If
        End Get
    End Property

    Public ReadOnly Property FieldType() As Type
        Get
            Return _Type
        End Get
    End Property

    Public ReadOnly Property TableID() As String Implements IField.TableID
        Get
            ' Option Strict is off here, so the enum converts to its numeric text. Serialize
            ' writes that number, and the shared Deserialize reads it back with CInt.
            Return _Table
        End Get
    End Property

    Public ReadOnly Property FieldDescriptor() As DBFieldDescriptor
        Get
            Return _FD
        End Get
    End Property

    Public Property DisplayCategory() As String Implements IField.DisplayCategory
        Get
            Return _DisplayCategory
        End Get
        Set(ByVal value As String)
            _DisplayCategory = value
        End Set
    End Property

    Public Property Tag() As Object Implements IField.Tag
        Get
            Return _Tag
        End Get
        Set(ByVal value As Object)
            _Tag = value
        End Set
    End Property
    Private _Tag As Object

    Public Overridable ReadOnly Property Value(ByVal Obj As Object) As Object Implements IField.Value
        Get
            If Not FieldDescriptor Is Nothing Then
                Dim c As Object = Nothing
                ' GetSubComponent supplies the object the descriptor actually reads from. If it
                ' returns Nothing, the caller gets the type's placeholder from GetNullValue rather
                ' than Nothing.
                c = ACTComponentController.GetSubComponent(Me, Obj, _Table, Table, FieldDescriptor)
                If Not c Is Nothing Then
                    Try
                        Dim b As Object = CType(FieldDescriptor, PropertyDescriptor).GetValue(c)
                        If Not b Is Nothing AndAlso Not String.IsNullOrEmpty(b.ToString) Then
                            Try
                                ' Math.Min keeps Substring valid for strings shorter than five
                                ' characters. Text starting with an RTF header is run through a
                                ' RichTextBox to get plain text. Any failure leaves the original
                                ' string unchanged.
                                If b.ToString.Substring(0, Math.Min(b.ToString.Length, 5)) = "{\rtf" Then
                                    Using rtb As New RichTextBox
                                        rtb.Rtf = b.ToString
                                        b = rtb.Text
                                    End Using
                                End If
                            Catch
                            End Try
                        End If
                        If Not b Is Nothing Then
                            ' For Date-typed fields, any time part is dropped. A value at 14:30 on
                            ' some day comes back as midnight of that day, so date-only fields
                            ' compare equal within a day.
                            If FieldDescriptor.ACTFieldType = Database.FieldDataType.Date _
                            Then
                                Dim dd As Date = CDate(b)
                                b = New Date(dd.Year, dd.Month, dd.Day)
                            End If
                        End If
                        c = Nothing
                        Return b
                    Catch ex2 As ArgumentException
                        Return GetNullValue(FieldDescriptor)
                    End Try
                Else
                    Return GetNullValue(FieldDescriptor)
                End If
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property PrecisionLeft() As Integer Implements IField.PrecisionLeft
        Get
            If Not FieldDescriptor Is Nothing Then
                ' Return Nothing in an Integer property yields 0. So a field without a
                ' DecimalPrecisionAttribute reports no digits to the left.
                If Not FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.DecimalPrecisionAttribute)) Is Nothing Then
                    Return CType(FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.DecimalPrecisionAttribute)), Act.Framework.MutableEntities.DecimalPrecisionAttribute).Left
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property PrecisionRight() As Integer Implements IField.PrecisionRight
        Get
            If Not FieldDescriptor Is Nothing Then
                If Not FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.DecimalPrecisionAttribute)) Is Nothing Then
                    Return CType(FieldDescriptor.Attributes(GetType(Act.Framework.MutableEntities.DecimalPrecisionAttribute)), Act.Framework.MutableEntities.DecimalPrecisionAttribute).Right
                Else
                    ' Without a precision attribute, two decimal places are assumed.
                    Return 2
                End If
            Else
                Return 2
            End If
        End Get
    End Property

    ''' <summary>
    ''' Placeholder used when no value can be read. Date and time kinds give Nothing, Numeric and
    ''' Money give Decimal 0, Flag gives Integer 0, and every other kind gives an empty string.
    ''' </summary>
    Private Function GetNullValue(ByVal FD As DBFieldDescriptor) As Object
        Select Case FD.ACTFieldType
            Case Database.FieldDataType.DateTime, Database.FieldDataType.Date, Database.FieldDataType.Time, Database.FieldDataType.Null
                Return Nothing
            Case Database.FieldDataType.Numeric, Database.FieldDataType.Money
                Return 0D
            Case Database.FieldDataType.Flag
                Return 0
            Case Database.FieldDataType.Char
                Return ""
            Case Else
                Return ""
        End Select
    End Function

    Public Overridable Sub Serialize(ByVal xw As XmlWriter) Implements IField.Serialize
        xw.WriteStartElement("ACTFieldDescriptor")
        xw.WriteAttributeString("ComponentType", TableID)
        ' Only the bare descriptor name is stored, e.g. "Phone" from "Home$Phone". The alias
        ' travels separately in TableName and DisplayCategory.
        xw.WriteAttributeString("Name", Name.Substring(Name.IndexOf("$") + 1))
        xw.WriteAttributeString("Type", FieldType.ToString)
        xw.WriteAttributeString("TableName", _TableName)
        If Not String.IsNullOrEmpty(DisplayCategory) Then
            xw.WriteAttributeString("DisplayCategory", DisplayCategory)
        End If
        If Not Tag Is Nothing Then
            ' The DirectCast means Tag must hold a Relationship, or Nothing, when serializing.
            ' Deserialize sets it that way.
            xw.WriteAttributeString("RelationshipName", DirectCast(Tag, Relationship).RelationshipName)
        End If
        xw.WriteEndElement()
    End Sub

    Public Overridable Function Deserialize(ByVal reader As XmlReader) As IField Implements IField.Deserialize
        ' The -1 passed here is not used, because the shared overload overwrites ComponentType
        ' from the XML before using it.
        Return Deserialize(reader, -1, Nothing)
    End Function
    ''' <summary>
    ''' Shared across all instances, so the upgrade message below appears at most once per process.
    ''' </summary>
    Private Shared mmeExceptionShown As Boolean
    Public Shared Function Deserialize(ByVal reader As XmlReader, ByVal ComponentType As Globals.ComponentTypes, ByVal DataComponent As IDataComponent) As IField
        ' Advances the reader until it sits on an ACTFieldDescriptor node or reaches any end
        ' element. The check after the loop then decides whether there is anything to read.
        While reader.LocalName <> "ACTFieldDescriptor" AndAlso reader.NodeType <> XmlNodeType.EndElement
            reader.Read()
        End While
        If reader.NodeType = XmlNodeType.Element AndAlso reader.LocalName = "ACTFieldDescriptor" Then
            Dim c As IDataComponent = Nothing
            Dim FieldName As String = reader("Name")
            ' The stored value is the numeric text written by Serialize through TableID.
            ComponentType = CInt(reader("ComponentType"))
            Dim Table As String = ""
            If Not reader("TableName") = "" Then
                Table = reader("TableName")
            End If
            Dim DisplayCategory As String = ""
            ' A missing attribute reads as Nothing. Nothing <> "" is False in VB, so it stays "".
            ' This lets fields without a category still match below.
            If reader("DisplayCategory") <> "" Then
                DisplayCategory = reader("DisplayCategory")
            End If
            ' Builds a fresh component of the stored kind so that its Fields list can be searched.
            ' CustomSubEntity needs the table name to pick the sub-entity, and without one it
            ' falls back to the caller's DataComponent. Kinds not listed leave c as Nothing, and
            ' the method returns Nothing.
            Select Case ComponentType
                Case Globals.ComponentTypes.Activity
                    c = New ActivityInfo
                Case Globals.ComponentTypes.Company
                    c = New CompanyInfo
                Case Globals.ComponentTypes.CompanyQuery
                    c = New CompanyQueryInfo
                Case Globals.ComponentTypes.Contact
                    c = New ContactQueryInfo
                Case Globals.ComponentTypes.Group
                    c = New GroupQueryInfo
                Case Globals.ComponentTypes.History
                    c = New HistoryInfo
                Case Globals.ComponentTypes.Note
                    c = New NoteInfo
                Case Globals.ComponentTypes.Opportunity
                    c = New OpportunityInfo
                Case Globals.ComponentTypes.Product
                    c = New ProductInfo
                Case Globals.ComponentTypes.User
                    c = New UserInfo
                Case Globals.ComponentTypes.Sync
                    c = New SyncInfo
                Case Globals.ComponentTypes.CustomSubEntity
                    If Not Table = "" Then
                        c = New CustomSubEntityInfo
                        DirectCast(c, CustomSubEntityInfo).SubEntityName = Table
                    Else
                        c = DataComponent
                    End If
            End Select
            Dim RelationshipName As String = reader("RelationshipName")
            Dim Rel As Relationship = Nothing
            ' If the saved element names a relationship, the field is looked up on the caller's
            ' DataComponent instead. If several relationships share the name, the last one in the
            ' designer list wins and is attached to the result through Tag.
            If Not RelationshipName Is Nothing AndAlso RelationshipName.Length > 0 Then
                For Each r As Relationship In Globals.Designer.Relationships
                    If r.RelationshipName = RelationshipName Then
                        Rel = r
                        c = DataComponent
                    End If
                Next
            End If
            ' Certain short opportunity field names are rewritten to qualified column names before
            ' the search. This only happens when c is the freshly built OpportunityInfo, not a
            ' caller-supplied component.
            If Not c Is Nothing AndAlso c.GetType Is GetType(OpportunityInfo) Then
                If FieldName = "EstimatedCloseDate" Then
                    FieldName = "TBL_OPPORTUNITY.ESTIMATEDCLOSEDATE"
                End If
                If FieldName = "Stage" Then
                    FieldName = "VWT_OPPORTUNITY_STAGE_PROCESS.STAGE"
                End If
                If FieldName = "Manager" Then
                    FieldName = "TBL_OPPORTUNITY.MANAGERUSERNAME"
                End If
                If FieldName = "ProductTotal" Then
                    FieldName = "TBL_OPPORTUNITY.TOTALEXTENDEDAMT"
                End If
                If FieldName = "Company" Then
                    FieldName = "VWT_OPPORTUNITY_ASSOCIATED_DATA.COMPANY"
                End If
                If FieldName = "Contact" Then
                    FieldName = "VWT_OPPORTUNITY_ASSOCIATED_DATA.CONTACT"
                End If
            End If
            If Not c Is Nothing Then
                Try
                    For Each f As ACTField In c.Fields
                        ' A field matches on either its bare name (the text after "$") or its
                        ' display name. The category must also be equal; VB string "=" treats
                        ' Nothing and "" as equal here.
                        If f.Name.Substring(f.Name.IndexOf("$") + 1) = FieldName OrElse f.DisplayName = FieldName Then
                            If f.DisplayCategory = DisplayCategory Then
                                f.Tag = Rel
                                Return f
                            End If
                        End If
                    Next
                Catch ex As MissingMethodException
                    ' A MissingMethodException whose message mentions "DNA." triggers a one-time
                    ' upgrade notice. Any other such exception ends the search silently.
                    If ex.Message.Contains("DNA.") AndAlso Not ACTField.mmeExceptionShown Then
                        MsgBox("Your version of Fabrikam Designer is out of date.  You must upgrade to the latest version for this to work.  https://www.fabrikam.example/en/shop/product/fabrikam-dash.html", MsgBoxStyle.Information)
                        ACTField.mmeExceptionShown = True
                    End If
                End Try
            End If
        End If
        ' Reached when no element was found, the component kind is unknown, or no field matched.
        Return Nothing
    End Function

    Public Overrides Function ToString() As String
        ' Produces e.g. "Contact - Phone (Home)". A field with no descriptor returns "" rather
        ' than just the table.
        If Me.DisplayName <> "" Then
            Return Me.Table & " - " & Me.DisplayName
        Else
            Return ""
        End If
    End Function

    Public Overridable ReadOnly Property IsDate() As Boolean Implements IField.IsDate
        Get
            If Not FieldDescriptor Is Nothing Then
                If FieldDescriptor.ACTFieldType = Act.Framework.Database.FieldDataType.Date _
                OrElse FieldDescriptor.ACTFieldType = Act.Framework.Database.FieldDataType.Time _
                OrElse FieldDescriptor.ACTFieldType = Act.Framework.Database.FieldDataType.DateTime Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsNumeric() As Boolean Implements IField.IsNumeric
        Get
            If Not FieldDescriptor Is Nothing Then
                ' Flag fields count as numeric, which fits GetNullValue returning 0 for them.
                If FieldDescriptor.ACTFieldType = Act.Framework.Database.FieldDataType.Flag _
                        OrElse FieldDescriptor.ACTFieldType = Act.Framework.Database.FieldDataType.Numeric _
                        OrElse FieldDescriptor.ACTFieldType = Act.Framework.Database.FieldDataType.Money Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Friend Sub SetDataType(ByVal DataType As IField.DataTypes)
        _DataType = DataType
    End Sub
    Public Overridable ReadOnly Property DataType() As IField.DataTypes Implements IField.DataType
        Get
            ' When SetDataType was never called, this reads FieldDescriptor.ACTFieldType, so the
            ' descriptor must be present in that case.
            If _DataType = -1 Then
                Select Case FieldDescriptor.ACTFieldType
                    Case Database.FieldDataType.Boolean
                        Return IField.DataTypes.Text
                    Case Database.FieldDataType.Null
                        Return IField.DataTypes.Time
                    Case Database.FieldDataType.GUID
                        Return IField.DataTypes.Text
                    Case Database.FieldDataType.Flag
                        Return IField.DataTypes.Integer
                    Case Database.FieldDataType.Date
                        Return IField.DataTypes.Date
                    Case Database.FieldDataType.Time
                        Return IField.DataTypes.DateTime
                    Case Database.FieldDataType.DateTime
                        Return IField.DataTypes.UtcDateTime
                    Case Database.FieldDataType.Money
                        Return IField.DataTypes.Decimal
                    Case Database.FieldDataType.Numeric
                        Return IField.DataTypes.Double
                    Case Else
                        Return IField.DataTypes.Text
                End Select
            Else
                Return _DataType
            End If
        End Get
    End Property
    Public Function Compare(ByVal Component As IDataComponent, ByVal First As Object, ByVal Second As Object) As Integer Implements IField.Compare
        ' An installed delegate receives the component, this field and both values, and its result
        ' is returned as is.
        If Not CompareMethod Is Nothing Then
            Return CompareMethod.Invoke(Component, Me, First, Second)
        Else
            Try
                Select Case DataType
                    Case IField.DataTypes.Date, IField.DataTypes.Time, IField.DataTypes.DateTime, IField.DataTypes.UtcDateTime
                        Dim a, b As Date
                        If TypeOf First Is String Then
                            ' Only First is type-checked, but both values are parsed as text.
                            ' Unparsable text becomes Date.MinValue, so it sorts before every real
                            ' date and equals any other unparsable value.
                            If Not Date.TryParse(First, a) Then
                                a = Nothing
                            End If
                            If Not Date.TryParse(Second, b) Then
                                b = Nothing
                            End If
                            If a > b Then
                                Return 1
                            ElseIf a < b Then
                                Return -1
                            Else
                                Return 0
                            End If
                        Else
                            If CType(First, Date) > CType(Second, Date) Then
                                Return 1
                            ElseIf CType(First, Date) < CType(Second, Date) Then
                                Return -1
                            Else
                                Return 0
                            End If
                        End If
                    Case IField.DataTypes.Integer, IField.DataTypes.Double, IField.DataTypes.Decimal
                        ' These comparisons are late-bound because Option Strict is off. Mixed or
                        ' non-numeric operands can throw, which lands in the Catch below.
                        If First > Second Then
                            Return 1
                        ElseIf First < Second Then
                            Return -1
                        Else
                            Return 0
                        End If
                    Case Else
                        ' Nothing is treated as "", so a missing value sorts before any non-empty
                        ' text.
                        Dim a As String = If(First Is Nothing, "", First.ToString), b As String = If(Second Is Nothing, "", Second.ToString)
                        If a > b Then
                            Return 1
                        ElseIf a < b Then
                            Return -1
                        Else
                            Return 0
                        End If
                End Select
            Catch ex As Exception
                ' After logging, the function falls off the end and returns 0, so values that fail
                ' to compare are treated as equal.
                Logging.WriteToLog("Unable to compare two value: " & First & ", " & Second & "Field Name: " & Me.DisplayName & ". DataType = " & Me.DataType & ".", , ex, False)
            End Try
        End If
    End Function

    Public Sub SetCompareDelegate(ByVal CompareMethod As IField.dCompare) Implements IField.SetCompareDelegate
        _CompareMethod = CompareMethod
    End Sub

    Public ReadOnly Property PropertyType() As System.Type Implements IField.PropertyType
        Get
            If Not FieldDescriptor Is Nothing Then
                Return CType(FieldDescriptor, PropertyDescriptor).PropertyType
            Else
                ' This branch runs only without a descriptor, so it depends on SetDataType having
                ' set a type. Double maps to Decimal, and any unlisted type falls through to
                ' String.
                Select Case DataType
                    Case IField.DataTypes.Decimal, IField.DataTypes.Double
                        Return GetType(Decimal)
                    Case IField.DataTypes.DateTime, IField.DataTypes.Date, IField.DataTypes.Time, IField.DataTypes.UtcDateTime
                        Return GetType(DateTime)
                    Case IField.DataTypes.Text
                        Return GetType(String)
                    Case IField.DataTypes.Integer
                        Return GetType(Integer)
                End Select
            End If
            Return GetType(String)
        End Get
    End Property

End Class
