' Builds the palette of fields and relationships that can still be placed on the form, and lets
' the user drag them out. SetFieldsInUse rebuilds every group from the table's field descriptors
' and relationships, leaving out anything already in use. Each bar item keeps its Field or
' Relationship in Tag, and that Tag is what a drop target reads. When a placed field is taken off
' the form again, AddItem puts it back into its group.
Imports Infragistics.Win

Public Class FieldChooser

    Sub New()
        InitializeComponent()
    End Sub

    Sub New(ByVal CustomTable As CustomTable)
        InitializeComponent()
        Me.CustomTable = CustomTable
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the bar, so calling it again gives a fresh palette. Groups and items
    ''' come out in alphabetical order because both levels are SortedDictionary.
    ''' </summary>
    Public Sub SetFieldsInUse(ByVal FieldsInUse As List(Of Field), ByVal RelationshipsInUse As List(Of Relationship))
        Me.FieldsInUse = FieldsInUse

        UltraExplorerBar1.Groups.Clear()

        'Get Fields
        Dim Fields As New SortedDictionary(Of String, SortedDictionary(Of String, Object))
        For Each f As Field In Me.CustomTable.FieldDescriptors
            ' The entity key is added before the in-use filter, so an entity whose fields are all
            ' placed still gets an empty group.
            If Not Fields.ContainsKey(f.ParentEntityName) Then Fields.Add(f.ParentEntityName, New SortedDictionary(Of String, Object))

            With Fields(f.ParentEntityName)

                If Not FieldsInUse.Contains(f) _
                  AndAlso f.DisplayName <> "ID" Then
                    ' When two fields share a display name in one entity, only the first is kept,
                    ' because the item key is the name.
                    If Not .ContainsKey(f.DisplayName) Then .Add(f.DisplayName, f)
                End If

            End With

        Next

        'Add Table Groups and Fields that are not in use
        For Each Entity As String In Fields.Keys
            Dim IsExpanded As Boolean = False
            ' Only the table's own entity opens expanded, compared case-insensitively; every other
            ' group starts collapsed.
            If LCase(Entity) = LCase(Me.CustomTable.DisplayName) Then IsExpanded = True
            Dim Group As UltraWinExplorerBar.UltraExplorerBarGroup = CreateGroup(Entity, IsExpanded)

            For Each s As String In Fields(Entity).Keys
                CreateItem(Group, Fields(Entity)(s), s)
            Next
        Next

        'Add relationships
        Dim RelationshipGroup As UltraWinExplorerBar.UltraExplorerBarGroup = CreateGroup("Related Entities", False)
        For Each Rel As Relationship In Me.CustomTable.Relationships
            If Rel.ChildTableField IsNot Nothing Then
                ' Keeps only relationships that have a child field and whose parent is this table,
                ' matched against Name rather than DisplayName, case-insensitively.
                If Rel.ParentTable.EntityName.ToLower = Me.CustomTable.Name.ToLower Then
                    'Finally add to list if not isUsed
                    If Not RelationshipsInUse.Contains(Rel) Then
                        CreateItem(RelationshipGroup, Rel, Rel.RelationshipName)
                    End If
                End If
            End If
        Next

    End Sub

    Private Function CreateGroup(ByVal Name As String, ByVal IsExpanded As Boolean) As UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Group As New UltraWinExplorerBar.UltraExplorerBarGroup
        Group.Key = Name
        Group.Text = Name
        Group.Expanded = IsExpanded
        UltraExplorerBar1.Groups.Add(Group)

        Return Group
    End Function

    ''' <summary>
    ''' Key and Text are both the display name, and Tag holds the object that SectionColumn's drop
    ''' handler turns into a control.
    ''' </summary>
    Private Function CreateItem(ByVal Group As UltraWinExplorerBar.UltraExplorerBarGroup, ByVal Item As Object, ByVal Name As String) As UltraWinExplorerBar.UltraExplorerBarItem
        Dim NewItem As New UltraWinExplorerBar.UltraExplorerBarItem
        With NewItem
            .Text = Name
            .Key = Name
            .Tag = Item
        End With

        Group.Items.Add(NewItem)

        Return NewItem
    End Function

    Public Sub AddItem(ByVal Field As Field)

        Dim Entity As String = Field.ParentEntityName
        Dim FieldName As String = Field.DisplayName

        For Each g As UltraWinExplorerBar.UltraExplorerBarGroup In UltraExplorerBar1.Groups
            ' The key match is exact and case-sensitive; if no group has this entity name, the
            ' field is not added anywhere.
            If g.Key = Entity Then
                CreateItem(g, Field, FieldName)
            End If
        Next


    End Sub

    Public Sub AddItem(ByVal Relationship As Relationship)
        Dim Relation As String = Relationship.RelationshipName

        For Each g As UltraWinExplorerBar.UltraExplorerBarGroup In UltraExplorerBar1.Groups
            If g.Key = "Related Entities" Then
                CreateItem(g, Relationship, Relation)
            End If
        Next

    End Sub

    Private MouseIsDown As Boolean = False
    Private CustomTable As CustomTable
    Private FieldsInUse As List(Of Field)

    Private Sub UltraExplorerBar1_ItemDragging(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.CancelableItemEventArgs) Handles UltraExplorerBar1.ItemDragging
        ' Starts a Move drag that carries the bar item itself. SectionColumn accepts this format
        ' and then removes the item from its group.
        Me.DoDragDrop(e.Item, DragDropEffects.Move)

    End Sub

End Class
