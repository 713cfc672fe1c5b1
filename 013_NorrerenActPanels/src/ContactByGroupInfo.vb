''' <summary>
''' Describes a legacy panel component that lists the contacts of one Act group chosen by the user.
''' PropertiesForm opens a SelectGroup dialog seeded with the current GroupID, and closing it writes
''' the chosen ID back. Components then reads the base Group property and fetches that group's
''' contacts. It has no date field and hides the user and group buttons, so the group alone decides
''' the rows. Settings persist through the base serializer, and Clone copies the component by
''' writing it to XML and reading it back into a new instance.
''' </summary>
Public Class ContactByGroupInfo
    Inherits ACTEntityComponent

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Contacts By Group"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "This item is no longer officially supported." & vbCrLf & "Selecting Contacts By Group allows users to display a list of contacts within a group."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Legacy"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Norreren.Globals.ComponentTypes
        Get
            ' Reports Contact because it yields contact records, even though the rows are selected
            ' by group.
            Return Globals.ComponentTypes.Contact
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            ' The same gate as the other components: a failed version check returns False;
            ' otherwise an Act application object must exist.
            If Globals.IsVersionAllowed Then
                Return Globals.ACTApp IsNot Nothing
            Else
                Return False
            End If
        End Get
    End Property
    Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean
        ' Always returns False and draws nothing on the page.
        Return False
    End Function
    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            ' Each read builds a new dialog seeded with the current GroupID, together with a
            ' handler that copies the choice back when the dialog closes.
            Dim frmSG As New SelectGroup(GroupID)
            AddHandler frmSG.Closed, AddressOf PropertiesForm_Closed
            Return frmSG
        End Get
    End Property
    Private Sub PropertiesForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The handler detaches itself first, because the dialog is used once. It then copies
        ' whatever GroupID the dialog holds when it closes.
        RemoveHandler CType(sender, System.Windows.Forms.Form).Closed, AddressOf PropertiesForm_Closed
        GroupID = CType(sender, SelectGroup).GroupID
    End Sub
    Public Overrides ReadOnly Property fdRecordManager() As Norreren.IField
        Get
            Return ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.MANAGERUSERNAME")
        End Get
    End Property

    Public Overrides ReadOnly Property Fields As ICollection
        Get
            'Populate combo with field relevant to a Contact component
            Dim a As New ArrayList
            ' Combo fields in order: contact, then company, then activity.
            a.AddRange(ACTComponentController.GetContactFields)
            a.AddRange(ACTComponentController.GetCompanyFields)
            a.AddRange(ACTComponentController.GetActivityFields)
            Return a
        End Get
    End Property

    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            Dim a As New ArrayList
            ' The shorter list of seven contact fields offered for graphing.
            a.Add(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.BUSINESS_CITY"))
            a.Add(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.BUSINESS_COUNTRYNAME"))
            a.Add(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.CREATEDATE"))
            a.Add(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.CATEGORY"))
            a.Add(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.MANAGERUSERNAME"))
            a.Add(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.BUSINESS_STATE"))
            a.Add(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.REFERREDBY"))
            Return a
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            Dim lc As New ArrayList
            ' Eight default columns, each 100 wide, starting with company name and full name.
            lc.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.COMPANYNAME"), 100))
            lc.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.FULLNAME"), 100))
            lc.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.BUSINESS_PHONE"), 100))
            lc.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.BUSINESS_LINE1"), 100))
            lc.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.BUSINESS_CITY"), 100))
            lc.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.BUSINESS_STATE"), 100))
            lc.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.BUSINESS_EMAIL"), 100))
            lc.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.CATEGORY"), 100))

            Return lc
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphCategoryField() As Norreren.IField
        Get
            Return ACTComponentController.GetField(Globals.ComponentTypes.Contact, ACTComponentController.FieldNameType.Name, "TBL_CONTACT.MANAGERUSERNAME")
        End Get
    End Property
    Public Overrides ReadOnly Property DefaultGraphGroupField() As Norreren.IField
        Get
            ' No default group-by field for graphs.
            Return Nothing
        End Get
    End Property

    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        MyBase.InnerSerialize(xw)
    End Sub

    Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)
        MyBase.InnerDeserialize(reader)
    End Sub

    Public Overrides ReadOnly Property DateField() As ACTField
        Get
            ' This component has no date column, so it has nothing for a date range to apply to.
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ShowSelectUserButton() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ShowSelectGroupButton() As Boolean
        Get
            ' Both selector buttons are hidden because the group is chosen through PropertiesForm
            ' instead.
            Return False
        End Get
    End Property

    Public Overrides Property Components() As ICollection
        Get
            ' A collection assigned through the setter wins. With no resolvable group it returns
            ' Nothing and raises no retrieve events. Otherwise each read fetches the group's
            ' contacts again without storing them.
            If _Components IsNot Nothing Then
                Return _Components
            ElseIf Group Is Nothing Then
                Return Nothing
            Else
                onRetrieveDataBegin(Me, New System.EventArgs)
                Dim tmpCmp As Act.Framework.Contacts.ContactList = Group.GetContacts(Nothing)
                onRetrieveDataComplete(Me, New System.EventArgs)

                Return tmpCmp
            End If
        End Get
        Set(ByVal value As ICollection)
            _Components = value
        End Set
    End Property

    Public Overrides Sub DoubleClickAction(ByVal Component As Object)
    End Sub
    Default Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of RightClickAction)
        Get
            Dim dataCollection As New List(Of RightClickAction)

            ' Only navigation is offered here, and only when the Act UI is available. There is no
            ' delete action.
            If Globals.ACTUI IsNot Nothing Then
                dataCollection.Add(New RightClickAction("Go To Contact", AddressOf Me.GoToContact))
            Else
                'No action
            End If
            Return dataCollection
        End Get
    End Property

    Private Sub GoToContact(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        ' Collects contact IDs from tagged rows and does nothing if none are tagged. It sets the
        ' fetched list as the current contact list first, so the detail view shown for a single ID
        ' displays that contact. Two or more IDs open the list view instead.
        If e.SelectedObjects.Count > 0 Then
            Dim IDList As New ArrayList
            For Each Item As ListViewItem In e.SelectedObjects
                If Item.Tag IsNot Nothing Then
                    IDList.Add(DirectCast(Item.Tag, Act.Framework.Contacts.Contact).ID)
                End If
            Next

            If IDList.Count = 0 Then Exit Sub
            Dim TempContacts As Act.Framework.Contacts.ContactList
            TempContacts = Globals.ACTApp.Contacts.GetContactsByID(Nothing, IDList.ToArray(GetType(Guid)))

            Globals.ACTUI.ApplicationState.SetCurrentContactList(TempContacts, Nothing)
            If IDList.Count > 1 Then
                Globals.ACTUI.UIContactManager.ShowListView()
            Else
                Globals.ACTUI.UIContactManager.ShowDetailView()
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property KPIs() As System.Collections.Generic.List(Of KPI)
        Get
            ' A new empty KPI list on every read: this component has no KPIs.
            Return New List(Of KPI)
        End Get
    End Property

    Public Overrides Function Clone() As IDataComponent
        ' Clone round-trips through XML. It writes this component into a string with CRLF line
        ' breaks and tab indentation, creates a new instance of the runtime type with its
        ' parameterless constructor, and reads the text back into that instance.
        Dim xmlSettings As New System.Xml.XmlWriterSettings
        xmlSettings.NewLineChars = ControlChars.CrLf
        xmlSettings.Indent = True
        xmlSettings.IndentChars = ControlChars.Tab

        Dim sb As New System.Text.StringBuilder
        Dim tmpxw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sb, xmlSettings)

        Me.Serialize(tmpxw)
        tmpxw.Flush()

        Dim tmpComponent As IDataComponent = Activator.CreateInstance(Me.GetType)

        Dim xmlReadSetting As New System.Xml.XmlReaderSettings
        Dim xr As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(sb.ToString), xmlReadSetting)

        'Read through the dummy ACTComponent
        xr.Read()
        xr.Read()
        xr.Read()
        ' The copy gets its state only from this XML, so any setting the serializer does not
        ' write, such as an assigned Components collection, is not carried over.
        tmpComponent.Deserialize(xr)

        Return tmpComponent
    End Function
End Class
