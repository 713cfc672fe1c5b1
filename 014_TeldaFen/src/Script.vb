Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.CustomEntities
Imports Act.Framework.Validation
Imports Act.Framework.Groups
Imports Act.Framework.Histories
Imports Act.Framework.Opportunities
Imports Act.Framework.Activities
Imports System.Reflection
Imports System.Windows.Forms.Form
Imports ToolStripManager = System.Windows.Forms.ToolStripManager
Imports Act.UI


''' <summary>
''' Inserts starts as an empty list, so it is never Nothing for a new Snippet.
''' </summary>
Public Class Snippet
    Public Name As String
    Public Description As String
    Public Code As String
    Public Inserts As New List(Of Snippet.Insert)

    Public Class Insert
        Public Name As String
        Public [Type] As String
        Public Description As String
    End Class
End Class

#Region " Script for a custom sub entity "

''' <summary>
''' Script hooks the host calls for a custom sub entity form. All of them are left empty.
''' </summary>
Public Class Parts_Script : Inherits CustomEntityScriptBaseClass
    Public Sub New(ByVal ACTFwk As ActFramework, ByVal ACTUI As ActApplication, ByVal SubEntityForm As SubEntityForm, ByVal MetadataManager As MetaDataManager)
        MyBase.New(ACTFwk, ACTUI, SubEntityForm, MetadataManager)
    End Sub

    Public Overrides Sub OnLoad(ByVal e As ScriptOnLoadEventArgs)
    End Sub

    Public Overrides Sub OnBeforeClose(ByVal e As ScriptOnBeforeCloseEventArgs)
    End Sub

    Public Overrides Sub OnFieldChange(ByVal e As ScriptOnFieldChangeEventArgs)
    End Sub
End Class

#End Region

#Region " Script for ACT! "

''' <summary>
''' Application-level hooks the host calls on logon, view and record changes. All of them are left
''' empty.
''' </summary>
Public Class ACT_Script_Script : Inherits ACTScriptBaseClass
    Public Sub New(ByVal ACTFwk As Act.Framework.ActFramework, ByVal ACTUI As Act.UI.ActApplication, ByVal MetadataManager As MetaDataManager)
        MyBase.New(ACTFwk, ACTUI, MetadataManager)
    End Sub

    Public Overrides Sub AfterLogon()
    End Sub

    Public Overrides Sub BeforeLogOff()
    End Sub

    Public Overrides Sub ViewLoaded()
    End Sub

    Public Overrides Sub CurrentContactChanging(ByVal Contact As Act.Framework.Contacts.Contact)
    End Sub

    Public Overrides Sub CurrentContactChanged(ByVal Contact As Act.Framework.Contacts.Contact)
    End Sub

    Public Overrides Sub CurrentCompanyChanging(ByVal Company As Act.Framework.Companies.Company)
    End Sub

    Public Overrides Sub CurrentCompanyChanged(ByVal Company As Act.Framework.Companies.Company)
    End Sub

    Public Overrides Sub CurrentGroupChanging(ByVal Group As Act.Framework.Groups.Group)
    End Sub

    Public Overrides Sub CurrentGroupChanged(ByVal Group As Act.Framework.Groups.Group)
    End Sub

    Public Overrides Sub CurrentOpportunityChanging(ByVal Opportunity As Act.Framework.Opportunities.Opportunity)
    End Sub

    Public Overrides Sub CurrentOpportunityChanged(ByVal Opportunity As Act.Framework.Opportunities.Opportunity)
    End Sub

    Public Overrides Sub HistoryCreated(ByVal History As Act.Framework.Histories.History)
    End Sub

    Public Overrides Sub HistoryDeleted()
    End Sub

    Public Overrides Sub OpportunityCreated(ByVal Opportunity As Act.Framework.Opportunities.Opportunity)
    End Sub

    Public Overrides Sub OpportunityDeleted()
    End Sub

    Public Overrides Sub ActivityCreated(ByVal Activity As Act.Framework.Activities.IActivity)
    End Sub

    Public Overrides Sub ActivityCleared(ByVal Activity As IActivity)
    End Sub

    Public Overrides Sub TabLoading(Tab As ACTTabPage)
    End Sub

