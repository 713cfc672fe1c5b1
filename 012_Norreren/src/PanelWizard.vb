' A wizard dialog that builds or edits a dashboard panel in three steps: pick a data component,
' pick a display style, then settle the title. Navigation always goes through ChangeTab, which
' applies the choices of the page being left and then moves the tab control. Moving the tab
' control raises TabControl_SelectedIndexChanged, which fills the newly shown page from the plugin
' controller's component and display types. All choices are written straight onto the Panel
' property, which must be set before the form loads. Explorer bar items carry ComponentNamePair
' tags, so a component that offers several named variants appears once per variant.
Imports EVTAVIK.Dash.Common
Imports System.Collections
Imports System.Collections.Generic
Imports System.Windows.Forms

Public Class PanelWizard
	Inherits BaseDialog

	''' <summary>
	''' Matched against a radio button's Text in optComponent_CheckedChanged to show the description
	''' of the "no data source" choice.
	''' </summary>
	Private Const OTHERTEXT As String = "Other-(Contact Details/Calendar)"

	Private optComponents As New ArrayList
	Private _Panel As BasePanel
	''' <summary>
	''' Shown when moving to the title page and hidden at the start of every tab change; it is
	''' disposed and released when the form closes.
	''' </summary>
	Private LoadingProgress As New LoadingProgress
	''' <summary>
	''' Orders ComponentNamePair objects by Name using VB string operators, so the ordering follows
	''' the file's Option Compare setting.
	''' </summary>
	Public Class CompareComponentNamePair
		Implements IComparer

      Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
			' Cast the objects to be compared to ComponentNamePair objects.
         Dim _firstComponent As ComponentNamePair = CType(x, ComponentNamePair)
         Dim _secondComponent As ComponentNamePair = CType(y, ComponentNamePair)

         ' Compare value of _firstComponent to _secondComponent
         If _firstComponent.Name > _secondComponent.Name Then Return 1
         If _firstComponent.Name < _secondComponent.Name Then Return -1
         If _firstComponent.Name = _secondComponent.Name Then Return 0
      End Function

   End Class
   ''' <summary>
   ''' One entry in the component list. Name is either the component's own Name or one of its
   ''' MultiNames, and IsMulti records which. Several pairs can share one Component instance.
   ''' </summary>
   Private Class ComponentNamePair
      Public Component As IDataComponent
      Public Name As String
      Public IsMulti As Boolean
   End Class

   Public Sub New()
      ' This call is required by the Windows Form Designer.
      InitializeComponent()


      ' Add any initialization after the InitializeComponent() call.

   End Sub

   ''' <summary>
   ''' Must be set before the form loads, because Load reads Panel.HostDashboard. ChangeTab may
   ''' replace it with a new panel, so callers should read it back after the dialog closes.
   ''' </summary>
   Public Property Panel() As BasePanel
      Get
         Return Me._Panel
      End Get
      Set(ByVal value As BasePanel)
         Me._Panel = value
      End Set
   End Property

   ''' <summary>
   ''' Fills the page that has just become visible: index 1 lists the data components, 2 lists the
   ''' display styles, and 3 defaults the title.
   ''' </summary>
   Private Sub TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl.SelectedIndexChanged
      LoadingProgress.Hide()
      Dim buttonHeight As Int32 = 17
      Select Case TabControl.SelectedIndex
         Case 1
				'Now load the possible components we can use as data sources
				lstComponents.Groups.Clear()
				Dim Groups As New ArrayList
				Dim Items As New Hashtable
				' Each component type is instantiated fresh each time this page is shown. Types
				' whose constructor or cast fails are logged and skipped.
				For Each comp As Type In Globals.PluginController.Components
					Try
						Dim dComp As IDataComponent = CType(Activator.CreateInstance(comp), IDataComponent)

						If dComp.IsAllowed AndAlso Not dComp.IsDepricated Then
							'If the dComp is in a group not yet added, add the group
                     If Not Items.ContainsKey(dComp.DisplayGroup) Then
                        Items.Add(dComp.DisplayGroup, New ArrayList)
                        Groups.Add(dComp.DisplayGroup)
                     End If
                     ' A component with MultiNames becomes one pair per name, all pointing at the
                     ' same dComp instance. For example, two names give two items in its group.
                     If Not dComp.MultiNames Is Nothing AndAlso dComp.MultiNames.Count > 0 Then
                        For Each n As NameDescriptionPair In dComp.MultiNames
                           Dim p As New ComponentNamePair
                           p.Component = dComp
                           p.Name = n.Name
                           p.IsMulti = True
                           CType(Items.Item(dComp.DisplayGroup), ArrayList).Add(p)
                        Next
                     Else
                        Dim p As New ComponentNamePair
                        p.Component = dComp
                        p.Name = dComp.Name
                        p.IsMulti = False
                        CType(Items.Item(dComp.DisplayGroup), ArrayList).Add(p)
                     End If
						End If
					Catch ex As Exception
						Logging.WriteToLog("There was a problem.  " & ex.ToString, Logging.DiagnosticLevel.InfoLog, Nothing)
					End Try
				Next
				Logging.WriteToLog("Found " & Groups.Count & " groups", Logging.DiagnosticLevel.InfoLog, Nothing)
				' Groups are sorted alphabetically, but the items inside a group keep the order in
				' which the plugin controller lists them.
				Groups.Sort()
				For Each Group As String In Groups
					Dim SelectedGroup As Boolean = False
					Dim Curgroup As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
					Curgroup.Text = Group
					Curgroup.Key = Group
					lstComponents.Groups.Add(Curgroup)

					For Each Item As ComponentNamePair In CType(Items.Item(Group), ArrayList)
						'We now have a specific component we can add to the group
						Dim curItem As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
						curItem.Text = Item.Name
						curItem.Tag = Item
						curItem.Settings.AppearancesSmall.CheckedAppearance.BackColor = SystemColors.GradientInactiveCaption
						Curgroup.Items.Add(curItem)
						'If this is the component of the active panel, make it active and ensure the group is expanded
						If Item.IsMulti Then
							If Not Panel Is Nothing _
								 AndAlso Not Panel.Component Is Nothing _
								 AndAlso Panel.Component.Name = Item.Component.Name _
								 AndAlso (Panel.Component.SelectedMultiName Is Nothing OrElse (Not Panel.Component.SelectedMultiName Is Nothing AndAlso Panel.Component.SelectedMultiName.Name = Item.Name)) Then
								curItem.Active = True
								SelectedGroup = True
							End If
						Else
							' A single entry is also checked and made the ActiveItem, so
							' GetSelectedComponent returns it even if the user never clicks.
							If Not Panel Is Nothing _
							 AndAlso Not Panel.Component Is Nothing _
							 AndAlso Panel.Component.Name = Item.Name Then
								curItem.Active = True
								curItem.Checked = True
								lstComponents.ActiveItem = curItem
								SelectedGroup = True
							End If
						End If
					Next
					' Only the group that holds the panel's current component starts expanded.
					Curgroup.Expanded = SelectedGroup
				Next

			Case 2
				' Next stays disabled until a style is checked, either preselected below or later
				' through optDisplayType_CheckedChanged.
				btnNext.Enabled = False
            ' Handlers are detached before the old buttons are disposed. Disposing a control
            ' removes it from the collection, which is what ends the loop.
            ClearDisplayStyles()
            Do While pnlDisplayTypes.Controls.Count > 0
                pnlDisplayTypes.Controls(0).Dispose()
            Loop
            pnlDisplayTypes.Controls.Clear()
            For Each displayType As Type In Globals.PluginController.DisplayTypes
                Dim displayStyle As BaseDisplayStyle = CType(Activator.CreateInstance(displayType), BaseDisplayStyle)

                If displayStyle.IsDisplayStyleAllowed(Me.Panel) Then
                    Dim newButton As New RadioButton()
                    newButton.Height = buttonHeight
                    newButton.Text = displayStyle.StyleType
                    AddHandler newButton.CheckedChanged, AddressOf optDisplayType_CheckedChanged
                    ' If the panel already uses a style with the same StyleType, that existing
                    ' instance becomes the tag, so its configured settings survive. Otherwise the
                    ' fresh instance is used.
                    If Not Me.Panel Is Nothing AndAlso Not Me.Panel.DisplayStyle Is Nothing AndAlso Me.Panel.DisplayStyle.StyleType = newButton.Text Then
                        newButton.Tag = Me.Panel.DisplayStyle
                        newButton.Checked = True
                        btnNext.Enabled = True
                    Else
                        newButton.Tag = displayStyle
                    End If
                    pnlDisplayTypes.Controls.Add(newButton)
                End If
            Next
            ' Shows the properties of whichever button is now checked. Passing Nothing when no
            ' button is checked only clears the properties area.
            optDisplayType_CheckedChanged(Me.GetSelectedDisplayStyle, Nothing)
         Case 3
            ' The title is defaulted only when it is empty. For example, component "Sales" with
            ' style "Chart" gives "Sales Chart".
            If Me.Panel.Title = "" Then
               If Not Me.Panel.Component Is Nothing AndAlso Not Me.Panel.DisplayStyle Is Nothing Then
                  Me.Panel.Title = Me.Panel.Component.Name & " " & Me.Panel.DisplayStyle.StyleType
               ElseIf Not Me.Panel.Component Is Nothing Then
                  Me.Panel.Title = Me.Panel.Component.Name
               ElseIf Not Me.Panel.DisplayStyle Is Nothing Then
                  Me.Panel.Title = Me.Panel.DisplayStyle.StyleType
               End If
            End If

            Me.btnOK.Enabled = True
      End Select
   End Sub

   ''' <summary>
   ''' Detaches optComponent_CheckedChanged from every radio button in pnlComponents.
   ''' </summary>
   Private Sub ClearComponentButtons()
      For Each RadBut As RadioButton In pnlComponents.Controls
         RemoveHandler RadBut.CheckedChanged, AddressOf optComponent_CheckedChanged
      Next
   End Sub
   Private Sub ClearDisplayStyles()
      For Each RadBut As RadioButton In pnlDisplayTypes.Controls
         RemoveHandler RadBut.CheckedChanged, AddressOf optDisplayType_CheckedChanged
      Next
   End Sub

   ''' <summary>
   ''' Does the work tied to the target page, then moves there unless cancelTab was set. CurrentPage
   ''' is not read.
   ''' </summary>
   Private Sub ChangeTab(ByVal CurrentPage As String, ByVal NewPageIndex As Integer)
      Dim cancelTab As Boolean = False
      Select Case NewPageIndex
         Case 2
            ' Moving to the display page requires an active item in the component list.
            If Not Me.GetSelectedComponent Is Nothing Then
					Dim Component As IDataComponent = Me.GetSelectedComponent.Component
					' Records the chosen variant on the component instance that the item's pair
					' shares.
					If Not Component Is Nothing AndAlso Not Component.MultiNames Is Nothing Then
						For Each Name As NameDescriptionPair In Component.MultiNames
							If Name.Name = Me.GetSelectedComponent.Name Then
								Component.SelectedMultiName = Name
							End If
						Next
					End If
					' A real panel is created only when there is none or it is a BlankPanel. Its
					' type comes from the component's PanelType, or "ACT Panel" when there is no
					' component.
					If _Panel Is Nothing OrElse _Panel.GetType Is GetType(BlankPanel) Then
						If Not Component Is Nothing Then
							_Panel = PanelFactory.CreateNewPanel(Globals.PluginController.GetPanelType(Component.PanelType))
						Else
							_Panel = PanelFactory.CreateNewPanel(Globals.PluginController.GetPanelType("ACT Panel"))
						End If
					End If
					' Compared before the new component is assigned; a selection of the same type
					' and multi-name as the panel's component keeps the panel's instance; when the
					' component changes, the old display style is cleared because it belonged to
					' the previous component.
					Dim SelectedComponent As IDataComponent = Me.GetSelectedComponent.Component
					Dim ResetDisplay As Boolean = Not Me.Panel.Component Is SelectedComponent
					' For example, if the panel holds a component of type X with multi name "A"
					' and the user picks X/"A" again from the newly created list instance, the
					' panel keeps its own instance and its display style.
					If ResetDisplay AndAlso Not Me.Panel.Component Is Nothing AndAlso Not SelectedComponent Is Nothing _
						 AndAlso Me.Panel.Component.GetType Is SelectedComponent.GetType _
						 AndAlso GetMultiNameText(Me.Panel.Component) = GetMultiNameText(SelectedComponent) Then
						ResetDisplay = False
						SelectedComponent = Me.Panel.Component
					End If
					Me.Panel.Component = SelectedComponent
               If Not Me.Panel.Component Is Nothing AndAlso Not Me.Panel.Component.PropertiesForm Is Nothing Then
                  Me.Panel.Component.PropertiesForm.StartPosition = FormStartPosition.CenterParent
                  Me.Panel.Component.PropertiesForm.TopMost = True
                  ' If the properties form does not return OK, the wizard stays on the component
                  ' page, although Panel.Component has already been replaced by then.
                  If Me.Panel.Component.PropertiesForm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                     cancelTab = True
                  End If
               End If
					'If the component changed, reset the display
					If ResetDisplay Then
						Me.Panel.DisplayStyle = Nothing
					End If
            Else
               cancelTab = True
               MsgBox("You must select a component!", MsgBoxStyle.Exclamation)
            End If
         Case 3
            Me.LoadingProgress.Show()
            Me.pnlDisplayProperties.Controls.Clear()
         Case 1
         Case 4
      End Select
      If Not cancelTab Then
         ' Next is disabled on the last page and Previous on the first page.
         If NewPageIndex = Me.TabControl.TabPages.Count - 1 Then
            Me.btnNext.Enabled = False
         Else
            Me.btnNext.Enabled = True
         End If
         If NewPageIndex = 0 Then
            Me.btnPrevious.Enabled = False
         Else
            Me.btnPrevious.Enabled = True
         End If
         ' Setting SelectedIndex raises SelectedIndexChanged, which fills the target page. If the
         ' index does not change, no page is refilled.
         Me.TabControl.SelectedIndex = NewPageIndex
      End If
   End Sub
	''' <summary>
	''' Returns the pair tagged on the explorer bar's active item, or Nothing when no item is
	''' active.
	''' </summary>
	Private Function GetSelectedComponent() As ComponentNamePair
		If Not Me.lstComponents.ActiveItem Is Nothing Then
			Return CType(Me.lstComponents.ActiveItem.Tag, ComponentNamePair)
		Else
			Return Nothing
		End If
	End Function
	''' <summary>
	''' Returns Nothing when no variant is selected, so two components that both lack a selection
	''' compare as equal in ChangeTab.
	''' </summary>
	Private Function GetMultiNameText(ByVal Component As IDataComponent) As String
		If Component.SelectedMultiName Is Nothing Then Return Nothing
		Return Component.SelectedMultiName.Name
	End Function
	''' <summary>
	''' Returns the first checked display-style button, or Nothing.
	''' </summary>
	Private Function GetSelectedDisplayStyle() As RadioButton
		For Each curtype As RadioButton In Me.pnlDisplayTypes.Controls
			If curtype.Checked Then Return curtype
		Next
		Return Nothing
	End Function

	Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
		' The move past the last page is blocked by ChangeTab disabling Next there.
		If Me.TabControl.SelectedIndex < Me.TabControl.TabPages.Count Then
			Me.ChangeTab(Me.TabControl.SelectedTab.Text, Me.TabControl.SelectedIndex + 1)
		End If
	End Sub

	Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
		If Me.TabControl.SelectedIndex > 0 Then
			Me.ChangeTab(Me.TabControl.SelectedTab.Text, Me.TabControl.SelectedIndex - 1)
		End If
	End Sub

	''' <summary>
	''' Updates the description for the checked radio button. Any exception simply blanks the
	''' description.
	''' </summary>
	Private Sub optComponent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Try
			If CType(sender, RadioButton).Checked Then
				Dim curRadioButton As Control = CType(sender, Control)
				If curRadioButton.Text = OTHERTEXT Then
					Me.txtComponentDescription.Text = "This option allows you to move on to a display type without selecting any " & _
						 "particular data source.  This may be useful if you will be showing information from " & _
						 "another panel, or if the display does not require a specific query."
				ElseIf Not curRadioButton.Tag Is Nothing Then
					Dim Component As IDataComponent = Me.GetSelectedComponent.Component
					If Not Component.MultiNames Is Nothing AndAlso Component.MultiNames.Count > 0 Then
						For Each Name As NameDescriptionPair In Component.MultiNames
							If Name.Name = Me.GetSelectedComponent.Name Then
								Component.SelectedMultiName = Name
								Me.txtComponentDescription.Text = Name.Description
							End If
						Next
					Else
						Me.txtComponentDescription.Text = CType(curRadioButton.Tag, IDataComponent).Description
					End If
				End If
			End If
		Catch ex As Exception
			Me.txtComponentDescription.Text = ""
		End Try
	End Sub

	''' <summary>
	''' Called for both the button being unchecked and the one being checked, and also directly with
	''' Nothing. Only a checked sender with a panel present changes anything.
	''' </summary>
	Private Sub optDisplayType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      'Show the new properties
      Me.pnlDisplayProperties.Controls.Clear()
      If Not sender Is Nothing AndAlso CType(sender, RadioButton).Checked AndAlso Not Me.Panel Is Nothing Then
         ' sender is late-bound here. The style instance stored in the tag becomes the panel's
         ' style, so edits in its properties control act on that same instance.
         Me.Panel.DisplayStyle = sender.tag
         Dim newPanel As Control = CType(sender.tag, BaseDisplayStyle).PropertiesControl
         If Not newPanel Is Nothing Then
            newPanel.Top = 0
            newPanel.Left = 0
            pnlDisplayProperties.Controls.Add(newPanel)
         End If
         Me.btnNext.Enabled = True
      End If
   End Sub

   Private Sub PanelWizard_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      LoadingProgress.Hide()
      LoadingProgress.Dispose()
      LoadingProgress = Nothing
   End Sub

   Private Sub PanelWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
      'Set the tabControl as if the tab area is not there...sorta
      TabControl.Top = -21
      Me.Height = Me.Height - 21
      'Set the welcome and finish screens
      Me.rtbWelcome.Rtf = My.Resources.PanelWizardWelcome
      Me.rtbFinish.Rtf = My.Resources.PanelWizardFinish
      Me.chkShowWelcome.Checked = Me.Panel.HostDashboard.ParentDashboard.ShowPanelWizardWelcome
      ' When the welcome page is turned off, the wizard goes straight to the component page
      ' through the normal ChangeTab path.
      If Me.chkShowWelcome.Checked = False Then Me.ChangeTab("Welcome", 1)

   End Sub

   Private Sub chkShowWelcome_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowWelcome.CheckedChanged
      ' The preference is written back to the parent dashboard as soon as the box changes.
      Me.Panel.HostDashboard.ParentDashboard.ShowPanelWizardWelcome = Me.chkShowWelcome.Checked
   End Sub

	Private Sub lstComponents_ActiveItemChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles lstComponents.ActiveItemChanged
		' Updates the description as the active item changes. For variant entries, the matching
		' name is also stored as the component's SelectedMultiName.
		Dim component As IDataComponent = CType(e.Item.Tag, ComponentNamePair).Component
		If Not component.MultiNames Is Nothing AndAlso component.MultiNames.Count > 0 Then
			For Each Name As NameDescriptionPair In component.MultiNames
				If Name.Name = Me.GetSelectedComponent.Name Then
					component.SelectedMultiName = Name
					Me.txtComponentDescription.Text = Name.Description
				End If
			Next
		Else
			Me.txtComponentDescription.Text = component.Description
		End If
	End Sub

	Private Sub lstComponents_ItemDoubleClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles lstComponents.ItemDoubleClick
		' A double-click acts exactly like pressing Next, including the component check and the
		' properties form.
		If Not Me.lstComponents.ActiveItem Is Nothing Then
			Me.btnNext_Click(Nothing, Nothing)
		End If
	End Sub

End Class
