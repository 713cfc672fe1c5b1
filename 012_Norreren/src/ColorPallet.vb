' A Windows Forms panel holding a row of at most 15 colour swatches, with an action strip on the
' right containing add, remove-mode and select buttons. Swatches live in Boxes, and each one's Tag
' holds its current index. The layout routine rewrites those tags after every add and remove, so a
' clicked swatch maps back to the right entry. Clicking a swatch either edits its colour through
' the shared dialog or, in delete mode, removes it and leaves delete mode. User changes set
' IsDirty, Colors reads the colours back in display order, and the select button raises
' SelectionClicked.
Imports System.Collections.Generic

Imports System.ComponentModel

''' <summary>
''' ColorPallet is a UI control that allows the user to select from various colors.
''' </summary>
Public Class ColorPallet
    Inherits System.Windows.Forms.Panel

#Region " Global Variables and Controls "

    ''' <summary>
    ''' The maximum number of colors this control will store.
    ''' </summary>
    ''' <remarks></remarks>
    Const MAXCOLORS As Integer = 15

    ''' <summary>
    ''' Used to get a specific color from the user.
    ''' </summary>
    ''' <remarks></remarks>
    Public colorDialog As New ColorDialog

    ''' <summary>
    ''' Child panels created in InitializeControls: pnlBoxes holds the swatches and pnlActions holds
    ''' the buttons.
    ''' </summary>
    Private pnlActions, pnlBoxes As Panel
    Private btnAdd, btnRemove, btnSelect As Button
    ''' <summary>
    ''' Swatch panels in display order; after each layout pass, a swatch's position in this list
    ''' equals its Tag.
    ''' </summary>
    Private Boxes As New ArrayList()
    ''' <summary>
    ''' Toggled by the remove button. While it is on, hovering a swatch shows a delete icon and
    ''' clicking the swatch removes it.
    ''' </summary>
    Private DeleteMode As Boolean = False

#End Region

#Region " Exposed Functions and Events "

    ''' <summary>
    ''' Backing field for IsSelected.
    ''' </summary>
    Private _IsSelected As Boolean

    ''' <summary>
    ''' Holds an array of all of the colors in this control. Useful for grabbing the list of colors when saving.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Colors() As List(Of Color)
        Get
            ' Builds a new list on every call, so callers get a snapshot, and changing that list
            ' does not affect the swatches.
            Dim lstColors As New List(Of Color)
            For i As Integer = 0 To Me.Boxes.Count - 1
                lstColors.Add(CType(Me.Boxes(i), Panel).BackColor)
            Next
            Return lstColors
        End Get
    End Property

    ''' <summary>
    ''' Setting the flag only changes the highlight: LightBlue when selected, Transparent otherwise.
    ''' </summary>
    Public Property IsSelected() As Boolean
        Get
            Return _IsSelected
        End Get
        Set(ByVal Value As Boolean)
            _IsSelected = Value
            If IsSelected Then
                Me.BackColor = Color.LightBlue
            Else
                Me.BackColor = Color.Transparent
            End If
        End Set
    End Property

    ''' <summary>
    ''' InitializeControls must run before AddNewColor, which uses pnlBoxes and btnAdd. Rnd returns
    ''' a value in [0,1), which scaled by 255 and rounded gives each channel 0 to 255 (for example
    ''' 0.999*255=254.7 becomes 255).
    ''' </summary>
    Public Sub New()
        Randomize()
        InitializeControls()

        For index As Integer = 1 To 6
            AddNewColor(Color.FromArgb(CInt(Rnd() * 255), CInt(Rnd() * 255), CInt(Rnd() * 255)))
        Next
    End Sub

    ''' <summary>
    ''' Instructs this control to add a new color to the pallet.
    ''' </summary>
    ''' <param name="Color"></param>
    ''' <remarks></remarks>
    Public Sub AddNewColor(ByVal Color As Color)
        ' Once 15 swatches exist, further colours are silently ignored.
        If Boxes.Count < MAXCOLORS Then

            ' Create the box to store the color and add this box to our list.
            Dim Box As New Panel()
            Box.Top = 5
            ' Tag is taken from Count before the add, so it equals the new index. The box must be
            ' in Boxes before SetColor runs, because SetColor ignores any index at or beyond
            ' Count.
            Box.Tag = Boxes.Count
            Boxes.Add(Box)

            ' Handle events for mouse click and rollovers.
            AddHandler Box.Click, AddressOf Box_Click
            AddHandler Box.MouseMove, AddressOf Box_MouseMove
            AddHandler Box.MouseLeave, AddressOf Box_MouseLeave

            ' Set the color for the box.
            SetColor(CInt(Box.Tag), Color)

            Me.pnlBoxes.Controls.Add(Box)
            ' Called directly so the new box is sized, positioned and renumbered.
            ColorPallet_Resize(Nothing, Nothing)

            ' The add button is disabled at the cap; RemoveColor re-enables it.
            If Boxes.Count = MAXCOLORS Then btnAdd.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Detaches the handlers, disposes any hover icon and the panel, then drops the panel from both
    ''' the container and the list. The relayout renumbers the remaining swatches: removing index 1
    ''' from tags 0,1,2 leaves tags 0,1. An out-of-range index throws from ArrayList.Item.
    ''' </summary>
    Private Sub RemoveColor(ByVal Index As Integer)
        ' Remove the panel from our list of boxes.
        RemoveHandler CType(Boxes.Item(Index), Panel).Click, AddressOf Box_Click
        RemoveHandler CType(Boxes.Item(Index), Panel).MouseMove, AddressOf Box_MouseMove
        RemoveHandler CType(Boxes.Item(Index), Panel).MouseLeave, AddressOf Box_MouseLeave
        If CType(Boxes.Item(Index), Panel).BackgroundImage IsNot Nothing Then CType(Boxes.Item(Index), Panel).BackgroundImage.Dispose()
        CType(Boxes.Item(Index), Panel).Dispose()
        Me.pnlBoxes.Controls.Remove(CType(Boxes.Item(Index), Panel))
        Me.Boxes.RemoveAt(Index)
        ColorPallet_Resize(Nothing, Nothing)
        btnAdd.Enabled = True
    End Sub

    ''' <summary>
    ''' Clears the color list.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearColorList()
        ' The loop bound is fixed at the starting count, and index 0 is removed each pass, which
        ' empties the list.
        For i As Integer = 0 To Me.Boxes.Count - 1
            RemoveColor(0)
        Next
    End Sub

    ''' <summary>
    ''' Sets a specific color at a specific index.
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <param name="Color"></param>
    ''' <remarks></remarks>
    Public Sub SetColor(ByVal Index As Integer, ByVal Color As Color)
        ' An out-of-range index is ignored without error.
        If Index >= 0 AndAlso Index < Me.Boxes.Count Then
            CType(Boxes.Item(Index), Panel).BackColor = Color
        End If
    End Sub

    Private _IsDirty As Boolean = False

    ''' <summary>
    ''' The control itself only ever sets this to True, on user add, remove or edit; clearing it is
    ''' up to the caller.
    ''' </summary>
    Public Property IsDirty() As Boolean
        Get
            Return _IsDirty
        End Get
        Set(ByVal value As Boolean)
            _IsDirty = value
        End Set
    End Property

    Public Event SelectionClicked(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region " UI Functions "

    ''' <summary>
    ''' Function that sets up all of the UI controls.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeControls()

        Me.BackColor = Color.Transparent

        Me.pnlActions = New Panel
        Me.pnlBoxes = New Panel

        Me.btnAdd = New Button
        Me.btnRemove = New Button
        Me.btnSelect = New Button

        Me.pnlBoxes.Dock = DockStyle.Fill
        Me.pnlActions.Dock = DockStyle.Right
        ' A width of 105 fits the three 35-pixel buttons placed at Left 0, 35 and 70.
        Me.pnlActions.Width = 105

        Me.Controls.Add(Me.pnlBoxes)
        Me.Controls.Add(Me.pnlActions)

        Me.btnAdd.BackgroundImage = My.Resources.appbar_add
        Me.btnAdd.BackgroundImageLayout = ImageLayout.Stretch
        Me.btnRemove.BackgroundImage = My.Resources.appbar_delete
        Me.btnRemove.BackgroundImageLayout = ImageLayout.Stretch
        Me.btnSelect.BackgroundImage = My.Resources.appbar_check
        Me.btnSelect.BackgroundImageLayout = ImageLayout.Stretch

        Me.btnAdd.FlatStyle = FlatStyle.Flat
        Me.btnRemove.FlatStyle = FlatStyle.Flat
        Me.btnSelect.FlatStyle = FlatStyle.Flat

        Me.btnAdd.Width = 35
        Me.btnAdd.Height = 35

        Me.btnRemove.Width = 35
        Me.btnRemove.Height = 35

        Me.btnSelect.Width = 35
        Me.btnSelect.Height = 35

        Me.btnAdd.Left = 0
        Me.btnRemove.Left = 35
        Me.btnSelect.Left = 70
        Me.btnAdd.Top = 3
        Me.btnRemove.Top = 3
        Me.btnSelect.Top = 3

        AddHandler btnAdd.Click, AddressOf btnAdd_Click
        AddHandler btnRemove.Click, AddressOf btnRemove_Click
        AddHandler btnSelect.Click, AddressOf btnSelect_Click

        Me.pnlActions.Controls.Add(Me.btnAdd)
        Me.pnlActions.Controls.Add(Me.btnRemove)
        Me.pnlActions.Controls.Add(Me.btnSelect)
    End Sub

    Private Sub ColorPallet_Resize(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Nothing to lay out when there are no swatches.
        If Boxes.Count = 0 Then Exit Sub

        ' Swatches are 30x30 with a 10-pixel gap, so swatch i sits at Left 40*i; a full set of 15
        ' spans 14*40+30 = 590 pixels.
        Dim BoxWidthHeight As Integer = 30
        Dim SpaceBetweenBoxes As Integer = 10
        Dim BoxLeft As Integer = 0
        Dim BoxIndex As Integer = 0

        For Each Box As Panel In Me.Boxes
            Box.Width = BoxWidthHeight
            Box.Left = BoxLeft
            Box.Height = BoxWidthHeight
            Box.Tag = BoxIndex
            BoxLeft += BoxWidthHeight + SpaceBetweenBoxes
            BoxIndex += 1
        Next

    End Sub

#End Region

#Region " Button Clicks "

    ''' <summary>
    ''' Adding uses a fresh ColorDialog each time, while editing reuses the public colorDialog
    ''' field.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cd As New ColorDialog()
        If cd.ShowDialog = Windows.Forms.DialogResult.OK Then
            AddNewColor(cd.Color)
            IsDirty = True
        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each click flips the mode, and the hint message appears only when the mode is turned on.
        DeleteMode = Not DeleteMode
        If DeleteMode Then MsgBox("Click a color to remove it from the list.", MsgBoxStyle.Information)
    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent SelectionClicked(Me, New EventArgs)
    End Sub

#End Region

#Region " Box Hover "

    Private Sub Box_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The icon is assigned only if none is set, so repeated MouseMove events do not keep
        ' replacing it.
        If DeleteMode AndAlso CType(sender, Panel).BackgroundImage Is Nothing Then
            CType(sender, Panel).BackgroundImage = My.Resources.appbar_page_delete
            CType(sender, Panel).BackgroundImageLayout = ImageLayout.Stretch
        End If
    End Sub

    Private Sub Box_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Disposes the hover icon and clears it, which also removes it from swatches that had no
        ' icon.
        If CType(sender, Panel).BackgroundImage IsNot Nothing Then CType(sender, Panel).BackgroundImage.Dispose()
        CType(sender, Panel).BackgroundImage = Nothing
    End Sub

    Private Sub Box_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The index comes from the Tag, which stays valid because every add and remove re-runs the
        ' layout renumbering.
        Dim BoxIndex As Integer = CType(CType(sender, Panel).Tag, Integer)
        If DeleteMode Then
            RemoveColor(BoxIndex)
            ' Calling the toggle turns delete mode off after a single removal, so each deletion
            ' needs another press of the remove button.
            btnRemove_Click(Nothing, Nothing)
            IsDirty = True
        Else
            ' Show the color change.
            Me.colorDialog.FullOpen = True
            ' The dialog opens preloaded with the swatch's current colour.
            colorDialog.Color = CType(Boxes(BoxIndex), Panel).BackColor
            If Me.colorDialog.ShowDialog() = DialogResult.OK Then
                SetColor(BoxIndex, colorDialog.Color)
                IsDirty = True
            End If
        End If
    End Sub

#End Region

End Class
