' Three PropertyDescriptor subclasses expose extra string columns for custom entity records: a
' read-only comma-joined list of group names, a comma-joined list of opportunity names that
' accepts an OpportunityList on write, and a lookup column that turns a stored ID into a display
' value taken from a linked item. Each reports MutableEntity as its component type and String as
' its property type, keeps a fixed descriptor name whatever name is passed in, and never resets or
' serializes values. The lookup descriptor needs its Field property assigned before GetValue or
' SetValue is called.
Imports System.ComponentModel
Imports Act.Framework.MutableEntities
Imports Act.Shared.Collections
Imports Act.Framework.CustomEntities
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities

Public Class CustomEntityGroupFieldDescriptor
    Inherits PropertyDescriptor

    Public Sub New(ByVal name As String, ByVal attr As Attribute())
        ' The name argument is ignored, so every instance carries the same fixed name
        ' CustomGroupFD.
        MyBase.New("CustomGroupFD", attr)
    End Sub

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return GetType(MutableEntity)
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return "Group"
        End Get
    End Property

#Region " Get Method "

    Public Overrides Function GetValue(ByVal component As Object) As Object

        ' Although ComponentType reports MutableEntity, the component must actually be a
        ' CustomSubEntity or CType throws InvalidCastException.
        Dim oCustomEntity As CustomSubEntity = CType(component, CustomSubEntity)
        Dim oGroupList As GroupList = oCustomEntity.GetGroups(Nothing)
        ' A missing or empty group list shows as the placeholder "(none)" rather than an empty
        ' string.
        If Not (oGroupList Is Nothing) AndAlso (oGroupList.Count > 0) Then
            Dim sGroups As String = ""
            For Each oGroup As Group In oGroupList
                sGroups += oGroup.Name + ", "
            Next
            ' Drops the trailing separator: groups A and B build "A, B, " (length 6), and
            ' Substring(0, 4) leaves "A, B". Count above zero guarantees at least two characters
            ' to remove.
            sGroups = sGroups.Substring(0, sGroups.Length - 2)
            Return sGroups
        Else
            Return "(none)"
        End If


    End Function

