Imports System.ComponentModel
Imports Act.Framework.CustomEntities

''' <summary>
''' A CheckBox bound to a custom field of a custom entity list.
''' </summary>
Public Class ContactCheckBox
    Inherits CheckBox

    Private isLoading As Boolean
    Private currentCurrencyManagerValue As CurrencyManager
    Private customEntityListValue As CustomEntityList(Of CustomSubEntity)
    Private customFieldDescriptorValue As PropertyDescriptor

    Public Sub New()
        ' 13 by 13 with empty text shows only the box itself.
        Me.Size = New Size(13, 13)
        Me.FlatStyle = FlatStyle.System
        Me.Text = ""
        Me.Visible = True
    End Sub

    ''' <summary>Loads the current record's value; while loading, OnCheckedChanged writes nothing back.</summary>
    Private Sub SetCurrentPositionOnCustomEntityList()
        isLoading = True
        Try
            Dim cm As CurrencyManager = Me.CurrentCurrencyManager
            If cm IsNot Nothing AndAlso cm.Count > 0 AndAlso cm.Position > -1 Then
                Dim cse As CustomSubEntity = TryCast(cm.Current, CustomSubEntity)
                If cse IsNot Nothing AndAlso Me.CustomFieldDescriptor IsNot Nothing Then
                    Me.Checked = GetBoolValue(Me.CustomFieldDescriptor.GetValue(cse))
                End If
            End If
        Catch ex As Exception
        Finally
            isLoading = False
        End Try
    End Sub

    Private Shared Function GetBoolValue(ByVal aInput As Object) As Boolean
        If aInput Is Nothing OrElse aInput Is DBNull.Value Then Return False
        If TypeOf aInput Is Boolean Then Return CBool(aInput)
        Dim aCompare As String = aInput.ToString().ToUpper()
        Return aCompare.Length = 1 AndAlso (aCompare = "1" OrElse aCompare = "T" OrElse aCompare = "Y")
    End Function

    ''' <summary>Fetched from BindingContext on each read; handlers are moved to the new manager.</summary>
    Private ReadOnly Property CurrentCurrencyManager() As CurrencyManager
        Get
            Try
                If Me.CustomEntityList IsNot Nothing Then
                    If currentCurrencyManagerValue IsNot Nothing Then
                        RemoveHandler currentCurrencyManagerValue.ItemChanged, AddressOf CurrentCurrencyManager_ItemChanged
                        RemoveHandler currentCurrencyManagerValue.PositionChanged, AddressOf CurrentCurrencyManager_PositionChanged
                    End If
                    If Me.BindingContext IsNot Nothing Then
                        currentCurrencyManagerValue = TryCast(Me.BindingContext(Me.CustomEntityList), CurrencyManager)
                        AddHandler currentCurrencyManagerValue.ItemChanged, AddressOf CurrentCurrencyManager_ItemChanged
                        AddHandler currentCurrencyManagerValue.PositionChanged, AddressOf CurrentCurrencyManager_PositionChanged
                    End If
                    Return currentCurrencyManagerValue
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            End Try
            Return Nothing
        End Get
    End Property

    Private Sub CurrentCurrencyManager_ItemChanged(ByVal sender As Object, ByVal e As ItemChangedEventArgs)
        SetCurrentPositionOnCustomEntityList()
    End Sub

    Private Sub CurrentCurrencyManager_PositionChanged(ByVal sender As Object, ByVal e As EventArgs)
        SetCurrentPositionOnCustomEntityList()
    End Sub

    Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
        MyBase.OnCheckedChanged(e)
        If isLoading Then Return
        If Me.CustomFieldDescriptor Is Nothing OrElse Me.CustomFieldDescriptor.IsReadOnly Then Return
        Dim cm As CurrencyManager = Me.CurrentCurrencyManager
        If cm Is Nothing Then Return
        Try
            Me.CustomFieldDescriptor.SetValue(TryCast(cm.Current, CustomSubEntity), Me.Checked)
        Catch ex As Exception
        End Try
    End Sub

    Public Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return customEntityListValue
        End Get
        Set(ByVal value As CustomEntityList(Of CustomSubEntity))
            customEntityListValue = value
        End Set
    End Property

    Public Property CustomFieldDescriptor() As PropertyDescriptor
        Get
            Return customFieldDescriptorValue
        End Get
        Set(ByVal value As PropertyDescriptor)
            If value IsNot Nothing Then
                customFieldDescriptorValue = value
                If Not value.IsReadOnly Then Me.Enabled = True
            Else
                customFieldDescriptorValue = Nothing
                ' In design mode the control stays enabled so it can still be handled in the designer.
                If Not Me.DesignMode Then Me.Enabled = False
            End If
        End Set
    End Property

    ''' <summary>Moves the list to the given record and shows its value.</summary>
    Public Sub SetPosition(ByVal customSubEntity As CustomSubEntity)
        If Me.CustomEntityList Is Nothing Then Return
        For index As Integer = 0 To Me.CustomEntityList.Count - 1
            If Me.CustomEntityList(index) Is customSubEntity Then
                Me.CurrentCurrencyManager.Position = index
                SetCurrentPositionOnCustomEntityList()
            End If
        Next
    End Sub
End Class
