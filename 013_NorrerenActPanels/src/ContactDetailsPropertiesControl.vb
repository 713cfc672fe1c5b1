' Properties editor for a ContactDetails display style. On load it fills lstLayouts with the
' contact details layouts from ACTUI's layout designer and selects the entry that matches the
' owner's current layout name. When the editor is taken off its parent, it writes the selected
' name back to the owner, which reapplies the layout. The Component value is stored and exposed
' but not read here.
Imports System.Windows.Forms
Public Class ContactDetailsPropertiesControl

  Inherits Norreren.BaseDisplayStyleProperties

  Private _Component As Norreren.IDataComponent

  Private _ParentControl As ContactDetails

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

  Public Sub New(ByVal ParentControl As ContactDetails, ByVal Component As IDataComponent)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    _ParentControl = ParentControl
    _Component = Component

  End Sub

  Public Property Component() As Norreren.IDataComponent
    Get
      Return _Component
    End Get
    Set(ByVal value As Norreren.IDataComponent)
      _Component = value
    End Set
  End Property

  Public ReadOnly Property ParentControl() As ContactDetails
    Get
      Return _ParentControl
    End Get
  End Property

  Private Sub ContactDetailsPropertiesControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    Dim in_Layouts As Act.UI.LayoutDesigner.LayoutFileInfo() = ACTUI.UILayoutDesignerManager.GetAvailableLayouts(Act.UI.LayoutDesigner.LayoutType.ContactDetails)
    Dim in_LayoutName As String = ParentControl.LayoutName

    For Each _Layout As Act.UI.LayoutDesigner.LayoutFileInfo In in_Layouts
      ' Items.Add returns the new item's index, which is used to select the current layout; if
      ' names repeat, the last match stays selected.
      Dim _Index As Integer = lstLayouts.Items.Add(_Layout.layoutName)

      If _Layout.layoutName = in_LayoutName Then
        lstLayouts.SelectedIndex = _Index
      End If
    Next
  End Sub

  Private Sub ContactDetailsPropertiesControl_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
    ' A parent of Nothing marks the editor as closing. The choice is committed only then, only
    ' when an item is selected, and only when it differs from the owner's name.
    If Parent Is Nothing AndAlso Not ParentControl Is Nothing Then
      If lstLayouts.SelectedIndex >= 0 AndAlso Not ParentControl.LayoutName = lstLayouts.Text Then
        ParentControl.LayoutName = lstLayouts.Text
      End If
    End If
  End Sub
End Class
