' Hosts an Act! data component in a dashboard panel and draws it through a display style. Setting
' Component rebuilds the user and group header buttons. RefreshData stores the component's
' Components collection in Data, and RefreshDisplay later hands that collection to the current
' style and writes the date-range header. When a saved panel is restored from XML, the Component
' element's Type attribute picks a component class, falling back to plugin types, and the
' DisplayStyle element's child name picks a style class. The header buttons open the user, group,
' quick-preference and date dialogs, and the user and group dialogs write their choice back to the
' component and start a new refresh.
Imports act.shared
Imports Act.Framework
Imports act.ui


Public Class ACTPanel
    Inherits BasePanel

    ''' <summary>
    ''' The default list is assigned through the DisplayStyle setter, so it is kept only if it
    ''' reports itself allowed for this panel.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.DisplayStyle = New UltraList
    End Sub

#Region " Implementation of BasePanel "

    Public ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            ' CType on a component that is not an ACTEntityComponent throws an
            ' InvalidCastException, and a Nothing component gives a NullReferenceException.
            Return CType(Me.Component, ACTEntityComponent).ComponentType
        End Get
    End Property
    Public Overrides Property Component() As IDataComponent
        Get
            Return MyBase.Component
        End Get
        Set(ByVal Value As IDataComponent)
            ' The base value is stored first, because the checks below read it back through
            ' Me.Component.
            MyBase.Component = Value

            ACTComponentController.ClearCache()

            ' Both buttons are removed before any are added, so replacing the component neither
            ' leaves stale buttons nor adds them twice.
            Me.RemoveHeaderButton("SelectUser", AddressOf Me.DisplaySelectUser_Click)
            Me.RemoveHeaderButton("SelectGroup", AddressOf Me.DisplaySelectGroup_Click)

            If Me.Component IsNot Nothing Then
                ' The buttons are offered only when the name contains none of the four words,
                ' compared case-sensitively; for example, a name containing "Query" gets neither
                ' button.
                If Me.Component.Name.IndexOf("Query") = -1 AndAlso Me.Component.Name.IndexOf("User") = -1 AndAlso Me.Component.Name.IndexOf("Sync") = -1 AndAlso Me.Component.Name.IndexOf("Company") = -1 Then
                    'Add a select user button for components that rely on it being there
                    If CType(Component, BaseACTComponent).ShowSelectUserButton AndAlso Globals.IsManagerEdition Then
                        Me.AddButtonToHeader("SelectUser", "Choose which Act! users' data should be included in this panel.", My.Resources.SelectUser, AddressOf Me.DisplaySelectUser_Click, My.Resources.HelperPopupUserImage, My.Resources.HelperPopupUser)
                    End If

                    ' Unlike the user button, the group button does not depend on the manager
                    ' edition.
                    If CType(Component, BaseACTComponent).ShowSelectGroupButton Then
                        Me.AddButtonToHeader("SelectGroup", "Filters the current panel by an Act! group.", My.Resources.SelectGroup, AddressOf Me.DisplaySelectGroup_Click, My.Resources.HelperPopupGroupImage, My.Resources.HelperPopupGroup)
                    End If
                End If
            End If
        End Set
    End Property
    Public Overrides Property DisplayStyle() As BaseDisplayStyle
        Get
            Return MyBase.DisplayStyle
        End Get
        Set(ByVal Value As BaseDisplayStyle)
            ' Nothing and refused styles are ignored, so the previous style stays;
            ' SetAndDeserializeDisplayStyle detects a refusal by this.
            If Value IsNot Nothing AndAlso Value.IsDisplayStyleAllowed(Me) Then MyBase.DisplayStyle = Value
        End Set
    End Property
    Protected Overrides Sub Component_RefreshDataBegin(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Shown while the component reports a refresh in progress and cleared in
        ' Component_RefreshDataComplete.
        MyBase.StatusText = "Retrieving Data From Act!"
    End Sub
    Protected Overrides Sub Component_RefreshDataComplete(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.StatusText = ""
    End Sub

    ''' <summary>
    ''' Holds the collection that RefreshData reads and RefreshDisplay passes on; it is Nothing
    ''' until the first refresh with a component.
    ''' </summary>
    Private _Data As System.Collections.ICollection
    Public ReadOnly Property Data() As System.Collections.ICollection
        Get
            Return _Data
        End Get
    End Property
    Private Sub SetData(ByVal Data As System.Collections.ICollection)
        _Data = Data
    End Sub

    Public Shared ReadOnly Property PanelName() As String
        Get
            Return "ACT Panel"
        End Get
    End Property
    Public Shared Function LoadCondition() As Boolean
        If Globals.IsVersionAllowed Then Return True Else Return False
    End Function

    Protected Overrides Sub SerializeDisplayStyle(ByVal xw As System.Xml.XmlWriter)
        ' The base output is written before the style's own, and DeserializeDisplayStyle reads in
        ' the same order.
        Call MyBase.SerializeDisplayStyle(xw)
        Me.DisplayStyle.Serialize(xw)
    End Sub
    Protected Overrides Sub DeserializeDisplayStyle(ByVal reader As System.Xml.XmlReader)
        Call MyBase.DeserializeDisplayStyle(reader)

        ' Advances one node per pass and handles each element by name; the loop stops at the
        ' DisplayStyle end tag, or when the reader rests on an empty element.
        Do
            If Not reader.IsEmptyElement Then
                reader.Read()
                If reader.NodeType = Xml.XmlNodeType.Element Then

                    Select Case reader.LocalName
                        Case "KPI"
                            SetAndDeserializeDisplayStyle(New UltraKPIControl, reader)

                        ' "List" and "UltraList" both restore the same Act! list style.
                        Case "List"
                            SetAndDeserializeDisplayStyle(New ACTUltraListControl, reader)

                        Case "UltraList"
                            SetAndDeserializeDisplayStyle(New ACTUltraListControl, reader)

                        Case "CustomOLEDBList"
                            SetAndDeserializeDisplayStyle(New CustomOLEDBListControl, reader)

                        Case "Graph"
                            SetAndDeserializeDisplayStyle(New ACTGraphControl, reader)

                        Case "ContactDetails"
                            ' Contact details and calendar styles are only built when the Act! UI
                            ' object is present; otherwise no style is created for the element.
                            If Globals.ACTUI Is Nothing Then Exit Select
                            SetAndDeserializeDisplayStyle(New ContactDetails(True), reader)

                        Case "Calendar"
                            If Globals.ACTUI Is Nothing Then Exit Select
                            SetAndDeserializeDisplayStyle(New Calendar, reader)

                        Case "UpdateDBDates"
                            ' This style is assigned without reading any saved settings from the
                            ' element.
                            Me.DisplayStyle = New UpdateDBDates

                        Case "AQKPIList"
                            SetAndDeserializeDisplayStyle(New UltraACTAQKPI, reader)

                    End Select
                End If
            End If

            If reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "DisplayStyle" Then Exit Do
        Loop While Not reader.IsEmptyElement
    End Sub
    ''' <summary>
    ''' Assignment goes through the DisplayStyle setter so its allowance check applies, and the
    ''' identity test shows whether the style was kept.
    ''' </summary>
    Private Sub SetAndDeserializeDisplayStyle(ByVal style As BaseDisplayStyle, ByVal reader As System.Xml.XmlReader)
        Me.DisplayStyle = style
        ' A refused style is not kept, so its element is skipped and the reader stays in step.
        If Me.DisplayStyle Is style Then style.Deserialize(reader) Else reader.Skip()
    End Sub
    Protected Overrides Sub SerializeComponent(ByVal xw As System.Xml.XmlWriter)
        Call MyBase.SerializeComponent(xw)
        ' Written after the base output, matching the read order in DeserializeComponent.
        Me.Component.Serialize(xw)
    End Sub
    Protected Overrides Sub DeserializeComponent(ByVal reader As System.Xml.XmlReader)
        Call MyBase.DeserializeComponent(reader)

        ' An empty Component element has no children, and reading past it would run into the
        ' following content.
        If reader.IsEmptyElement Then Return

        ' Reads node by node until the Component end tag, handling only ACTComponent elements.
        Do
            reader.Read()
            If reader.NodeType = Xml.XmlNodeType.Element Then
                Dim nodeName As String = reader.LocalName

                Select Case nodeName
                    Case "ACTComponent"
                        '**************************************************************************
                        '**  Description: Reads the Act! component type and creates an instance of 
                        '**               the component for it.
                        '**************************************************************************
                        Try
                            ' A failed conversion or a failed creation is caught below and logged,
                            ' and Component keeps whatever value it already had.
                            Dim typeValue As Globals.ComponentTypes = CType(reader("Type"), Globals.ComponentTypes)
                            Select Case typeValue
                                Case Globals.ComponentTypes.Activity
                                    Me.Component = Activator.CreateInstance(GetType(ActivityInfo))
                                Case Globals.ComponentTypes.Company
                                    Me.Component = Activator.CreateInstance(GetType(CompanyInfo))
                                Case Globals.ComponentTypes.Contact
                                    Me.Component = Activator.CreateInstance(GetType(ContactByGroupInfo))
                                Case Globals.ComponentTypes.History
                                    Me.Component = Activator.CreateInstance(GetType(HistoryInfo))
                                Case Globals.ComponentTypes.Note
                                    Me.Component = Activator.CreateInstance(GetType(NoteInfo))
                                Case Globals.ComponentTypes.Opportunity
                                    Me.Component = Activator.CreateInstance(GetType(OpportunityInfo))
                                Case Globals.ComponentTypes.Product
                                    Me.Component = Activator.CreateInstance(GetType(ProductInfo))
                                Case Globals.ComponentTypes.ContactQuery
                                    Me.Component = Activator.CreateInstance(GetType(ContactQueryInfo))
                                Case Globals.ComponentTypes.ContactAdvancedQuery
                                    Me.Component = Activator.CreateInstance(GetType(ContactAdvancedQuery))
                                Case Globals.ComponentTypes.OpportunityQuery
                                    Me.Component = Activator.CreateInstance(GetType(OpportunityQueryInfo))
                                Case Globals.ComponentTypes.User
                                    Me.Component = Activator.CreateInstance(GetType(UserInfo))
                                Case Globals.ComponentTypes.Sync
                                    Me.Component = Activator.CreateInstance(GetType(SyncInfo))
                                Case Globals.ComponentTypes.CustomOLEDBQuery
                                    Me.Component = Activator.CreateInstance(GetType(CustomOLEDBInfo))

                                Case Else
                                    ' Unknown types are looked up among plugin types; each plugin
                                    ' is instantiated to test it, and when several match, the last
                                    ' one assigned wins.
                                    Dim types As System.Collections.ArrayList = Globals.PluginController.GetComponentTypes
                                    For Each pluginType As Type In types
                                        Dim obj As Object = Activator.CreateInstance(pluginType)
                                        ' obj.ComponentType is resolved late-bound, since obj is
                                        ' typed Object.
                                        If obj.GetType.GetInterface("IACTDataComponent") IsNot Nothing AndAlso obj.ComponentType = typeValue AndAlso CType(obj, IDataComponent).IsAllowed Then
                                            ' A fresh instance is assigned rather than the test
                                            ' object, and each assignment runs the Component
                                            ' setter again.
                                            Me.Component = Activator.CreateInstance(pluginType)
                                        End If
                                    Next
                            End Select
                        Catch ex As Exception
                            WriteToLog("There was a problem deserializing the component while creating instance.", , ex)
                        End Try

                        ' Kept in its own Try so that a failure inside the component's Deserialize
                        ' is logged separately, and the component stays assigned.
                        Try
                            If Me.Component IsNot Nothing Then Me.Component.Deserialize(reader)
                        Catch ex As Exception
                            WriteToLog("There was a problem internal deserializing the component.", , ex)
                        End Try
                End Select
            End If
        Loop Until reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "Component"
    End Sub

    Protected Overrides Sub RefreshData()
        ' Without a component, Data keeps its previous value.
        If Me.Component Is Nothing Then Return

        ' The controller cache is cleared before Components is read, just as it is when the
        ' component is replaced.
        ACTComponentController.ClearCache()
        SetData(Me.Component.Components)
    End Sub
    ''' <summary>
    ''' Writes the right header text and then has the style draw Data, which may still be Nothing if
    ''' no refresh has run.
    ''' </summary>
    Protected Overrides Sub RefreshDisplay()
        MyBase.RefreshDisplay()

        If Me.DisplayStyle Is Nothing Then Return

        If Me.Component IsNot Nothing Then
            If CType(Me.Component, BaseACTComponent).UsesDateFields Then
                ' IsInstanceOfType also accepts subclasses of ACTEntityComponent.
                If GetType(ACTEntityComponent).IsInstanceOfType(Me.Component) Then
                    Dim dtFrom As Date = CType(Me.Component, ACTEntityComponent).DateFrom
                    Dim dtTo As Date = CType(Me.Component, ACTEntityComponent).DateTo
                    ' The header shows the from date and the to date in short-date form, separated
                    ' by " - ".
                    Me.RightHeaderText = dtFrom.ToShortDateString & " - " & dtTo.ToShortDateString
                Else
                    ' Four spaces keep the header area filled when there is no range to show.
                    Me.RightHeaderText = ("    ")
                End If
            Else
                Me.RightHeaderText = "    "
            End If
        End If

        Me.DisplayStyle.RefreshDisplay(Me.Data)
    End Sub

    Private Sub ACTListControl_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        ' Removed before it is added, so re-parenting the panel does not stack duplicate buttons.
        Me.RemoveHeaderButton("QuickPreferences", AddressOf Me.DisplayQuickPreferences_Click)
        Me.AddButtonToHeader("QuickPreferences", "Modify the current way that your data is being displayed on the screen.", My.Resources.LcdMonitor, AddressOf Me.DisplayQuickPreferences_Click, My.Resources.HelperPopupDisplayPropertiesImage, My.Resources.HelperPopupDisplayProperties)
    End Sub
    Private Sub DisplayQuickPreferences_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The preferences form is shown without blocking, placed 20 pixels up and left of the
        ' cursor.
        Dim frm As New DisplayStylePreferences(Me)
        frm.StartPosition = FormStartPosition.Manual
        frm.Left = Cursor.Position.X - 20
        frm.Top = Cursor.Position.Y - 20
        frm.Show()
    End Sub
    ''' <summary>
    ''' Any failure, such as a component that is not an ACTEntityComponent, ends in the "not
    ''' available" message; a refresh starts only when the dialog returns OK.
    ''' </summary>
    Private Sub DisplaySelectUser_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim up As New UserPreferences(Me.DisplayStyle, CType(Me.Component, ACTEntityComponent).UserNames)
            If up.ShowDialog = DialogResult.OK Then
                CType(Me.Component, ACTEntityComponent).UserNames = up.Users
                MyBase.BeginRefreshData(True)
            End If
        Catch
            MsgBox("This option is not available for this type of panel", MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same pattern as the user selector, storing the chosen GroupID on the component
    ''' before the refresh.
    ''' </summary>
    Private Sub DisplaySelectGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim gp As New SelectGroup(CType(Me.Component, ACTEntityComponent).GroupID)
            If gp.ShowDialog = DialogResult.OK Then
                CType(Me.Component, ACTEntityComponent).GroupID = gp.GroupID
                MyBase.BeginRefreshData(True)
            End If
        Catch
            MsgBox("This option is not available for this type of panel", MsgBoxStyle.Information)
        End Try
    End Sub

#End Region

#Region " New DateFrom/To Handling "

    Private Sub lblRightHeaderText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRightHeaderText.Click
        ' IsSubclassOf excludes ACTEntityComponent itself, unlike the IsInstanceOfType check in
        ' RefreshDisplay.
        If CType(Me.Component, Object).GetType.IsSubclassOf(GetType(ACTEntityComponent)) Then
            Dim QD As New QuickDate(Me, CType(Me.Component, ACTEntityComponent).DateFrom(False), CType(Me.Component, ACTEntityComponent).DateTo(False))
            QD.StartPosition = FormStartPosition.Manual
            QD.Left = Cursor.Position.X - 5
            ' The date form opens without blocking, 5 pixels up and left of the cursor.
            QD.Top = Cursor.Position.Y - 5
            QD.Show()
        End If
    End Sub

#End Region

End Class
