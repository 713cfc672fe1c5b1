Imports System.ComponentModel
Imports System.Reflection
Imports Act.Framework.MutableEntities

''' <summary>Represents a field from a related table in another table.</summary>
Public Class RelatedEntityFieldDescriptor
    Inherits PropertyDescriptor

    ''' <summary>
    ''' The name argument is not passed on, so every instance starts with the same placeholder
    ''' name until Field is set.
    ''' </summary>
    Public Sub New(name As String, attr() As Attribute)
        MyBase.New("CustomRelatedEntityFD", attr)
    End Sub

#Region "Public properties"

    ''' <summary>Gets or sets the related field.</summary>
    Public Property Field() As Field
        Get
            Return _Field
        End Get
        Set(value As Field)
            _Field = value

            Dim internalName, internalDisplayName As String

            ' Give this field descriptor a new internal name and display name that makes it appear like it is on the userrecord table
            If Not Relationship Is Nothing Then
                ' Relationship must be assigned before Field for the prefix to apply, because
                ' setting it later leaves the names unprefixed. For relationship "Company" and
                ' field "City" the name is "Company.City".
                internalName = Relationship.RelationshipName & "." & value.Name
                internalDisplayName = Relationship.RelationshipName & "." & value.DisplayName
            Else
                internalName = value.Name
                internalDisplayName = value.DisplayName
            End If

            ' This writes private fields of the grandparent base type by name, with IgnoreCase
            ' so "displayname" matches. If a field is not found, GetField returns Nothing and
            ' SetValue throws. Adding a subclass shifts BaseType.BaseType.
            Dim fname = Me.GetType.BaseType.BaseType.GetField("name", Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            fname.SetValue(Me, internalDisplayName)
            ' The DisplayName override below returns Field.DisplayName, so this value is not
            ' what that property reports.
            fname = Me.GetType.BaseType.BaseType.GetField("displayname", Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            fname.SetValue(Me, internalDisplayName)
            ' name and displayname both get the display form; only nameHash comes from
            ' internalName.
            fname = Me.GetType.BaseType.BaseType.GetField("nameHash", Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            fname.SetValue(Me, internalName.GetHashCode)

        End Set
    End Property
    Private _Field As Field

    ''' <summary>Gets or sets the relationship between the parent table 
    ''' that this descriptor is directly connected to, and the related
    ''' table, which contains the related field.</summary>
    Public Property Relationship() As Relationship
        Get
            Return _Relationship
        End Get
        Set(value As Relationship)
            _Relationship = value
        End Set
    End Property
    Private _Relationship As Relationship

    ''' <summary>Gets the record that contains this record's parent record for the related record. If this relationship is 
    ''' a multilevel record.</summary>
    Public ReadOnly Property ParentRecord() As MutableEntity
        Get
            ' This is set only by SetValue, so it is Nothing until the first write and then
            ' holds the parent of the last component written.
            Return _ParentRecord
        End Get
    End Property
    Private _ParentRecord As MutableEntity
#End Region

    ''' <summary>
    ''' Returns whether resetting an object changes its value.
    ''' </summary>
    ''' <param name="component">The component to test for reset capability.</param>
    ''' <returns>
    ''' <b>True</b> if resetting the component changes its value; otherwise, <b>false</b>.
    ''' </returns>
    Public Overrides Function CanResetValue(component As Object) As Boolean
        ' A reset is never offered, which matches the empty ResetValue.
        Return False
    End Function

    ''' <summary>
    ''' Gets the type of the component this property is bound to.
    ''' </summary>
    ''' <returns>A <see cref="Type" /> that represents the type of component this property is bound to.
    ''' </returns>
    Public Overrides ReadOnly Property ComponentType As System.Type
        Get
            Return GetType(MutableEntity)
        End Get
    End Property

    ''' <summary>
    ''' Gets the name that can be displayed in a window, like a properties window.
    ''' </summary>
    ''' <returns>
    ''' The name to display for the member.
    ''' </returns>
    Public Overrides ReadOnly Property DisplayName As String
        Get
            ' Returns an empty string before Field is set, and never the relationship-prefixed
            ' form.
            If Not Field Is Nothing Then
                Return Field.DisplayName
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets the current value of the property on a component.
    ''' </summary>
    ''' <param name="component">The component with the property for which to retrieve the value.</param>
    ''' <returns>
    ''' The value of a property for a given component.
    ''' </returns>
    Public Overrides Function GetValue(component As Object) As Object
        ' First, get the parent object
        Dim parent = Relationship.GetParentRecord(component)

        ' Then get the property from the parent from the given component
        Return Field.GetValue(parent)
    End Function

    ''' <summary>
    ''' Gets a value indicating whether this property is read-only.
    ''' </summary>
    ''' <returns>
    ''' true if the property is read-only; otherwise, false.
    ''' </returns>
    Public Overrides ReadOnly Property IsReadOnly As Boolean
        Get
            ' Writes go through Relationship to the parent record, so both Relationship and
            ' Field must be set first.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Gets the type of the property.
    ''' </summary>
    ''' <returns>
    ''' A <see cref="Type" /> that represents the type of the property.
    ''' </returns>
    Public Overrides ReadOnly Property PropertyType As System.Type
        Get
            ' Reports String whatever the related field's own type is.
            Return GetType(String)
        End Get
    End Property

    ''' <summary>
    ''' Resets the value for this property of the component to the default value.
    ''' </summary>
    ''' <param name="component">The component with the property value that is to be reset to the default value.
    ''' </param>
    Public Overrides Sub ResetValue(component As Object)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Sets the value of a property on a component.
    ''' </summary>
    ''' <param name="component">The component on which to set the property value.</param>
    ''' <param name="value">The new value.</param>
    Public Overrides Sub SetValue(component As Object, value As Object)
        ' Get the parent record from a reference grabbed from the related record
        _ParentRecord = Relationship.GetParentRecord(component)

        ' Set the property on the parent field to the given value
        Field.FieldDescriptor.SetValue(ParentRecord, value)
    End Sub

    ''' <summary>
    ''' Determines whether to persist the value of a serializable property.
    ''' </summary>
    ''' <param name="component">The component to test for a per-instance property persistence.</param>
    ''' <returns>
    ''' <b>True</b> if the property value should be persisted; otherwise, <b>false</b>.
    ''' </returns>
    Public Overrides Function ShouldSerializeValue(component As Object) As Boolean
        ' The value is never persisted by designer serialization.
        Return False
    End Function

    ''' <summary>Returns a string value representing this object.</summary>
    ''' <returns>A string representation of this object.</returns>
    Public Overrides Function ToString() As String
        ' For parent table "Contact" and display name "City" this gives "Contact-City". It
        ' throws if Relationship is not set.
        Return Relationship.ParentTableName & "-" & DisplayName
    End Function

End Class
