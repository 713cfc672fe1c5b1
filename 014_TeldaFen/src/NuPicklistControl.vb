Imports Act.Framework.CustomEntities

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
End Class
