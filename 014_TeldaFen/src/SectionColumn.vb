' A top-down column of DesignerControls on a form layout, used as a drop target in edit mode. The
' Fields list mirrors the DesignerControls in Controls and in the same order, and every add,
' insert or remove goes through the methods here so both stay aligned. After each change the
' owning SectionControl, which is the column's grandparent, is told to recompute its height. Drops
' either move a DesignerControl from another column or create a new one from a FieldChooser bar
' item.
Imports System.ComponentModel

Public Class SectionColumn
    Inherits FlowLayoutPanel

#Region " Properties "

    Public Property Fields As New List(Of DesignerControl)

    Private _EditMode As Boolean
    ''' <summary>
    ''' Setting this pushes the mode into every child control and shows a border only while editing.
    ''' </summary>
    Public Property EditMode() As Boolean
        Get
            Return _EditMode
        End Get
        Set(ByVal value As Boolean)
            _EditMode = value
            For Each f As DesignerControl In Fields
                f.EditMode = value
            Next

            If EditMode Then
                Me.BorderStyle = BorderStyle.FixedSingle
            Else
                Me.BorderStyle = BorderStyle.None
            End If
        End Set
    End Property

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'SectionColumn
        '
        Me.AllowDrop = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.WrapContents = False
        '
        'SectionColumn
        '
        Me.ResumeLayout(False)


    End Sub

#Region " Properties "

    ''' <summary>
    ''' Assumes the column sits two levels below a SectionControl; the cast fails if it is hosted
    ''' anywhere else.
    ''' </summary>
    Public ReadOnly Property SectionControl() As SectionControl
        Get
            Return CType(Parent.Parent, SectionControl)
        End Get
    End Property

#End Region

    Public Sub SetRecord(ByVal CustomEntityList As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity), _
                         ByVal CSE As Act.Framework.CustomEntities.CustomSubEntity)

        For Each c As DesignerControl In Fields
            c.SetRecord(CustomEntityList, CSE)
        Next
    End Sub

    ''' <summary>
    ''' The control is added to Controls before it is sized, because LabelWidth and SetSectionHeight
    ''' depend on the hosted SectionControl. AddRelationship follows the same steps.
    ''' </summary>
    Public Function AddField(ByVal Field As Field) As DesignerControl
        Dim NewControl As New DesignerControl
        Fields.Add(NewControl)
        Controls.Add(NewControl)
        NewControl.Field = Field
        NewControl.EditMode = EditMode
        NewControl.LabelWidth = SectionControl.LabelWidth
        NewControl.Width = Width
        NewControl.ResizeField()

        SectionControl.SetSectionHeight()

        Return NewControl
    End Function

    ''' <summary>
    ''' Position must be between 0 and Fields.Count, or List.Insert throws. SetChildIndex puts the
    ''' control at the same index in the layout, so the visual order matches Fields.
    ''' </summary>
    Public Sub InsertField(ByVal Control As DesignerControl, ByVal Position As Integer)
        Fields.Insert(Position, Control)
        Me.Controls.Add(Control)
        Me.Controls.SetChildIndex(Control, Position)

        SectionControl.SetSectionHeight()

    End Sub

    Public Sub RemoveField(ByVal Control As DesignerControl)
        Fields.Remove(Control)
        Controls.Remove(Control)

        SectionControl.SetSectionHeight()
    End Sub

    Public Function AddRelationship(ByVal Relationship As Relationship) As DesignerControl

        Dim NewControl As New DesignerControl
        Fields.Add(NewControl)
        Controls.Add(NewControl)
        NewControl.Relationship = Relationship
        NewControl.EditMode = EditMode
        NewControl.LabelWidth = SectionControl.LabelWidth
        NewControl.Width = Width
        NewControl.ResizeField()

        SectionControl.SetSectionHeight()

        Return NewControl
    End Function

    Public Sub UpdateFieldLabelWidths()
        For Each C As DesignerControl In Fields
            C.LabelWidth = SectionControl.LabelWidth
        Next
    End Sub

    ''' <summary>
    ''' Adds the height of each visible DesignerControl plus its top and bottom spacing. For
    ''' example, two controls 20 high with a spacing of 3 give 26 + 26 = 52. Every other child
    ''' control adds its height plus 6. An empty column returns 28, so it still has room to drop
    ''' onto.
    ''' </summary>
    Public Function GetTotalHeight()
        Dim Height As Integer = 0

        For Each c As DesignerControl In Fields
            If c.Visible Then
                Height += c.ControlHeight + (c.VerticalSpacing * 2)
            End If
        Next

        For Each c As Control In Me.Controls
            If c.GetType <> GetType(DesignerControl) Then
                Height += c.Height + 6
            End If
        Next

        If Height = 0 Then
            Height = 28
        End If

        Return Height
    End Function

    Private Sub SectionColumn_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop
        ' Drops are ignored outside edit mode.
        If Not EditMode Then Exit Sub

        If VerifyFormat(e.Data.GetFormats, "TeldaFen.DesignerControl") Then
            Dim Item As DesignerControl = CType(e.Data.GetData(GetType(DesignerControl)), DesignerControl)
            Dim OldColumn As SectionColumn = CType(Item.Parent, SectionColumn)

            ' Removing first means a drop on the same column still counts one fewer field, so
            ' the field moves to the end.
            OldColumn.RemoveField(Item)
            InsertField(Item, Fields.Count)

            Item.Width = Width
            Item.ResizeField()

        ElseIf VerifyFormat(e.Data.GetFormats, "Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem") Then
            Dim Item As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = CType(e.Data.GetData(GetType(Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem)), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem)
            Dim NewControl As DesignerControl

            ' The exact type is compared, so a subclass of Field or Relationship in Tag creates no
            ' control.
            If Item.Tag.GetType Is GetType(Field) Then
                Dim Field As Field = CType(Item.Tag, Field)
                NewControl = AddField(Field)

            ElseIf Item.Tag.GetType Is GetType(Relationship) Then
                Dim Relationship As Relationship = CType(Item.Tag, Relationship)
                NewControl = AddRelationship(Relationship)

            End If

            ' Removing the item from the chooser stops the same field from being placed twice.
            ' FieldChooser.AddItem puts it back later.
            Item.Group.Items.Remove(Item)

        End If

    End Sub

    Private Sub SectionColumn_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If Not EditMode Then Exit Sub
        ' Only the two supported drag formats get the Move effect; any other data is refused.
        If VerifyFormat(e.Data.GetFormats, "TeldaFen.DesignerControl") OrElse VerifyFormat(e.Data.GetFormats, "Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem") Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Keeps each child as wide as the column, then lets it re-lay out its label and editor.
    ''' </summary>
    Private Sub SectionColumn_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        For Each d As DesignerControl In Fields
            d.Width = Width
            d.ResizeField()
        Next
    End Sub

    ''' <summary>
    ''' Format names are compared exactly and case-sensitively against the names the drag sources
    ''' register.
    ''' </summary>
    Private Function VerifyFormat(ByVal Formats As String(), ByVal Type As String) As Boolean
        For Each s As String In Formats
            If s = Type Then Return True
        Next
        Return False
    End Function

End Class
