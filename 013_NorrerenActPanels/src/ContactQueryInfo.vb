''' <summary>
''' Describes a contact panel component driven by an advanced Act query. QueryDialog builds the
''' query; on OK, its criteria array and its XML form are stored in Criteria and XML. The XML is the
''' persisted form: Serialize writes it as an attribute, and Deserialize reads it back and rebuilds
''' Criteria from it, so a loaded component can run without the dialog. Components prepares the
''' criteria with Query.GetRealDates, runs a contact lookup and returns the matching contacts. Clone
''' copies the component through this same XML round trip.
''' </summary>
Public Class ContactQueryInfo
    Inherits BaseACTComponent

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Contact Query"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Selecting Contact Query allows users to filter from any Contact field in Act! by an advanced query."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            ' Listed under the Contact group, though IsDepricated returns True.
            Return "Contact"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Norreren.Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.Contact
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            If Globals.IsVersionAllowed Then
                ' Allowed only when the version check passes and an Act application object exists.
                Return Globals.ACTApp IsNot Nothing
            Else
                Return False
            End If
        End Get
    End Property
    Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean
        ' Always returns False and draws nothing.
        Return False
    End Function
    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            ' Each read builds a new dialog limited to contact lookups. A previously saved query
            ' is loaded into it, so the user edits the existing query instead of starting over; an
            ' empty XML opens a blank dialog.
            Dim QL As New QueryDialog(Globals.ACTApp, QueryDialog.LookupComponents.Contact)
            AddHandler QL.Closing, AddressOf QL_Closing
            If XML <> "" Then
                QL.LoadFromXML(XML)
            End If

            Return QL
        End Get
    End Property
    Private Sub QL_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        RemoveHandler CType(sender, System.Windows.Forms.Form).Closing, AddressOf QL_Closing
        ' Only an OK result commits. Cancelling leaves Criteria and XML unchanged, though the
        ' handler is still removed.
        If CType(sender, System.Windows.Forms.Form).DialogResult <> System.Windows.Forms.DialogResult.OK Then Return
        ' Lookup is cast to a typed Criteria array so Components can index it and read its
        ' parentheses.
        Criteria = DirectCast(CType(sender, QueryDialog).Lookup.ToArray(GetType(Act.Framework.Lookups.Criteria)), Act.Framework.Lookups.Criteria())
        ' XML is the form that Serialize writes and Deserialize turns back into Criteria, so it
        ' must change together with Criteria.
        XML = CType(sender, QueryDialog).SaveToXML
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
            a.AddRange(ACTComponentController.GetContactFields)
            a.AddRange(ACTComponentController.GetCompanyFields)
            a.AddRange(ACTComponentController.GetActivityFields)
            Return a
        End Get
    End Property

    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            Dim a As New ArrayList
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
            Return Nothing
        End Get
    End Property

    Public Overrides Sub Serialize(ByRef xw As System.Xml.XmlWriter)
        ' Writes ACTComponent with a Type attribute, then a ContactQuery element whose Data
        ' attribute holds the query XML, which the writer escapes. CStr of the enum gives its
        ' numeric value as text.
        xw.WriteStartElement("ACTComponent")
        xw.WriteAttributeString("Type", CStr(Globals.ComponentTypes.ContactQuery))

        xw.WriteStartElement("ContactQuery")
        xw.WriteAttributeString("Data", XML)
        xw.WriteEndElement()

        xw.WriteEndElement()
    End Sub

    Public Overrides Sub Deserialize(ByVal reader As System.Xml.XmlReader)
        ' Reads forward one node at a time and ignores every element except ContactQuery. The loop
        ' ends once the reader stands on ContactQuery, after that element's Data has been handled.
        Do
            reader.Read()
            If reader.NodeType = System.Xml.XmlNodeType.Element Then
                Select Case reader.LocalName
                    Case "ACTComponent"
                    Case "ContactQuery"
                        XML = reader.Item("Data")
                        ' Rebuilding Criteria here lets a loaded component run its query without
                        ' reopening the dialog. It needs Globals.ACTApp to be set.
                        Criteria = Query.LoadFromXML(Globals.ACTApp, XML)

                    Case Else
                End Select
            End If
        Loop While reader.LocalName <> "ContactQuery"
    End Sub
    ''' <summary>
    ''' Starts empty, so PropertiesForm skips LoadFromXML and Serialize writes an empty Data
    ''' attribute until a query is saved.
    ''' </summary>
    Private _XML As String = ""
    Public Property XML() As String
        Get
            Return _XML
        End Get
        Set(ByVal value As String)
            _XML = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing until the dialog or Deserialize sets it. Components treats Nothing or an empty array
    ''' as no query.
    ''' </summary>
    Private _Criteria() As Act.Framework.Lookups.Criteria
    Public Property Criteria() As Act.Framework.Lookups.Criteria()
        Get
            Return _Criteria
        End Get
        Set(ByVal value As Act.Framework.Lookups.Criteria())
            _Criteria = value
        End Set
    End Property


    Public Overrides Property Components() As ICollection
        Get
            ' A collection assigned through the setter wins. Otherwise each read runs the query
            ' again, and the result is not stored.
            If _Components IsNot Nothing Then
                Return _Components
            Else
                onRetrieveDataBegin(Me, New System.EventArgs)
                ' With no criteria, both retrieve events still fire, in order, and the result is
                ' Nothing.
                If Criteria IsNot Nothing AndAlso Criteria.Length > 0 Then
                    Dim ReplacedCriteria() As Act.Framework.Lookups.Criteria
                    ' The lookup runs on GetRealDates' result, not on Criteria directly.
                    ReplacedCriteria = Query.GetRealDates(Criteria)

                    Dim Cont As Act.Framework.Contacts.ContactList
                    Try

                        ' The first criterion's left parentheses and the last one's right
                        ' parentheses are saved before the lookup and put back afterwards if
                        ' LookupContactsReplace changed them. Example: a first criterion holding 2
                        ' left parentheses that the call changes to 1 is set back to 2.
                        Dim LeftParentheses As Byte = ReplacedCriteria(0).LeftParentheses
                        Dim RightParentheses As Byte = ReplacedCriteria(ReplacedCriteria.Length - 1).RightParentheses
                        Dim NewLookup As Act.Framework.Lookups.ContactLookup = Globals.ACTApp.Lookups.LookupContactsReplace(ReplacedCriteria, True, True)
                        If ReplacedCriteria(0).LeftParentheses <> LeftParentheses Then
                            ReplacedCriteria(0).LeftParentheses = LeftParentheses
                        End If
                        If ReplacedCriteria(ReplacedCriteria.Length - 1).RightParentheses <> RightParentheses Then
                            ReplacedCriteria(ReplacedCriteria.Length - 1).RightParentheses = RightParentheses
                        End If
                        ' Contacts are read from the lookup only after the parentheses are
                        ' restored.
                        Cont = NewLookup.GetContacts(Nothing)
                        onRetrieveDataComplete(Me, New System.EventArgs)
                    Catch ex As Act.Framework.Lookups.CriteriaValidationException
                        onRetrieveDataComplete(Me, New System.EventArgs)
                        Return Nothing
                    End Try
                    Return Cont

                Else
                    onRetrieveDataComplete(Me, New System.EventArgs)
                    Return Nothing
                End If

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

            If Globals.ACTUI IsNot Nothing Then
                ' Navigation only, and only when the Act UI is present.
                dataCollection.Add(New RightClickAction("Go To Contact", AddressOf GoToContact))
            Else
                'No action
            End If
            Return dataCollection
        End Get
    End Property

    Private Sub GoToContact(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        ' Collects contact IDs from tagged rows and exits if none are tagged. The fetched contacts
        ' become the current contact list, and then two or more IDs open the list view while one
        ' opens the detail view.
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
            ' A new empty KPI list on every read.
            Return New List(Of KPI)
        End Get
    End Property

    ''' <summary>
    ''' Writes this component as indented XML into a string, creates a new instance of the runtime
    ''' type, and deserializes the string into it.
    ''' </summary>
    Public Overrides Function Clone() As IDataComponent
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

        ' Unlike the group component, no nodes are skipped first, because Deserialize scans
        ' forward by itself until it reaches ContactQuery.
        tmpComponent.Deserialize(xr)

        Return tmpComponent
    End Function

    Public Overrides ReadOnly Property IsDepricated() As Boolean
        Get
            ' Flagged deprecated, so this component reports itself as deprecated wherever that
            ' flag is read.
            Return True
        End Get
    End Property
End Class