End Class

#End Region

''' <summary>
''' This class adds and removes host menu items and toolbar buttons, loads custom-table views into
''' the host, and opens records in their detail screens.
''' </summary>
Public Class UIHelper
    Private _MetadataManager As MetaDataManager
    ''' <summary>
    ''' Menus is Shared, so it tracks items added by every UIHelper instance. RemoveAllMenuItems on
    ''' any instance removes and clears all of them. ViewMenuLists is per instance.
    ''' </summary>
    Private Shared Menus As New ArrayList
    Private ViewMenuLists As New Hashtable

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        _MetadataManager = MetadataManager
    End Sub

    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    Public Sub ImportSchema()
        ImportSchema("")
    End Sub

    ''' <summary>
    ''' An empty ImportFile comes from the overload with no arguments. The dialog is modal.
    ''' </summary>
    Public Sub ImportSchema(ByVal ImportFile As String)
        Dim ImportForm As New ImportSchema(MetadataManager)
        ImportForm.ImportFile = ImportFile
        ImportForm.ShowDialog()
        ImportForm.Dispose()
    End Sub

    Public Sub mnuCSELookup(ByVal CommandID As String)
        Dim Lookup As New Lookup(MetadataManager)
        ' The table name is the text after the last "/". For example, "View/Parts" gives "Parts".
        ' With no "/" LastIndexOf is -1, so the whole CommandID is used.
        Dim TableName As String = CommandID.Substring(CommandID.LastIndexOf("/") + 1)
        Lookup.CustomTable = MetadataManager.CTM.CustomTable(TableName)
        ' The lookup is modal and owned by the host window.
        Lookup.ShowDialog(MetadataManager.ActUI)
        Lookup.Dispose()
    End Sub

    Public Sub mnuCSEList(ByVal CommandID As String)
        Dim ListTableName As String = CommandID.Substring(CommandID.LastIndexOf("/") + 1)

        'Select the correct button in the nav bar
        Try

            ' The nav bar control is found by name, and its Tag must expose a Selected property.
            ' Any failure here is only logged, and the view still loads.
            Dim explorerBar As Control = CType(MetadataManager.ActUI, Control).Controls.Find("ultraExplorerBar1", True)(0)
            Dim Ctrl As Control = explorerBar.Controls.Find(ListTableName, True)(0)
            Dim OBJ As Object = Ctrl.Tag
            OBJ.GetType.GetProperty("Selected").SetValue(OBJ, True, Nothing)
        Catch ex As Exception
            Log.WriteToLog("There was a problem selecting the nav bar button when the View menu item was clicked.  " & ex.ToString, Log.DiagnosticLevel.ErrorLog)
        End Try

        Dim TableView As TableList
        ' One TableList is cached per table name for the life of this instance. Its CustomTable is
        ' reloaded only when FilterFieldsUpdated is set, and the flag is then cleared so the next
        ' call reuses it.
        If ViewMenuLists.ContainsKey(ListTableName) Then
            TableView = ViewMenuLists(ListTableName)
            If TableView.CustomTable.FilterFieldsUpdated Then
                TableView.CustomTable = MetadataManager.CTM.CustomTable(ListTableName)
                TableView.CustomTable.FilterFieldsUpdated = False
            End If
        Else
            'Create an instance of the Action
            TableView = New TableList(MetadataManager)
            TableView.CustomTable = MetadataManager.CTM.CustomTable(ListTableName)
            ViewMenuLists.Add(ListTableName, TableView)
        End If

        TableView.Dock = DockStyle.Fill

        'Now load it to the screen.  Since there is not public implementation to load a View, we have to do it the hard way
        Dim ViewPacket As Object = Nothing
        ' NonPublic and Instance are needed to reach the internal constructors. The same flags are
        ' reused to look up the non-public LoadView method.
        Dim BindFlags As BindingFlags = (BindingFlags.CreateInstance Or BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim Culture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture


        'The ACT! ViewAgent class is defined internal and is inaccessible by us so we need to create an instance of it so we
        'can reference it in our ViewPacket that we create.
        'An instance of the ActUI is required in the constructor
        Dim Args() As Object
        Args = New Object() {MetadataManager.ActUI}
        ' Assembly.CreateInstance returns Nothing when the type is not found. In that case the
        ' method returns at the Else branch below and no view is loaded.
        Dim ViewAgent As ViewAgent = CType(MetadataManager.ActUI.GetType.Assembly.CreateInstance("ACT.UI.ViewAgent", True, BindFlags, Nothing, Args, Culture, Nothing), ViewAgent)

        'Now we have to create an instance of the internal ACT.UI.ViewPacket so we can add it to the views.  
        'The ViewPacket class is marked internal so we cannot reference it directly but we can create it and add it to the Views list of ACTUI.

        If Not ViewAgent Is Nothing Then
            Try
                ' The argument order must match the internal ViewPacket constructor. The display
                ' name is passed twice, once as the view name and once as the last argument.
                Args = New Object() {TableView, TableView.InterfaceDisplayName, ViewAgent, TableView.GetCommandBarCollection, TableView.InterfaceDisplayName}
                ViewPacket = MetadataManager.ActUI.GetType.Assembly.CreateInstance("ACT.UI.ViewPacket", True, BindFlags, Nothing, Args, Culture, Nothing)

                Dim pViewManager As PropertyInfo = MetadataManager.ActUI.GetType.GetProperty("ViewManager", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim ViewManager As Object = pViewManager.GetValue(MetadataManager.ActUI, New Object() {})
                Dim fViewsField As FieldInfo = ViewManager.GetType().GetField("views", BindingFlags.Instance Or BindingFlags.NonPublic)
                Dim Views As Hashtable = fViewsField.GetValue(ViewManager)
                ' Views is keyed by InterfaceDisplayName. On a later call for the same table the
                ' key already exists, so Hashtable.Add throws and the empty Catch swallows it.
                ' ViewPacket was assigned before Add, so the view is still loaded below.
                Views.Add(TableView.InterfaceDisplayName, ViewPacket)
            Catch ex As Exception
            End Try
        Else
            Return
        End If

        ' ViewPacket is Nothing only when its creation failed inside the Try above.
        If Not ViewPacket Is Nothing Then
            'Now that the ViewPacket is created, we can call the internal LoadView method in ActUI to load it
            Dim ActUINavigation As Object = MetadataManager.ActUI.GetType.GetProperty("UINavigationManager", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetProperty).GetValue(MetadataManager.ActUI, Nothing)
            'Set initialized to false or ACTUI will not load the view.  We have to set it back to true after it is loaded or the actions on the top of the page
            'will not work.
            Dim fInitialized As FieldInfo = ActUINavigation.GetType.GetField("initialized", BindingFlags.Instance Or BindingFlags.NonPublic)
            fInitialized.SetValue(ActUINavigation, False)
            Dim miLoadView As MethodInfo = MetadataManager.ActUI.GetType.GetMethod("LoadView", BindFlags)
            miLoadView.Invoke(MetadataManager.ActUI, New Object() {ViewPacket})
            fInitialized.SetValue(ActUINavigation, True)
        End If
    End Sub

    ''' <summary>
    ''' Adds a menu item to the Menu 
    ''' </summary>
    ''' <param name="MenuPath">The location of the menu.  eg "Tools/Customize Act!/Blah"</param>
    ''' <param name="MenuText">The text to display on the menu</param>
    ''' <param name="Handler">The delegate to handle the click event</param>
    Public Sub AddMenuItem(ByVal MenuPath As String, ByVal MenuText As String, ByVal Handler As CommandHandler)
        AddMenuItem(MenuPath, MenuText, Handler, -1, True, Nothing, False)
    End Sub

    ''' <summary>
    ''' Adds a menu item to the Menu at the specified location
    ''' </summary>
    ''' <param name="MenuPath">The location of the menu.  eg "Tools/Customize Act!/Blah"</param>
    ''' <param name="MenuText">The text to display on the menu</param>
    ''' <param name="Handler">The delegate to handle the click event</param>
    ''' <param name="LocateAfter">The name of the menu that this one is to appear below.  eg If Locate After is "UDFs..." the new menu item will be placed after it.</param>
    Public Sub AddMenuItem(ByVal MenuPath As String, ByVal MenuText As String, ByVal Handler As CommandHandler, ByVal LocateAfter As String)
        AddMenuItem(MenuPath, MenuText, Handler, LocateAfter, True)
    End Sub

    ''' <summary>
    ''' Adds a menu item to the Menu at the specified location
    ''' </summary>
    ''' <param name="MenuPath">The location of the menu.  eg "Tools/Customize Act!/Blah"</param>
    ''' <param name="MenuText">The text to display on the menu</param>
    ''' <param name="Handler">The delegate to handle the click event</param>
    ''' <param name="LocateAfter">The name of the menu that this one is to appear below.  eg If Locate After is "UDFs..." the new menu item will be placed after it.</param>
    ''' <param name="Enabled">Indicates whether the menu is enabled</param>
    Public Sub AddMenuItem(ByVal MenuPath As String, ByVal MenuText As String, ByVal Handler As CommandHandler, ByVal LocateAfter As String, ByVal Enabled As Boolean)
        ' Nothing is added when ActUI is Nothing, and no error is raised.
        If Not MetadataManager.ActUI Is Nothing Then
            'Find the parent location
            Dim Command As String = "act-ui://com.act/application/menu/" & MenuPath

            'Find the parent menu
            Dim ParentMenu As Act.UI.Core.CommandBarControl = MetadataManager.ActUI.Explorer.CommandBarCollection("Connected Menus").ControlCollection(Command.Substring(0, Command.LastIndexOf("/")))
            Dim Pos As Integer = 0

            If Not ParentMenu Is Nothing Then
                Dim Found As Boolean = False
                For Each Item As Act.UI.Core.CommandBarControl In ParentMenu.SubItems
                    If Item.Text = LocateAfter Then
                        ' Pos + 1 puts the new item right after the match. If the match is the
                        ' third sub item (Pos 2), the new item goes in at index 3.
                        AddMenuItem(MenuPath, MenuText, Handler, Pos + 1, Enabled)
                        Found = True
                        Exit For
                    End If
                    Pos += 1
                Next
                ' If no sub item has the text LocateAfter, the item is added at the end.
                If Not Found Then AddMenuItem(MenuPath, MenuText, Handler, -1, Enabled)
            Else
                AddMenuItem(MenuPath, MenuText, Handler, -1, Enabled)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a menu item at the Menu at the specified location
    ''' </summary>
    ''' <param name="MenuPath">The location of the menu.  eg "Tools/Customize Act!/Blah"</param>
    ''' <param name="MenuText">The text to display on the menu</param>
    ''' <param name="Handler">The delegate to handle the click event</param>
    ''' <param name="Position">If positive the menu will be added at the position specifed.  Otherwise, it will be added at the end</param>
    ''' <param name="Enabled">Indicates whether the menu is enabled</param>
    ''' <param name="Image">An image to show on the menu.  The image must be 16 x 16</param>
    ''' <param name="HasSeparator">Indicates whether the menu should go above the specified menu</param>
    Public Sub AddMenuItem(ByVal MenuPath As String, ByVal MenuText As String, ByVal Handler As CommandHandler, ByVal Position As Integer _
        , ByVal Enabled As Boolean, Optional ByVal Image As Drawing.Image = Nothing, Optional ByVal HasSeparator As Boolean = False)
        ' Every failure is written to the log and never rethrown to the caller.
        Try
            If Not MetadataManager.ActUI Is Nothing Then
                'Find the parent location
                Dim Command As String = "act-ui://com.act/application/menu/" & MenuPath

                'Find the parent menu
                Dim ParentMenu As Act.UI.Core.CommandBarControl = MetadataManager.ActUI.Explorer.CommandBarCollection("Connected Menus").ControlCollection(Command.Substring(0, Command.LastIndexOf("/")))

                ' A command already under the parent is not added a second time. The Else branch
                ' only rebinds the handler and the Enabled state of the existing item.
                If Not ParentMenu Is Nothing AndAlso Not ParentMenu.ContainsSubItem(Command) Then
                    'Create the menu
                    Dim MenuItem As New Act.UI.Core.CommandBarButton(MenuText, MenuText, Nothing, Command)
                    MenuItem.DisplayStyle = Act.UI.Core.CommandBarControl.ItemDisplayStyle.ImageAndText
                    MenuItem.SmallImage = Image
                    MenuItem.HasSeparator = HasSeparator

                    'Register the command
                    MetadataManager.ActUI.RegisterCommand(Command, Handler)

                    'Add the menu at the specified position
                    If Position <> -1 Then
                        ' Any Position other than -1 is tried first. If AddSubItem fails, for
                        ' example because the index is out of range, the item goes at the end
                        ' instead.
                        Try
                            ParentMenu.AddSubItem(MenuItem, Position)
                        Catch
                            'If there was a problem adding the menu item at the specified position try adding it to th end
                            ParentMenu.AddSubItem(MenuItem)
                        End Try
                    Else
                        ParentMenu.AddSubItem(MenuItem)
                    End If

                    MenuItem.Enabled = Enabled

                    'Add it to the menu list for later clean up on Dispose. If we don't remove it our menu gets stale if they join again
                    Menus.Add(MenuItem)
                Else
                    ' The existing item is matched by Command, and the last match wins. It is
                    ' added to Menus again on each call, so it can appear there more than once.
                    Dim ExistingMenu As Act.UI.Core.CommandBarButton = Nothing

                    If Not ParentMenu Is Nothing Then
                        For Each Item As Act.UI.Core.CommandBarControl In ParentMenu.SubItems
                            If Item.Command = Command Then
                                ExistingMenu = Item
                            End If
                        Next
                    End If
                    If Not ExistingMenu Is Nothing Then
                        MetadataManager.ActUI.RegisterCommand(Command, Handler)
                        ExistingMenu.Enabled = Enabled
                        Menus.Add(ExistingMenu)
                    End If
                End If
            End If
        Catch ex As Exception
            Log.WriteToLog("", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
    End Sub

    ''' <summary>
    ''' Removes all menu items added with AddMenu Item
    ''' </summary>
    Public Sub RemoveAllMenuItems()
        ' For each tracked item, every top-level menu is searched and each sub item with the same
        ' command is removed. The list is cleared only after all of them are removed.
        For Each MenuItem As Act.UI.Core.CommandBarControl In Menus
            For Each Item As Act.UI.Core.CommandBarControl In MetadataManager.ActUI.Explorer.CommandBarCollection("Connected Menus").ControlCollection
                If Item.ContainsSubItem(MenuItem.Command) Then
                    For Each ctl As Act.UI.Core.CommandBarControl In Item.SubItems
                        If ctl.Command = MenuItem.Command Then
                            Item.RemoveSubItem(ctl)
                        End If
                    Next
                End If
            Next
        Next
        Menus.Clear()
    End Sub

    ''' <summary>
    ''' Removes a menu item
    ''' </summary>
    ''' <param name="Menu">The name of the menu to remove</param>
    Public Sub RemoveMenuItem(ByVal Menu As String)
        For Each ct As Act.UI.Core.CommandBarControl In Menus
            If ct.Command = "act-ui://com.act/application/menu/" & Menu Then
                RemoveMenuItem(ct)
                ' Exit For is required here. The overload called above removes ct from Menus, and
                ' going on with the For Each over the changed ArrayList would throw.
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes a menu item
    ''' </summary>
    ''' <param name="Menu">The menu to remove</param>
    Public Sub RemoveMenuItem(ByVal Menu As Act.UI.Core.CommandBarButton)
        For Each Item As Act.UI.Core.CommandBarControl In MetadataManager.ActUI.Explorer.CommandBarCollection("Connected Menus").ControlCollection
            If Item.ContainsSubItem(Menu.Command) Then
                For Each ctl As Act.UI.Core.CommandBarControl In Item.SubItems
                    If ctl.Command = Menu.Command Then
                        Item.RemoveSubItem(ctl)
                        Menus.Remove(Menu)
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates a button on the toolbar that shows the image above the text
    ''' </summary>
    ''' <param name="Text">The text to show on the button</param>
    ''' <param name="Image">Image for the button.  It must be a 32 x 32 pixel image</param>
    ''' <param name="handler">The event handler to call when the button is clicked</param>
    Public Sub CreateBigButton(ByVal Text As String, ByVal Image As Image, ByVal handler As EventHandler)
        Dim bi As New DevComponents.DotNetBar.ButtonItem
        bi.Text = Text
        bi.Image = Image
        bi.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        ' The name is the text with spaces turned into underscores, so "My Button" becomes
        ' "My_Button". RemoveBigButton finds the button by the same rule, so it must be given the
        ' same text.
        bi.Name = Text.Replace(" ", "_")
        bi.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText

        'Now find a place to put it.
        Dim bars() As Control = CType(MetadataManager.ActUI, Control).Controls.Find("Act! Toolbar", True)
        ' When no "Act! Toolbar" control is found, the button is not added and the handler is not
        ' attached.
        If bars.Length > 0 Then
            AddHandler bi.Click, handler

            Dim bar As DevComponents.DotNetBar.Bar = bars(0)
            ' The button goes in before the last two toolbar items. With 10 items it is inserted
            ' at index 8.
            bar.Items.Add(bi, bar.Items.Count - 2)
        End If
    End Sub

    ''' <summary>
    ''' Removes a button added with CreateBigButton
    ''' </summary>
    ''' <param name="Text">Text to find on the buttontoolbar.</param>
    ''' <param name="handler">The delegate used to respond when the button is clicked.  Without removing the delegate the button will stay on the toolbar.</param>
    Public Sub RemoveBigButton(ByVal Text As String, ByVal handler As EventHandler)
        Dim Bar As DevComponents.DotNetBar.Bar = CType(MetadataManager.ActUI, Control).Controls.Find("Act! Toolbar", True)(0)
        Dim bi As DevComponents.DotNetBar.BaseItem = Bar.Items(Text.Replace(" ", "_"))
        ' The handler must be the same delegate that was passed to CreateBigButton.
        RemoveHandler bi.Click, handler
        Bar.Items.Remove(bi)
    End Sub

    ''' <summary>
    ''' Opens the detail screen
    ''' </summary>
    ''' <param name="CustomTable">The custom table the record is in</param>
    ''' <param name="CSE">The record to open</param>
    Public Sub OpenRecord(ByVal CustomTable As CustomTable, ByVal CSE As CustomSubEntity)
        ' The record is fetched again by its ID, and the first entry of the result is opened.
        Dim SEL As CustomEntityList(Of CustomSubEntity) = CustomTable.Manager.GetCustomEntitiesByID(Nothing, CSE.ID)
        If SEL.Count = 0 Then
            MsgBox("The selected record could not be found.  It may have been deleted", MsgBoxStyle.Information, "Could not find record")
            Exit Sub
        End If
        OpenRecord(CustomTable, SEL, 0)
    End Sub


    ''' <summary>
    ''' The callback gets the table, the record, the dialog result and whether the record was new.
    ''' </summary>
    Public Delegate Sub OpenRecordCallback(ByVal CustomTable As CustomTable, ByVal Record As CustomSubEntity, ByVal DialogResult As DialogResult, ByVal IsNewRecord As Boolean)

    Public Sub OpenRecord(ByVal CustomTable As CustomTable, ByVal SEL As CustomEntityList(Of CustomSubEntity), ByVal Index As Integer)
        OpenRecord(CustomTable, SEL, Index, Nothing)
    End Sub

    Public Sub OpenRecord(ByVal CustomTable As CustomTable, ByVal SEL As CustomEntityList(Of CustomSubEntity), ByVal Index As Integer, ByVal OpenRecordCallback As OpenRecordCallback, Optional ByVal IsNew As Boolean = False)
        ' A contact layout must have been viewed first. Otherwise only a message is shown and the
        ' record is not opened.
        If Not MetadataManager.ContactLayoutLoaded Then
            MsgBox(String.Format("You must view a contact record before opening a {0} record.  Open any contact and then come back to this screen and try again.", CustomTable.DisplayName), MsgBoxStyle.Information, "Info")
            Exit Sub
        End If

        'Get the screen 
        Dim Screen As TeldaFen.Layout.Screen = CustomTable.DefaultScreen

        If Not Screen Is Nothing Then

            'Get the record from the subentity list
            Dim CSE As CustomSubEntity = SEL(Index)

            If Screen.ScreenType = TeldaFen.Layout.Screen.ScreenTypes.Original Then

                Dim SEF As SubEntityForm = Nothing

                If Screen Is Nothing Then
                    If Not CustomTable Is Nothing Then
                        SEF = If(CustomTable.Screens.Count > 0, CustomTable.Screens(0).EntityForm, Nothing)
                    End If
                Else
                    SEF = Screen.EntityForm
                End If

                If Not SEF Is Nothing Then

                    Dim OriginalList As CustomEntityList(Of CustomSubEntity)
                    If Not CustomTable Is Nothing Then
                        ' The record is fetched again by ID into a new list, so the form gets
                        ' current data. The record passed to the callback is still the one taken
                        ' from SEL.
                        OriginalList = CustomTable.Manager.GetCustomEntitiesByID(Nothing, CSE.ID)
                        SEF.SubEntityList = OriginalList
                    Else
                        OriginalList = SEL
                        SEF.SubEntityList = OriginalList
                    End If

                    For Each sub1 As CustomSubEntity In OriginalList
                        ' IDs are compared as strings.
                        If CSE.ID.ToString = sub1.ID.ToString Then
                            'Load the correct instance
                            SEF.SubEntity = sub1

                            Dim Result As DialogResult = SEF.ShowDialog()
                            If OpenRecordCallback IsNot Nothing Then
                                OpenRecordCallback(CustomTable, CSE, Result, IsNew)
                            End If

                            Exit Sub
                        End If
                    Next

                    ' This is reached when the fetched list holds no record with the selected ID.
                    MsgBox("The selected record could not be found.  It may have been deleted", MsgBoxStyle.Information, "Could not find record")
                End If
            ElseIf Screen.ScreenType = TeldaFen.Layout.Screen.ScreenTypes.Ultra Then
                ' Holding Ctrl or having a dirty layout rebuilds the ultra screen before it is
                ' shown.
                If Control.ModifierKeys = Keys.Control OrElse Screen.UltraScreenLayoutDirty Then
                    Screen.ResetUltraScreen()
                End If

                Dim SEF As UltraScreenForm = Screen.UltraScreen
                SEF.EditMode = False
                SEF.IsNew = IsNew
                SEF.SetSubEntityList(SEL)
                SEF.SetIndex(Index)
                SEF.Height = Screen.ScreenHeight
                SEF.Width = Screen.ScreenWidth
                SEF.StartPosition = FormStartPosition.CenterParent

                ' ShowDialog cannot be called on a form that is already visible, so a second
                ' request returns without showing anything and without calling the callback.
                If SEF.Visible Then
                    Exit Sub
                Else
                    Dim Result As DialogResult = SEF.ShowDialog()
                    If OpenRecordCallback IsNot Nothing Then
                        OpenRecordCallback(CustomTable, CSE, Result, IsNew)
                    End If
                End If

            End If
        Else
            MsgBox("No screen has been created for this entity.  You need to create a screen before a screen can be opened", MsgBoxStyle.Information, "Missing Screen")
        End If
    End Sub

End Class
