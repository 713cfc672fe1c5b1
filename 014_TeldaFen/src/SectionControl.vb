''' <summary>
''' Hosts a resizable set of SectionColumn controls under a header panel, and can be moved between
''' or within tab controls by dragging its header. Adding or removing columns re-lays them out
''' across pnlMain. Edit mode shows the delete and edit panels and is pushed down to each column,
''' and the section height then follows the tallest column. The parent tab control is reached
''' through two Parent hops and told to recompute its own height.
''' </summary>
Public Class SectionControl
    Property Columns As List(Of SectionColumn) = New List(Of SectionColumn)


    ''' <summary>
    ''' Hands the same record to every column, so each column fills its own fields.
    ''' </summary>
    Public Sub SetRecord(ByVal CustomEntityList As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity), ByVal CSE As Act.Framework.CustomEntities.CustomSubEntity)
        For Each Column As SectionColumn In Columns
            Column.SetRecord(CustomEntityList, CSE)
        Next
    End Sub

    ''' <summary>
    ''' One column is always created here, so a new section starts with one column.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblHeader.AllowDrop = True
        Me.Margin = New Padding(0)

        AddColumn()
    End Sub

    ''' <summary>
    ''' Assumes the section sits in a panel whose parent is the tab control; returns Nothing while
    ''' the section is not yet parented.
    ''' </summary>
    Public ReadOnly Property TabControl As TabControl
        Get
            If Me.Parent IsNot Nothing Then
                Return Me.Parent.Parent
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Out-of-range indexes yield Nothing instead of throwing.
    ''' </summary>
    Default Public ReadOnly Property Column(ByVal Index As Integer) As SectionColumn
        Get
            If Index >= 0 AndAlso Index < Me.Columns.Count Then Return Me.Columns(Index)
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Growing adds columns silently. Shrinking asks first and removes from the end; answering No
    ''' leaves the count unchanged.
    ''' </summary>
    Public Property NumColumns As Integer
        Get
            Return Columns.Count
        End Get
        Set(value As Integer)
            If Columns.Count <> value Then
                If value > NumColumns Then
                    Do
                        AddColumn()
                    Loop Until value = Columns.Count
                Else
                    Dim ans = MsgBox("Warning!  Reducing the number of columns will remove fields from the screen.  Are you sure you want to continue?", vbYesNo Or vbQuestion Or vbCritical, "Are you sure")
                    If ans = vbYes Then
                        Do
                            RemoveColumn()
                        Loop Until value = Columns.Count
                    End If
                End If
            End If
        End Set
    End Property

    Dim _ShowHeader As Boolean = True
    Public Property ShowHeader As Boolean
        Get
            Return _ShowHeader
        End Get
        Set(value As Boolean)
            _ShowHeader = value

            ' Edit mode forces the header visible even when ShowHeader is False, so the drag
            ' handle and buttons stay reachable.
            If EditMode Then
                pnlHeader.Height = HEADERHEIGHTEDITMODE
                pnlHeader.Visible = True
            Else
                If ShowHeader Then
                    pnlHeader.Height = HEADERHEIGHTNORMAL
                    pnlHeader.Visible = True
                Else
                    pnlHeader.Height = 0
                    pnlHeader.Visible = False
                End If
            End If
        End Set
    End Property

    Dim _EditMode As Boolean
    Public Property EditMode As Boolean
        Get
            Return _EditMode
        End Get
        Set(value As Boolean)
            _EditMode = value

            ' Assigning ShowHeader to itself re-runs its setter so the header height matches the
            ' new mode.
            If EditMode Then
                ShowHeader = ShowHeader
                pnlDelete.Visible = True
                pnlEdit.Visible = True
            Else
                ShowHeader = ShowHeader
                pnlDelete.Visible = False
                pnlEdit.Visible = False
            End If

            For Each col In Columns
                col.EditMode = value
            Next

            ' Recomputed last, after columns have switched mode, since their heights may differ in
            ' edit mode.
            SetSectionHeight()
        End Set
    End Property

    Public ReadOnly Property HeaderHeight As Integer
        Get
            Return pnlHeader.Height
        End Get
    End Property

    Dim _LabelWidth As Integer = 100
    Public Property LabelWidth As Integer
        Get
            Return _LabelWidth
        End Get
        Set(value As Integer)
            ' Columns read the new width back from this section when they update their labels.
            _LabelWidth = value

            For Each col In Columns
                col.UpdateFieldLabelWidths()
            Next
        End Set
    End Property

    Public Property Title
        Get
            Return lblHeader.Text
        End Get
        Set(value)
            Me.lblHeader.Text = value
        End Set
    End Property

    Public Overrides Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
            MyBase.BackColor = value

            ' The header gets the same hue about five points darker in luminosity, so it stands
            ' out from the body.
            Dim hsl As New HSLColor(value)
            hsl.Luminosity -= 0.05
            Me.pnlHeader.BackColor = hsl
        End Set
    End Property

    Private Const HEADERHEIGHTNORMAL As Integer = 30
    Private Const HEADERHEIGHTEDITMODE As Integer = 30

    Public Function AddColumn() As SectionColumn
        Dim col = New SectionColumn
        Columns.Add(col)
        ' The new column copies the current mode before it is shown.
        col.EditMode = EditMode
        pnlMain.Controls.Add(col)
        ' Re-divides pnlMain's width over the new count.
        ResizeColumns()

        Return col
    End Function

    Public Sub RemoveColumn()
        ' Always removes the last column; the control is taken out of the panel and disposed
        ' before leaving the list.
        Dim col = Columns(Columns.Count - 1)
        pnlMain.Controls.Remove(col)
        col.Dispose()
        Columns.Remove(col)
        ResizeColumns()
    End Sub

    Private Sub ResizeColumns()
        ' Reserves 8 pixels per column as spacing. With pnlMain 400 wide and 3 columns: 400 - 24 =
        ' 376, and 376 / 3 = 125.33 is stored as 125 per column.
        Dim text_width As Integer = Columns.Count * 8
        Dim control_width As Integer = pnlMain.Width - text_width
        For Each col In Columns
            col.Width = control_width / Columns.Count
            ' Leaves a 4-pixel margin below each column.
            col.Height = pnlMain.Height - 4
        Next
    End Sub

    Public Sub SetSectionHeight()
        Dim max_height = 0
        For Each col In Columns
            max_height = [Math].Max(max_height, col.GetTotalHeight())
        Next

        ' Example: columns 120 and 200 tall, header 30, padding 0 top and 4 bottom gives 200 + 30
        ' + 4 + 0 + 6 = 240.
        Height = max_height + HeaderHeight + Me.Padding.Bottom + Me.Padding.Top + 6
        If TabControl IsNot Nothing Then
            TabControl.SetTabHeight()
        End If
    End Sub

    Dim MouseIsDown As Boolean = False

    Private Sub SectionControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Padding = New Padding(0, 0, 0, 4)
    End Sub

    Private Sub pnlMain_Resize(sender As Object, e As EventArgs) Handles pnlMain.Resize
        ResizeColumns()
    End Sub

    Private Sub pnlDelete_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlDelete.MouseUp
        TabControl.RemoveSection(Me)
    End Sub

    Private Sub pnlEdit_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlEdit.MouseUp
        ' Seeds the dialog with current values and copies them back once it closes.
        Dim frm As New SectionProperties
        frm.SectionLabel = Title
        frm.NumColumns = Columns.Count
        frm.ShowHeader = ShowHeader
        frm.LabelWidth = LabelWidth
        frm.ShowDialog()

        Title = frm.SectionLabel
        ShowHeader = frm.ShowHeader
        LabelWidth = frm.LabelWidth
        ' Applied last because it may show a confirmation prompt and remove columns.
        NumColumns = frm.NumColumns
        frm.Dispose()
    End Sub

    Private Sub lblHeader_DragDrop(sender As Object, e As DragEventArgs) Handles lblHeader.DragDrop
        If VerifyFormat(e.Data.GetFormats(), "TeldaFen.SectionControl") Then
            Dim dropped_ctrl As SectionControl = e.Data.GetData(GetType(SectionControl))
            ' The drop target is the label's grandparent, i.e. the section owning the header that
            ' received the drop.
            Dim drop_target_ctrl As SectionControl = CType(DirectCast(sender, Label).Parent.Parent, SectionControl)

            Dim drop_source_tabcontrol = dropped_ctrl.TabControl
            Dim drop_target_tabcontrol = drop_target_ctrl.TabControl

            ' Indexes are taken before any move, so the target index reflects the layout before
            ' the dragged section is removed.
            Dim drop_source_index As Integer = dropped_ctrl.TabControl.MainPanel.Controls.GetChildIndex(dropped_ctrl)
            Dim drop_target_index As Integer = drop_target_ctrl.TabControl.MainPanel.Controls.GetChildIndex(drop_target_ctrl)

            If drop_source_tabcontrol IsNot drop_target_tabcontrol Then
                ' Across tab controls, the section is inserted into the target only if the source
                ' agreed to remove it.
                If drop_source_tabcontrol.RemoveSection(dropped_ctrl) Then
                    drop_target_tabcontrol.InsertSection(dropped_ctrl, drop_target_index)
                    Me.ResizeColumns()
                End If
            Else
                ' Within one tab control, both the panel order and the Sections list are reordered
                ' so they stay in step.
                drop_target_ctrl.TabControl.MainPanel.Controls.SetChildIndex(dropped_ctrl, drop_target_index)
                Me.TabControl.Sections.Remove(dropped_ctrl)
                Me.TabControl.Sections.Insert(drop_target_index, dropped_ctrl)
            End If
        End If
    End Sub

    Private Sub lblHeader_DragEnter(sender As Object, e As DragEventArgs) Handles lblHeader.DragEnter
        ' Only a dragged SectionControl is accepted, matched by its full type name in the data
        ' formats.
        If VerifyFormat(e.Data.GetFormats(), "TeldaFen.SectionControl") Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Function VerifyFormat(ByVal Formats As String(), ByVal Type As String) As Boolean
        For Each format As String In Formats
            If format = Type Then Return True
        Next

        Return False
    End Function

    Private Sub lblHeader_MouseDown(sender As Object, e As MouseEventArgs) Handles lblHeader.MouseDown
        ' Dragging is possible only in edit mode; outside it the flag never gets set.
        If EditMode Then MouseIsDown = True
    End Sub

    Private Sub lblHeader_MouseMove(sender As Object, e As MouseEventArgs) Handles lblHeader.MouseMove
        ' The first move after a press starts the drag. Clearing the flag afterwards stops further
        ' moves from starting another drag.
        If MouseIsDown Then DoDragDrop(Me, DragDropEffects.Move)
        MouseIsDown = False
    End Sub
End Class
