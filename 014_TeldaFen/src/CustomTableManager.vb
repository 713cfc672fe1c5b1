Imports Act.Framework.CustomEntities

''' <summary>
''' Holds the custom tables of the open database, read from the framework's custom entities, and
''' creates and deletes them.
''' </summary>
Public Class CustomTableManager
    Inherits ACTTableManager

    Private _CustomTables As List(Of CustomTable)

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        MyBase.New(MetadataManager)
        LoadCustomTables()
    End Sub

    ''' <summary>All custom tables of the open database.</summary>
    Public ReadOnly Property CustomTables() As List(Of CustomTable)
        Get
            Return _CustomTables
        End Get
    End Property

    ''' <summary>
    ''' Rebuilt from scratch on every load, so tables removed from the database do not linger.
    ''' </summary>
    Private Sub LoadCustomTables()
        _CustomTables = New List(Of CustomTable)
        If MetadataManager.ActFwk Is Nothing Then Return
        For Each ced As CustomEntityDescriptor In MetadataManager.ActFwk.CustomEntities.GetCustomSubEntities()
            _CustomTables.Add(New CustomTable(Me, ced.Name))
        Next
    End Sub

    ''' <summary>
    ''' The table with the given display name or table name, ignoring case; Nothing if none.
    ''' </summary>
    Public ReadOnly Property CustomTable(ByVal TableName As String) As CustomTable
        Get
            If TableName Is Nothing Then Return Nothing
            For Each ct As CustomTable In _CustomTables
                If ct.DisplayName.ToLower() = TableName.ToLower() OrElse ct.Name.ToLower() = TableName.ToLower() Then
                    Return ct
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Creates the table in the database and adds it to the list. Failures are logged, and the
    ''' result is then Nothing.
    ''' </summary>
    Public Function CreateNewTable(ByVal TableName As String, ByVal DisplayName As String, ByVal Parent As ParentEntity) As CustomTable
        Try
            MetadataManager.ActFwk.CustomEntities.CreateCustomSubEntity(TableName, DisplayName, Parent, True)
            MetadataManager.ActFwk.Fields.RefreshSchema(False)
            If CustomTable(TableName) Is Nothing Then _CustomTables.Add(New CustomTable(Me, TableName))
        Catch ex As Exception
            Log.WriteToLog("Unable to create new table", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
        Return CustomTable(TableName)
    End Function

    ''' <summary>
    ''' Deletes the table with its relationships (and their calculations) and screens.
    ''' </summary>
    Public Sub DeleteTable(ByVal TableName As String)
        Dim TableToDelete As CustomTable = CustomTable(TableName)
        If TableToDelete Is Nothing Then Return
        If TableToDelete.Relationships IsNot Nothing Then
            For Each Relationship As Relationship In TableToDelete.Relationships.ToArray()
                For Each Calculation As Calculation In MetadataManager.Calculations.ToArray()
                    If Calculation.Relationship IsNot Nothing AndAlso If(Calculation.Relationship.RelationshipName, "") = If(Relationship.RelationshipName, "") Then
                        MetadataManager.DeleteCalculation(Calculation)
                    End If
                Next
                MetadataManager.DeleteRelationship(Relationship)
            Next
        End If
        If TableToDelete.Screens IsNot Nothing Then
            For Each Screen As Layout.Screen In TableToDelete.Screens.ToArray()
                MetadataManager.LayoutManager.RemoveScreen(Screen)
            Next
        End If
        Try
            MetadataManager.ActFwk.CustomEntities.DeleteCustomEntity(GetCustomEntityDescriptor(TableToDelete.Name))
        Catch ex As Exception
            Log.WriteToLog("Unable to delete table", ex, Log.DiagnosticLevel.ErrorLog)
            MessageBox.Show("There has been a problem deleting the table, please review the Log file")
        Finally
            ' The table leaves the list even when the delete failed.
            _CustomTables.Remove(TableToDelete)
        End Try
    End Sub

    ''' <summary>Nothing when no framework is open or the name is empty.</summary>
    Public Function GetCustomEntityDescriptor(ByVal TableName As String) As CustomEntityDescriptor
        If MetadataManager.ActFwk IsNot Nothing AndAlso Not String.IsNullOrEmpty(TableName) Then
            Return MetadataManager.ActFwk.CustomEntities.GetCustomEntityDescriptor(TableName)
        End If
        Return Nothing
    End Function

    ''' <summary>Any lookup failure gives Nothing instead of an exception.</summary>
    Public Function GetCustomEntityManager(ByVal ced As CustomEntityDescriptor) As CustomSubEntityManager(Of CustomSubEntity)
        If ced Is Nothing Then Return Nothing
        Try
            Return MetadataManager.ActFwk.CustomEntities.GetSubEntityManager(Of CustomSubEntity)(ced)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
