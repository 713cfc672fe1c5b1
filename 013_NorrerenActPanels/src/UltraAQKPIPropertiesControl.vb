' Edits the KPI settings of an UltraACTAQKPI panel: which fields to group by, and whether to count
' rows or apply Sum, Avg, Min or Max to a numeric field. On Load, the dropdowns are filled from
' the data component's fields. They are preselected from the panel's current GroupByFields,
' FunctionType and Columns. When the control is detached from its parent, the selections are
' written back to the panel and the base class is told something changed. In between, the option
' buttons and the function dropdown only toggle enabling, visibility, labels and the example
' picture.
Imports TeldaFen.Data

Public Class UltraAQKPIPropertiesControl
    Inherits Norreren.BaseDisplayStyleProperties

    ''' <summary>
    ''' Its Fields list feeds every dropdown, so it must be set before the control loads.
    ''' </summary>
    Private _Component As IDataComponent
    Private _ParentControl As UltraACTAQKPI

    Public Sub New(ByVal ParentControl As UltraACTAQKPI, ByVal Component As IDataComponent)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ParentControl = ParentControl
        _Component = Component

    End Sub

    ''' <summary>
    ''' A reference to the component that provides the data for the panel
    ''' </summary>
    Public Property Component() As IDataComponent
        Get
            Return _Component
        End Get
        Set(ByVal value As IDataComponent)
            _Component = value
        End Set
    End Property

    ''' <summary>
    ''' A reference to the panel that hosts this control
    ''' </summary>
    Public ReadOnly Property ParentControl() As UltraACTAQKPI
        Get
            Return _ParentControl
        End Get
    End Property


    Private Sub ContactDetailsPropertiesControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        cboFunctions.Items.Clear()
        cboFunctions.Items.Add("Sum")
        cboFunctions.Items.Add("Avg")
        cboFunctions.Items.Add("Min")
        cboFunctions.Items.Add("Max")

        cboFunctionField.Items.Clear()
        Dim Field As IField
        For Each field In Component.Fields
            ' Only Numeric, Currency and Integer fields can be aggregated, so fields of other
            ' types are left out of the function field list.
            If field.DataType = IField.DataTypes.Numeric OrElse field.DataType = IField.DataTypes.Currency OrElse field.DataType = IField.DataTypes.[Integer] Then
                cboFunctionField.Items.Add(field)
            End If
        Next

        Dim functionField As IField
        ' Count needs no field, while any other stored function name is matched against the
        ' dropdown text.
        If ParentControl.FunctionType = "Count" Then
            optCount.Checked = True
            cboFunctions.SelectedIndex = 3
        Else
            optOtherFunction.Checked = True
            cboFunctions.SelectedItem = ParentControl.FunctionType
            ' The aggregated field is stored in Columns right after the group-by columns, so index
            ' NumKPIFields points at it. For example, with two group fields, Columns(0) and
            ' Columns(1) hold them and Columns(2) holds the aggregated field. Matching is by Name
            ' rather than by reference.
            If cboFunctions.SelectedItem IsNot Nothing AndAlso ParentControl.Columns(ParentControl.NumKPIFields).Field IsNot Nothing Then
                For Each functionField In cboFunctionField.Items
                    If functionField.Name = ParentControl.Columns(ParentControl.NumKPIFields).Field.Name Then
                        cboFunctionField.SelectedItem = functionField
                    End If
                Next
            Else
                ' An unknown function name or a missing aggregated field falls back to Count with
                ' no function selected.
                optCount.Checked = True
                cboFunctions.SelectedIndex = -1
            End If
        End If

        ' Saved group-by fields take priority over the component's default category field. One
        ' saved field selects single mode, and two select two-field mode.
        Dim Fields As List(Of OLEDBField) = ParentControl.GroupByFields
        Dim Field1 As String = ""
        Dim Field2 As String = ""
        If Fields IsNot Nothing AndAlso Fields.Count > 0 Then
            Field1 = Fields(0).Name
            optSingleField.Checked = True
            If Fields.Count = 2 Then
                Field2 = Fields(1).Name
                optTwoFields.Checked = True
            End If
        ElseIf Component.DefaultGraphCategoryField IsNot Nothing Then
            Field1 = Component.DefaultGraphCategoryField.Name
        End If

        PopulateDropdown(Me.cboField1, Component.Fields, Field1)
        PopulateDropdown(Me.cboField2, Component.Fields, Field2)


    End Sub

    Private Sub ContactDetailsPropertiesControl_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged

        ' Edits are committed when the control is removed from its container. Nothing is written
        ' if no panel was supplied.
        If Parent Is Nothing AndAlso ParentControl IsNot Nothing Then
            Dim List As New List(Of OLEDBField)
            Dim NewField As OLEDBField
            ' The blank first entry added by PopulateDropdown reads as an empty string, so
            ' choosing it means no grouping field.
            If cboField1.SelectedItem IsNot Nothing AndAlso cboField1.SelectedItem.ToString <> "" Then
                NewField = CType(cboField1.SelectedItem, OLEDBField)
                List.Add(NewField)

                ' A date, date-time or time field also takes the date function chosen in
                ' cboDateFunction.
                If NewField.DataType = IField.DataTypes.DateTime OrElse NewField.DataType = IField.DataTypes.Date OrElse NewField.DataType = IField.DataTypes.Time Then
                    ParentControl.F1DateFunction = CType(cboDateFunction.SelectedItem, DateFunction)
                End If

                ParentControl.NumKPIFields = 1
            Else
                ParentControl.NumKPIFields = 0
                ' With no first field, only NumKPIFields is reset. Group fields, columns and
                ' function keep their old values and no change is flagged.
                Exit Sub
            End If

            If cboField2.SelectedItem IsNot Nothing AndAlso cboField2.SelectedItem.ToString <> "" Then
                List.Add(CType(cboField2.SelectedItem, OLEDBField))
                ParentControl.NumKPIFields = 2
            End If
            ParentControl.GroupByFields = List

            ' Columns is rebuilt with the group fields first and the aggregated field last, which
            ' is the layout the Load handler relies on when it reads Columns(NumKPIFields).
            ParentControl.Columns = New List(Of ListColumn)
            For Each Field As OLEDBField In List
                ParentControl.Columns.Add(New ListColumn(Field, 100))
            Next

            If optCount.Checked Then
                ParentControl.FunctionType = "Count"
            ElseIf optOtherFunction.Checked Then
                ' Choosing a function without picking a field falls back to Count instead of
                ' storing an aggregate with no column.
                If cboFunctionField.SelectedItem IsNot Nothing Then
                    ParentControl.FunctionType = CType(cboFunctions.SelectedItem, String)
                    ParentControl.Columns.Add(New ListColumn(CType(cboFunctionField.SelectedItem, IField), 100))
                Else
                    ParentControl.FunctionType = "Count"
                End If
            End If
            MyBase.SetHasChanged(True)
        End If
    End Sub


    Private Sub PopulateDropdown(ByVal DD As ComboBox, ByVal Items As ArrayList, ByVal DefaultItem As String)

        DD.Items.Clear()

        ' The blank entry at index 0 lets the user pick no field.
        DD.Items.Add("")
        Dim Field As OLEDBField
        For Each Field In Items
            DD.Items.Add(Field)
            ' If several fields share DefaultItem's name, the last one stays selected.
            If Field.Name = DefaultItem Then
                DD.SelectedItem = Field
            End If
        Next

    End Sub

    Private Sub optCount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCount.CheckedChanged
        cboFunctions.Enabled = False
        cboFunctionField.Enabled = False
    End Sub

    Private Sub optOtherFunction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOtherFunction.CheckedChanged
        cboFunctions.Enabled = True
        cboFunctionField.Enabled = True
        ' Switching to another function always starts at Sum, which also updates the field prompt
        ' through cboFunctions_SelectedIndexChanged.
        cboFunctions.SelectedItem = "Sum"
    End Sub

    Private Sub optSingleField_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSingleField.CheckedChanged
        picExample.Image = My.Resources.UltraKPISingle
        lblField2.Visible = False
        cboField2.Visible = False
        ' Clearing the second field means single mode saves only one group field, even if one was
        ' picked earlier.
        cboField2.SelectedIndex = -1
        lblField1.Text = "KPI Field"
    End Sub

    Private Sub optTwoFields_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTwoFields.CheckedChanged
        picExample.Image = My.Resources.UltraKPITwo
        lblField2.Visible = True
        cboField2.Visible = True
        lblField1.Text = "Left Column"
    End Sub

    Private Sub cboFunctions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFunctions.SelectedIndexChanged
        ' The prompt follows the chosen aggregate, and a selection outside the four names leaves
        ' the label unchanged.
        Select Case cboFunctions.SelectedItem
            Case "Sum"
                lblFunctionField.Text = "Choose the field to sum"
            Case "Avg"
                lblFunctionField.Text = "Choose the field to average"
            Case "Min"
                lblFunctionField.Text = "Choose the field to find the minimum of"
            Case "Max"
                lblFunctionField.Text = "Choose the field to find the maximum of"
        End Select
    End Sub

End Class
