''' <summary>
''' A date column of a computed table, read like a CustomTextField from the DataRow column of its
''' name.
''' </summary>
Public Class CustomDateField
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

    Public Shadows ReadOnly Property IsDate() As Boolean Implements IField.IsDate
        Get
            Return True
        End Get
    End Property

    Public Shadows ReadOnly Property PropertyType() As System.Type Implements IField.PropertyType
        Get
            Return GetType(Date)
        End Get
    End Property

End Class
