Imports Act.Framework.CustomEntities
Imports Act.Framework.Database
Imports Act.UI.PickList

''' <summary>
''' Act!'s pick-list text control bound to a field of a custom entity list.
''' </summary>
Public Class NuPicklistControl
    Inherits Act.UI.PickList.NuPicklistControl

    Private _customEntityList As CustomEntityList(Of CustomSubEntity)
    Private _fieldDescriptor As System.ComponentModel.PropertyDescriptor

    Public Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _customEntityList
        End Get
        Set(ByVal value As CustomEntityList(Of CustomSubEntity))
            _customEntityList = value
        End Set
    End Property

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Exceptions here are swallowed so that MyBase.Dispose always runs.
        Try
            Me.TextBox.Dispose()
            Me.Editor.Dispose()
        Catch ex As Exception
        End Try
        MyBase.Dispose(disposing)
    End Sub

    Public Shadows Property FieldDescriptor() As System.ComponentModel.PropertyDescriptor
        Get
            Return _fieldDescriptor
        End Get
        Set(ByVal value As System.ComponentModel.PropertyDescriptor)
            _fieldDescriptor = value
            If value IsNot Nothing Then
                If value.GetType().IsSubclassOf(GetType(Act.Framework.MutableEntities.MutableEntityFieldDescriptor)) Then
                    MyBase.FieldDescriptor = CType(value, Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
                End If
            Else
                MyBase.FieldDescriptor = Nothing
            End If
        End Set
    End Property

    Protected Overrides ReadOnly Property CurrencyManager() As System.Windows.Forms.CurrencyManager
        Get
            If Me.CustomEntityList IsNot Nothing Then
                Return CType(Me.BindingContext(Me.CustomEntityList), System.Windows.Forms.CurrencyManager)
            End If
            Return Nothing
        End Get
    End Property

    Public Overrides Function GetBinder(ByVal field As String) As Act.Shared.Windows.Forms.IPropertyEditorBinder
        Dim binder As Act.Shared.Windows.Forms.IPropertyEditorBinder
        ' The first request for the Enum key registers an editor built for Boolean.
        If field = FieldDataType.Enum.ToString() AndAlso Not Me.binders.ContainsKey(field) Then
            Me.AddBinder(New TLPickListEditor(FieldDataType.Boolean))
            Return MyBase.GetBinder(field)
        End If
        binder = MyBase.GetBinder(field)
        If binder IsNot Nothing AndAlso binder.GetType() IsNot GetType(PickListEditor) Then Return binder
        Dim name As String = If(field, "")
        If Not name.Equals(FieldDataType.Boolean.ToString()) Then
            Return MyBase.GetBinder(field)
        End If
        binder = New TLPickListEditor(FieldDataType.Boolean)
        If Me.binders.Contains(FieldDataType.Enum.ToString()) Then
            If Me.binders(FieldDataType.Enum.ToString()).GetType() Is GetType(PickListEditor) Then
                Me.binders.Remove(FieldDataType.Enum.ToString())
            End If
        End If
        If Not Me.binders.Contains(FieldDataType.Enum.ToString()) Then Me.AddBinder(binder)
        Return binder
    End Function
End Class