#End Region

    ''' <summary>
    ''' Nothing can be written through this column; SetValue is also a no-op.
    ''' </summary>
    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As System.Type
        Get
            Return GetType(String)
        End Get
    End Property

    Public Overrides Sub ResetValue(ByVal component As Object)

    End Sub

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)

    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return False
    End Function
End Class

Public Class CustomEntityLookupFieldDescriptor
    Inherits PropertyDescriptor

#Region " Class Member Declarations "

    ''' <summary>
    ''' Supplies the display name, the descriptor that reads and writes the stored ID, the lookup
    ''' table's display field and an indexer from ID to linked item.
    ''' </summary>
    Private _Field As Field

#End Region

#Region " Properties "

    Public Property Field() As Field
        Get
            Return _Field
        End Get
        Set(ByVal value As Field)
            _Field = value
        End Set
    End Property
#End Region

#Region " Constructors "

    Public Sub New(ByVal name As String, ByVal attr As Attribute())
        MyBase.New("CustomLookupFD", attr)
    End Sub

#End Region

#Region " Methods "

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return GetType(MutableEntity)
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            ' Only DisplayName tolerates an unassigned Field; GetValue and SetValue dereference it
            ' directly.
            If Me.Field IsNot Nothing Then
                Return Me.Field.DisplayName
            Else
                Return ""
            End If
        End Get
    End Property

    Public Overrides Function GetValue(ByVal component As Object) As Object

        ' With a display field, the stored ID is resolved to the linked item's display text;
        ' without one, only a placeholder can be shown.
        If Me.Field.LookupTableDisplayField IsNot Nothing Then
            Dim oContact As MutableEntity = CType(component, MutableEntity)

            'Just get value of current field
            Dim sID As String = Me.Field.FieldDescriptor.GetValue(oContact)
            ' A missing ID returns Nothing on this path but an empty string on the other.
            If sID Is Nothing Then Return Nothing

            'Get the actual items value
            Dim oLinkedItem As Object = Me.Field(sID)
            ' An ID that matches no linked item shows as an empty string.
            If oLinkedItem Is Nothing Then Return ""

            'Get the display fields value
            Dim oValue As Object
            oValue = Me.Field.LookupTableDisplayField.GetValue(oLinkedItem)
            If oValue IsNot Nothing Then
                ' A null or empty display value falls through to the placeholder, e.g. a field
                ' named Company yields "(Linked Company)".
                If oValue.ToString <> "" Then
                    Return oValue
                End If
            End If

            Return "(Linked " + Me.Field.DisplayName + ")"

        Else
            ' Any non-null stored ID, whatever its value, shows as the same placeholder.
            Dim sID As String
            sID = Me.Field.FieldDescriptor.GetValue(component)
            If sID Is Nothing Then Return ""
            Return "(Linked " + Me.Field.DisplayName + ")"

        End If
    End Function

    ''' <summary>
    ''' Editable, but writes go to the raw stored field rather than to the display text GetValue
    ''' returns.
    ''' </summary>
    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As System.Type
        Get
            Return GetType(String)
        End Get
    End Property

    Public Overrides Sub ResetValue(ByVal component As Object)

    End Sub

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)

        ' The value is handed unchanged to the underlying field descriptor, so callers must supply
        ' a value that descriptor accepts, such as an ID.
        Me.Field.FieldDescriptor.SetValue(component, value)

    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return False
    End Function

#End Region

End Class

Public Class CustomEntityOpportunityFieldDescriptor
    Inherits PropertyDescriptor


    Public Sub New(ByVal name As String, ByVal attr As Attribute())
        ' As with the group column, the name argument is ignored in favour of CustomOpportunityFD.
        MyBase.New("CustomOpportunityFD", attr)
    End Sub

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return GetType(MutableEntity)
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return "Opportunity"
        End Get
    End Property

#Region " Get Method "

    Public Overrides Function GetValue(ByVal component As Object) As Object

        Dim oCustomEntity As CustomSubEntity = CType(component, CustomSubEntity)
        Dim oOpportunityList As OpportunityList = oCustomEntity.GetOpportunities(Nothing)
        ' Same joining as the group column: no opportunities gives "(none)", otherwise names
        ' joined by ", " with the trailing separator removed.
        If Not (oOpportunityList Is Nothing) AndAlso (oOpportunityList.Count > 0) Then
            Dim sOpportunities As String = ""
            For Each oOpportunity As Opportunity In oOpportunityList
                sOpportunities += oOpportunity.Name + ", "
            Next
            sOpportunities = sOpportunities.Substring(0, sOpportunities.Length - 2)
            Return sOpportunities
        Else
            Return "(none)"
        End If


    End Function

#End Region

    ''' <summary>
    ''' Reported as writable, yet SetValue applies only list objects, not the joined string GetValue
    ''' returns.
    ''' </summary>
    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As System.Type
        Get
            Return GetType(String)
        End Get
    End Property

    Public Overrides Sub ResetValue(ByVal component As Object)

    End Sub

#Region " SetValue"

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        Dim oCustomEntity As CustomSubEntity = CType(component, CustomSubEntity)

        If Not value Is Nothing Then
            Dim type As System.Type = value.GetType
            ' Only an OpportunityList or a derived type is applied; Nothing and any other value
            ' type, including a plain string, are silently ignored.
            If GetType(OpportunityList).IsAssignableFrom(type) Then
                Dim oOpportunityList As OpportunityList = CType(value, OpportunityList)
                oCustomEntity.SetOpportunities(oOpportunityList)
            End If


        End If

    End Sub
#End Region

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        ' All three descriptors return False, so their values are never marked as needing
        ' persistence.
        Return False
    End Function
End Class
