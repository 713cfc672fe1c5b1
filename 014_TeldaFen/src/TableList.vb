' Shows the rows of one custom table in a grid that is hosted as an IView. The constructor keeps a
' metadata manager. Assigning CustomTable passes that manager and the table to the grid, refreshes
' the grid and titles the view. Rows reach the grid only when it raises BeforeGridUpdate, and the
' handler then reads them from the current table.
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.UI
Imports Act.Shared.Collections
Imports System.ComponentModel
Imports Act.UI.Core

Public Class TableList
    Implements IView

    ''' <summary>
    ''' The manager must be supplied here because the CustomTable setter later hands it to the grid.
    ''' </summary>
    Sub New(ByVal MetadataManager As MetaDataManager)
        InitializeComponent()
        _MetadataManager = MetadataManager
    End Sub

    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    Private _CustomTable As CustomTable
    Private _MetadataManager As MetaDataManager
    Public Property CustomTable() As CustomTable
        Get
            Return _CustomTable
        End Get
        Set(ByVal Value As CustomTable)
            ' Every grid setting is applied before UpdateGrid runs. Value must not be Nothing,
            ' because the title line reads DisplayName from it.
            _CustomTable = Value
            grdList.MetadataManager = MetadataManager
            grdList.ShowAddButton = True
            grdList.ShowType = CSEDataGrid.ShowTypes.CustomTable
            grdList.CustomTable = Me.CustomTable
            grdList.UpdateGrid()
            Me.Text = CustomTable.DisplayName
        End Set
    End Property

    Private Sub grdList_BeforeGridUpdate(ByVal sender As Object, ByVal e As BeforeGridUpdateEventArgs) Handles grdList.BeforeGridUpdate
        Dim ritems As CustomEntityList(Of CustomSubEntity)
        ' CustomTable is read without a null check, so the table must be assigned before the grid
        ' updates.
        ritems = CustomTable.GetRows(Nothing)
        grdList.CustomEntityList = ritems
    End Sub

#Region " IView "
    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IView.OnLoad
    End Sub

    Public Sub OnUnLoad() Implements IView.OnUnLoad
    End Sub

    Public Function GetCommandBarCollection() As CommandBar() Implements IView.GetCommandBarCollection
        ' The view adds no command bars, and its other IView members do nothing.
        Return Nothing
    End Function

    Public Sub Initialize(ByVal viewAgent As ViewAgent) Implements IView.Initialize
    End Sub

    Public Function InterfaceDisplayName() As String Implements IView.InterfaceDisplayName
        If Not CustomTable Is Nothing Then
            Return CustomTable.DisplayName
        Else
            Return ""
        End If
    End Function

    Public Sub OnViewActivate() Implements IView.OnViewActivate
    End Sub

    Public Sub OnViewDeactivate(ByVal ce As CancelEventArgs) Implements IView.OnViewDeactivate
    End Sub

    Public Sub RefreshView() Implements IView.RefreshView
    End Sub

#End Region
End Class
