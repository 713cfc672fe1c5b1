' Wraps one layout cell's content in a padded container. Whichever of the Field, Relationship,
' Image or LabelText setters runs last builds a single BaseFieldControl child and docks it to fill
' the container. The container forwards that child's click, mouse-move, resize and exit events to
' its own mouse handlers, its size and its FieldChanged event. Each of these setters first
' releases the previous child, so only one child is hosted at a time. ControlItem supplies the
' styling and height, and field children receive ControlItem, Entity and EntityList only when they
' are constructed, so those should be set before Field or Relationship. The pick-list methods edit
' the list behind a picklist input through the Act picklist editor.
Imports System.Windows.Forms
Imports Act.Framework.CustomEntities
Imports System.ComponentModel
Imports TeldaFen.Layout

Public Class ACTFieldControl

    ''' <summary>
    ''' Raised when the child signals ExitField, with this wrapper as the sender rather than the
    ''' inner child.
    ''' </summary>
    Public Event FieldChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Property Field() As Field
        Get
            Return _Field
        End Get
        Set(ByVal value As Field)
            _Field = value
            ' The previous child is disposed and its handlers detached before the new one is
            ' built, so events are not received twice from an old child.
            ReleaseFieldControl()
            ' The checks run in this order and the first match wins, so a boolean field becomes a
            ' checkbox even if it is also a lookup. A Url field whose display name contains "web"
            ' in any case, such as "Web Site", skips the file-link branch and goes on to the later
            ' checks, ending as a text box if none of them match.
            If Me.Field.IsBooleanField Then
                ' Every branch passes the current ControlItem, Entity and EntityList, and later
                ' changes to Entity or EntityList are only stored here, so they do not reach a
                ' child that already exists.
                _FieldControl = New CheckboxFieldControl(Me.Field, ControlItem, Entity, EntityList)
            ElseIf Me.Field.DisplayName = "Record Manager" Then
                _FieldControl = New RecordManagerFieldControl(Me.Field, ControlItem, Entity, EntityList)
            ElseIf Me.Field.IsMemoField Then
                _FieldControl = New MemoFieldControl(Me.Field, ControlItem, Entity, EntityList)
            ElseIf Me.Field.ACTFieldType = MetaDataManager.FieldDataTypes.Url AndAlso Not LCase(Me.Field.DisplayName).Contains("web") Then
                _FieldControl = New FileLinkFieldControl(Me.Field, ControlItem, Entity, EntityList)
            ElseIf Me.Field.IsRelatedEntityField Then
                _FieldControl = New RelatedEntityFieldControl(Me.Field, ControlItem, Entity, EntityList)
            ElseIf Me.Field.IsLookupField OrElse Me.Field.IsContactField OrElse Me.Field.IsCompanyField OrElse Me.Field.IsGroupField OrElse Me.Field.IsOpportunityField OrElse Me.Field.IsActivityField Then
                _FieldControl = New LookupFieldControl(Me.Field, ControlItem, Entity, EntityList)
            Else
                _FieldControl = New TextBoxFieldControl(Me.Field, ControlItem, Entity, EntityList)
            End If
            FieldControl.Dock = System.Windows.Forms.DockStyle.Fill
            FieldControl.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.Controls.Add(FieldControl)
            AddHandler FieldControl.Clicked, AddressOf Me.FieldControl_Clicked
            AddHandler FieldControl.MouseMoved, AddressOf Me.FieldControl_MouseMoved
            AddHandler FieldControl.Resized, AddressOf Me.FieldControl_Resized
            AddHandler FieldControl.ExitField, AddressOf Me.FieldControl_ExitField

            ' The 4-pixel padding on each side is why widths elsewhere are computed as the child's
            ' TotalWidth plus 8.
            Me.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
            Me.MinimumSize = New System.Drawing.Size(100, 29)
        End Set
    End Property

    Private _Field As Field

    Public Property Relationship() As Relationship
        Get
            Return _Relationship
        End Get
        Set(ByVal value As Relationship)
            _Relationship = value
            ReleaseFieldControl()
            ' A relationship always gets a grid child, replacing any child built from a Field. The
            ' border style is left at the grid's own default.
            _FieldControl = New GridFieldControl(value, ControlItem, Entity, EntityList)
            FieldControl.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Controls.Add(FieldControl)

            Me.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
            Me.MinimumSize = New System.Drawing.Size(100, 29)
            AddHandler FieldControl.Clicked, AddressOf Me.FieldControl_Clicked
            AddHandler FieldControl.MouseMoved, AddressOf Me.FieldControl_MouseMoved
            AddHandler FieldControl.Resized, AddressOf Me.FieldControl_Resized
            AddHandler FieldControl.ExitField, AddressOf Me.FieldControl_ExitField

        End Set
    End Property

    Private _Relationship As Relationship

    Public Property Image() As System.Drawing.Image
        Get
            ' The picture is read only when ControlItem marks this cell as a picture, and the cast
            ' expects the child to be a StaticPictureFieldControl in that case.
            If Not ControlItem Is Nothing AndAlso ControlItem.IsPicture Then
                Return CType(FieldControl, StaticPictureFieldControl).Image
            Else
                Return Nothing
            End If
        End Get
        Set(value As System.Drawing.Image)
            ' Nothing is ignored and leaves the current child in place.
            If Not value Is Nothing Then
                ReleaseFieldControl()
                _FieldControl = New StaticPictureFieldControl(value)
                FieldControl.Dock = System.Windows.Forms.DockStyle.Fill
                FieldControl.BorderStyle = System.Windows.Forms.BorderStyle.None
                Me.Controls.Add(FieldControl)
                AddHandler FieldControl.Clicked, AddressOf Me.FieldControl_Clicked
                AddHandler FieldControl.MouseMoved, AddressOf Me.FieldControl_MouseMoved
                AddHandler FieldControl.Resized, AddressOf Me.FieldControl_Resized
                AddHandler FieldControl.ExitField, AddressOf Me.FieldControl_ExitField
                ' The wrapper takes the image's pixel size, so a 120 by 40 image gives a 120 by 40
                ' control.
                Me.Width = value.Width
                Me.Height = value.Height
            End If
        End Set
    End Property

    Public ReadOnly Property InputControl() As System.Windows.Forms.Control
        Get
            If Not FieldControl Is Nothing Then
                Return FieldControl.InputControl
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property Row() As Integer
        Get
            If Not Me.Parent Is Nothing Then
                ' The parent must be a TableLayoutPanel or the cast throws. A value of -1 means
                ' the control is not placed in any container.
                Return CType(Me.Parent, TableLayoutPanel).GetPositionFromControl(Me).Row
            Else
                Return -1
            End If
        End Get
    End Property

    Public ReadOnly Property Column() As Integer
        Get
            If Not Me.Parent Is Nothing Then
                ' Same rule as Row: a TableLayoutPanel parent is required, and -1 means there is
                ' no parent.
                Return CType(Me.Parent, TableLayoutPanel).GetPositionFromControl(Me).Column
            Else
                Return -1
            End If
        End Get
    End Property

    Public Property InputControlBackColor() As Color
        Get
            If Not FieldControl Is Nothing Then
                Return FieldControl.FieldBackColor
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Color)
            If Not FieldControl Is Nothing Then
                FieldControl.FieldBackColor = value
            End If
        End Set
    End Property

    Public ReadOnly Property FieldControl() As BaseFieldControl
        Get
            Return _FieldControl
        End Get
    End Property

    Private _FieldControl As BaseFieldControl

    Public ReadOnly Property FieldDescriptor() As PropertyDescriptor
        Get
            If Not Me.Field Is Nothing Then
                Return Me.Field.FieldDescriptor
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property ControlItem() As ControlItem
        Get
            Return _ControlItem
        End Get
        Set(ByVal value As ControlItem)
            _ControlItem = value

            ' Styling is applied only when a child with an input control already exists. Otherwise
            ' the item is just stored and reaches field children when Field or Relationship builds
            ' them.
            If Not InputControl Is Nothing Then
                FieldControl.ControlItem = value
                Me.LabelText = value.LabelText
                Me.LabelFont = value.LabelFont
                Me.LabelTextColor = ControlItem.LabelTextColor
                Me.InputControl.ForeColor = ControlItem.FieldTextColor
                Me.FieldControl.FieldBackColor = ControlItem.FieldBackColor
                Me.BackColor = ControlItem.FieldBackgroundColor
                ' Picture cells take the child's own height, and all other cells use the fixed
                ' height from the item.
                If Not Me.Image Is Nothing Then
                    Me.Height = FieldControl.TotalHeight
                Else
                    Me.Height = ControlItem.FieldControlHeight
                End If
            End If
        End Set
    End Property

    Private _ControlItem As ControlItem

    Public Property Entity() As CustomSubEntity
        Get
            Return _Entity
        End Get
        Set(ByVal value As CustomSubEntity)
            _Entity = value
        End Set
    End Property

    Private _Entity As CustomSubEntity

    Public Property EntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _EntityList
        End Get
        Set(ByVal value As CustomEntityList(Of CustomSubEntity))
            _EntityList = value
        End Set
    End Property

    Private _EntityList As CustomEntityList(Of CustomSubEntity)

    Public Property SetDesignMode() As Boolean
        Get
            If Not InputControl Is Nothing Then
                ' Design mode is represented only by the input being disabled.
                Return Not InputControl.Enabled
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If Not InputControl Is Nothing Then
                InputControl.Enabled = Not value

                ' The input's back color is reset from ControlItem after each toggle, so
                ' ControlItem has to be set before this is used.
                FieldControl.InputControl.BackColor = ControlItem.FieldBackColor
            End If
        End Set
    End Property

    Public Property SetSelectedMode() As Boolean
        Get
            ' Selection is recognised by comparing the background with InactiveCaption. A
            ' ControlItem whose background color is that same system color would therefore also
            ' read as selected.
            Return Me.BackColor = System.Drawing.SystemColors.InactiveCaption
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Me.BackColor = System.Drawing.SystemColors.InactiveCaption
            Else
                ' Deselecting restores the item's background color, which requires ControlItem to
                ' be set.
                Me.BackColor = ControlItem.FieldBackgroundColor
            End If
        End Set
    End Property

    Public ReadOnly Property HasError() As Boolean
        Get
            If Not FieldControl Is Nothing Then
                Return FieldControl.HasError
            Else
                Return False
            End If
        End Get
    End Property

    Public Property LabelText() As String
        Get
            ' Returns an empty string when there is no child or when the child has no label.
            If Not FieldControl Is Nothing AndAlso Not FieldControl.Label Is Nothing Then
                Return FieldControl.LabelText
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            If Not FieldControl Is Nothing AndAlso Not FieldControl.Label Is Nothing Then
                FieldControl.LabelText = value
            Else
                ' When there is no label to write to, the text replaces the child with a static
                ' text child. For picture cells the call does nothing, so the picture is kept.
                If Not ControlItem Is Nothing AndAlso ControlItem.IsPicture Then Exit Property
                ReleaseFieldControl()
                _FieldControl = New StaticTextFieldControl(value, ControlItem)
                FieldControl.Dock = System.Windows.Forms.DockStyle.Fill
                FieldControl.BorderStyle = System.Windows.Forms.BorderStyle.None
                Me.Controls.Add(FieldControl)
                AddHandler FieldControl.Clicked, AddressOf Me.FieldControl_Clicked
                AddHandler FieldControl.MouseMoved, AddressOf Me.FieldControl_MouseMoved
                AddHandler FieldControl.Resized, AddressOf Me.FieldControl_Resized
                AddHandler FieldControl.ExitField, AddressOf Me.FieldControl_ExitField

                Me.MinimumSize = New System.Drawing.Size(100, 29)
            End If
        End Set
    End Property

    Public Property LabelWidth() As Integer
        Get
            If Not FieldControl Is Nothing AndAlso Not FieldControl.Label Is Nothing Then
                Return FieldControl.LabelWidth
            Else
                ' 100 matches the minimum width used for this control.
                Return 100
            End If
        End Get
        Set(ByVal value As Integer)
            If Not FieldControl Is Nothing AndAlso Not FieldControl.Label Is Nothing Then
                FieldControl.LabelWidth = value
            End If
            ' The width is recomputed even when there is no label, so a TotalWidth of 250 gives a
            ' width of 258.
            If Not FieldControl Is Nothing Then Me.Width = FieldControl.TotalWidth + 8
        End Set
    End Property

    Public Property LabelVisible() As Boolean
        Get
            If Not FieldControl Is Nothing AndAlso Not FieldControl.Label Is Nothing Then
                Return FieldControl.Label.Visible
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If Not FieldControl Is Nothing AndAlso Not FieldControl.Label Is Nothing Then
                FieldControl.Label.Visible = value
            End If
        End Set
    End Property

    Public Property LabelFont() As System.Drawing.Font
        Get
            ' The font is looked up in this order: the ControlItem's font, then the child's label
            ' font, then the default font of a new TextBox.
            If Not ControlItem.LabelFont Is Nothing Then
                Return ControlItem.LabelFont
            ElseIf Not FieldControl Is Nothing AndAlso Not FieldControl.Label Is Nothing Then
                Return FieldControl.Label.Font
            Else
                Dim TB As New TextBox
                Return TB.Font
            End If
        End Get
        Set(ByVal value As System.Drawing.Font)
            If Not FieldControl Is Nothing AndAlso Not FieldControl.Label Is Nothing Then
                FieldControl.Label.Font = value
            End If
        End Set
    End Property

    Public Property LabelTextColor() As System.Drawing.Color
        Get
            If Not FieldControl Is Nothing AndAlso Not FieldControl.Label Is Nothing Then
                Return FieldControl.Label.ForeColor
            Else
                Return System.Drawing.Color.Black
            End If
        End Get
        Set(ByVal value As System.Drawing.Color)
            If Not FieldControl Is Nothing AndAlso Not FieldControl.Label Is Nothing Then
                FieldControl.Label.ForeColor = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Disposes the child and drops every reference, so the wrapper no longer holds the field,
    ''' relationship, entity, list or layout item.
    ''' </summary>
    Public Sub CleanUp()
        ReleaseFieldControl()
        _FieldControl = Nothing
        _Field = Nothing
        _Relationship = Nothing
        _Entity = Nothing
        _EntityList = Nothing
        _ControlItem = Nothing
    End Sub

    Private Sub ReleaseFieldControl()
        If Not FieldControl Is Nothing Then
            ' The child's own CleanUp runs before the child is detached, removed from Controls and
            ' disposed.
            FieldControl.CleanUp()
            RemoveHandler FieldControl.Clicked, AddressOf Me.FieldControl_Clicked
            RemoveHandler FieldControl.MouseMoved, AddressOf Me.FieldControl_MouseMoved
            RemoveHandler FieldControl.Resized, AddressOf Me.FieldControl_Resized
            RemoveHandler FieldControl.ExitField, AddressOf Me.FieldControl_ExitField
            Me.Controls.Remove(FieldControl)
            FieldControl.Dispose()
        End If
    End Sub

    Public Sub PerformValidation()
        If Not FieldControl Is Nothing Then
            FieldControl.ValidateMe()
        End If
    End Sub

    Public Sub AddPickListItem(ByVal Text As String)
        ' All pick-list methods assume InputControl is a NuPicklistControl whose Editor is an Act
        ' PickListEditor, and any other input makes the cast throw.
        Dim PickListEditor As Act.UI.PickList.PickListEditor = CType(CType(InputControl, NuPicklistControl).Editor, Act.UI.PickList.PickListEditor)
        ' The text is cut to 64 characters before the duplicate check, so the check uses the
        ' stored value.
        Text = Text.Substring(0, Math.Min(Text.Length, 64))
        ' A duplicate throws instead of being skipped, so callers that want to ignore duplicates
        ' have to catch the exception.
        If Not IsValueInPicklist(Text) Then
            PickListEditor.PickList.Items.Add(New Act.Framework.PickLists.PickListItem(Text))
            'Had to use reflection because GetPickList is private in the Act picklist editor
            Dim GetPickList As System.Reflection.MethodInfo = GetType(Act.UI.PickList.PickListEditor).GetMethod("GetPickList", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.IgnoreCase)
            GetPickList.Invoke(PickListEditor, New Object() {})
        Else
            Throw New Exception("Picklist Item " & Text & " already exists in the picklist and cannot be added again.")
        End If
    End Sub

    Private Function IsValueInPicklist(ByVal Value As String) As Boolean
        Dim PickList As Act.UI.PickList.PickListEditor = CType(CType(InputControl, NuPicklistControl).Editor, Act.UI.PickList.PickListEditor)
        ' The check reads the editor's display wrappers, not the PickList.Items collection that
        ' AddPickListItem adds to.
        For Each Item As Act.UI.PickList.PickListItemDescWrapper In PickList.Items
            If Item.Value.Equals(Value) Then Return True
        Next
        Return False
    End Function

    Public Sub RemovePickListItem(ByVal Text As String)
        Dim PickListEditor As Act.UI.PickList.PickListEditor = CType(CType(InputControl, NuPicklistControl).Editor, Act.UI.PickList.PickListEditor)
        Dim RemoveItem As Act.Framework.PickLists.PickListItem = Nothing
        ' Only the first item whose value text equals Text is removed. If nothing matches, the
        ' list is unchanged and GetPickList is not called.
        For Each Item As Act.Framework.PickLists.PickListItem In PickListEditor.PickList.Items
            If Item.Value.ToString = Text Then
                RemoveItem = Item
                Exit For
            End If
        Next
        If Not RemoveItem Is Nothing Then
            PickListEditor.PickList.Items.Remove(RemoveItem)
            'Had to use reflection because GetPickList is private in the Act picklist editor
            Dim GetPickList As System.Reflection.MethodInfo = GetType(Act.UI.PickList.PickListEditor).GetMethod("GetPickList", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.IgnoreCase)
            GetPickList.Invoke(PickListEditor, New Object() {})
        End If
    End Sub

    Public Sub ClearPickListItems()
        Dim PickListEditor As Act.UI.PickList.PickListEditor = CType(CType(InputControl, NuPicklistControl).Editor, Act.UI.PickList.PickListEditor)
        PickListEditor.PickList.Items.Clear()
    End Sub

    Public ReadOnly Property GetFullPickList() As String()
        Get
            Dim PickListEditor As Act.UI.PickList.PickListEditor = CType(CType(InputControl, NuPicklistControl).Editor, Act.UI.PickList.PickListEditor)
            Dim Results As New ArrayList
            ' A missing editor or pick list yields an empty array rather than Nothing.
            If Not PickListEditor Is Nothing AndAlso Not PickListEditor.PickList Is Nothing Then
                For Each Item As Act.Framework.PickLists.PickListItem In PickListEditor.PickList.Items
                    Results.Add(Item.Value.ToString)
                Next
            End If
            Return CType(Results.ToArray(GetType(String)), String())
        End Get
    End Property

    Private Sub FieldControl_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A child click is re-raised as a single left-button MouseDown at (0,0) on this wrapper,
        ' so code listening to the wrapper's mouse events sees clicks anywhere inside the child.
        Me.OnMouseDown(New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    Private Sub FieldControl_MouseMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The child's MouseEventArgs are passed on unchanged.
        Me.OnMouseMove(e)
    End Sub

    Private Sub FieldControl_Resized(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This follows the same sizing rule as the ControlItem setter: the width is TotalWidth
        ' plus the 8 pixels of padding, and the height is adjusted only once ControlItem is set.
        Me.Width = FieldControl.TotalWidth + 8
        If Not ControlItem Is Nothing Then
            If Not Me.Image Is Nothing Then
                Me.Height = FieldControl.TotalHeight
            Else
                Me.Height = ControlItem.FieldControlHeight
            End If
        End If
    End Sub

    Private Sub FieldControl_ExitField(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent FieldChanged(Me, New System.EventArgs)
    End Sub

End Class
