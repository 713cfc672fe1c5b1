' Describes one column of a SQL query result so the query framework can show, sort and read it.
' DeserializeField rebuilds an instance from a SQLFieldDescriptor XML element and links it to the
' matching QueryField of the component's base query; Serialize writes the same attributes back
' out. The raw type name passed in at construction drives DataType, which in turn drives IsDate,
' IsNumeric, PropertyType and the comparison rules in Compare. Value pulls the column out of a
' DataRow by Name, turning RTF and HTML text into plain text.
Imports Norreren.AdvancedQuery
Imports Norreren.QueryFramework
Imports Act.Framework
Imports Act.Framework.Database

''' <summary>
''' Represents a single field in a SQL database
''' </summary>
Public Class OLEDBField
	Implements IField

	Private _Name As String
	Private _Table As String
	Private _DisplayName As String
	''' <summary>
	''' Raw type name as it appears in the descriptor, kept unmapped so Serialize can write it back
	''' exactly; DataType maps it on every read.
	''' </summary>
	Private _DataType As String

	Private _QueryField As QueryField
	''' <summary>
	''' Optional override set through SetCompareDelegate; when present, Compare hands the whole
	''' comparison to it.
	''' </summary>
	Private _CompareMethod As IField.dCompare

	Public Sub New(Name As String, Table As String, DisplayName As String, DataType As String, QueryField As QueryField)
		_Name = Name
		_Table = Table
		_DisplayName = DisplayName
		_DataType = DataType
		_QueryField = QueryField
	End Sub

	Private ReadOnly Property CompareMethod As IField.dCompare
		Get
			Return _CompareMethod
		End Get
	End Property

	Public ReadOnly Property QueryField As QueryField
		Get
			Return _QueryField
		End Get
	End Property


	Public ReadOnly Property DataType As IField.DataTypes Implements IField.DataType
		Get
			' Unrecognised names fall through to TextType below, so a field of unknown type is
			' treated as text. For example "Yes/No" gives BooleanType, while "Boolean" would give
			' TextType.
			Select Case _DataType
				Case "Annual Event" : Return IField.DataTypes.IntervalType
				Case "Char" : Return IField.DataTypes.TextType
				Case "Character" : Return IField.DataTypes.TextType
				Case "Currency" : Return IField.DataTypes.FloatingType
				Case "Date" : Return IField.DataTypes.DateType
				Case "Datetime" : Return IField.DataTypes.DateTimeType
				Case "Decimal" : Return IField.DataTypes.PrecisionType
				Case "Email" : Return IField.DataTypes.TextType
				Case "KeyID" : Return IField.DataTypes.TextType
				Case "Lowercase" : Return IField.DataTypes.TextType
				Case "Memo" : Return IField.DataTypes.MemoType
				Case "Number" : Return IField.DataTypes.IntegerType
				Case "Phone" : Return IField.DataTypes.TextType
				Case "Picture" : Return IField.DataTypes.TextType
				Case "smalldatetime" : Return IField.DataTypes.DateTimeType
				Case "Smallint" : Return IField.DataTypes.IntegerType
				Case "Tinyint" : Return IField.DataTypes.IntegerType
				Case "Time" : Return IField.DataTypes.TimeType
				Case "Uppercase" : Return IField.DataTypes.TextType
				Case "URL Address" : Return IField.DataTypes.TextType
				Case "Yes/No" : Return IField.DataTypes.BooleanType
			End Select
			Return IField.DataTypes.TextType
		End Get
	End Property

	Public Function Deserialize(reader As Xml.XmlReader) As IField Implements IField.Deserialize
		Return Nothing
	End Function

	Public Shared Function DeserializeField(reader As Xml.XmlReader, ByVal Component As BaseACTComponent) As IField
		Dim Name As String
		Dim Type As String
		Dim DisplayName As String
		Dim TableName As String
		Dim QueryField As QueryField = Nothing

		' Skips forward until the reader sits on a SQLFieldDescriptor node, an end element, or has
		' no current node, so a caller may pass a reader that is positioned before the descriptor.
		While reader.LocalName <> "SQLFieldDescriptor" AndAlso reader.NodeType <> Xml.XmlNodeType.EndElement AndAlso reader.NodeType <> Xml.XmlNodeType.None
			reader.Read()
		End While
		If reader.NodeType = Xml.XmlNodeType.Element AndAlso reader.LocalName = "SQLFieldDescriptor" Then
			Name = reader("Name")
			Type = reader("DataType")
			DisplayName = reader("DisplayName")
			TableName = reader("TableName")
			' A descriptor with a blank display name falls back to the field name, so ToString and
			' PrecisionRight still have a name to work with.
			If DisplayName = "" Then DisplayName = Name
			' find the query field for this object
			For Each field As QueryField In QueryTools.GetFieldsFromQuery(Globals.QueryEngine, DirectCast(Component, AdvancedQueryInfo).QueryItems.BaseQuery.QuerySQL)
				' A candidate that throws while its alias or table alias is read is skipped rather
				' than failing the whole load. If nothing matches, QueryField stays Nothing.
				' Component must be an AdvancedQueryInfo, otherwise the DirectCast above throws.
				Try
					If field.FieldAlias = Name AndAlso field.QueryTable.TableAlias = TableName Then
						QueryField = field
						Exit For
					End If
				Catch ex As Exception
				End Try
			Next
			Return New OLEDBField(Name, TableName, DisplayName, Type, QueryField)
		End If
		Return Nothing
	End Function

	Public ReadOnly Property DisplayName As String Implements IField.DisplayName
		Get
			Return _DisplayName
		End Get
	End Property

	Public ReadOnly Property IsDate As Boolean Implements IField.IsDate
		Get
			If DataType = IField.DataTypes.DateTimeType OrElse DataType = IField.DataTypes.DateType Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property

	Public ReadOnly Property IsNumeric As Boolean Implements IField.IsNumeric
		Get
			If DataType = IField.DataTypes.FloatingType OrElse DataType = IField.DataTypes.IntegerType OrElse DataType = IField.DataTypes.PrecisionType Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property

	Public ReadOnly Property Name As String Implements IField.Name
		Get
			Return _Name
		End Get
	End Property

	Public Sub Serialize(xw As Xml.XmlWriter) Implements IField.Serialize
		' Attribute names match those read by DeserializeField, so a written field can be read
		' back.
		xw.WriteStartElement("SQLFieldDescriptor")
		xw.WriteAttributeString("Name", Name)
		xw.WriteAttributeString("TableName", Table)
		xw.WriteAttributeString("DisplayName", DisplayName)
		xw.WriteAttributeString("DataType", _DataType)
		xw.WriteEndElement()
	End Sub

	Public Sub SetCompareDelegate(CompareMethod As IField.dCompare) Implements IField.SetCompareDelegate
		_CompareMethod = CompareMethod
	End Sub

	Public Function Compare(Component As IDataComponent, First As Object, Second As Object) As Integer Implements IField.Compare
		' A delegate that has been set replaces all of the built-in ordering below.
		If CompareMethod IsNot Nothing Then
			Return CompareMethod.Invoke(Component, Me, First, Second)
		End If

		Try

			' DBNull becomes an empty string first so that the blank checks in each branch catch
			' both null and empty values.
			If First Is DBNull.Value Then
				First = ""
			End If
			If Second Is DBNull.Value Then
				Second = ""
			End If

			Select Case Me.DataType
				' Blank dates become Date.MinValue, so they sort before every real date. For
				' example, DBNull compared with a date returns -1.
				Case IField.DataTypes.DateTimeType, IField.DataTypes.DateType, IField.DataTypes.TimeType
					If First.ToString() = "" Then
						'its trying to compare blank dates, which doesn't usually work
						First = Date.MinValue
					End If
					If Second.ToString = "" Then
						Second = Date.MinValue
					End If
					' These comparisons use late binding on Object, so the actual runtime types of
					' the two values decide how they are compared.
					If First > Second Then Return 1
					If First < Second Then Return -1
					Return 0

				Case IField.DataTypes.FloatingType, IField.DataTypes.IntegerType, IField.DataTypes.PrecisionType
					' Blank numbers become Integer.MinValue, so an empty value compared with 5
					' returns -1 and blanks sort first.
					If First.ToString = "" Then
						'its trying to compare blank values, which doesn't usually work
						First = Integer.MinValue
					End If
					If Second.ToString = "" Then
						Second = Integer.MinValue
					End If
					If First > Second Then Return 1
					If First < Second Then Return -1
					Return 0
			End Select
			'default compare to either a string, guid (converted to strings), or other value

			If First.GetType() Is GetType(Guid) Then
				'first, convert it to a string
				First = First.ToString()
			End If
			If Second.GetType() Is GetType(Guid) Then
				'first, convert it to a string
				Second = Second.ToString()
			End If

			If First > Second Then Return 1
			If First < Second Then Return -1
			Return 0

		Catch ex As Exception
			' The error is logged without rethrowing, so the caller still gets a value back
			' instead of an exception.
			Logging.WriteToLog("Unable to compare two value: " & First & ", " & Second, Logging.DiagnosticLevel.ErrorLog, ex, False)
		End Try
	End Function

	''' <summary>
	''' A single value serves as both the table name and the table ID.
	''' </summary>
	Public ReadOnly Property Table As String Implements IField.Table, IField.TableID
		Get
			Return _Table
		End Get
	End Property

	Public ReadOnly Property Value(obj As Object) As Object Implements IField.Value
		Get
			' obj must be a DataRow; any other type makes the DirectCast throw, because that cast
			' sits outside the Try.
			Dim row As DataRow = DirectCast(obj, Data.DataRow)

			Try

				' The column is found by field name, not by display name. A missing column returns
				' a placeholder string rather than throwing.
				If row.Table.Columns.Contains(Name) Then
					Dim v As Object = row(Name)
					If DataType = IField.DataTypes.TextType OrElse DataType = IField.DataTypes.MemoType Then
						' RTF conversion runs before the HTML check, so stored RTF reaches the
						' caller as plain text.
						If v IsNot DBNull.Value AndAlso v.ToString.StartsWith("{\rtf") Then
							'its an RTF value (from earlier versions of ALC8), so convert it to use HTML directly
							v = ConvertFromRTF(v)
						End If
					End If
					If (DataType = IField.DataTypes.TextType OrElse DataType = IField.DataTypes.MemoType) AndAlso v IsNot DBNull.Value Then
						' Any text that starts with "<" is treated as HTML and passed through
						' StripHTML.
						If v.ToString.StartsWith("<span") OrElse v.ToString.StartsWith("<") Then
							v = Act.UI.HTML.StripHTML(v)
						End If
					End If
					Return v
				Else
					Return "(Field Not Found)"
				End If

			Catch ex As ArgumentException
				Return "(Field Not Found)"
			End Try
		End Get
	End Property

	Private Function ConvertFromRTF(rtf As String) As String
		Dim text As String = rtf

		' A RichTextBox is used only to parse the RTF; its Text property yields the plain text,
		' and Using disposes the control afterwards.
		Using rtb As New System.Windows.Forms.RichTextBox()
			rtb.Rtf = rtf
			text = rtb.Text
		End Using

		Return text
	End Function

	Public Overrides Function ToString() As String
		' Gives, for example, "CONTACT - First Name"; a field with no display name shows as an
		' empty string.
		If DisplayName <> "" Then
			Return Table & " - " & DisplayName
		End If
		Return ""
	End Function

	Public ReadOnly Property PropertyType As Type Implements IField.PropertyType
		Get
			Select Case Me.DataType
				Case IField.DataTypes.PrecisionType
					Return GetType(Decimal)

				' IntervalType maps to Date alongside the real date types. Text, memo, boolean and
				' any other types fall through to String.
				Case IField.DataTypes.DateTimeType, IField.DataTypes.DateType, IField.DataTypes.TimeType, IField.DataTypes.IntervalType
					Return GetType(Date)

				Case IField.DataTypes.FloatingType
					Return GetType(Decimal)

				Case IField.DataTypes.IntegerType
					Return GetType(Integer)

				Case Else
					'default
					Return GetType(System.String)
			End Select
		End Get
	End Property

	Public ReadOnly Property PrecisionLeft As Integer Implements IField.PrecisionLeft
		Get
			' The left precision is fixed at 10 for every field.
			Return 10
		End Get
	End Property

	Public ReadOnly Property PrecisionRight As Integer Implements IField.PrecisionRight
		Get
			Dim type As RecordType
			' Maps the table name onto an ACT record type so the ACT field definition can be
			' looked up by display name.
			Select Case Table
				Case "OPPORTUNITY" : type = RecordType.rtOpportunityPerson
				Case "CONTACT" : type = RecordType.rtContact
				Case "COMPANY" : type = RecordType.rtCompany
				Case "GROUP" : type = RecordType.rtGroup
				Case "PRODUCT" : type = RecordType.rtProduct
			End Select
			Try
				' Reads the right-hand precision from the field's decimal precision attribute. An
				' unknown field, a missing attribute or a failed cast all fall back to 2 decimals.
				Return DirectCast(Globals.ACTApp.Fields.GetFields(type)(DisplayName).Attributes(FieldProperty.PRECISION), DecimalPrecisionAttribute).RightPrecision
			Catch ex As Exception
				Return 2
			End Try
		End Get
	End Property

	Public Property DisplayCategory As String Implements IField.DisplayCategory
		Get
			Return ""
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property Tag As Object Implements IField.Tag
		Get
			Return Nothing
		End Get
		Set(value As Object)
		End Set
	End Property
End Class
