' A preferences form that edits one CustomSubEntityInfo component: which custom sub-entity it
' targets, an optional date-range filter, and an optional field, operator and value filter.
' SetComponent must run before the form loads, because Load reads the stored settings to fill and
' preselect the controls. Selecting an entity refills the column and date-field lists from that
' entity's fields. Selecting a column refills the operator list by field type. OK writes the
' control state back onto the same component and resets the date or field settings whose checkbox
' is cleared.
Imports Act.Framework.CustomEntities
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Act.Shared

Imports TeldaFen

Public Class CustomSubEntityPreferences
    Inherits BaseComponentProperties

    Private _CustomSubEntityInfo As CustomSubEntityInfo
    Private _XML As String

    Private Property Criteria() As Act.Framework.Lookups.Criteria()
#Region "Constructors"


    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

 
   
    Public Overrides Sub SetComponent(ByVal Component As Norreren.IDataComponent)
        ' The component is kept as the CustomSubEntityInfo that Load reads and btnOk_Click writes,
        ' so the implicit conversion needs it to be of that type.
        _CustomSubEntityInfo = Component
    End Sub


    Private ReadOnly Property CustomSubEntityInfo() As CustomSubEntityInfo
        Get
            Return _CustomSubEntityInfo
        End Get
    End Property


    Property XML() As String
        Get
            Return _XML
        End Get
        Set(ByVal value As String)
            _XML = value
        End Set
    End Property


    Private Sub CustomSubEntityInfoPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'populate entity combobox
        Dim entityds As CustomEntityDescriptor() = ACTApp.CustomEntities.GetCustomSubEntities

        ' The date-field and column matching further down relies on cboDateField and cboColumn
        ' having been filled by cboEntities_SelectedIndexChanged for the selected entity.
        Me.cboEntities.DataSource = entityds

        'need to set the display member
        Me.cboEntities.DisplayMember = "DisplayName"

        'select the proper item
        If Not CustomSubEntityInfo.SubEntityName Is Nothing AndAlso CustomSubEntityInfo.SubEntityName <> "" Then
            ' The loop does not exit on a match, so if two descriptors share a name, the last one
            ' stays selected.
            For Each ds As CustomEntityDescriptor In entityds
                If ds.Name = CustomSubEntityInfo.SubEntityName Then
                    Me.cboEntities.SelectedItem = ds
                End If
            Next
        End If

        'DATE FILTER

        'clear the date combo
        Me.dtFrom.Text = ""
        Me.dtTo.Text = ""

        'check the filter by date is selected
        Me.chkFilterByDate.Checked = CustomSubEntityInfo.FilterByDate

        ' Setting Checked above can raise chkFilterByDate_CheckedChanged, which fills the date
        ' boxes; this block then overwrites them with the stored range.
        If CustomSubEntityInfo.FilterByDate Then

            For Each item As CustomEntityFieldDescriptor In Me.cboDateField.Items
                If Not CustomSubEntityInfo.DateField Is Nothing Then
                    ' Two tests are tried, and Or evaluates both. The first strips the "<table
                    ' display name>$" prefix, so "Visits$VisitDate" becomes "VisitDate". The
                    ' second is a substring match. Later matching items replace earlier ones.
                    If CustomSubEntityInfo.DateField.Name.Replace(CustomSubEntityInfo.CustomTable.DisplayName & "$", "") = item.Name Or CustomSubEntityInfo.DateField.Name.Contains(item.Name) Then
                        Me.cboDateField.SelectedItem = item
                    End If
                End If


            Next

            Me.dtFrom.Text = CustomSubEntityInfo.DateFrom(True)
            Me.dtTo.Text = CustomSubEntityInfo.DateTo

        End If

        'DEFINE FILTER

        If Not CustomSubEntityInfo.Field Is Nothing Then

            Dim columnds As ACTField
            For Each columnds In Me.cboColumn.Items
                ' Unlike the date field, the table display name is removed here without a "$", and
                ' from every position: "VisitsNotes" becomes "Notes". The first matching column
                ' wins.
                If columnds.Name = CustomSubEntityInfo.Field.Name.Replace(CustomSubEntityInfo.CustomTable.DisplayName, "") Then
                    Me.cboColumn.SelectedItem = columnds
                    Exit For
                End If
            Next
            'check the checkbox
            Me.chkFilterByField.Checked = True
        Else
            'uncheck the checkbox
            Me.chkFilterByField.Checked = False
        End If

        'set operator combo
        'populate operator and value first

        Dim operator1 As String
        ' cboOperator holds only the operators that cboColumn_SelectedIndexChanged added for the
        ' selected column. If no stored column was matched, nothing is found here.
        For Each operator1 In Me.cboOperator.Items

            If operator1.ToString = CustomSubEntityInfo.Operator Then
                Me.cboOperator.SelectedItem = operator1
            End If
        Next


        ' The stored value is restored even when the field filter is off; it is then "" if OK last
        ' saved with that filter cleared.
        Me.cboValue.Text = CustomSubEntityInfo.Value

    End Sub

    ''' <summary>
    ''' Its Name is read straight from the selected descriptor, so an entity must be selected.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        'save the selected custom sub entity
        CustomSubEntityInfo.SubEntityName = CType(Me.cboEntities.SelectedItem, CustomEntityDescriptor).Name

        'save the date criteria
        If Me.chkFilterByDate.Checked Then
            CustomSubEntityInfo.FilterByDate = True
            ' Wraps the raw date descriptor in an ACTField tagged as a custom sub-entity field,
            ' the same way the cboColumn items are built.
            CustomSubEntityInfo.SetDateField(New ACTField(Me.cboDateField.SelectedItem, Globals.ComponentTypes.CustomSubEntity))
            CustomSubEntityInfo.DateFrom = Me.dtFrom.Text
            CustomSubEntityInfo.DateTo = Me.dtTo.Text
        Else
            CustomSubEntityInfo.FilterByDate = False
            CustomSubEntityInfo.SetDateField(Nothing)
            ' These defaults become what chkFilterByDate_CheckedChanged shows the next time the
            ' date filter is turned on.
            CustomSubEntityInfo.DateFrom = "Last 30 Days"
            CustomSubEntityInfo.DateTo = "Today"
        End If

        'now save the define criteria

        If Me.chkFilterByField.Checked Then

            CustomSubEntityInfo.Field = CType(cboColumn.SelectedItem, ACTField)
            CustomSubEntityInfo.Operator = CType(cboOperator.SelectedItem, String)
            CustomSubEntityInfo.Value = cboValue.Text
        Else
            'clear the define settings
            CustomSubEntityInfo.Field = Nothing
            ' Field, operator and value are cleared together, so Load later finds no field and
            ' leaves the field filter unchecked.
            CustomSubEntityInfo.Operator = ""
            CustomSubEntityInfo.Value = ""
        End If

    End Sub

    Private Sub cboEntities_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntities.SelectedIndexChanged


        If Me.cboEntities.SelectedItem IsNot Nothing Then
            Me.Title = CType(Me.cboEntities.SelectedItem, CustomEntityDescriptor).DisplayName & " Preferences"
            MyBase.Text = Me.Title
        End If
        
        ' The entity's field descriptors feed two lists. Every field goes into cboColumn as an
        ' ACTField, while only Date and DateTime5 fields go into cboDateField as raw descriptors.
        ' That is why Load compares the two lists with different item types.
        Dim subMgr As CustomEntityManager(Of CustomSubEntity) = ACTApp.CustomEntities.GetSubEntityManager(Of CustomSubEntity)(Me.cboEntities.SelectedItem)
        Dim fieldds As CustomEntityFieldDescriptor() = subMgr.GetCustomEntityFieldDescriptors()

        ' Clearing first keeps columns from a previously selected entity from lingering.
        Me.cboColumn.Items.Clear()
        For Each fielddescrip As DBFieldDescriptor In fieldds
            Dim newfield As New ACTField(fielddescrip, Globals.ComponentTypes.CustomSubEntity)
            Me.cboColumn.Items.Add(newfield)
        Next
        Me.cboColumn.DisplayMember = "DisplayName"

        'populate datefield combo
        Me.cboDateField.Items.Clear()
        Me.cboDateField.DisplayMember = "DisplayName"

        For Each fielddescrip As CustomEntityFieldDescriptor In fieldds

            If fielddescrip.ACTFieldType = FieldDataType.Date OrElse fielddescrip.ACTFieldType = FieldDataType.DateTime5 Then
                Me.cboDateField.Items.Add(fielddescrip)
            End If
        Next
        ' The first date field becomes the default; Load replaces it when a stored date field
        ' matches.
        If Me.cboDateField.Items.Count > 0 Then
            Me.cboDateField.SelectedIndex = 0
        End If


    End Sub

