Imports System.ComponentModel
Imports Act
Imports Act.Framework.MutableEntities

''' <summary>
'''   Provides a specialized field descriptor to allow viewing from the property grid
'''   without the possibility of accidental manipulation.
''' </summary>
Public Class CustomEntityContactFieldDescriptor : Inherits PropertyDescriptor

    ''' <summary>
    '''		Initializes a new instance of the class.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal attr() As Attribute)
        ' Always registered as CustomContactFD; the name argument is not used.
        MyBase.New("CustomContactFD", attr)
    End Sub
    ''' <summary>
    '''		Gets whether a field can be reset.
    ''' </summary>
    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return False
    End Function
    ''' <summary>
    '''		Gets the component type of this field.
    ''' </summary>
    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return GetType(MutableEntity)
        End Get
    End Property
    ''' <summary>
    '''		Gets the friendly name of this field.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return "Contact"
        End Get
    End Property
    ''' <summary>
    '''		Gets the value of the field for this component.
    ''' </summary>
    Public Overrides Function GetValue(ByVal component As Object) As Object
		' Obtain the actual entity.
		Dim cse As Framework.CustomEntities.CustomSubEntity = CType(component, Framework.CustomEntities.CustomSubEntity)

		' Obtain the linked contacts.
		Dim contacts As Framework.Contacts.ContactList = cse.GetContacts(Nothing)
        If contacts IsNot Nothing AndAlso contacts.Count > 0 Then
            Dim contactNames As String = ""
            Dim i As Integer = 0
            For Each c As Framework.Contacts.Contact In contacts
                ' At most 15 names are listed. The 16th contact appends "..." and the 17th ends
                ' the loop, so 20 contacts show 15 names followed by "...".
                If i < 15 Then
                    contactNames &= c.FullName & ", "
                ElseIf i = 15 Then
                    contactNames &= "..."
                Else
                    Exit For
                End If
                i += 1
            Next
            ' This trims only when no ellipsis was added. After "..." the text ends "X, ...", with
            ' the separator kept.
            If contactNames.EndsWith(", ") Then contactNames = contactNames.Substring(0, contactNames.Length - 2)
            Return contactNames
        Else
            ' A missing or empty contact list shows "(none)".
            Return "(none)"
        End If
    End Function
    ''' <summary>
    '''		Gets whether the value of this field is read-only.
    ''' </summary>
    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            ' Reports read-only, so the grid shows the value without allowing edits.
            Return True
        End Get
    End Property
    ''' <summary>
    '''		Gets the type of this field.
    ''' </summary>
    Public Overrides ReadOnly Property PropertyType() As System.Type
        Get
            Return GetType(String)
        End Get
    End Property
    ''' <summary>
    '''		Resets the property value.
    ''' </summary>
    Public Overrides Sub ResetValue(ByVal component As Object)

    End Sub
    ''' <summary>
    '''		Sets the property value.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
		Dim CSE As Framework.CustomEntities.CustomSubEntity = CType(component, Framework.CustomEntities.CustomSubEntity)
        If value IsNot Nothing Then
			' Only a ContactList, or a list derived from it, reaches SetContacts. Anything else,
			' including String (the PropertyType), is ignored.
			If GetType(Framework.Contacts.ContactList).IsAssignableFrom(value.GetType) Then
				CSE.SetContacts(CType(value, Framework.Contacts.ContactList))
			End If
		End If

	End Sub
    ''' <summary>
    '''		Gets whether the property value should be serialized.
    ''' </summary>
    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        ' The value is never serialized.
        Return False
    End Function
End Class
