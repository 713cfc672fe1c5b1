Imports System.ComponentModel
Imports Act.Framework.MutableEntities

''' <summary>
''' Exposes a record's ID as a read-only, string-typed property named RecordID with the display name
''' ID, for binding code that works through PropertyDescriptors.
''' </summary>
Public Class IDFieldDescriptor
    Inherits PropertyDescriptor
    ''' <summary>
    ''' The name argument is ignored: the descriptor is always created as RecordID, and only the
    ''' attributes are passed through.
    ''' </summary>
    Public Sub New(name As String, attr() As Attribute)
        MyBase.New("RecordID", attr)
    End Sub
    Public Overrides Function CanResetValue(component As Object) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Fixed to MutableEntity, the type GetValue casts components to.
    ''' </summary>
    Public Overrides ReadOnly Property ComponentType As System.Type
        Get
            Return GetType(MutableEntity)
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayName As String
        Get
            Return "ID"
        End Get
    End Property
    Public Overrides ReadOnly Property IsReadOnly As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property PropertyType As System.Type
        Get
            Return GetType(String)
        End Get
    End Property
    ''' <summary>The record's ID; Nothing for anything that is not a record.</summary>
    Public Overrides Function GetValue(component As Object) As Object
        Dim Record As MutableEntity = TryCast(component, MutableEntity)
        If Record Is Nothing Then Return Nothing
        Return Record.ID
    End Function
    ''' <summary>
    ''' ResetValue and SetValue both do nothing, matching IsReadOnly True and CanResetValue False,
    ''' so writes and resets through this descriptor have no effect.
    ''' </summary>
    Public Overrides Sub ResetValue(component As Object)

    End Sub
    Public Overrides Sub SetValue(component As Object, value As Object)

    End Sub
    ''' <summary>
    ''' Reports that the value never needs to be persisted through this descriptor.
    ''' </summary>
    Public Overrides Function ShouldSerializeValue(component As Object) As Boolean
        Return False
    End Function
End Class