#Region "Build Filter"
    Private Sub cboColumn_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboColumn.SelectedIndexChanged
        ' The list is rebuilt on each change, so it holds only the operators for the current
        ' column's type.
        cboOperator.Items.Clear()
        Dim datafield As ACTField = CType(cboColumn.SelectedItem, ACTField)

        ' Text-like types get Contains and =, while numeric and date types get =, > and <.
        ' Boolean, AutoIncrement, Int1, Rating and any type not listed get no operators.
        Select Case datafield.FieldDescriptor.ACTFieldType
            Case FieldDataType.Boolean, FieldDataType.AutoIncrement, FieldDataType.Int1, FieldDataType.Rating
            Case FieldDataType.Char, FieldDataType.EMail, FieldDataType.Memo, FieldDataType.String, FieldDataType.Lookup, FieldDataType.Note, FieldDataType.Phone, FieldDataType.URL
                cboOperator.Items.Add("Contains")
                cboOperator.Items.Add("=")
            Case FieldDataType.Int2, FieldDataType.Int4, FieldDataType.Number, FieldDataType.Date, FieldDataType.DateTime5
                cboOperator.Items.Add("=")
                cboOperator.Items.Add(">")
                cboOperator.Items.Add("<")
        End Select


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If cboOperator.SelectedItem = "Contains" Then
        End If

    End Sub

#End Region

    ''' <summary>
    ''' The date controls are editable only while the date filter is on.
    ''' </summary>
    Private Sub chkFilterByDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterByDate.CheckedChanged
        Me.cboDateField.Enabled = chkFilterByDate.Checked
        Me.dtFrom.Enabled = chkFilterByDate.Checked
        Me.dtTo.Enabled = chkFilterByDate.Checked

        If chkFilterByDate.Checked Then
            ' Turning the filter on reloads both boxes from the component with argument False,
            ' replacing anything typed while it was off.
            Me.dtFrom.Text = CustomSubEntityInfo.DateFrom(False)
            Me.dtTo.Text = CustomSubEntityInfo.DateTo(False)
        End If
    End Sub

    ''' <summary>
    ''' This only enables or disables the three controls; their contents are kept, and btnOk_Click
    ''' decides whether they are saved.
    ''' </summary>
    Private Sub chkFilterByField_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterByField.CheckedChanged
        Me.cboColumn.Enabled = chkFilterByField.Checked
        Me.cboOperator.Enabled = chkFilterByField.Checked
        Me.cboValue.Enabled = chkFilterByField.Checked
    End Sub

End Class
