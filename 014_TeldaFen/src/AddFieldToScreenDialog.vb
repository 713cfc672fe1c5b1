' Lets the user pick fields and relationships that are not yet on a screen, and hands each pick to
' the owning SubEntityForm. The constructor fills lstFields once: one group per parent entity
' holds that entity's fields, and one "Related Entities" group holds grid relationships. Each item
' carries its Field or Relationship in Tag. Double-clicking an item passes that object to
' SubEntityForm and removes the item from the list. Closing the dialog re-enables the form's
' add-field button.
Imports Infragistics.Win

Public Class AddFieldToScreenDialog
    Inherits BaseDialog

#Region "Constructors"

    ''' <summary>
    ''' The three arguments are stored before the list is built, because the event handlers later
    ''' read them through the private properties.
    ''' </summary>
    Public Sub New(ByVal Table As CustomTable, ByVal Screen As TeldaFen.Layout.Screen, ByVal SubEntityForm As SubEntityForm)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _Table = Table
        _Screen = Screen
        _SubEntityForm = SubEntityForm

        ' Build and configure the "Add to Select" list
        Me.lstFields.Groups.Clear()

        Me.ShowCancelButton = False

        ' Maps each parent entity name to an ArrayList of its fields that are not already on the
        ' screen. A key is created even when every field of that entity is on the screen, so that
        ' entity still gets a group, possibly an empty one.
        Dim DataGroups As Hashtable = New Hashtable

        For Each Field As Field In Table.FieldDescriptors
            If DataGroups.ContainsKey(Field.ParentEntityName) = False Then
                DataGroups.Add(Field.ParentEntityName, New ArrayList)
            End If
            If Screen.ContainsField(Field) = False Then
                CType(DataGroups(Field.ParentEntityName), ArrayList).Add(Field)
            End If
        Next

        ' Groups are added in Hashtable enumeration order, which is not alphabetical.
        For Each Key As String In DataGroups.Keys
            Dim Group As UltraWinExplorerBar.UltraExplorerBarGroup = New UltraWinExplorerBar.UltraExplorerBarGroup
            Group.Key = Key
            Group.Text = Key

            CType(DataGroups(Key), ArrayList).Sort(New FieldSort)

            For Each Field As Field In CType(DataGroups(Key), ArrayList)
                ' Id fields are dropped here rather than when grouping, so an entity with only an
                ' Id field still gets an empty group.
                If Field.IsIdField = False Then
                    Dim Item As UltraWinExplorerBar.UltraExplorerBarItem = New UltraWinExplorerBar.UltraExplorerBarItem
                    Item.Text = Field.DisplayName
                    Item.Key = Field.DisplayName
                    Item.Tag = Field
                    Group.Items.Add(Item)
                End If
            Next

            ' Only the group named after the table's own display name stays expanded; groups for
            ' other parent entities start collapsed.
            If Key <> Table.DisplayName Then
                Group.Expanded = False
            End If

            Me.lstFields.Groups.Add(Group)
        Next

        Dim rels As New List(Of Relationship)

        ' A relationship is offered only if the screen has no grid for it, its parent table is not
        ' Contact, Company or Group, and its parent table name matches this table's name ignoring
        ' case.
        For Each rel As Relationship In Table.Relationships
            If Screen.ContainsGrid(rel) = False Then

                If rel.ParentTableName <> "Contact" AndAlso rel.ParentTableName <> "Company" AndAlso rel.ParentTableName <> "Group" Then
                    If rel.ParentTableName.ToLower = Table.Name.ToLower Then
                        rels.Add(rel)
                    End If

                End If
            End If
        Next

        If rels.Count > 0 Then

            Dim Group2 As UltraWinExplorerBar.UltraExplorerBarGroup = New UltraWinExplorerBar.UltraExplorerBarGroup

            Group2.Key = "Relationships"
            Group2.Text = "Related Entities"

            Me.lstFields.Groups.Add(Group2)

            For Each Rel As Relationship In rels
                Dim i As New UltraWinExplorerBar.UltraExplorerBarItem()
                i.Text = Rel.RelationshipName
                i.Key = Rel.RelationshipName
                i.Tag = Rel
                Group2.Items.Add(i)
            Next
            Group2.Expanded = False

        End If

    End Sub

#End Region

#Region "Properties"

    Private _Table As CustomTable
    Private ReadOnly Property Table() As CustomTable
        Get
            Return Me._Table
        End Get
    End Property

    Private _Screen As TeldaFen.Layout.Screen
    Private ReadOnly Property Screen() As TeldaFen.Layout.Screen
        Get
            Return Me._Screen
        End Get
    End Property

    Private _SubEntityForm As SubEntityForm
    Private ReadOnly Property SubEntityForm() As SubEntityForm
        Get
            Return Me._SubEntityForm
        End Get
    End Property

    Private _SelectedItems As Field()
    Private _SelectedGrids As Relationship()

#End Region

#Region "Class Members"

    ''' <summary>
    ''' Orders fields by DisplayName with Visual Basic's string operators, so the order follows the
    ''' project's Option Compare setting.
    ''' </summary>
    Public Class FieldSort
        Implements IComparer

        Public Sub New()

        End Sub

        Public Overloads Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim f1, f2 As Field
            f1 = CType(x, Field)
            f2 = CType(y, Field)
            If f1.DisplayName > f2.DisplayName Then
                Return 1
            ElseIf f1.DisplayName = f2.DisplayName Then
                Return 0
            ElseIf f1.DisplayName < f2.DisplayName Then
                Return -1
            Else
                Return 0
            End If
        End Function
    End Class

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Dispatches on the exact runtime type of Tag: a Field is added as a field, and anything else
    ''' is cast to Relationship and added as a grid. The item is then removed so the same entry
    ''' cannot be added twice.
    ''' </summary>
    Private Sub lstFields_ItemDoubleClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles lstFields.ItemDoubleClick

        If e.Item.Tag.GetType Is GetType(Field) Then
            SubEntityForm.AddFieldToScreen(CType(e.Item.Tag, Field))
        Else
            SubEntityForm.AddGridToScreen(CType(e.Item.Tag, Relationship))
        End If

        lstFields.Groups(e.Item.Group.Key).Items.Remove(e.Item)

    End Sub

    ''' <summary>
    ''' Runs however the dialog closes, so the form's button is restored even without OK.
    ''' </summary>
    Private Sub Form_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Closed
        Me.SubEntityForm.btnAddField.Enabled = True
    End Sub

    ''' <summary>
    ''' The base handler does nothing, so OK here only closes the dialog.
    ''' </summary>
    Protected Overrides Sub btnOK_Click(sender As Object, e As EventArgs)
        MyBase.btnOK_Click(sender, e)

        Close()
    End Sub

#End Region

End Class
