' Exposes an IField to the component model as a read-only property descriptor, so binding code can
' list and read fields like properties. Name and display name come from the wrapped field, and
' value, type and precision reads are passed through to it, while setting, resetting and
' persisting values are all turned down.
Imports System.ComponentModel

Public Class Field
    Inherits PropertyDescriptor

    Private _MyField As Norreren.IField

    Public Sub New(ByVal IField As IField, ByVal name As String, ByVal attributes() As Attribute)
        MyBase.New(IField.Name, attributes)
        _MyField = IField


    End Sub

    ''' <summary>
    ''' False here matches ResetValue and SetValue doing nothing, so editors treat the value as
    ''' fixed.
    ''' </summary>
    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property DisplayName As String
        Get
            Return _MyField.DisplayName
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Type
        Get
            Return GetType(String)

        End Get
    End Property

    ''' <summary>
    ''' Reads through the wrapped field's default member, passing along the component being asked
    ''' about.
    ''' </summary>
    Public Overrides Function GetValue(ByVal component As Object) As Object
        Return MyField(component)
    End Function

    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As Type
        Get
            Return MyField.PropertyType
        End Get
    End Property

    Public Overrides Sub ResetValue(ByVal component As Object)
        ' Ignore.
    End Sub

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        ' Ignore.
    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        ' Indicate that the value should not be persisted.
        Return False
    End Function

    Public ReadOnly Property MyField As IField
        Get
            Return _MyField
        End Get
    End Property

    Public ReadOnly Property DataType As IField.DataTypes
        Get
            Return MyField.DataType
        End Get
    End Property
    ''' <summary>
    ''' The fallback of 10 here, and 8 for PrecisionRight, applies only when no field is wrapped;
    ''' otherwise the field's own precision is returned.
    ''' </summary>
    Public Overridable ReadOnly Property PrecisionLeft As Integer
        Get
            If MyField IsNot Nothing Then
                Return MyField.PrecisionLeft
            Else
                Return 10
            End If
        End Get
    End Property
    Public Overridable ReadOnly Property PrecisionRight As Integer
        Get
            If MyField IsNot Nothing Then
                Return MyField.PrecisionRight
            Else
                Return 8
            End If
        End Get
    End Property
End Class
