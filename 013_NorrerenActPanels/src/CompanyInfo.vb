''' <summary>
''' Describes a legacy panel component that lists every company in the Act database and lets the
''' user delete companies or open them in the Act user interface. Components fetches all companies
''' on each read unless a collection was set, raising the retrieve begin and complete events around
''' the fetch. FilterCriteria joins an edit-date range with a manager-name set, using the same
''' manager column as the record-manager field and the default graph category. Right-click actions
''' take selected list rows whose Tag holds an Act Company object.
''' </summary>
Public Class CompanyInfo
    Inherits ACTEntityComponent


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Company"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "This item is no longer officially supported." & vbCrLf & "Selecting Company allows users to retrieve a list of created companies in the Act! database."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Legacy"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Norreren.Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.Company
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            ' Both conditions must hold: when the version check fails it returns False without
            ' looking at ACTApp, and otherwise the component is allowed only while an Act
            ' application object exists.
            If Globals.IsVersionAllowed Then
                Return Globals.ACTApp IsNot Nothing
            Else
                Return False
            End If
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultDateTo() As String
        Get
            Return "Today"
        End Get
    End Property

    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            ' Nothing here means this component has no settings dialog of its own.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The company manager user-name column, which is also the column FilterCriteria matches
    ''' against UserNames.
    ''' </summary>
    Public Overrides ReadOnly Property fdRecordManager() As Norreren.IField
        Get
            Return ACTComponentController.GetField(Globals.ComponentTypes.Company, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.MANAGERUSERNAME")
        End Get
    End Property

    Public Overrides ReadOnly Property Fields As ICollection
        Get
            'Populate combo with field relevant to a Company component
            Dim a As New ArrayList
            ' Only company fields are offered, while the contact components in this document also
            ' add company and activity fields.
            a.AddRange(ACTComponentController.GetCompanyFields)
            Return a
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            Dim lc As New ArrayList
            ' Default list columns in display order: name, manager, category, each 100 wide.
            lc.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Company, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.NAME"), 100))
            lc.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Company, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.MANAGERUSERNAME"), 100))
            lc.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Company, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.CATEGORY"), 100))

            Return lc
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphCategoryField() As Norreren.IField
        Get
            Return ACTComponentController.GetField(Globals.ComponentTypes.Company, ACTComponentController.FieldNameType.Name, "TBL_COMPANY.MANAGERUSERNAME")
        End Get
    End Property
    Public Overrides ReadOnly Property DefaultGraphGroupField() As Norreren.IField
        Get
            Return MyBase.DefaultGraphGroupField
        End Get
    End Property

    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        ' Adds no settings of its own, so the written XML is exactly what the base class produces.
        MyBase.InnerSerialize(xw)
    End Sub

    Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)
        ' Mirrors InnerSerialize; nothing beyond the base settings is read back.
        MyBase.InnerDeserialize(reader)
    End Sub

    Public Overrides ReadOnly Property DateField() As ACTField
        Get
            ' With no stored date field, each read builds a new ACTField over the company edit
            ' date without keeping it in _DateField.
            If _DateField Is Nothing Then
                Dim f As ACTField
                f = New ACTField(Globals.ACTApp.Companies.GetFieldDescriptor("TBL_COMPANY.EDITDATE", True), Globals.ComponentTypes.Company)
                Return f
            End If
            Return _DateField
        End Get
    End Property

    Public Overrides ReadOnly Property Group() As Act.Framework.Groups.Group
        Get
            ' An empty GroupID means no group was chosen and falls back to the all-contacts group.
            ' Otherwise GroupID must parse as a GUID, since New Guid throws FormatException on
            ' malformed text, and the first group the lookup returns is used.
            If GroupID <> "" Then
                Return Globals.ACTApp.Groups.GetGroupsByID(Nothing, New System.Guid() {New Guid(GroupID)})(0)
            Else
                Return Globals.GetAllContactsGroup
            End If
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property FilterCriteria() As Act.Framework.IFilterCriteria()
        Get
            ' The list is rebuilt on every read, so changes to DateFrom, DateTo or UserNames take
            ' effect at once. The result always holds two entries: the date range first, then the
            ' manager-name set. CDate throws if DateFrom or DateTo cannot be read as a date.
            _FilterCriteria = New ArrayList

            Dim DateFilter As New Act.Framework.DateFilterCriteria(DateField.FieldDescriptor, CDate(DateFrom), CDate(DateTo))
            Dim UserFilter As New Act.Framework.InFilterCriteria(Globals.ACTApp.Companies.GetFieldDescriptor("TBL_COMPANY.MANAGERUSERNAME", True), UserNames)

            _FilterCriteria.Add(DateFilter)
            _FilterCriteria.Add(UserFilter)

            ' Passing the element type yields a typed IFilterCriteria array instead of an Object
            ' array.
            Return _FilterCriteria.ToArray(GetType(Act.Framework.IFilterCriteria))
        End Get
    End Property

    Public Overrides Property Components() As ICollection
        Get
            ' A collection assigned through the setter wins. Otherwise every read queries all
            ' companies again, and the result is not stored.
            If MyBase.Components IsNot Nothing Then
                Return MyBase.Components
            Else
                onRetrieveDataBegin(Me, New System.EventArgs)
                Dim tmpCmptemp As Act.Framework.Companies.CompanyList = Nothing
                Try
                    tmpCmptemp = Globals.ACTApp.Companies.GetCompanies(Nothing)
                Catch ex As SqlClient.SqlException
                    ' A case-insensitive search for "timeout" in the message sends the user to the
                    ' timeout dialog, while any other SQL error is only logged. In both cases the
                    ' complete event still fires and Nothing is returned.
                    If LCase(ex.Message).IndexOf("timeout") <> -1 Then
                        Globals.ShowTimeoutError(ex, "CompanyInfo")
                    Else
                        Logging.WriteToLog("Could not get companies.", Logging.DiagnosticLevel.ErrorLog, ex)
                    End If
                End Try
                onRetrieveDataComplete(Me, New System.EventArgs)

                Return tmpCmptemp
            End If
        End Get
        Set(ByVal value As ICollection)
            MyBase.Components = value
        End Set
    End Property
    Public Overrides Sub DoubleClickAction(ByVal Note As Object)
        If Globals.ACTUI IsNot Nothing Then
        End If
    End Sub
    Default Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of RightClickAction)
        Get
            Dim dataCollection As New List(Of RightClickAction)
            ' Delete is always offered. Go To needs ACTUI because it drives the host application's
            ' views.
            dataCollection.Add(New RightClickAction("Delete Company", AddressOf Me.DeleteCompany))
            If Globals.ACTUI IsNot Nothing Then
                dataCollection.Add(New RightClickAction("Go To Company", AddressOf Me.GoToCompany))
            Else
                'No action
            End If
            Return dataCollection
        End Get
    End Property

    Private Sub DeleteCompany(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        ' An empty selection or a "No" answer does nothing. Rows without a Tag are skipped. A
        ' failed delete, including a Tag that is not a Company, is logged inside the loop, so the
        ' rest of the batch still runs.
        If e.SelectedObjects.Count > 0 Then
            If MsgBox("Warning: This will delete all selected companies.  Are you sure that you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim lProgress As New LoadingProgress
                lProgress.Show()
                For Each Item As ListViewItem In e.SelectedObjects
                    If Item.Tag IsNot Nothing Then
                        Try
                            Globals.ACTApp.Companies.DeleteCompany(DirectCast(Item.Tag, Act.Framework.Companies.Company))
                        Catch ex As Exception
                            Logging.WriteToLog("Could not get company.", Logging.DiagnosticLevel.ErrorLog, ex)
                        End Try
                    End If
                Next
                ' The progress window stays open for the whole batch.
                lProgress.Close()
            End If
        End If
    End Sub

    Private Sub GoToCompany(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        If e.SelectedObjects.Count > 0 Then
            Dim IDList As New ArrayList
            For Each Item As ListViewItem In e.SelectedObjects
                If Item.Tag IsNot Nothing Then
                    IDList.Add(DirectCast(Item.Tag, Act.Framework.Companies.Company).ID)
                End If
            Next

            Dim TempCompanies As Act.Framework.Companies.CompanyList
            ' Fresh company objects are fetched by ID rather than reusing the row tags.
            TempCompanies = Globals.ACTApp.Companies.GetCompaniesByID(Nothing, IDList.ToArray(GetType(Guid)))

            ' Count is used as a Boolean here, so zero tagged rows means no navigation. Example:
            ' three selected rows, one untagged, give Count 2 and open the list view with both
            ' companies. Exactly one opens the detail view, and only if the lookup returned a
            ' company.
            If IDList.Count Then
                If IDList.Count > 1 Then
                    Globals.ACTUI.ApplicationState.CurrentCompanyList = TempCompanies
                    Globals.ACTUI.UICompanyManager.ShowListView()
                ElseIf TempCompanies IsNot Nothing AndAlso TempCompanies.Count > 0 Then
                    Globals.ACTUI.UICompanyManager.ShowCompany(TempCompanies(0))
                    Globals.ACTUI.UICompanyManager.ShowDetailView()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marked deprecated, in line with the Legacy display group and the notice in Description.
    ''' </summary>
    Public Overrides ReadOnly Property IsDepricated() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
