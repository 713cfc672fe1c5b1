' Copies field values from Act! contacts, companies or groups into a chosen custom table, creating
' one new row for each record in the current lookup. Picking a table in cboTable stores it in
' CustomTable and calls LoadFields, which builds one panel row per custom field, pairing a label
' with a combo of type-compatible Act! fields. On OK, btnOK_Click reads those rows back by the
' control names "Custom" and "ACT" into Link pairs. It then walks the current Act! list, fills and
' links a new row for each entity, and saves it. The metadata manager passed to the constructor
' supplies the Act! framework, the UI state and the custom table list used throughout.
Option Explicit On
Option Strict On
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Data.OleDb
Imports Act.Framework
Imports Act.Shared
Imports Act.UI
Imports Act.Framework.ComponentModel
Imports Act.Framework.Entities
Imports Act.Framework.CustomEntities
Imports Act.Framework.Utilities
Imports Contact = Act.Framework.Contacts.Contact
Imports Company = Act.Framework.Companies.Company
Imports Group = Act.Framework.Groups.Group

Partial Public Class ImportDataFromACT
  Inherits BaseDialog


  'Constructor
  Public Sub New(ByVal MetadataManager As MetaDataManager)
    'this call is required by the Windows Form Designer.
    InitializeComponent()
    ' Stored before Load runs, since the Load handler and every later step reach Act! through this
    ' manager.
    _MetadataManager = MetadataManager
  End Sub

  ''' <summary>
  ''' The table being migrated into decides which Act! field list and which current lookup are used.
  ''' When it is Nothing, LoadFields leaves the panel untouched and the OK click stops before any
  ''' record is read.
  ''' </summary>
  Private _CustomTable As CustomTable
  Public Property CustomTable() As CustomTable
    Get
      Return _CustomTable
    End Get
    Set(ByVal value As CustomTable)
      _CustomTable = value
    End Set
  End Property

  Private Sub ImportDataFromACT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    'set the CustomTable datasource
    Me.cboTable.DisplayMember = "DisplayName"
    ' Each table is shown by its DisplayName; choosing one runs cboTable_SelectedIndexChanged,
    ' which rebuilds the field rows.
    Me.cboTable.DataSource = Me.MetadataManager.CTM.CustomTables

  End Sub

#Region " Private Fields "

  ''' <summary>
  ''' Metadata manager.
  ''' </summary>
  Private _MetadataManager As MetaDataManager
  Private ReadOnly Property MetadataManager() As MetaDataManager
    Get
      Return _MetadataManager
    End Get
  End Property

