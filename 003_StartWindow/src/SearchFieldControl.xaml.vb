' Shows one search field as a labelled input and reads or writes its value. Assigning Field
' chooses the input control from the field's display type and options: a combo box filled with
' option names, a free text box, or a list of MultipleSelectItem wrappers held in a
' MultiSelectList. InputControl remembers which control was chosen, so Value works only after
' Field has been set. Clicking a list row flips that item's selection and rebinds the panel so
' bindings on it read the collection again.
Imports Norreren.ActPanels
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports Act.Backbone
Imports Act.Backbone.Search

Partial Public Class SearchFieldControl

    ''' <summary>
    ''' Collection bound to the multi-select panel; its summary text is computed on each read, not
    ''' stored.
    ''' </summary>
    Public Class MultiSelectList
        Inherits ObservableCollection(Of MultipleSelectItem)

        ReadOnly Property SelectedString() As String
            Get
                ' Counts the selected items on every read. With four items of which three are
                ' selected, the text is "3 items are selected". With none selected, it reports
                ' that all items are included.
                Dim SelectCount As Integer = 0
                For Each Item As MultipleSelectItem In Me.Items
                    If Item.IsSelected Then
                        SelectCount += 1
                    End If
                Next
                If SelectCount = 0 Then
                    Return "Results will include all items"
                ElseIf SelectCount = 1 Then
                    Return "1 item is selected"
                Else
                    Return SelectCount & " items are selected"
                End If
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Wraps one OptionItem with a selection flag that notifies bindings when the flag changes.
    ''' </summary>
    Public Class MultipleSelectItem
        Implements ComponentModel.INotifyPropertyChanged


        Private _IsSelected As Boolean
        Private _OptionItem As OptionItem
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged


        Property OptionItem() As OptionItem
            Get
                Return _OptionItem
            End Get
            Set(ByVal value As OptionItem)
                _OptionItem = value
            End Set
        End Property


        Property IsSelected() As Boolean
            Get
                Return _IsSelected
            End Get
            Set(ByVal Value As Boolean)
                _IsSelected = Value
                ' The event name must match the property name so that WPF bindings on IsSelected
                ' refresh. Changes to OptionItem are not announced.
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("IsSelected"))
            End Set
        End Property


        ReadOnly Property ShowGrouping() As Windows.Visibility
            Get
                ' Visible only when the option has a non-empty group text; Collapsed lets
                ' ungrouped options take no layout space.
                If Me.OptionItem.Group.Length > 0 Then
                    Return Windows.Visibility.Visible
                Else
                    Return Windows.Visibility.Collapsed
                End If
            End Get
        End Property


        Public Sub New(OptionItem As OptionItem, IsSelected As Boolean)
            Me.OptionItem = OptionItem
            ' Set through the property, so PropertyChanged is raised, although nothing is
            ' subscribed yet during construction.
            Me.IsSelected = IsSelected
        End Sub

    End Class

    Private InputControl As Control

    Private _Field As StartField

    Private MultipleSelectItems As New MultiSelectList


    Public Property Field As StartField
        Get
            Return _Field
        End Get
        Set(ByVal value As StartField)
            _Field = value
            lblName.Content = Field.DisplayName

            ' All three inputs are collapsed first, so only the one chosen below ends up visible.
            cboField.Visibility = Windows.Visibility.Collapsed
            txtField.Visibility = Windows.Visibility.Collapsed
            lstMultipleSelect.Visibility = Windows.Visibility.Collapsed
            If Field.DisplayType = StartField.ControlDisplayType.SingleSelect Then
                'Single Select Field, being combobox or free text area , depending on if Options exist
                If Field.Options IsNot Nothing AndAlso Field.Options.Count > 0 Then
                    'Combo Select
                    Me.InputControl = Me.cboField
                    ' The combo holds plain option names, which is why Value reads its Text rather
                    ' than an OptionItem.
                    For Each Item In Field.Options
                        cboField.Items.Add(Item.Name)
                    Next
                Else
                    'Text area
                    Me.InputControl = Me.txtField
                End If
            ElseIf Field.DisplayType = StartField.ControlDisplayType.MultiSelect Then
                'Multi Select Field, using SelectList
                For Each OptionItem As OptionItem In Field.Options
                    ' Each option starts selected when it is marked as the default.
                    MultipleSelectItems.Add(New MultipleSelectItem(OptionItem, OptionItem.IsDefault))
                Next
                ' Bindings inside the panel resolve against the same collection that the list
                ' shows as rows.
                Me.pnlMultiSelect.DataContext = MultipleSelectItems
                Me.lstMultipleSelect.ItemsSource = Me.MultipleSelectItems
                Me.InputControl = Me.lstMultipleSelect
            End If
            Me.InputControl.Visibility = Windows.Visibility.Visible
        End Set
    End Property


    ''' <summary>
    ''' Fixed sample of four items, three of them selected; each read builds new objects.
    ''' </summary>
    Public Property TestRecordManagers As List(Of MultipleSelectItem)
        Get
            Return New List(Of MultipleSelectItem) From {
            New MultipleSelectItem(New OptionItem("Test User 1"), True),
            New MultipleSelectItem(New OptionItem("Test User 2"), True),
            New MultipleSelectItem(New OptionItem("Test User 3"), False),
            New MultipleSelectItem(New OptionItem("Test User 4"), True)}
        End Get
        Set(value As List(Of MultipleSelectItem))

        End Set
    End Property


    Public Property Value() As Object
        Get
            ' Mirrors the branching in the Field setter, so each cast matches the control that
            ' setter chose.
            If Field.DisplayType = StartField.ControlDisplayType.SingleSelect Then
                If Field.Options IsNot Nothing AndAlso Field.Options.Count > 0 Then
                    Return CType(Me.InputControl, ComboBox).Text
                Else
                    Return CType(Me.InputControl, TextBox).Text
                End If
            ElseIf Field.DisplayType = StartField.ControlDisplayType.MultiSelect Then
                ' Returns the live collection rather than a copy, so callers see later clicks.
                Return Me.MultipleSelectItems
            End If
            ' Other display types yield an empty string.
            Return ""
        End Get
        Set(value As Object)
            ' Picks the control by ActDataType, not DisplayType. Date types set the combo, or the
            ' text box when no options exist. Character expects the text box. Any other type is ignored.
            Select Case Field.QueryField.ActDataType
                Case "smalldatetime", "Date"
                    If TypeOf Me.InputControl Is ComboBox Then
                        CType(Me.InputControl, ComboBox).SelectedValue = value
                    ElseIf TypeOf Me.InputControl Is TextBox Then
                        CType(Me.InputControl, TextBox).Text = value
                    End If
                Case "Character"
                    CType(Me.InputControl, TextBox).Text = value
            End Select
        End Set
    End Property


    Private Sub ListBox_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Flips the clicked row's item. The sender's DataContext is the MultipleSelectItem that
        ' the row was generated for.
        CType(CType(sender, ListBoxItem).DataContext, MultipleSelectItem).IsSelected = Not CType(CType(sender, ListBoxItem).DataContext, MultipleSelectItem).IsSelected
        ' MultiSelectList raises no change for SelectedString when an item flips. Clearing and
        ' restoring the DataContext forces the panel's bindings to read it again.
        Me.pnlMultiSelect.DataContext = Nothing
        Me.pnlMultiSelect.DataContext = Me.MultipleSelectItems
    End Sub


    Private Sub ToggleButton_Checked(sender As Object, e As RoutedEventArgs)
        Dim ToggleButton As Primitives.ToggleButton = sender
        ToggleButton.IsChecked = Not ToggleButton.IsChecked
    End Sub


End Class
