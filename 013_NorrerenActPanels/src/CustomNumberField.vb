''' <summary>
''' A numeric column of a computed table (a count or a total), read like a CustomTextField from the
''' DataRow column of its name.
''' </summary>
Public Class CustomNumberField
    Inherits CustomTextField
    Implements IField

    Private _DataType As IField.DataTypes

    Public Sub New(ByVal Name As String, ByVal DataType As IField.DataTypes)
        MyBase.New(Name)
        _DataType = DataType
    End Sub

    Public Shadows ReadOnly Property DataType() As IField.DataTypes Implements IField.DataType
        Get
            Return _DataType
        End Get
    End Property

    Public Shadows ReadOnly Property IsNumeric() As Boolean Implements IField.IsNumeric
        Get
            Return True
        End Get
    End Property

    Public Shadows ReadOnly Property PropertyType() As System.Type Implements IField.PropertyType
        Get
            Return GetType(Decimal)
        End Get
    End Property

End Class
