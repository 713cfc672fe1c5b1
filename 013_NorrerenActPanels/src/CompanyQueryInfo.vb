' Exposes a company query as a dashboard data component. The properties dialog captures a lookup,
' which is kept both as an XML string and as a Criteria array. The Components getter runs those
' criteria against Act! and returns a CompanyList. Serialize and Deserialize persist only the XML,
' and Deserialize rebuilds Criteria from it, so the two fields stay in step after loading; Clone
' depends on this round trip. Default columns and graph fields are fixed company fields looked up
' through ACTComponentController, and a right-click action moves Act! to the selected companies.
Imports System.Windows.Forms
Imports Act.UI
Imports Act.UI.Core
Imports Act.Framework
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports Act.Framework.Companies
Imports Act.Framework.Lookups
Imports Act.Framework.Groups
Imports Act.Framework.Contacts
Imports Act.Framework.Opportunities
Imports Act.Shared.Collections
Imports Act.Shared
Imports Norreren.AdvancedQuery.My.Resources
Imports System.Drawing
Imports Norreren.QueryFramework

Public Class CompanyQueryInfo
    Inherits BaseACTComponent


#Region "Properties"
    ''' <summary>
    ''' Parsed form of the saved query. It is set from the dialog on OK or from XML during
    ''' Deserialize, and read by Components; Nothing or an empty array makes Components return
    ''' Nothing without querying.
    ''' </summary>
    Private Criteria As Criteria()

#End Region

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Company Query"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Selecting Company Query allows users to filter from any Company field in Act! by an advanced query."
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Company"
        End Get
    End Property
    Public Overrides ReadOnly Property ComponentType() As ComponentTypes
        Get
            Return ComponentTypes.CompanyQuery
        End Get
    End Property
    ''' <summary>
    ''' The component is visible only when the version check passes and an Act! application object
    ''' is present; if either is missing, it is hidden.
    ''' </summary>
    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            If IsVersionAllowed Then
                Return (Not ACTApp Is Nothing)
            End If
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Draws nothing and reports False for every page.
    ''' </summary>
    Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean
        Return False
    End Function

