' Stands in for a field where none is set, answering every IField query with an empty or neutral
' result: empty strings, Nothing, False, zero, Undefined and the String type. Serializing writes
' nothing and deserializing yields Nothing, so a blank field does not round-trip through XML.
' Setters and the compare delegate are accepted and dropped, so the object holds no state.
Imports System.Xml

Public Class BlankField : Implements IField

#Region " IField implementation "

    ''' <summary>
    ''' The reader is neither read nor advanced, and Nothing comes back instead of a new field.
    ''' </summary>
    Public Overridable Function Deserialize(ByVal reader As System.Xml.XmlReader) As IField Implements IField.Deserialize
        Return Nothing
    End Function

    Public Overridable ReadOnly Property DisplayName() As String Implements IField.DisplayName
        Get
            Return String.Empty
        End Get
    End Property

    Public Overridable ReadOnly Property Name() As String Implements IField.Name
        Get
            Return String.Empty
        End Get
    End Property

    Public Overridable Sub Serialize(ByVal xw As System.Xml.XmlWriter) Implements IField.Serialize
    End Sub

    Public Overridable ReadOnly Property Table() As String Implements IField.Table
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Nothing for any row object, including Nothing itself.
    ''' </summary>
    Public Overridable ReadOnly Property Value(ByVal Obj As Object) As Object Implements IField.Value
        Get
            Return Nothing
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Members from here on are not Overridable, so subclasses cannot change them.
    ''' </summary>
    Public ReadOnly Property TableID() As String Implements IField.TableID
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property DataType() As IField.DataTypes Implements IField.DataType
        Get
            Return IField.DataTypes.Undefined
        End Get
    End Property

    Public ReadOnly Property IsDate() As Boolean Implements IField.IsDate
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsNumeric() As Boolean Implements IField.IsNumeric
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Empty
    End Function

    Public Function Compare(ByVal Component As IDataComponent, ByVal First As Object, ByVal Second As Object) As Integer Implements IField.Compare
        ' Always -2, whatever the component or values; the delegate passed to SetCompareDelegate
        ' is never stored, so it cannot alter this.
        Return -2
    End Function

    Public Sub SetCompareDelegate(ByVal CompareMethod As IField.dCompare) Implements IField.SetCompareDelegate

    End Sub

    Public ReadOnly Property PropertyType() As System.Type Implements IField.PropertyType
        Get
            ' Reports String even though Value yields Nothing.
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

    ''' <summary>
    ''' The setter discards its value, so the getter stays empty.
    ''' </summary>
    Public Property DisplayCategory() As String Implements IField.DisplayCategory
        Get
            Return String.Empty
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
