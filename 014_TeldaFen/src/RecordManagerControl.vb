Imports Act.Framework.CustomEntities
Imports Act.Framework.Users

''' <summary>
''' Combo box of Active and Pending users that shows and sets the record manager of the current
''' item in CustomEntityList.
''' </summary>
Public Class RecordManagerControl
    Inherits ComboBox

    Private m_MetadataManager As MetaDataManager
    Private changingSelection As Boolean = False
    Private m_CurrencyManager As CurrencyManager
    Private customEntityListValue As CustomEntityList(Of CustomSubEntity)

    Public Sub New(ByVal c As MetaDataManager)
        m_MetadataManager = c
        ' DropDownList allows only listed users and no typed text.
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        Me.Text = ""
        Me.Visible = True
    End Sub

    Public Property MetadataManager() As MetaDataManager
        Get
            Return m_MetadataManager
        End Get
        Set(ByVal value As MetaDataManager)
            m_MetadataManager = value
        End Set
    End Property

    Private Sub OnRecordManagerChanged()
        ' Set while SelectedItem is assigned from the record, so the change is not written back.
        changingSelection = True
        Try
            Dim cm As CurrencyManager = Me.CurrencyManger
            If cm IsNot Nothing AndAlso cm.Count > 0 AndAlso cm.Position > -1 Then
                Dim s As CustomSubEntity = TryCast(cm.Current, CustomSubEntity)
                If s IsNot Nothing Then Me.SelectedItem = MetadataManager.ActFwk.Users.GetUser(s.RecordManagerID)
            End If
        Catch ex As Exception
        Finally
            changingSelection = False
        End Try
    End Sub

    Private ReadOnly Property CurrencyManger() As CurrencyManager
        Get
            Try
                If CustomEntityList IsNot Nothing Then
                    If m_CurrencyManager IsNot Nothing Then
                        RemoveHandler m_CurrencyManager.ItemChanged, AddressOf CurrencyManger_ItemChanged
                        RemoveHandler m_CurrencyManager.PositionChanged, AddressOf CurrencyManger_PositionChanged
                    End If
                    If Me.BindingContext IsNot Nothing Then
                        m_CurrencyManager = TryCast(Me.BindingContext(CustomEntityList), CurrencyManager)
                        If m_CurrencyManager IsNot Nothing Then
                            AddHandler m_CurrencyManager.ItemChanged, AddressOf CurrencyManger_ItemChanged
                            AddHandler m_CurrencyManager.PositionChanged, AddressOf CurrencyManger_PositionChanged
                        End If
                    End If
                    Return m_CurrencyManager
                End If
                Return Nothing
            Catch e As Exception
                MessageBox.Show(e.ToString())
            End Try
            Return Nothing
        End Get
    End Property

    Private Sub CurrencyManger_ItemChanged(ByVal sender As Object, ByVal e As ItemChangedEventArgs)
        OnRecordManagerChanged()
    End Sub

    Private Sub CurrencyManger_PositionChanged(ByVal sender As Object, ByVal e As EventArgs)
        OnRecordManagerChanged()
    End Sub

    ''' <summary>Only picks made in the combo reach the record.</summary>
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        If changingSelection Then Return
        Try
            If MyBase.SelectedItem IsNot Nothing Then
                TryCast(CurrencyManger.Current, CustomSubEntity).SetRecordManager(CType(Me.SelectedItem, User))
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return customEntityListValue
        End Get
        Set(ByVal value As CustomEntityList(Of CustomSubEntity))
            customEntityListValue = value
            If MetadataManager IsNot Nothing AndAlso MetadataManager.ActFwk IsNot Nothing Then
                ' The user list is rebuilt each time the entity list is assigned.
                Items.Clear()
                Me.DisplayMember = "Name"
                For Each u As User In MetadataManager.ActFwk.Users.Users
                    If u.Status = Status.Active OrElse u.Status = Status.Pending Then Items.Add(u)
                Next
            End If
        End Set
    End Property

    Public Sub SetPosition(ByVal currentRecord As CustomSubEntity, ByVal position As Integer)
        If CurrencyManger IsNot Nothing Then
            CurrencyManger.Position = position
            ' PositionChanged is not raised when Position already equals the target index.
            OnRecordManagerChanged()
        End If
    End Sub

    Public Sub SetPosition(ByVal c As CustomSubEntity)
        If Me.CustomEntityList Is Nothing OrElse c Is Nothing Then Return
        For index As Integer = 0 To Me.CustomEntityList.Count - 1
            If c.ID.ToString() = CustomEntityList(index).ID.ToString() Then
                Me.CurrencyManger.Position = index
                OnRecordManagerChanged()
                Return
            End If
        Next
    End Sub
End Class
