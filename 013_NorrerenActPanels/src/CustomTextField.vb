' Defines CustomTextField, a text-only IField identified by a single name. That name serves as its
' display name, and its values are read from the DataRow column of that name. Comparisons treat
' DBNull as an empty string. Serialize writes a SQLFieldDescriptor element carrying only the Name.
' The shared DeserializeField reads such a descriptor and returns an OLEDBField, matched against
' the fields of the component's base query, instead of a CustomTextField.
Imports System.Xml
Imports Act.Framework

''' <summary>
''' Table, DataType and PropertyType are fixed: the field is always "Custom" text of type String,
''' with zero precision, no category and no tag.
''' </summary>
Public Class CustomTextField
    'implements what IEnumeratedValueField would implement but for text fields.
    Implements IField
    Private _Name As String

    Public Sub New(ByVal Name As String)
        _Name = Name
    End Sub

    Public ReadOnly Property DataType() As IField.DataTypes Implements IField.DataType
        Get
            Return IField.DataTypes.text
        End Get
    End Property

    'Unused but implemented for completeness
    Public Function Deserialize(ByVal reader As System.Xml.XmlReader) As IField Implements IField.Deserialize
        Return Nothing
    End Function

    'Ditto.
    Public Shared Function DeserializeField(ByVal reader As XmlReader, ByVal Component As BaseACTComponent) As IField
        ' Reading stops at a SQLFieldDescriptor node, at an end element, or when the reader
        ' reaches the None state at end of input.
        While reader.LocalName <> "SQLFieldDescriptor" AndAlso _
          (reader.NodeType <> XmlNodeType.EndElement AndAlso reader.NodeType <> XmlNodeType.None)
            reader.Read()
        End While

        ' Only an element node named SQLFieldDescriptor produces a field; any other stopping point
        ' returns Nothing.
        If reader.NodeType = XmlNodeType.Element AndAlso reader.LocalName = "SQLFieldDescriptor" Then
            ' A missing attribute reads as Nothing. In VB, Nothing compares equal to "", so a
            ' missing or empty DisplayName falls back to Name.
            Dim Name As String = reader("Name")
            Dim DataType As String = reader("DataType")
            Dim DisplayName As String = reader("DisplayName")
            Dim TableName As String = reader("TableName")

            If DisplayName = "" Then DisplayName = Name

            Dim FieldInfo As Norreren.QueryFramework.QueryField = Nothing
            ' Component must be an AdvancedQueryInfo, or the cast throws. The first query field
            ' whose alias and table alias both match is used. With no match, FieldInfo stays
            ' Nothing and is passed on as Nothing.
            For Each Item As Norreren.QueryFramework.QueryField In Norreren.QueryFramework.QueryTools.GetFieldsFromQuery(Globals.QueryEngine, CType(Component, AdvancedQueryInfo).QueryItems.BaseQuery.QuerySQL)
                Try
                    If Item.FieldAlias = Name AndAlso Item.QueryTable.TableAlias = TableName Then
                        FieldInfo = Item
                        Exit For
                    End If
                Catch ex As Exception
                    'ignore because when adding a SqlCustomField, there is no field alias which causes the if
                    'statement to throw an exception.
                End Try

            Next

            Return New OLEDBField(Name, TableName, DisplayName, DataType, FieldInfo)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' DisplayName simply returns Name, so Value and ToString both use the name given to the
    ''' constructor.
    ''' </summary>
    Public ReadOnly Property DisplayName() As String Implements Norreren.IField.DisplayName
        Get
            Return Name
        End Get
    End Property

    Public ReadOnly Property IsDate() As Boolean Implements Norreren.IField.IsDate
        Get
            Return False
        End Get

    End Property


    Public ReadOnly Property IsNumeric() As Boolean Implements Norreren.IField.IsNumeric
        Get
            Return False
        End Get
    End Property


    Public ReadOnly Property Name() As String Implements Norreren.IField.Name
        Get
            Return _Name
        End Get
    End Property


    ''' <summary>
    ''' Only Name is written. When the descriptor is read back by DeserializeField, DisplayName
    ''' falls back to Name, and TableName and DataType come back as Nothing.
    ''' </summary>
    Public Sub Serialize(ByVal xw As System.Xml.XmlWriter) Implements Norreren.IField.Serialize
        xw.WriteStartElement("SQLFieldDescriptor")
        xw.WriteAttributeString("Name", Name)
        xw.WriteEndElement()
    End Sub

    Public Sub SetCompareDelegate(ByVal CompareMethod As Norreren.IField.dCompare) Implements Norreren.IField.SetCompareDelegate
    End Sub

    'compares first and second based on the type held in IField.
    Public Function Compare(ByVal Component As Norreren.IDataComponent, ByVal First As Object, ByVal Second As Object) As Integer Implements Norreren.IField.Compare
        Try

            If First Is DBNull.Value Then First = ""
            If Second Is DBNull.Value Then Second = ""
            ' The comparison operators on Object are late-bound, so two strings compare as
            ' strings. For example, DBNull against "abc" becomes "" against "abc" and returns -1.
            ' If the comparison throws, the error is logged and the function returns 0, the
            ' default Integer value.
            If First > Second Then Return 1
            If First < Second Then Return -1
            Return 0
        Catch ex As Exception
            Logging.WriteToLog("Unable to compare two value: " & First & ", " & Second, Logging.DiagnosticLevel.ErrorLog, ex, False)
        End Try

    End Function

    ''' <summary>
    ''' One property serves both Table and TableID, so ToString yields "Custom - " followed by the
    ''' name.
    ''' </summary>
    Public ReadOnly Property Table() As String Implements Norreren.IField.Table, Norreren.IField.TableID
        Get
            Return "Custom"
        End Get
    End Property

    Public ReadOnly Property Value(ByVal obj As Object) As Object Implements Norreren.IField.Value
        Get
            ' obj must be a DataRow, or the cast throws. The column is looked up by DisplayName,
            ' and a missing column yields the "(Field Not Found)" marker instead of an exception.
            Dim r As DataRow = CType(obj, DataRow)
            If r.Table.Columns.Contains(DisplayName) Then
                Try
                    Return r(DisplayName)
                Catch ex As ArgumentException
                    Return "(Field Not Found)"
                End Try
            End If
            Return "(Field Not Found)"
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' A field with an empty name returns "" rather than "Custom - ".
        If DisplayName <> "" Then
            Return Table & " - " & DisplayName
        Else
            Return ""
        End If
    End Function


    'interface declarations
    Public ReadOnly Property PropertyType() As System.Type Implements IField.PropertyType
        Get
            Return GetType(String)
        End Get
    End Property

    Public ReadOnly Property PrecisionLeft() As Integer Implements IField.PrecisionLeft
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property PrecisionRight() As Integer Implements IField.PrecisionRight
        Get
            Return 0
        End Get
    End Property

    Public Property DisplayCategory() As String Implements IField.DisplayCategory
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Property Tag() As Object Implements IField.Tag
        Get
            Return Nothing
        End Get
        Set(ByVal value As Object)

        End Set
    End Property
End Class
