#Region " Imports "
Imports System.Windows.Forms
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities
Imports Act.Shared.Collections
Imports QWhale.Common
Imports QWhale.Editor
Imports QWhale.Syntax.Parsers
Imports TeldaFen.Layout
Imports Act.UI.PickList
imports Act.Framework.MetaData
Imports Act.Framework.DataSources
Imports QWhale.Syntax
#End Region

Public Class LookupFieldControl
    Inherits BaseFieldControl

#Region " Constructors "
    ''' <summary>
    ''' Constructors
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        ' Only the child controls are created. No field, entity or activator is wired up, and no
        ' value is shown.
        MyBase.New(CType(Nothing, Field), Nothing, Nothing)

        InitializeComponent()

    End Sub
    Sub New(ByVal Field As Field, ByVal ControlItem As TeldaFen.Layout.ControlItem, _
                           ByVal CustomEntity As CustomSubEntity, _
                           ByVal CustomEntityList As CustomEntityList(Of CustomSubEntity))
        MyBase.New(Field, ControlItem, CustomEntity)
        InitializeComponent()

        _CustomEntityList = CustomEntityList

        txtText.BorderStyle = BorderStyle.Fixed3D

        'Set the custom entity
        txtText.CustomEntityList = CustomEntityList
        ' Field is dereferenced here without a check, so this constructor needs a non-null Field.
        txtText.MutableEntity = CustomEntity
        txtText.FieldDescriptor = Field.FieldDescriptor

        ' Order matters. SetLookupFieldValues resets the font to Regular or Underline, then
        ' SetActivityFieldFormat may replace it with Strikeout. Swapping the two calls would lose
        ' the strikeout.
        SetLookupFieldValues()
        SetActivityFieldFormat()

        'Disable if this columns access type is readonly
        If Field IsNot Nothing AndAlso Field.ColumnRestriction IsNot Nothing Then

            ' Hidden and Readonly columns disable the text box. The EnabledChanged handler then
            ' disables btnExtra too, so no picker or menu can change the link.
            If Field.ColumnRestriction.AccessType = Column.AccessTypeNum.Hidden OrElse Field.ColumnRestriction.AccessType = Column.AccessTypeNum.Readonly Then
                Me.InputControl.Enabled = False
            End If

        End If

        ' Both handlers added here are removed in CleanUp. The parameterless constructor never
        ' creates CtrlActivator.
        CtrlActivator = New CtrlActivator(Me, txtTextBox)
        AddHandler CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        AddHandler CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved

    End Sub

    ''' <summary>
    ''' After this runs, btnExtra, txtText and txtTextBox are Nothing. Any later use of properties
    ''' that read them, such as TotalWidth or Value display, would fail. The FieldBackColor setter
    ''' is the one member that guards against this.
    ''' </summary>
    Public Overrides Sub CleanUp()
        MyBase.CleanUp()

        ' Handlers are removed before txtTextBox is disposed, so no event reaches this control
        ' during disposal.
        RemoveHandler CtrlActivator.Click, AddressOf CtrlActivator_Clicked
        RemoveHandler CtrlActivator.MouseMove, AddressOf CtrlActivator_MouseMoved

        Me.btnExtra.Image.Dispose()

        'Dispose of the custom editor control
        Me.txtText.Editor.Dispose()

        'Call the base Dispose method
        Me.txtText.Dispose()

        Me.txtTextBox.Dispose()

        Me.btnExtra = Nothing
        Me.txtText = Nothing
        Me.txtTextBox = Nothing


    End Sub

#End Region

#Region " Events "

#Region "CtrlActivator"
    Private Sub CtrlActivator_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        'Fire the event
        Me.OnClicked(sender, e)
    End Sub

    Private Sub CtrlActivator_MouseMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'Fire the event 
        Me.OnMouseMoved(sender, e)
    End Sub

#End Region


#End Region

#Region " Members "

#Region " Properties "
    ''' <summary>
    ''' CustomEntityList contains a list of CustomSubEntity's that will be bound to the control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private _CustomEntityList As CustomEntityList(Of CustomSubEntity)
    Public ReadOnly Property CustomEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _CustomEntityList
        End Get
    End Property

    ''' <summary>
    ''' InputControl exposes the control that accepts user input
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property InputControl() As Control
        Get
            ' Input goes to the read-only multiline text box, not to txtText. Setting
            ' InputControl.Text only changes what is displayed.
            Return Me.txtTextBox
        End Get
    End Property

    ''' <summary>
    ''' Gets the total width to be used to layout all the controls
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property TotalWidth() As Integer
        Get
            ' txtText is not docked and is left out of the sum. At design sizes this is 50 + 22 +
            ' 25 = 97.
            Return Me.lblLabel.Width + Me.txtTextBox.Width + Me.btnExtra.Width
        End Get
    End Property


    Public Overrides ReadOnly Property TotalHeight() As Integer
        Get
            ' Only the text box height counts, which is 21 at design size.
            Return Me.txtTextBox.Height
        End Get
    End Property

    Public Overrides Property FieldBackColor() As System.Drawing.Color
        Get
            Return Me.txtTextBox.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)

            ' This guard lets the setter be called after CleanUp has set txtTextBox to Nothing.
            ' The getter has no such guard.
            If Not Me.txtTextBox Is Nothing Then
                Me.txtTextBox.BackColor = Value
            End If

        End Set
    End Property

    Public Overrides ReadOnly Property Label() As System.Windows.Forms.Control
        Get
            Return Me.lblLabel
        End Get
    End Property

    ''' <summary>
    ''' Gets the value that the control represents
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Property Value()
        Get

            ' The cache is cleared before reading, so the value reflects what is currently stored
            ' on the entity. With no field or entity, the getter returns "".
            If Me.Field IsNot Nothing AndAlso Not CustomEntity Is Nothing Then
                Me.Field.ClearCachedData()
                Return Convert.ToString(Me.Field.GetValue(CustomEntity))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value)

            ' With no field or entity, the set is dropped silently.
            If Me.Field IsNot Nothing AndAlso Not CustomEntity Is Nothing Then
                Me.Field.SetValue(CustomEntity, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets whether to show the Open button
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ExtraButtonVisible() As Boolean
        Get
            Return btnExtra.Visible
        End Get
        Set(ByVal Value As Boolean)
            btnExtra.Visible = Value
        End Set
    End Property

#End Region

#Region "Methods"
    Public Overrides Sub RefreshValue(ByVal CSE As Act.Framework.CustomEntities.CustomSubEntity)

        ' The base call runs first so that CustomEntity refers to CSE before txtText is rebound
        ' and the display text is recomputed.
        MyBase.RefreshValue(CSE)

        'Set the custom entity
        txtText.MutableEntity = CustomEntity

        ' Same order as in the constructor, so a cleared activity keeps its strikeout after a
        ' refresh.
        SetLookupFieldValues()
        SetActivityFieldFormat()

    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Called when a user wants to view the contact
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtTextBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTextBox.DoubleClick

        ' Each lookup kind opens its own item. Multi-link fields read the entity's linked list.
        ' Single-link fields hold an ID string that Field.Item resolves, and only the first item
        ' of the resulting list is opened.
        If FieldType = FieldTypes.Contact Then
            ' For contacts and companies, a failure to resolve or show the item is swallowed, and
            ' the double-click does nothing. The group and opportunity branches have no Try.
            Try

                'Get the contact list
                Dim ContactList As Act.Framework.Contacts.ContactList
                If Me.Field.IsContactField Then
                    ContactList = CustomEntity.GetContacts
                Else
                    Dim ContactID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)
                    ContactList = MetadataManager.ActFwk.Contacts.GetContactAsContactList(Me.Field.LookupRecord(ContactID))
                End If

                'Check to see that the contact list is valid and contains data
                If Not ContactList Is Nothing AndAlso ContactList.Count > 0 Then

                    'Check to see that the Act UI object is valid
                    If Not MetadataManager.ActUI Is Nothing Then
                        MetadataManager.ActUI.UIContactManager.ShowContact(ContactList(0))
                        MetadataManager.ActUI.UIContactManager.ShowDetailView()
                    End If
                End If

            Catch

            End Try

        ElseIf FieldType = FieldTypes.Company Then

            Try

                'Get the contact list
                Dim CompanyList As Act.Framework.Companies.CompanyList
                If Me.Field.IsCompanyField Then
                    CompanyList = CustomEntity.GetCompanies
                Else
                    Dim CompanyID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)
                    CompanyList = MetadataManager.ActFwk.Companies.GetCompanyAsCompanyList(Me.Field.LookupRecord(CompanyID))
                End If

                'Check to see that the contact list is valid and contains data
                If Not CompanyList Is Nothing AndAlso CompanyList.Count > 0 Then

                    'Check to see that the Act UI object is valid
                    If Not MetadataManager.ActUI Is Nothing Then

                        'Once you Have opted in to the Companies group, do the code below.
                        MetadataManager.ActUI.UICompanyManager.ShowCompany(CompanyList(0))
                        MetadataManager.ActUI.UICompanyManager.ShowDetailView()
                    End If
                End If

            Catch

            End Try
        ElseIf FieldType = FieldTypes.Group Then

            'Get the contact list
            Dim GroupList As Act.Framework.Groups.GroupList
            If Me.Field.IsGroupField Then
                GroupList = CustomEntity.GetGroups
            Else
                Dim CompanyID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)
                GroupList = MetadataManager.ActFwk.Groups.GetGroupAsGroupList(Me.Field.LookupRecord(CompanyID))
            End If

            'Check to see that the contact list is valid and contains data
            If Not GroupList Is Nothing AndAlso GroupList.Count > 0 Then

                'Check to see that the Act UI object is valid
                If Not MetadataManager.ActUI Is Nothing Then
                    MetadataManager.ActUI.UIGroupManager.ShowGroup(GroupList(0))
                    MetadataManager.ActUI.UIGroupManager.ShowDetailView()

                End If
            End If

        ElseIf FieldType = FieldTypes.Activity Then

            'Get the Activity
            Dim ActivityID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)
            ' An empty ID means no activity is linked, and nothing opens. After an OK edit, the
            ' text and strikeout are recomputed.
            If ActivityID IsNot Nothing AndAlso ActivityID.Length > 0 Then
                Dim Result = MetadataManager.ActUI.UIActivityManager.EditActivity(Me.Field.LookupRecord(ActivityID))
                If Result = Windows.Forms.DialogResult.OK Then
                    Me.SetLookupFieldValues()
                    SetActivityFieldFormat()
                End If
            End If

        ElseIf FieldType = FieldTypes.Opportunity Then

            'Get the opportunity list
            Dim OpportunityList As Act.Framework.Opportunities.OpportunityList
            If Me.Field.IsOpportunityField Then
                OpportunityList = CustomEntity.GetOpportunities
            Else
                Dim OpportunityID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)
                OpportunityList = MetadataManager.ActFwk.Opportunities.GetOpportunityAsOpportunityList(Me.Field.LookupRecord(OpportunityID))
            End If

            'Check to see that the contact list is valid and contains data
            If Not OpportunityList Is Nothing AndAlso OpportunityList.Count > 0 Then

                'Check to see that the Act UI object is valid
                MetadataManager.ActUI.UIOpportunityManager.ShowOpportunity(OpportunityList(0))
            End If

            ' The text is refreshed even when no opportunity was found or shown.
            Me.SetLookupFieldValues()

        Else
            'Make sure we have a key value
            If InputControl.Text <> "" Then

                ' This covers custom-record lookups. The stored value must parse as a Guid. A bad
                ' Guid, a missing table, or an empty result at SEL(0) all land in the Catch and
                ' are only logged.
                Try

                    'Get the new ID
                    Dim NewID As Guid = New Guid(Me.Field.FieldDescriptor.GetValue(CustomEntity).ToString)

                    'Get the table
                    Dim CustomTable As CustomTable = MetadataManager.CTM.CustomTable(Me.Field.LookupTableName)

                    'Get the record
                    Dim SEL As CustomEntityList(Of CustomSubEntity) = CustomTable.Manager.GetCustomEntitiesByID(Nothing, NewID)

                    'Open the the form
                    OpenRecord(SEL, SEL(0))

                Catch ex As Exception
                    Log.WriteToLog(ex.ToString, Log.DiagnosticLevel.ErrorLog)
                End Try


            End If


        End If
    End Sub

    ''' <summary>
    ''' Opens a lookup record.  
    ''' </summary>
    ''' <param name="SEL">The parent entity list</param>
    ''' <param name="CSE">The CSE to open</param>
    ''' <remarks></remarks>
    Private Sub OpenRecord(ByVal SEL As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity), ByVal CSE As Act.Framework.CustomEntities.CustomSubEntity)

        'Get the table
        Dim CustomTable As CustomTable = MetadataManager.CTM.CustomTable(Me.Field.LookupTableName)

        'Get the default screen
        Dim Screen As TeldaFen.Layout.Screen = CustomTable.DefaultScreen

        'Get the CSE
        Dim LookupCSE As Act.Framework.CustomEntities.CustomSubEntity = CSE

        'Then build the screen 
        If Screen Is Nothing OrElse Screen.ScreenType = TeldaFen.Layout.Screen.ScreenTypes.Original Then

            'Get the form
            Dim form As SubEntityForm

            'Get the form
            form = Nothing
            If Screen Is Nothing Then
                If Not CustomTable Is Nothing Then
                    If CustomTable.Screens.Count > 0 Then
                        form = CustomTable.Screens.Item(0).EntityForm
                    End If
                End If
            Else
                form = Screen.EntityForm
            End If

            'Check to see if a form was found
            If Not form Is Nothing Then

                Dim LookupList As CustomEntityList(Of CustomSubEntity)

                'Open the form
                If Not CustomTable Is Nothing Then
                    ' The record is fetched again by ID, so the form gets a fresh list. Its items
                    ' are different instances from LookupCSE, which is why the loop below matches
                    ' on ID strings.
                    LookupList = CustomTable.Manager.GetCustomEntitiesByID(Nothing, LookupCSE.ID)
                    form.SubEntityList = LookupList
                Else
                    LookupList = SEL
                    form.SubEntityList = LookupList

                End If

                'Loop through the SEL and find the CSE to set it in the form
                For Each item As CustomSubEntity In LookupList
                    ' IDs are compared as strings because the list was fetched again and holds new
                    ' instances.
                    If LookupCSE.ID.ToString = item.ID.ToString Then

                        'Set the current sub entity
                        form.SubEntity = item

                        'Open the form
                        form.Show(Me)

                        ' Leaving here keeps the "could not be found" message for the case where
                        ' no ID matched.
                        Exit Sub
                    End If
                Next

                'The record could not be found
                MsgBox("The selected record could not be found.  It may have been deleted", MsgBoxStyle.Information, "Could not find record")
            End If

        ElseIf Screen.ScreenType = TeldaFen.Layout.Screen.ScreenTypes.Ultra Then

            'Find the index name
            Dim Index As Integer = -1

            'NOTE: This is a slow process to find the index, but necessary becauset he lookup subentity
            'may be a difference instance than the ones in the existing list
            For i As Integer = 0 To SEL.Count - 1

                ' This compares by reference, not by ID. Only the exact instance held in SEL
                ' counts, because the Ultra form is positioned by index into that same list.
                If SEL(i) Is LookupCSE Then
                    Index = i
                    Exit For
                End If

            Next

            'Check to see if the CSE was found
            If Index = -1 Then
                ' Reached when LookupCSE is not the same instance as any item in SEL, even if an
                ' item with the same ID is present.
                MsgBox("Could not find the selected item.")
                Exit Sub
            End If

            'Get the ultra form and open it
            Dim UltraScreenForm As UltraScreenForm = Screen.UltraScreen

            'Set the SEL and position
            UltraScreenForm.SetSubEntityList(SEL)
            ' The index points into the list passed just above, so SetSubEntityList must run
            ' first.
            UltraScreenForm.SetIndex(Index)
            UltraScreenForm.StartPosition = FormStartPosition.CenterParent

            'Show the form
            If Not UltraScreenForm.Visible Then
                ' ShowDialog throws on a form that is already visible, so a form that is already
                ' open keeps its state and is not shown again.
                UltraScreenForm.ShowDialog()
            End If

        End If

    End Sub

    ''' <summary>
    ''' This rebuilds the display text from the stored value. Nothing shows as "", and a non-empty
    ''' value is drawn blue and underlined like a link. It clears the cache first, as the Value
    ''' getter does.
    ''' </summary>
    Public Sub SetLookupFieldValues()

        Me.Field.ClearCachedData()

        ' Cleared up front so that a Nothing CustomEntity leaves the box empty.
        txtTextBox.Text = ""

        If CustomEntity IsNot Nothing Then

            Dim FieldValue = Me.Field.GetValue(CustomEntity)
            If FieldValue Is Nothing Then
                txtTextBox.Text = ""
            Else
                txtTextBox.Text = FieldValue.ToString
            End If
        End If

        If txtTextBox.Text = "" Then
            txtTextBox.Font = New Font(txtTextBox.Font, FontStyle.Regular)
            txtTextBox.ForeColor = SystemColors.ControlText
        Else
            txtTextBox.Font = New Font(txtTextBox.Font, FontStyle.Underline)
            txtTextBox.ForeColor = Color.Blue
        End If

    End Sub

    ''' <summary>
    ''' This applies only to Activity fields with an entity. A cleared activity is struck out, and
    ''' an open one is underlined. If Field.Item returns Nothing, the style set by
    ''' SetLookupFieldValues stays.
    ''' </summary>
    Private Sub SetActivityFieldFormat()

        If Me.FieldType = TeldaFen.BaseFieldControl.FieldTypes.Activity AndAlso Not Me.CustomEntity Is Nothing Then
            Dim ActivityID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)
            Dim Activity As Act.Framework.Activities.Activity = Me.Field.LookupRecord(ActivityID)

            If Not Activity Is Nothing Then
                If Activity.IsCleared Then
                    txtTextBox.Font = New Font(txtTextBox.Font, FontStyle.Strikeout)
                Else
                    txtTextBox.Font = New Font(txtTextBox.Font, FontStyle.Underline)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Contact, company and group fields open a picker. Activity and opportunity fields open a
    ''' menu. Url fields open a file dialog, and anything else opens the custom-record LookupForm.
    ''' </summary>
    Private Sub btnExtra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtra.Click

        If FieldType = fieldtypes.Contact Then

            If Me.Field.IsContactField Then

                'Show the contact picker dialog
                Dim ContactDialog As New Act.UI.Contacts.ContactPickerDialog(MetadataManager.ActUI, Nothing, CustomEntity.GetContacts)
                ContactDialog.TopMost = True
                Dim sbResult = ContactDialog.ShowDialog(Me)
                ' An empty OK selection removes every linked contact. Update is called only when
                ' there was something to clear; setting contacts goes through SetContacts alone.
                If sbResult = Windows.Forms.DialogResult.OK Then

                    'Was a valid item selected
                    If ContactDialog.SelectedContacts.Count = 0 Then

                        'Remove all of the templates
                        Dim Contacts = CustomEntity.GetContacts

                        'Make sure the item was returned
                        If Not Contacts Is Nothing AndAlso Contacts.Count > 0 Then

                            'Remove all of the contacts
                            CustomEntity.ClearContacts()

                            'Update it
                            CustomEntity.Update()

                        End If

                    Else


                        'Set the contacts
                        CustomEntity.SetContacts(ContactDialog.SelectedContacts)
                    End If

                    'Reset the field values
                    SetLookupFieldValues()

                    'Call OnExitField method
                    OnExitField(txtText, e)

                End If

                ContactDialog.Dispose()

            Else

                'Get the ID
                Dim ContactID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)

                'Cast the item into a company group
                Dim Contacts As Act.Framework.Contacts.ContactList = Nothing
                ' An empty ID, or one that no longer resolves, leaves Contacts as Nothing, and the
                ' picker opens with nothing preselected.
                If ContactID IsNot Nothing AndAlso ContactID.Length > 0 Then
                    Try
                        Contacts = MetadataManager.ActFwk.Contacts.GetContactAsContactList(Me.Field.LookupRecord(ContactID))
                    Catch ex As Exception
                        'contact wasnt found (a broken link)
                    End Try

                End If

                'Create manager
                Dim ContactDialog As New Act.UI.Contacts.ContactPickerDialog(MetadataManager.ActUI, Nothing, Contacts)
                ContactDialog.TopMost = True
                Dim sbResult = ContactDialog.ShowDialog(Me)

                If sbResult = Windows.Forms.DialogResult.OK Then

                    ' Zero selected clears the link, one stores its ID, and more than one shows a
                    ' message and leaves the value unchanged.
                    If ContactDialog.SelectedContacts.Count > 0 Then

                        'Was more than one item selected?
                        If ContactDialog.SelectedContacts.Count = 1 Then
                            ' The ID text is shown only briefly; SetLookupFieldValues below
                            ' replaces it with the field's display value.
                            Me.Value = ContactDialog.SelectedContacts(0).ID.ToString
                            Me.InputControl.Text = CStr(Me.Value)
                        Else
                            MsgBox("You can only select one Contact", MsgBoxStyle.Information)
                        End If
                    Else
                        Me.Value = ""
                        Me.InputControl.Text = ""
                    End If

                    'Reset the field values
                    SetLookupFieldValues()

                    'Call OnExitField method
                    OnExitField(txtText, e)
                End If

                ContactDialog.Dispose()
            End If

        ElseIf FieldType = FieldTypes.Company Then

            'Create manager
            Dim PickList As New Act.UI.GroupCompanyPicker.SelectGroupCompanyDialog(MetadataManager.ActFwk)
            ' True opens the picker on companies. The group branch sets it to False.
            PickList.StartWithCompanies = True
            PickList.TopMost = True

            'Check to see if the Field is companies
            If Me.Field.IsCompanyField Then

                'Load the selected companies
                PickList.SelectedCompanies = CustomEntity.GetCompanies

                'Deal with resulting value
                Dim sbResult = PickList.ShowDialog(Me)
                If sbResult = Windows.Forms.DialogResult.OK Then

                    'Was a valid item selected
                    If PickList.SelectedCompanies.Count = 0 Then

                        'Remove all of the templates
                        Dim Companies = CustomEntity.GetCompanies

                        'Make sure the item was returned
                        If Not Companies Is Nothing AndAlso Companies.Count > 0 Then

                            'Remove all of the companies
                            CustomEntity.ClearCompanies()

                            'Update it
                            CustomEntity.Update()

                        End If

                    Else


                        'Set the companies
                        CustomEntity.SetCompanies(PickList.SelectedCompanies)
                    End If

                    'Reset the field values
                    SetLookupFieldValues()

                    'Call OnExitField method
                    OnExitField(txtText, e)

                End If

            Else

                'Get the ID
                Dim CompanyID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)

                'Cast the item into a company group
                Dim Companies As Act.Framework.Companies.CompanyList = Nothing
                If CompanyID IsNot Nothing AndAlso CompanyID.Length > 0 Then
                    Try
                        ' A link that no longer resolves falls back to an empty preselection.
                        Companies = MetadataManager.ActFwk.Companies.GetCompanyAsCompanyList(Me.Field.LookupRecord(CompanyID))
                    Catch
                        Companies = Nothing
                    End Try

                End If

                'Set this items company
                PickList.SelectedCompanies = Companies

                'Deal with resulting value
                Dim sbResult = PickList.ShowDialog(Me)

                If sbResult = Windows.Forms.DialogResult.OK Then

                    If PickList.SelectedCompanies.Count > 0 Then

                        'Was more than one item selected?
                        If PickList.SelectedCompanies.Count = 1 Then
                            Me.Value = PickList.SelectedCompanies(0).ID.ToString
                            Me.InputControl.Text = CStr(Me.Value)
                        Else
                            MsgBox("You can only select one Company", MsgBoxStyle.Information)
                        End If
                    Else
                        Me.Value = ""
                        Me.InputControl.Text = ""
                    End If

                    'Reset the field values
                    SetLookupFieldValues()

                    'Call OnExitField method
                    OnExitField(txtText, e)
                End If

            End If

        ElseIf FieldType = FieldTypes.Group Then

            'Create manager
            Dim PickList As New Act.UI.GroupCompanyPicker.SelectGroupCompanyDialog(MetadataManager.ActFwk)
            PickList.StartWithCompanies = False
            PickList.TopMost = True

            'Check to see if the Field is groups
            If Me.Field.IsGroupField Then

                'Load the selected groups
                PickList.SelectedGroups = CustomEntity.GetGroups

                'Deal with resulting value
                Dim sbResult = PickList.ShowDialog(Me)
                If sbResult = Windows.Forms.DialogResult.OK Then

                    'Was a valid item selected
                    If PickList.SelectedGroups.Count = 0 Then

                        'Remove all of the templates
                        Dim Groups = CustomEntity.GetGroups

                        'Make sure the item was returned
                        If Not Groups Is Nothing AndAlso Groups.Count > 0 Then

                            'Remove all of the group
                            CustomEntity.ClearGroups()

                            'Update it
                            CustomEntity.Update()

                        End If

                    Else


                        'Set the groups
                        CustomEntity.SetGroups(PickList.SelectedGroups)
                    End If

                    'Reset the field values
                    SetLookupFieldValues()

                    'Call OnExitField method
                    OnExitField(txtText, e)

                End If

            Else

                'Get the ID
                Dim GroupID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)

                'Cast the item into a company group
                Dim Groups As Act.Framework.Groups.GroupList = Nothing
                If GroupID IsNot Nothing AndAlso GroupID.Length > 0 Then
                    ' Unlike the contact and company branches, an exception while resolving a
                    ' group is not caught here.
                    Groups = MetadataManager.ActFwk.Groups.GetGroupAsGroupList(Me.Field.LookupRecord(GroupID))
                End If

                'Set this items group
                PickList.SelectedGroups = Groups

                'Deal with resulting value
                Dim sbResult = PickList.ShowDialog(Me)

                If sbResult = Windows.Forms.DialogResult.OK Then

                    If PickList.SelectedGroups.Count > 0 Then

                        'Was more than one item selected?
                        If PickList.SelectedGroups.Count = 1 Then
                            Me.Value = PickList.SelectedGroups(0).ID.ToString
                            Me.InputControl.Text = CStr(Me.Value)
                        Else
                            MsgBox("You can only select one Group", MsgBoxStyle.Information)
                        End If
                    Else
                        Me.Value = ""
                        Me.InputControl.Text = ""
                    End If

                    'Reset the field values
                    SetLookupFieldValues()

                    'Call OnExitField method
                    OnExitField(txtText, e)
                End If

            End If

        ElseIf FieldType = FieldTypes.Activity Then
            ' Open and Clear are listed only when an activity is linked. The menu is placed at (4,
            ' 4) relative to the clicked button.
            Dim mnu As New ContextMenu

            'Create New Activity
            mnu.MenuItems.Add("Create New Activity", AddressOf Me.mnuCreateNewActivity_Click)
            mnu.MenuItems.Add("Select Activity From Lookup", AddressOf Me.mnuLookupActivity_Click)

            'Open activity (if an activity has been selected
            If InputControl.Text <> "" Then
                mnu.MenuItems.Add("Open Activity", AddressOf Me.mnuOpenActivity_Click)
                mnu.MenuItems.Add("Clear Activity", AddressOf Me.mnuClearActivity_Click)
            End If

            'Show the menu
            mnu.Show(sender, New System.Drawing.Point(4, 4))

        ElseIf FieldType = FieldTypes.Opportunity Then
            ' The opportunity menu adds Open only when a link exists, and it has no Clear item.
            If InputControl.Text = "" Then
                Dim mnu As New ContextMenu

                'Create New Activity
                mnu.MenuItems.Add("Create a New Opportunity", AddressOf Me.mnuCreateOpportunity_Click)
                mnu.MenuItems.Add("Select Opportunity From Lookup", AddressOf Me.mnuLookupOpportunity_Click)

                'Show the menu
                mnu.Show(sender, New System.Drawing.Point(4, 4))
            Else
                Dim mnu As New ContextMenu

                'Create New Activity
                mnu.MenuItems.Add("Create a New Opportunity", AddressOf Me.mnuCreateOpportunity_Click)
                mnu.MenuItems.Add("Select Opportunity From Lookup", AddressOf Me.mnuLookupOpportunity_Click)
                mnu.MenuItems.Add("Open Opportunity", AddressOf Me.mnuOpenOpportunity_Click)

                'Show the menu
                mnu.Show(sender, New System.Drawing.Point(4, 4))

            End If

        ElseIf Me.Field.ACTFieldType = MetaDataManager.FieldDataTypes.Url Then

            Dim ofd As New OpenFileDialog

            'Clean the text
            Dim InitialDirectory As String = ""
            Try
                InitialDirectory = System.IO.Path.GetDirectoryName(Me.txtText.TextBox.Text.Substring(7))
                If Not System.IO.Directory.Exists(InitialDirectory) Then
                    InitialDirectory = ""
                End If
            Catch
            End Try

            'Show the open file dialog
            If InitialDirectory = "" Then
                ' Used when the stored path has no existing directory.
                ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
            Else
                ofd.InitialDirectory = InitialDirectory
            End If

            'set the filter and filter index
            ofd.Filter = "(*.*)|*.*"

            'Open the file
            If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Stored as a URL with the same seven-character prefix that the directory lookup
                ' above strips.
                Me.Value = "file://" & ofd.FileName
                txtTextBox.Text = Value()
                OnExitField(txtText, e)
            End If

        Else

            'Prompt the user with a dialog where they can select a record.
            Dim LV As LookupForm = New LookupForm(MetadataManager, Me.Field.Relationship, CustomEntity, CSEDataGrid.ShowTypes.ParentRecords)

            'Show the dialog for the control
            Dim sbResult = LV.ShowDialog(Me)
            ' Cancel, or OK with no selection, leaves the value untouched.
            If sbResult = Windows.Forms.DialogResult.OK Then

                'Was a valid item selected
                If LV.SelectedItem IsNot Nothing Then

                    'Get the control ID
                    Me.Value = LV.SelectedItem.ID.ToString

                    ' The record ID is shown as stored; this branch does not call
                    ' SetLookupFieldValues.
                    Me.InputControl.Text = Value
                    OnExitField(txtText, e)

                End If
            End If
            LV.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' This creates an opportunity with an empty name, linked to every contact on the entity, then
    ''' links it to this field.
    ''' </summary>
    Private Sub mnuCreateOpportunity_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        'Get the contacts
        Dim Contacts As Act.Framework.Contacts.ContactList = CustomEntity.GetContacts

        'Convert the contact list to a dictionary
        Dim ContactList As New List(Of System.Guid)
        If Not Contacts Is Nothing AndAlso Contacts.Count > 0 Then
            For Each Contact As Act.Framework.Contacts.Contact In Contacts
                ContactList.Add(Contact.ID)
            Next
        End If

        'Request a new opportunity from the stage manager
        Dim Stage As Act.Framework.Opportunities.Stage = MetadataManager.ActFwk.StageManager.ActiveProcesses.Item(0).Item(0)

        'Create the opportunity
        Dim Opportunity As Act.Framework.Opportunities.Opportunity = MetadataManager.ActFwk.Opportunities.CreateOpportunity("", Act.Framework.Opportunities.OpportunityStatus.Open, Stage, Now.AddMonths(1))
        If ContactList.Count > 0 Then
            ' Contacts are attached only when the entity has any.
            Opportunity.UpdateContacts(ContactList.ToArray)
        End If

        'Cause the new opportunity to show in the dialog
        MetadataManager.ActUI.UIOpportunityManager.ShowOpportunity(Opportunity)

        'Check to see if this is an opportunity field
        If Me.Field.IsOpportunityField Then

            'Facility to link a opportunity field
            CustomEntity.SetOpportunities(MetadataManager.ActFwk.Opportunities.GetOpportunityAsOpportunityList(Opportunity))

        Else
            ' Single-link fields store the ID. Multi-link fields are set through SetOpportunities
            ' above.
            Me.Value = Opportunity.ID.ToString
            Me.InputControl.Text = CStr(Me.Value)
        End If

        OnExitField(txtText, e)

    End Sub

    Private Sub mnuOpenOpportunity_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        'Get the opportunity list
        Dim OpportunityList As Act.Framework.Opportunities.OpportunityList
        If Me.Field.IsOpportunityField Then
            OpportunityList = CustomEntity.GetOpportunities
        Else
            Dim OpportunityID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)
            OpportunityList = MetadataManager.ActFwk.Opportunities.GetOpportunityAsOpportunityList(Me.Field.LookupRecord(OpportunityID))
        End If

        'Check to see that the contact list is valid and contains data
        If Not OpportunityList Is Nothing AndAlso OpportunityList.Count > 0 Then

            'Check to see that the Act UI object is valid
            MetadataManager.ActUI.UIOpportunityManager.ShowOpportunity(OpportunityList(0))

        End If

        ' The text is refreshed and exit is signalled even when nothing was opened.
        Me.SetLookupFieldValues()
        OnExitField(txtText, e)

    End Sub

    ''' <summary>
    ''' This uses the same OK and selection rules as the company and group pickers, in the
    ''' opportunities view.
    ''' </summary>
    Private Sub mnuLookupOpportunity_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        'Create manager
        Dim PickList As New Act.UI.GroupCompanyPicker.SelectGroupCompanyDialog(MetadataManager.ActFwk, Act.UI.GroupCompanyPicker.ViewType.Opportunities)
        PickList.TopMost = True

        'Check to see if the Field is opportunities
        If Me.Field.IsOpportunityField Then

            'Load the selected opportunities
            PickList.SelectedOpportunities = CustomEntity.GetOpportunities

            'Deal with resulting value
            Dim sbResult = PickList.ShowDialog(Me)
            If sbResult = Windows.Forms.DialogResult.OK Then

                'Was a valid item selected
                If PickList.SelectedOpportunities.Count = 0 Then

                    'Remove all of the templates
                    Dim Opportunities = CustomEntity.GetOpportunities

                    'Make sure the item was returned
                    If Not Opportunities Is Nothing AndAlso Opportunities.Count > 0 Then

                        'Remove all of the Opportunities
                        CustomEntity.ClearOpportunities()

                        'Update it
                        CustomEntity.Update()

                    End If

                Else


                    'Set the opportunities
                    CustomEntity.SetOpportunities(PickList.SelectedOpportunities)
                End If

                'Reset the field values
                SetLookupFieldValues()

                'Call OnExitField method
                OnExitField(txtText, e)

            End If

        Else

            'Get the ID
            Dim OpportunityID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)

            'Cast the item into a company group
            Dim Opportunities As Act.Framework.Opportunities.OpportunityList = Nothing
            If OpportunityID IsNot Nothing AndAlso OpportunityID.Length > 0 Then
                Opportunities = MetadataManager.ActFwk.Opportunities.GetOpportunityAsOpportunityList(Me.Field.LookupRecord(OpportunityID))
            End If

            'Set this items company
            PickList.SelectedOpportunities = Opportunities

            'Deal with resulting value
            Dim sbResult = PickList.ShowDialog(Me)

            If sbResult = Windows.Forms.DialogResult.OK Then

                If PickList.SelectedOpportunities.Count > 0 Then

                    'Was more than one item selected?
                    If PickList.SelectedOpportunities.Count = 1 Then
                        Me.Value = PickList.SelectedOpportunities(0).ID.ToString
                        Me.InputControl.Text = CStr(Me.Value)
                    Else
                        MsgBox("You can only select one Opportunity", MsgBoxStyle.Information)
                    End If
                Else
                    Me.Value = ""
                    Me.InputControl.Text = ""
                End If

                'Reset the field values
                SetLookupFieldValues()

                'Call OnExitField method
                OnExitField(txtText, e)
            End If

        End If


    End Sub

    ''' <summary>
    ''' The dialog has no owner. Formatting and OnExitField run even on Cancel.
    ''' </summary>
    Private Sub mnuLookupActivity_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        'Prompt the user with a dialog where they can select a record.
        Dim LV As LookupForm = New LookupForm(MetadataManager, CSEDataGrid.ShowTypes.Activities)

        'Show the dialog for the control
        Dim Result As DialogResult = LV.ShowDialog()
        If Result = Windows.Forms.DialogResult.OK Then

            'Was a valid item selected
            If Not LV.SelectedItem Is Nothing Then

                'Get the control ID
                Me.Value = CType(LV.SelectedItem, Act.Framework.Activities.Activity).ActivityId.ToString

                Me.InputControl.Text = CStr(Me.Value)

            End If

        End If

        SetActivityFieldFormat()
        Me.OnExitField(Me.txtText, e)

    End Sub

    ''' <summary>
    ''' An activity must have at least one contact, so this stops when the entity has none.
    ''' </summary>
    Private Sub mnuCreateNewActivity_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        'Get all of the contact's connected to this CSE
        Dim Contacts As Act.Framework.Contacts.ContactList = CustomEntity.GetContacts

        'Create an activity template
        Dim Template As Act.Framework.Activities.ActivityTemplate = MetadataManager.ActFwk.Activities.CreateActivity(Act.Framework.Activities.StandardActivityType.ToDo)

        'Were any contacts found?
        If Contacts Is Nothing OrElse Contacts.Count = 0 Then
            MsgBox("Unable to create a new activity because no Contact is linked to this record.  An Activity in Act! must be linked to a contact.", MsgBoxStyle.Information, "Activity")
            Exit Sub

        End If

        For Each Contact As Act.Framework.Contacts.Contact In Contacts
            Template.ActivityContacts.Add(Contact)
        Next

        'Update the template
        Template.Update()

        'Get the latest activity
        Dim Activity As Act.Framework.Activities.Activity = Nothing
        ' Looks up the instances of the activity just saved, by its ActivityId.
        Dim ActivityList As Act.Framework.Activities.ActivityList = MetadataManager.ActFwk.Activities.GetActivityInstancesByActivityId(New Guid() {Template.ActivityId})
        If ActivityList.Count > 0 Then
            Activity = ActivityList(0)
        Else
            ' As a fallback, this takes the last unscheduled activity of the first linked contact.
            ActivityList = MetadataManager.ActFwk.Activities.GetActivitiesForContact(Contacts(0), Act.Framework.Activities.FirstInstanceRestriction.Unscheduled)
            If ActivityList.Count > 0 Then
                Activity = ActivityList(ActivityList.Count - 1)
            End If
        End If

        'Open the activity in a dialog
        Dim Result = Me.MetadataManager.ActUI.UIActivityManager.EditActivity(Activity)
        If Result = Windows.Forms.DialogResult.OK Then

            'Set the value and lookup field values
            Me.Value = Activity.ActivityId.ToString
            Me.InputControl.Text = Me.Value.ToString
            SetLookupFieldValues()

            'There is a bug in the call to EditActivity in the main code that causes the datalayer not to be updated.
            'In this case, we must call the onExitField method to mimic the automatic onExitField call (that doesnt occur because EditActivity() is showing a dialog).
            OnExitField(txtText, e)

        Else
            ' When the edit dialog is not confirmed, the activity created above is removed and no
            ' link is stored.
            Me.MetadataManager.ActUI.UIActivityManager.DeleteActivity(Activity)

        End If

        ' Runs after both outcomes, so the style matches whatever is now stored.
        SetActivityFieldFormat()

    End Sub

    Private Sub mnuOpenActivity_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If (InputControl.Text <> "") Then

            'Get the activity
            Dim ActivityID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)

            Dim Result = MetadataManager.ActUI.UIActivityManager.EditActivity(Me.Field.LookupRecord(ActivityID))
            If Result = Windows.Forms.DialogResult.OK Then
                'There is a bug in the call to EditActivity in the main code that causes the datalayer not to be updated.
                'In this case, we must call the onExitField method to mimic the automatic onExitField call (that doesnt occur because EditActivity() is showing a dialog).
                Me.SetLookupFieldValues()
                SetActivityFieldFormat()
                OnExitField(txtText, e)
            End If

        End If
    End Sub

    Private Sub mnuClearActivity_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If (InputControl.Text <> "") Then

            Dim ActivityID As String = Me.Field.FieldDescriptor.GetValue(CustomEntity)
            Dim aActivity As Act.Framework.Activities.Activity = Me.Field.LookupRecord(ActivityID)
            ' A cleared activity reports IsCleared, so SetActivityFieldFormat below draws it
            ' struck out.
            MetadataManager.ActUI.UIActivityManager.ClearActivity(aActivity)

            Me.SetLookupFieldValues()
            SetActivityFieldFormat()
            OnExitField(txtText, e)

        End If
    End Sub

    Private Sub txtTextBox_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTextBox.EnabledChanged
        'Enable the button if the textbox is enabled
        btnExtra.Enabled = txtTextBox.Enabled
    End Sub

    Private Sub txtTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTextBox.KeyDown

        ' The box is read-only, so Delete and Backspace act as "remove link" and ask for
        ' confirmation first.
        If e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Back Then

            'Prompt the user
            If MsgBox("Are you sure you want to remove this association?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Are you sure?") = MsgBoxResult.Yes Then

                'Remove the association
                ' Only relationship fields clear the entity's whole link set of that kind; a
                ' Contact, Company or Group field that stores a single ID just empties its value.
                Select Case If(Me.Field.IsContactField OrElse Me.Field.IsCompanyField OrElse Me.Field.IsGroupField, Me.FieldType, FieldTypes.Text)
                    Case FieldTypes.Contact

                        'Get all the contacts for this CSE 
                        Dim Contacts = CustomEntity.GetContacts

                        'Remove the contacts
                        If Not Contacts Is Nothing AndAlso Contacts.Count > 0 Then

                            'Remove all of the contacts
                            CustomEntity.ClearContacts()

                            'Update it
                            CustomEntity.Update()

                        End If

                        Me.SetLookupFieldValues()

                    Case fieldtypes.Company

                        'Get all the companies for this CSE 
                        Dim Companies = CustomEntity.GetCompanies

                        'Remove the companies
                        If Not Companies Is Nothing AndAlso Companies.Count > 0 Then

                            'Remove all of the companies
                            CustomEntity.ClearCompanies()

                            'Update it
                            CustomEntity.Update()

                        End If

                        Me.SetLookupFieldValues()

                    Case FieldTypes.Group

                        'Get all the groups for this CSE 
                        Dim Groups = CustomEntity.GetGroups

                        'Remove the groups
                        If Not Groups Is Nothing AndAlso Groups.Count > 0 Then

                            'Remove all of the groups
                            CustomEntity.ClearGroups()

                            'Update it
                            CustomEntity.Update()

                        End If

                        Me.SetLookupFieldValues()

                    ' This covers Activity, Opportunity, Url, custom-record and single-ID lookups.
                    ' Only the stored value and the text are cleared. OnExitField is not called here.
                    Case Else

                        'Set the lookup value to Nothing
                        Me.Value = ""
                        Me.InputControl.Text = ""


                End Select

               
            End If

        End If


    End Sub

    ''' <summary>
    ''' Fires the Resize event for this control.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtTextBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTextBox.Resize
        ' Resizing the text box is reported as a resize of this field control.
        Me.OnResized(txtTextBox, New EventArgs)
    End Sub

    ''' <summary>
    ''' Pressing on the label counts as a click on the field, the same as CtrlActivator.Click.
    ''' </summary>
    Private Sub lblLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLabel.MouseDown
        'Fire the event 
        Me.OnClicked(sender, e)
    End Sub

    Private Sub lblLabel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLabel.MouseMove
        'Fire the event 
        Me.OnMouseMoved(sender, e)
    End Sub
#End Region

#End Region

End Class