#End Region


  ''' <summary>
  ''' Pairs a custom field with the Act! field picked for it in one panel row; btnOK_Click builds
  ''' one for each row that has both, and copies values along each pair.
  ''' </summary>
  Private Class Link
    Public CustomField As Field
    Public ACTField As DBFieldDescriptor
  End Class


  ''' <summary>
  ''' Rebuilds pnlFields with one row per custom field that has a FieldDescriptor. The Act! field
  ''' list comes from the first allowed link in the order contact, company, group. A table that
  ''' allows only opportunities gets no list, so the panel is cleared and left empty.
  ''' </summary>
  Private Sub LoadFields()

    'make sure something is selected or something
    If Not Me.CustomTable Is Nothing Then

      'clear out the controls on the panel
      Me.pnlFields.Controls.Clear()

      Dim ActDbfields As DBFieldDescriptor() = Nothing

      If CustomTable.AllowedLinkToContact Then
        ActDbfields = Me.MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors
      ElseIf CustomTable.AllowedLinkToCompany Then
        ActDbfields = Me.MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors
      ElseIf CustomTable.AllowedLinkToGroup Then
        ActDbfields = Me.MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors
      End If


      'make sure there is something
      If Not ActDbfields Is Nothing Then

        'loop through the fields
        For Each custField As Field In Me.CustomTable.FieldDescriptors

          'make sure this is not a internal field
          If Not custField.FieldDescriptor Is Nothing Then

            'add the fields to the layout with the ACT! Text next to them
            Dim pnlRow As New FlowLayoutPanel
            pnlRow.Name = custField.DisplayName
            pnlRow.AutoSize = True

            'custom field
            Dim lblCustom As New Label
            lblCustom.Text = custField.DisplayName
            ' The Tag carries the Field itself, and the names "Custom" and "ACT" are how
            ' btnOK_Click finds the label and combo again inside each row.
            lblCustom.Tag = custField
            lblCustom.Name = "Custom"
            lblCustom.Width = lblCustom.Width * 2

            'act fields
            Dim cboACT As New ComboBox
            ' As an example of the filter below, a custom Currency field and an Act! Double field
            ' both fall in the text/number group, so the Double field is listed.
            cboACT.DropDownStyle = ComboBoxStyle.DropDownList

            'loop through the ACT Fields
            For Each actField As DBFieldDescriptor In ActDbfields
              ' The Act! field is offered when both types are in the text/number groups, both
              ' are Memo or both are date/time, or when the types are equal (a custom field's
              ' type is the number of its Act! type, as Field.ACTFieldType gives it).
              If Not (((actField.ACTFieldType <> Act.Framework.Database.FieldDataType.Character _
              AndAlso actField.ACTFieldType <> Act.Framework.Database.FieldDataType.Number _
              AndAlso actField.ACTFieldType <> Act.Framework.Database.FieldDataType.Double) OrElse _
              (custField.ACTFieldType <> MetaDataManager.FieldDataTypes.Character _
              AndAlso custField.ACTFieldType <> MetaDataManager.FieldDataTypes.Number _
              AndAlso custField.ACTFieldType <> MetaDataManager.FieldDataTypes.Decimal _
              AndAlso custField.ACTFieldType <> MetaDataManager.FieldDataTypes.Currency)) AndAlso _
              (custField.ACTFieldType <> MetaDataManager.FieldDataTypes.Memo OrElse _
              actField.ACTFieldType <> Act.Framework.Database.FieldDataType.Memo) AndAlso _
              ((custField.ACTFieldType <> MetaDataManager.FieldDataTypes.DateTime _
              AndAlso custField.ACTFieldType <> MetaDataManager.FieldDataTypes.Date _
              AndAlso custField.ACTFieldType <> MetaDataManager.FieldDataTypes.Time) OrElse _
              (actField.ACTFieldType <> Act.Framework.Database.FieldDataType.DateTime _
              AndAlso actField.ACTFieldType <> Act.Framework.Database.FieldDataType.Date _
              AndAlso actField.ACTFieldType <> Act.Framework.Database.FieldDataType.Time))) OrElse _
              custField.ACTFieldType = CType(actField.ACTFieldType, MetaDataManager.FieldDataTypes) Then

                'add the act field
                cboACT.Items.Add(actField)

              End If
            Next
            cboACT.Name = "ACT"
            ' Items are kept in alphabetical order of their text, regardless of the order of the
            ' Act! field list.
            cboACT.Sorted = True

            'pre select the name if a direct match
            For Each actField As DBFieldDescriptor In ActDbfields
              ' An exact name match wins and ends the loop; otherwise the last Act! field whose
              ' name contains the custom name (case-sensitive) is chosen.
              If actField.DisplayName = custField.DisplayName Then
                cboACT.SelectedItem = actField
                Exit For
              ElseIf actField.DisplayName.Contains(custField.DisplayName) Then
                cboACT.SelectedItem = actField
              End If
            Next
            cboACT.Width = cboACT.Width * 2

            'add to the row
            pnlRow.Controls.Add(lblCustom)
            pnlRow.Controls.Add(cboACT)

            'add to the panel
            Me.pnlFields.Controls.Add(pnlRow)

          End If
        Next
      End If
    End If

  End Sub

  ''' <summary>
  ''' Runs the whole migration after a Yes/No confirmation. Both buttons are disabled during the
  ''' work and re-enabled on the paths that finish or that stop early for a missing lookup.
  ''' Answering No to the confirmation sets DialogResult to None, so the dialog stays open.
  ''' </summary>
  Protected Overrides Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    If MsgBox("This action cannot be undone.  Make sure that you have a recent backup available before continuing.  This will use your current lookup.  Are you sure you want to proceed?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then

      Me.btnOK.Enabled = False
      Me.btnCancel.Enabled = False

      MyBase.btnOK_Click(sender, e)

      'get all of the links
      Dim links As New ArrayList
      ' Every control in pnlFields is a row panel from LoadFields. Rows whose combo has nothing
      ' selected are skipped, and an exception on any row is logged and ends the click before any
      ' record is created.
      For Each row As FlowLayoutPanel In Me.pnlFields.Controls

        Try

          'row disabled
          row.Enabled = False

          Dim CustomField As Field = CType(row.Controls.Find("Custom", False)(0).Tag, Field)
          Dim ActField As DBFieldDescriptor = CType(CType(row.Controls.Find("ACT", False)(0), ComboBox).SelectedItem, DBFieldDescriptor)

          If Not CustomField Is Nothing AndAlso Not ActField Is Nothing Then
            Dim link As New Link
            link.CustomField = CustomField
            link.ACTField = ActField
            links.Add(link)
          End If

        Catch ex As Exception
          Log.WriteToLog("There was an error with one of your field links", ex, Log.DiagnosticLevel.ErrorLog)
          Exit Sub
        End Try

      Next

      'get
      Dim DefaultLookup As String = ""
      ' The current Act! list to migrate follows the same contact, company, group order as
      ' LoadFields, plus opportunities. DefaultLookup remembers which kind was chosen so each new
      ' row can be linked back to its source entity.
      Dim Lookup As EntityList = Nothing
      If CustomTable Is Nothing Then
        Lookup = Nothing
      ElseIf CustomTable.AllowedLinkToContact Then
        Lookup = Me.MetadataManager.ActUI.ApplicationState.CurrentContactList
        DefaultLookup = "Contact"
      ElseIf CustomTable.AllowedLinkToCompany Then
        Lookup = Me.MetadataManager.ActUI.ApplicationState.CurrentCompanyList
        DefaultLookup = "Company"
      ElseIf CustomTable.AllowedLinkToGroup Then
        Lookup = Me.MetadataManager.ActUI.ApplicationState.CurrentGroupList
        DefaultLookup = "Group"
      ElseIf CustomTable.AllowedLinkToOpportunity Then
        Lookup = Me.MetadataManager.ActUI.ApplicationState.CurrentOpportunities
        DefaultLookup = "Opportunity"
      End If

      If Lookup Is Nothing Then
        ' With no table or no list, DialogResult None keeps the dialog open and the buttons become
        ' usable again.
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK.Enabled = True
        Me.btnCancel.Enabled = True
        Exit Sub
      End If

      'set progress bar
      progress.Maximum = Lookup.Count

      Dim count As Long = 0

      'loop through
      For Each act As Entity In Lookup
        Try
          ' isUpdated becomes True only when at least one link writes a value, so an entity whose
          ' linked fields are all empty produces no row.
          Dim isUpdated As Boolean = False

          'add a new record
          Dim subEntity As CustomSubEntity = Me.CustomTable.CreateRow

          'loop through each
          For Each link As Link In links
            Try
              Dim TestValue As Object = link.ACTField.GetValue(act)
              ' Nothing, empty text and the text "False" are all skipped, so an unchecked Yes/No
              ' Act! field leaves the custom field at its default instead of writing False.
              If Not TestValue Is Nothing AndAlso TestValue.ToString <> "" AndAlso TestValue.ToString <> "False" Then

                'do a switch based on the type of data
                Select Case link.CustomField.ACTFieldType
                  Case MetaDataManager.FieldDataTypes.Number
                    ' CType from Object follows Visual Basic conversion rules, so text such as
                    ' "12" parses and a fractional value rounds to even, with 2.5 becoming 2. A
                    ' value that cannot convert throws into the Catch below.
                    link.CustomField.FieldDescriptor.SetValue(subEntity, CType(TestValue, Int32))
                  Case MetaDataManager.FieldDataTypes.Decimal
                    link.CustomField.FieldDescriptor.SetValue(subEntity, CType(TestValue, Decimal))
                  Case MetaDataManager.FieldDataTypes.YesNo
                    link.CustomField.FieldDescriptor.SetValue(subEntity, CType(TestValue, Boolean))
                  Case MetaDataManager.FieldDataTypes.Character, MetaDataManager.FieldDataTypes.InitalCaps, _
                       MetaDataManager.FieldDataTypes.Lowercase, MetaDataManager.FieldDataTypes.Uppercase, MetaDataManager.FieldDataTypes.Url
                    ' Text is cut to the custom field's MaxLength; with MaxLength 10, a
                    ' 25-character value keeps its first 10 characters. Math.Min keeps Substring
                    ' from throwing when the value is already shorter.
                    link.CustomField.FieldDescriptor.SetValue(subEntity, TestValue.ToString.Substring(0, Math.Min(link.CustomField.MaxLength, TestValue.ToString.Length)))
                  Case Else
                    link.CustomField.FieldDescriptor.SetValue(subEntity, TestValue)
                End Select

                'set as updated
                isUpdated = True
              End If
              TestValue = Nothing
            Catch ex As Exception
              'do not update
              isUpdated = False

              'show error message
              Log.WriteToLog("There was an error setting a field value.  The record will not be created", ex, Log.DiagnosticLevel.ErrorLog)
              ' Any failed field resets isUpdated and stops the link loop, so the row is discarded
              ' even if earlier fields were already set.
              Exit For
            End Try
          Next

          'save if it is updated
          If isUpdated = True Then

            'make the connection the link
            If DefaultLookup = "Contact" Then
              ' The new row is linked to its single source contact. When the table also allows
              ' companies and the contact's CompanyID is not the empty Guid, that company is
              ' linked too.
              subEntity.SetContacts(Me.MetadataManager.ActFwk.Contacts.GetContactAsContactList(CType(act, Contact)))

              'link to a company if an option
              Dim contact As Contact = CType(act, Contact)
              If CustomTable.AllowedLinkToCompany Then
                If contact.CompanyID.ToString <> Guid.Empty.ToString Then
                  subEntity.SetCompanies(Me.MetadataManager.ActFwk.Companies.GetCompaniesByID(Nothing, New Guid() {contact.CompanyID}))
                End If
              End If
            ElseIf DefaultLookup = "Company" Then
              subEntity.SetCompanies(Me.MetadataManager.ActFwk.Companies.GetCompanyAsCompanyList(CType(act, Company)))
            ElseIf DefaultLookup = "Group" Then
              subEntity.SetGroups(Me.MetadataManager.ActFwk.Groups.GetGroupAsGroupList(CType(act, Group)))
            End If

            'add to database
            subEntity.Update()

          End If

          'destroy the entity
          subEntity = Nothing

        Catch ex As Exception
          ' A failure on one entity is logged and the loop moves on to the next, so one bad record
          ' does not stop the migration.
          Log.WriteToLog("There was an error creating the record for " & act.ToString & ".", ex, Log.DiagnosticLevel.ErrorLog)
        End Try

        'update the progress
        count += 1
        ' Progress counts every entity, saved or not, up to the Maximum of Lookup.Count set
        ' earlier; DoEvents then lets the form repaint, since the loop runs on the UI thread.
        progress.Value = CInt(count)

        'let the UI update
        Application.DoEvents()

        'collect memory
        GC.Collect()
      Next

      For Each row As FlowLayoutPanel In Me.pnlFields.Controls
        'row enabled
        row.Enabled = True
      Next


      ' Answering Yes keeps the dialog open with the buttons enabled and the progress reset, ready
      ' for another run. Answering No falls through to re-enable the buttons.
      If MsgBox("Would you like to perform another migrate?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK.Enabled = True
        Me.btnCancel.Enabled = True
        Me.progress.Value = 0
        Exit Sub
      End If


    Else
      Me.DialogResult = System.Windows.Forms.DialogResult.None
      Exit Sub
    End If

    Me.btnOK.Enabled = True
    Me.btnCancel.Enabled = True

  End Sub

  Private Sub cboTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTable.SelectedIndexChanged

    'get change
    Me.CustomTable = CType(cboTable.SelectedItem, CustomTable)
    ' An empty selection yields Nothing, and LoadFields then leaves the existing rows as they
    ' were.
    Me.LoadFields()

  End Sub


End Class
