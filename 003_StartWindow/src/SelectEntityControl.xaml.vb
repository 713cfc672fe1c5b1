' Lists the entities a search can start from and passes the user's choice to the enclosing
' StartControl. At run time it shows the controller's entities. In the designer it shows a fixed
' pair of sample entities instead.
Imports System.Windows.Controls.Primitives
Imports System.ComponentModel
Imports Norreren.Dashboard
Imports Act.Template
Imports Act.Backbone.Visualization
Imports System.Runtime.CompilerServices
Imports Act.Backbone

Partial Public Class SelectEntityControl

    ''' <summary>
    ''' Uses the same two-Grid walk to the StartControl as the search field list, so the control
    ''' must be nested the same way.
    ''' </summary>
    Private ReadOnly Property StartControl As StartControl
        Get
            Return CType(CType(Me.Parent, System.Windows.Controls.Grid).Parent, System.Windows.Controls.Grid).Parent
        End Get
    End Property

    ''' <summary>
    ''' Design-time sample that builds a new Contact entity and a new History entity on every read.
    ''' </summary>
    Public Property Entities As List(Of GeneralStartEntity)
        Get
            Dim EntityList As New List(Of GeneralStartEntity)
            Dim Contacts As New GeneralStartEntity("Contact", Nothing, Nothing)
            Dim Histories As New GeneralStartEntity("History", Nothing, Nothing)
            EntityList.Add(Contacts)
            EntityList.Add(Histories)

            Return EntityList
        End Get
        Set(value As List(Of GeneralStartEntity))

        End Set
    End Property

    Private Sub StartControl_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If Not DesignerProperties.GetIsInDesignMode(New DependencyObject) Then
            Me.lstEntities.ItemsSource = Me.StartControl.Controller.Entities
        Else
            Me.lstEntities.ItemsSource = Me.Entities
        End If

    End Sub


    Private Sub lstEntities_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        ' Ignores pure deselection events, and only the first newly selected entity is passed on.
        If e.AddedItems.Count <> 0 Then
            ' Animate the open of the lookup panel and pass the control to it.
            Me.StartControl.pnlLookup.Visibility = Windows.Visibility.Visible
            ' Zero opacity keeps the now visible lookup panel unseen until something raises its
            ' opacity.
            Me.StartControl.pnlLookup.Opacity = 0
            Me.StartControl.pnlTopEntities.Visibility = Windows.Visibility.Collapsed
            Me.StartControl.SearchEntitySelected(e.AddedItems.Item(0))
        End If
    End Sub

End Class
