Imports System.Windows.Forms
''' <summary>
''' Settings page for the custom OLEDB list. The list has no settings, so it only shows a label.
''' </summary>
Public Class CustomOLEDBListPropertiesControl

  Inherits Norreren.BaseDisplayStyleProperties

  Private _Component As Norreren.IDataComponent

  Private _ParentControl As CustomOLEDBInfo

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

  Public Sub New(ByVal ParentControl As CustomOLEDBInfo, ByVal Component As IDataComponent)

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

  Public ReadOnly Property ParentControl() As CustomOLEDBInfo
    Get
      Return _ParentControl
    End Get
  End Property

  ''' <summary>
  ''' Despite the name, this handles this control's own Load event.
  ''' </summary>
  Private Sub ContactDetailsPropertiesControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

  End Sub

  Private Sub ContactDetailsPropertiesControl_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
    If Parent Is Nothing AndAlso Not ParentControl Is Nothing Then

    End If
  End Sub
End Class
