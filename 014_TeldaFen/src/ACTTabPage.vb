''' <summary>
''' Tab page that fills itself with a CSEDataGrid showing the child records of one relationship. The
''' Relationship setter switches the grid to child-record mode and names the tab after the
''' relationship's screen name. UpdateGrid takes the Act application's current contact, company,
''' group or opportunity according to ParentEntity, gives it to the grid as the parent record and
''' refreshes the grid. ParentEntity and Relationship should therefore be set before UpdateGrid is
''' called.
''' </summary>
Public Class ACTTabPage
    Inherits TabPage

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        _MetadataManager = MetadataManager
        DataGrid = New CSEDataGrid
        DataGrid.MetadataManager = MetadataManager
        DataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(DataGrid)
    End Sub

    Private ReadOnly Property Manager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    Dim _MetadataManager As MetaDataManager

    Friend DataGrid As CSEDataGrid

    ''' <summary>
    ''' Defaults to Contact, the first enum member, when it is never assigned.
    ''' </summary>
    Public ParentEntity As EntityTypes

    Public Enum EntityTypes
        Contact
        Company
        Group
        Opportunity
    End Enum

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        If Not DataGrid Is Nothing AndAlso Not DataGrid.IsDisposed Then
            ' Any exception from disposing the grid is swallowed.
            Try
                DataGrid.Dispose()
            Catch
            End Try
        End If
    End Sub

    Public Property Load As Boolean = True

    Public Sub UpdateGrid()
        Select Case ParentEntity
            Case EntityTypes.Contact
                DataGrid.ParentRecord = Manager.ActUI.ApplicationState.CurrentContact
            Case EntityTypes.Company
                DataGrid.ParentRecord = Manager.ActUI.ApplicationState.CurrentCompany
            Case EntityTypes.Group
                DataGrid.ParentRecord = Manager.ActUI.ApplicationState.CurrentGroup
            Case EntityTypes.Opportunity
                DataGrid.ParentRecord = Manager.ActUI.ApplicationState.CurrentOpportunity
        End Select
        DataGrid.UpdateGrid()
    End Sub

    Public Property Relationship() As Relationship
        Get
            Return DataGrid.Relationship
        End Get
        Set(ByVal value As Relationship)
            DataGrid.ShowType = CSEDataGrid.ShowTypes.ChildRecords
            DataGrid.Relationship = value
            Me.Text = Me.Relationship.ScreenName
            ' The control name drops spaces, so "Service Calls" becomes "ServiceCalls".
            Me.Name = Me.Relationship.ScreenName.Replace(" ", "")
        End Set
    End Property

End Class
