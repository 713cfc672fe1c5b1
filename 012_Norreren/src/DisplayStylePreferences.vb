' Shows a popup that lets the user choose a display style for a parent panel and edit that style's
' properties. On load it builds one radio button per plugin display type that the panel allows,
' and stores a style instance in each button's Tag. Checking a button assigns that style to the
' panel and shows the style's properties control. On closing, the panel refreshes its data if the
' properties control reports a change.
Imports Ascend.Windows.Forms

Public Class DisplayStylePreferences
  Inherits PopupForm

  Private _ParentPanel As BasePanel
  Private _PropertiesControl As BaseDisplayStyleProperties

  Public Sub New(ParentPanel As BasePanel)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    _ParentPanel = ParentPanel
    ' Add any initialization after the InitializeComponent() call.
    AllowClose = False
  End Sub

  Public ReadOnly Property ParentPanel() As BasePanel
    Get
      Return _ParentPanel
    End Get
  End Property

  Public ReadOnly Property PropertiesControl() As BaseDisplayStyleProperties
    Get
      Return _PropertiesControl
    End Get
  End Property

  ''' <summary>
  ''' Gives Nothing when the panel component's name contains "Query" anywhere, using a
  ''' case-sensitive match, and otherwise gives the panel's own component.
  ''' </summary>
  Private ReadOnly Property Component() As IDataComponent
    Get
      If Me.ParentPanel.Component.Name.IndexOf("Query") = -1 Then
        Return Me.ParentPanel.Component
      Else
        Return Nothing
      End If

    End Get
  End Property

  Private Sub QuickPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Dim iHeight As Integer = 17
    For Each displayType As System.Type In Globals.PluginController.DisplayTypes
      ' A new instance is made for each type only so that it can be asked whether it is allowed.
      ' It is kept only when the panel is not already using that style type.
      Dim ds As BaseDisplayStyle = CType(Activator.CreateInstance(displayType), BaseDisplayStyle)
      If ds.IsDisplayStyleAllowed(ParentPanel) Then
        Dim rb As New System.Windows.Forms.RadioButton()
        rb.Height = iHeight
        rb.Text = ds.StyleType
        ' The handler is attached before Checked is set below, so checking the current style on
        ' load already runs the handler and shows its properties control.
        AddHandler rb.CheckedChanged, AddressOf optDisplayType_CheckedChanged
        ' Styles are matched by their StyleType text. Reusing the panel's existing instance keeps
        ' its current settings instead of replacing them with defaults.
        If Me.ParentPanel IsNot Nothing AndAlso Me.ParentPanel.DisplayStyle IsNot Nothing AndAlso Me.ParentPanel.DisplayStyle.StyleType = rb.Text Then
          rb.Tag = Me.ParentPanel.DisplayStyle
          rb.Checked = True
        Else
          rb.Tag = ds
        End If
        Me.pnlDisplayStyles.Controls.Add(rb)
      End If
    Next
  End Sub

  Private Sub optDisplayType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Runs for both the button being unchecked and the one being checked. The unchecked one only
    ' clears the panel.
    pnlDisplayProperties.Controls.Clear()
    If sender IsNot Nothing AndAlso CType(sender, RadioButton).Checked AndAlso Me.ParentPanel IsNot Nothing Then
      Me.ParentPanel.DisplayStyle = sender.tag
      Dim ctl As Control = CType(sender.tag, BaseDisplayStyle).PropertiesControl
      _PropertiesControl = ctl
      If ctl IsNot Nothing Then
        pnlDisplayProperties.Controls.Add(ctl)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Detaches the properties control first. A refresh is requested only when that control reports a
  ''' change.
  ''' </summary>
  Private Sub QuickPreferences_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    Me.pnlDisplayProperties.Controls.Clear()
    If Me.PropertiesControl IsNot Nothing Then
      If Me.PropertiesControl.HasChanged Then
        Me.ParentPanel.BeginRefreshData(True)
      End If
    End If

  End Sub

  Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
    Me.Close()
  End Sub
End Class