#Region "Properties Form"

    ''' <summary>
    ''' Builds a new dialog on each access, so nothing carries over between openings except what is
    ''' reloaded from XML. The Closing handler is the only route by which the result gets back into
    ''' this component.
    ''' </summary>
    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            Dim QL As New AdvancedQuery.QueryDialog(ACTApp, Norreren.AdvancedQuery.QueryDialog.LookupComponents.Company)
            QL.LookupComponent = AdvancedQuery.QueryDialog.LookupComponents.Company
            AddHandler QL.Closing, AddressOf QL_Closing
            ' An empty XML string means no query has been saved yet, so the dialog opens blank
            ' instead of parsing empty text.
            If Not XML = "" Then
                QL.LoadFromXML(XML)
            End If
            Return QL
        End Get
    End Property
    ''' <summary>
    ''' Runs on every close; only an OK result overwrites both Criteria and XML with the dialog's
    ''' current lookup.
    ''' </summary>
    Private Sub QL_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Detaching drops the dialog's delegate to this component, so a closed dialog no longer
        ' references it.
        RemoveHandler DirectCast(sender, AdvancedQuery.QueryDialog).Closing, AddressOf QL_Closing
        If DirectCast(sender, AdvancedQuery.QueryDialog).DialogResult <> System.Windows.Forms.DialogResult.OK Then Return
        ' The lookup becomes a typed Criteria array, so Components can use it directly without
        ' reparsing the XML.
        Criteria = DirectCast(sender, AdvancedQuery.QueryDialog).Lookup.ToArray(GetType(Criteria))
        XML = DirectCast(sender, AdvancedQuery.QueryDialog).SaveToXML
    End Sub


#End Region

#Region "Fields"
    ''' <summary>
    ''' Serialized query text from the dialog and the only state Serialize writes. An empty string
    ''' is the no-query marker tested in PropertiesForm.
    ''' </summary>
    Private XML As String = ""
    Public Overrides ReadOnly Property fdRecordManager() As IField
        Get
            ' Record manager resolves against the Company component type, while the field lists
            ' below resolve against CompanyQuery.
            Return ACTComponentController.GetField(ComponentTypes.Company, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.MANAGERUSERNAME")
        End Get
    End Property

    ''' <summary>
    ''' Copies the company fields into a new ArrayList on every call, so callers can add or remove
    ''' items without affecting the controller's collection.
    ''' </summary>
    Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
        Get
            Dim coll As New ArrayList
            coll.AddRange(ACTComponentController.GetCompanyFields)
            Return coll
        End Get
    End Property
    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            Return New ArrayList(New IField() {ACTComponentController.GetField(ComponentTypes.CompanyQuery, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.BUSINESS_CITY"), _
            ACTComponentController.GetField(ComponentTypes.CompanyQuery, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.BUSINESS_COUNTRYNAME"), _
                                               ACTComponentController.GetField(ComponentTypes.CompanyQuery, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.CREATEDATE"), _
                                               ACTComponentController.GetField(ComponentTypes.CompanyQuery, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.MANAGERUSERNAME"), _
                                                ACTComponentController.GetField(ComponentTypes.CompanyQuery, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.BUSINESS_STATE")})
        End Get
    End Property
    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            Return New ArrayList(New ListColumn() {New ListColumn(ACTComponentController.GetField(ComponentTypes.CompanyQuery, _
                                ACTComponentController.FieldNameType.Name, "TBL_COMPANY.NAME"), 100), _
                                                New ListColumn(ACTComponentController.GetField(ComponentTypes.CompanyQuery, _
                                ACTComponentController.FieldNameType.Name, "TBL_COMPANY.BUSINESS_PHONE"), 100), _
                                                New ListColumn(ACTComponentController.GetField(ComponentTypes.CompanyQuery, _
                                ACTComponentController.FieldNameType.Name, "TBL_COMPANY.BUSINESS_LINE1"), 100), _
                                                New ListColumn(ACTComponentController.GetField(ComponentTypes.CompanyQuery, _
                                ACTComponentController.FieldNameType.Name, "TBL_COMPANY.BUSINESS_CITY"), 100), _
                                                New ListColumn(ACTComponentController.GetField(ComponentTypes.CompanyQuery, _
                                ACTComponentController.FieldNameType.Name, "TBL_COMPANY.BUSINESS_STATE"), 100)})
        End Get
    End Property
    Public Overrides ReadOnly Property DefaultGraphCategoryField() As IField
        Get
            Return ACTComponentController.GetField(ComponentTypes.CompanyQuery, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.MANAGERUSERNAME")
        End Get
    End Property

    ''' <summary>
    ''' No secondary grouping by default, so graphs split only by the category field.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultGraphGroupField() As IField
        Get
            Return Nothing
        End Get
    End Property

#End Region

#Region "Serialization Methods"
    ''' <summary>
    ''' Writes an ACTComponent element carrying the component type, with one nested CompanyQuery
    ''' element whose Data attribute holds the XML string. Criteria is not written; it is rebuilt
    ''' from the XML on load.
    ''' </summary>
    Public Overrides Sub Serialize(ByRef xw As System.Xml.XmlWriter)
        xw.WriteStartElement("ACTComponent")
        xw.WriteAttributeString("Type", ComponentTypes.CompanyQuery)
        xw.WriteStartElement("CompanyQuery")
        xw.WriteAttributeString("Data", XML)
        xw.WriteEndElement()
        xw.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads forward past the outer ACTComponent element until it reaches the CompanyQuery element,
    ''' then takes that element's Data attribute. The loop condition stops on that same element,
    ''' leaving the reader positioned there for the caller.
    ''' </summary>
    Public Overrides Sub Deserialize(ByVal reader As System.Xml.XmlReader)
        Do
            reader.Read()
            If reader.NodeType = System.Xml.XmlNodeType.Element Then
                Select Case reader.LocalName
                    Case "ACTComponent"
                    Case "CompanyQuery"
                        XML = reader.Item("Data")
                        ' Rebuilding Criteria here keeps it consistent with XML, so a loaded or
                        ' cloned component can run Components without reopening the dialog.
                        Criteria = Query.LoadFromXML(ACTApp, XML)
                End Select
            End If
        Loop Until reader.LocalName = "CompanyQuery"
    End Sub

#End Region

#Region "Component Overrides"




    ''' <summary>
    ''' An assigned collection takes priority: once _Components is set, it is returned without
    ''' running the query or raising the retrieval events.
    ''' </summary>
    Public Overrides Property Components() As System.Collections.ICollection
        Get
            If Not _Components Is Nothing Then
                Return _Components
            End If
            ' This begin event is matched by a Complete call on each of the following paths:
            ' invalid query, success, criteria-validation failure and empty criteria.
            onRetrieveDataBegin(Me, New EventArgs)

            If Not Criteria Is Nothing AndAlso Criteria.Length > 0 Then
                ' The lookup runs on the array returned by GetRealDates rather than on Criteria
                ' itself.
                Dim CompCriteria As Criteria() = Query.GetRealDates(Criteria)

                ' A query that Act! rejects is logged and yields Nothing, instead of throwing to
                ' the dashboard.
                Try
                    ACTApp.Lookups.ValidateCriteria(CompCriteria)
                Catch ex As Exception
                    Logging.WriteToLog("Your query is invalid.", Logging.DiagnosticLevel.ErrorLog, ex)
                    onRetrieveDataComplete(Me, New EventArgs)
                    Return Nothing
                End Try


                Dim CompanyList As CompanyList
                Dim clCompanies As Lookups.CompanyLookup
                Try
                    ' Each criterion's parentheses are recorded before the lookup and written back
                    ' afterwards, so nothing the lookup does to those properties stays in the
                    ' stored Criteria that later calls reuse. Example: left counts 1,0 and right
                    ' counts 0,1 are restored by index to exactly 1,0 and 0,1.
                    Dim lp() As Byte, rp() As Byte
                    ReDim lp(Criteria.Length), rp(Criteria.Length)
                    Dim i As Integer = 0
                    For Each c As Criteria In Criteria
                        lp.SetValue(c.LeftParentheses, i)
                        rp.SetValue(c.RightParentheses, i)
                        i += 1
                    Next

                    ' Runs the company lookup with the date-resolved criteria.
                    clCompanies = ACTApp.Lookups.LookupCompaniesReplace(CompCriteria)

                    i = 0
                    For Each c As Criteria In Criteria
                        c.LeftParentheses = lp(i)
                        c.RightParentheses = rp(i)
                        i += 1
                    Next

                    ' Materialises the lookup as the CompanyList that the getter returns.
                    CompanyList = clCompanies.GetCompanies(Nothing)

                    onRetrieveDataComplete(Me, New EventArgs)
                Catch ex As Lookups.CriteriaValidationException
                    onRetrieveDataComplete(Me, New EventArgs)
                    Return Nothing
                End Try
                Return CompanyList
            Else
                onRetrieveDataComplete(Me, New EventArgs)
                Return Nothing
            End If
        End Get
        Set(ByVal Value As System.Collections.ICollection)
            _Components = Value
        End Set
    End Property

#End Region


#Region "Drill Downs"

    Public Overrides Sub DoubleClickAction(ByVal Component As Object)

    End Sub

    ''' <summary>
    ''' Navigation is offered only when the Act! UI is available; without it the list is empty.
    ''' </summary>
    Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As Generic.List(Of RightClickAction)
        Get
            Dim RCA As New List(Of RightClickAction)
            If Not ACTUI Is Nothing Then
                RCA.Add(New RightClickAction("Go To Company", AddressOf GoToCompany))
            End If
            Return RCA
        End Get
    End Property
    ''' <summary>
    ''' Collects IDs from the Company objects held in each selected row's Tag, skipping untagged
    ''' rows, then reloads them as one CompanyList. More than one ID makes that list current and
    ''' opens the list view. Exactly one opens the company's detail view if the company still
    ''' exists. Zero IDs do nothing. Example: three tagged rows give three IDs and the list view.
    ''' </summary>
    Private Sub GoToCompany(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        If e.SelectedObjects.Count > 0 Then
            Dim ids As New ArrayList
            For Each li As ListViewItem In e.SelectedObjects
                If Not li.Tag Is Nothing Then
                    ids.Add(DirectCast(li.Tag, Company).ID)
                End If
            Next
            Dim cl As CompanyList = ACTApp.Companies.GetCompaniesByID(Nothing, DirectCast(ids.ToArray(GetType(Guid)), Guid()))
            If ids.Count <> 0 Then
                If ids.Count > 1 Then
                    ACTUI.ApplicationState.CurrentCompanyList = cl
                    ACTUI.UICompanyManager.ShowListView()
                ElseIf cl IsNot Nothing AndAlso cl.Count > 0 Then
                    ACTUI.UICompanyManager.ShowCompany(cl(0))
                    ACTUI.UICompanyManager.ShowDetailView()
                End If
            End If
        End If

    End Sub

#End Region


#Region "KPIs"
    ''' <summary>
    ''' No KPIs are defined for this component; it returns an empty list, not Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property KPIs() As Generic.List(Of KPI)
        Get
            Return New Generic.List(Of KPI)
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Copies the component by writing it to an in-memory XML string and reading that into a fresh
    ''' instance of the same runtime type, so a subclass clones as itself. Activator.CreateInstance
    ''' needs a public parameterless constructor for this to work.
    ''' </summary>
    Public Overrides Function Clone() As IDataComponent
        Dim settings As New System.Xml.XmlWriterSettings()
        settings.NewLineChars = vbCrLf
        settings.Indent = True
        settings.IndentChars = ControlChars.Tab

        Dim sb As New System.Text.StringBuilder()
        Dim xw As System.Xml.XmlWriter
        xw = System.Xml.XmlWriter.Create(sb, settings)
        Serialize(xw)
        ' Flush pushes buffered output into the StringBuilder before its text is read.
        xw.Flush()

        Dim dc As IDataComponent = Activator.CreateInstance(Me.GetType)
        Dim oSettings As New System.Xml.XmlReaderSettings
        Dim str As String = sb.ToString
        Dim xr As System.Xml.XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(str), oSettings)
        dc.Deserialize(xr)

        Return dc
    End Function

    ''' <summary>
    ''' Marked as deprecated unconditionally.
    ''' </summary>
    Public Overrides ReadOnly Property IsDepricated() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
