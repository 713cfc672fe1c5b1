''' <summary>
''' Edits one GraphControl's chart settings for a data component. On Load it fills the category,
''' group and value field lists and copies the graph's current options into the buttons, check
''' boxes, target box and colour panel. Most display options (graph type, smart breaks, values, 3D,
''' legend, target and colour) are written to the GraphControl as soon as they change, and all of
''' them except graph type also call RefreshChart. The field choices, the value function and the
''' short-list setting are written back only when the control is removed from its parent.
''' SetHasChanged(True) is called when a field, the value function or the colour palette changes.
''' </summary>
Public Class GraphPreferencesControl
    Inherits BaseDisplayStyleProperties

    ' Private Variables
    Private _ParentGraphControl As GraphControl
    ''' <summary>
    ''' Source of the field lists and the default graph fields; while it is Nothing, Load only sets
    ''' the display members.
    ''' </summary>
    Private _Component As IDataComponent

    ' Properties
    Public ReadOnly Property ParentGraphControl() As GraphControl
        Get
            Return _ParentGraphControl
        End Get
    End Property

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Both references are read from Load onwards, so this constructor must be used before the
    ''' control is shown.
    ''' </summary>
    Public Sub New(ByVal ParentGraphControl As GraphControl, ByVal Component As IDataComponent)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _ParentGraphControl = ParentGraphControl
        _Component = Component
    End Sub

    Private ReadOnly Property Component() As IDataComponent
        Get
            Return _Component
        End Get
    End Property

    Private Sub GraphPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The lists hold field objects, so DisplayMember makes each entry show its DisplayName.
        cboCategory.DisplayMember = "DisplayName"
        cboGroup.DisplayMember = "DisplayName"
        cboValue.DisplayMember = "DisplayName"

        ' Without a component there are no fields to list, so the controls keep their designer
        ' defaults.
        If Not Component Is Nothing Then

            ' LoadFields runs before chkUseShortFieldList is set below, so the first fill uses
            ' that box's designer state.
            LoadFields()

            ' Any unrecognised value function falls back to Count; checking optCount also disables
            ' and clears the value list through its CheckedChanged handler.
            Select Case ParentGraphControl.ValueFunction
                Case GraphControl.ValueFunctions.Average
                    optAverage.Checked = True
                Case GraphControl.ValueFunctions.Count
                    optCount.Checked = True
                Case GraphControl.ValueFunctions.Sum
                    optSum.Checked = True
                Case Else
                    optCount.Checked = True
            End Select

            ' Pie and Donut both map to the pie button, and checking a button raises
            ' optGraph_CheckedChanged.
            If ParentGraphControl.GraphType = GraphControl.GraphTypes.Bar Then
                optBarGraph.Checked = True
            ElseIf ParentGraphControl.GraphType = GraphControl.GraphTypes.Pie Then
                optPieGraph.Checked = True
            ElseIf ParentGraphControl.GraphType = GraphControl.GraphTypes.Donut Then
                optPieGraph.Checked = True
            ElseIf ParentGraphControl.GraphType = GraphControl.GraphTypes.Funnel Then
                optFunnelGraph.Checked = True
            ElseIf ParentGraphControl.GraphType = GraphControl.GraphTypes.Line Then
                optLineGraph.Checked = True
            End If

            ' If these assignments change a box, its CheckedChanged handler writes the same value
            ' back and redraws the chart.
            chkUseSmartBreaks.Checked = ParentGraphControl.UseSmartBreaks
            chkShowValues.Checked = ParentGraphControl.ShowValues
            chkUse3D.Checked = ParentGraphControl.Use3D
            ' Stays unchecked when the component has no short-list fields, even if the graph asks
            ' for them; if the state changes, its handler reloads the lists.
            chkUseShortFieldList.Checked = (ParentGraphControl.Component.GraphShortFieldList.Count > 0 And ParentGraphControl.UseShortFieldList)

            ' Any other legend position leaves both buttons as the designer set them.
            If ParentGraphControl.LegendPosition = GraphControl.LegendPositions.Bottom Then
                optBottom.Checked = True
            ElseIf ParentGraphControl.LegendPosition = GraphControl.LegendPositions.TopRight Then
                optRight.Checked = True
            End If

            ' Setting the value can raise txtTarget_ValueChanged, which writes the rounded value
            ' back to the graph.
            txtTarget.Value = ParentGraphControl.Target
            pnlTargetColor.BackColor = ParentGraphControl.TargetColor

            ToolTip1.SetToolTip(chkUseSmartBreaks, "Smart breaks will help to break up a bar chart that has as large range of data.  Your chart will skip a range of values in the middle so that your smaller bars are more visible.")
            ToolTip1.SetToolTip(optLineGraph, "Line graphs are only available when the Group selection above is set to a Date field.")

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds all three lists from scratch. When a listed field matches the graph's current field
    ''' by Table and DisplayName, the graph's own field object is added and selected in place of the
    ''' listed one. This lets ParentChanged compare by reference, so an untouched choice does not
    ''' count as a change. Category and group come from either the short or the full list; values
    ''' always come from the full list.
    ''' </summary>
    Private Sub LoadFields()

        ' Load up the lists
        cboCategory.Items.Clear()
        cboGroup.Items.Clear()
        cboValue.Items.Clear()

        ' Each list gets a blank entry at index 0 so the user can pick no field.
        cboCategory.Items.Add(New BlankField)
        cboGroup.Items.Add(New BlankField)
        cboValue.Items.Add(New BlankField)

        Dim fields As ICollection
        ' If reading the chosen list throws MissingMethodException, a message is shown and the
        ' lists keep only their blank entries.
        Try
            If chkUseShortFieldList.Checked = True Then
                fields = Component.GraphShortFieldList
            Else
                fields = Component.Fields
            End If

        Catch ex As MissingMethodException
            MsgBox("Your version of Norreren Designer is out of date.  You must upgrade to the latest version for this to work.  https://www.product-vendor.example/en/shop/product/dash.html", MsgBoxStyle.Information)
            Return
        End Try

        If fields IsNot Nothing Then
            For Each field As IField In fields
                If field IsNot Nothing Then
                    Try
                        If ParentGraphControl.CategoryField IsNot Nothing Then
                            ' A field with the same DisplayName in a different Table is not a
                            ' match, so it is added as a separate entry.
                            If field.Table = ParentGraphControl.CategoryField.Table AndAlso field.DisplayName = ParentGraphControl.CategoryField.DisplayName Then
                                cboCategory.Items.Add(ParentGraphControl.CategoryField)
                                cboCategory.SelectedItem = ParentGraphControl.CategoryField
                            Else
                                cboCategory.Items.Add(field)
                            End If
                        Else
                            cboCategory.Items.Add(field)
                        End If

                        If ParentGraphControl.GroupField IsNot Nothing Then
                            If field.Table = ParentGraphControl.GroupField.Table AndAlso field.DisplayName = ParentGraphControl.GroupField.DisplayName Then
                                cboGroup.Items.Add(ParentGraphControl.GroupField)
                                cboGroup.SelectedItem = ParentGraphControl.GroupField
                            Else
                                cboGroup.Items.Add(field)
                            End If
                        Else
                            cboGroup.Items.Add(field)
                        End If
                    Catch ex As NullReferenceException
                        MsgBox("Invalid Field!", MsgBoxStyle.Critical)
                    End Try
                End If
            Next
        End If

        ' Only add numeric fields to the values list
        For Each field As IField In Component.Fields
            ' Only numeric fields can be summed or averaged; this loop ignores the short-list
            ' setting.
            If field.IsNumeric Then
                If Not ParentGraphControl.ValueField Is Nothing Then
                    If field.Table = ParentGraphControl.ValueField.Table AndAlso field.DisplayName = ParentGraphControl.ValueField.DisplayName Then
                        cboValue.Items.Add(ParentGraphControl.ValueField)
                        cboValue.SelectedItem = ParentGraphControl.ValueField
                    Else
                        cboValue.Items.Add(field)
                    End If
                Else
                    cboValue.Items.Add(field)
                End If
            End If
        Next

        ' If user hasn't set these, set them up automatically
        If cboCategory.SelectedItem Is Nothing AndAlso cboGroup.SelectedItem Is Nothing Then
            ' Defaults are used only when neither the category nor the group matched a current
            ' field. The group and value defaults are also skipped whenever the component has no
            ' default category.
            If Not Component.DefaultGraphCategoryField Is Nothing Then
                Dim f As IField = Component.DefaultGraphCategoryField
                If Not f Is Nothing Then
                    ' This loop does not stop at the first match, so the last matching entry stays
                    ' selected.
                    For i As Integer = 0 To cboCategory.Items.Count - 1
                        Dim fLooper As IField = CType(cboCategory.Items(i), IField)
                        If fLooper.DisplayName = f.DisplayName AndAlso fLooper.Table = f.Table Then
                            cboCategory.SelectedItem = fLooper
                        End If
                    Next
                End If


                For i As Integer = 0 To cboGroup.Items.Count - 1
                    Dim fLooper As IField = CType(cboGroup.Items(i), IField)
                    If Not Component.DefaultGraphGroupField Is Nothing Then
                        If fLooper.DisplayName = Component.DefaultGraphGroupField.DisplayName AndAlso fLooper.Table = Component.DefaultGraphGroupField.Table Then
                            cboGroup.SelectedItem = fLooper
                        End If
                    End If
                Next

                ' Entries are matched by DisplayName and Table rather than by reference, because
                ' the component's default may be a different object from the listed one.
                For i As Integer = 0 To cboValue.Items.Count - 1
                    Dim fLooper As IField = CType(cboValue.Items(i), IField)
                    If Not Component.DefaultGraphValueField Is Nothing Then
                        If fLooper.DisplayName = Component.DefaultGraphValueField.DisplayName AndAlso fLooper.Table = Component.DefaultGraphValueField.Table Then
                            cboValue.SelectedItem = fLooper
                        End If
                    End If
                Next

            End If
        End If
    End Sub

    ''' <summary>
    ''' Write-back runs only when the control is detached from its parent (Parent becomes Nothing).
    ''' </summary>
    Private Sub GraphPreferences_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        If CType(sender, Control).Parent Is Nothing Then
            ' A selected entry with an empty Name is cleared, so the graph receives Nothing
            ' instead of that entry.
            If Not cboCategory.SelectedItem Is Nothing Then
                If CType(cboCategory.SelectedItem, IField).Name = "" Then cboCategory.SelectedItem = Nothing
            End If
            If Not cboGroup.SelectedItem Is Nothing Then
                If CType(cboGroup.SelectedItem, IField).Name = "" Then cboGroup.SelectedItem = Nothing
            End If
            If Not cboValue.SelectedItem Is Nothing Then
                If CType(cboValue.SelectedItem, IField).Name = "" Then cboValue.SelectedItem = Nothing
            End If

            'Assuming OK clicked - then save everything
            If ParentGraphControl.CategoryField IsNot cboCategory.SelectedItem Then
                ParentGraphControl.CategoryField = CType(cboCategory.SelectedItem, IField)
                SetHasChanged(True)
            End If

            If ParentGraphControl.GroupField IsNot cboGroup.SelectedItem Then
                ParentGraphControl.GroupField = CType(cboGroup.SelectedItem, IField)
                SetHasChanged(True)
            End If

            If ParentGraphControl.ValueField IsNot cboValue.SelectedItem Then
                ParentGraphControl.ValueField = CType(cboValue.SelectedItem, IField)
                SetHasChanged(True)
            End If

            ' Only the value function marks the graph changed in this block. With none of the
            ' three buttons checked, the graph's value function is left as it is.
            If optCount.Checked Then
                If Not ParentGraphControl.ValueFunction = GraphControl.ValueFunctions.Count Then
                    ParentGraphControl.ValueFunction = GraphControl.ValueFunctions.Count
                    SetHasChanged(True)
                End If
            ElseIf optSum.Checked Then
                If Not ParentGraphControl.ValueFunction = GraphControl.ValueFunctions.Sum Then
                    SetHasChanged(True)
                    ParentGraphControl.ValueFunction = GraphControl.ValueFunctions.Sum
                End If
            ElseIf optAverage.Checked Then
                If Not ParentGraphControl.ValueFunction = GraphControl.ValueFunctions.Average Then
                    SetHasChanged(True)
                    ParentGraphControl.ValueFunction = GraphControl.ValueFunctions.Average
                End If
            End If

            ' These options are normally already equal here, because their handlers write them
            ' live, and they never call SetHasChanged.
            If Not ParentGraphControl.UseSmartBreaks = chkUseSmartBreaks.Checked Then
                ParentGraphControl.UseSmartBreaks = chkUseSmartBreaks.Checked
            End If

            If Not ParentGraphControl.ShowValues = chkShowValues.Checked Then
                ParentGraphControl.ShowValues = chkShowValues.Checked
            End If

            If Not ParentGraphControl.Use3D = chkUse3D.Checked Then
                ParentGraphControl.Use3D = chkUse3D.Checked
            End If

            ' UseShortFieldList is written only here; its checkbox handler just reloads the lists.
            If ParentGraphControl.UseShortFieldList <> chkUseShortFieldList.Checked Then
                ParentGraphControl.UseShortFieldList = chkUseShortFieldList.Checked
            End If

        End If
    End Sub


    Private Sub btnCategoryHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCategoryHelp.Click
        MsgBox("The category field will determine which bars or slices you will see.  Each value in this field will have it's own bar or slice color.  The most common field to choose is Record Manager.", MsgBoxStyle.Information)
    End Sub

    Private Sub btnGroupHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGroupHelp.Click
        MsgBox("The group field is optional.  It will group your category bars together, resulting in multiple groups of bars.  A common use for the group field is to see bars grouped by State.  If you choose to display a line graph, then choose a date field here (ie: Create Date) to see you how your data changed over time.", MsgBoxStyle.Information)
    End Sub

    Private Sub btnValueHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnValueHelp.Click
        MsgBox("Select how you want your data totalled.  If you select count, it will show you how many of each item there are.  If you choose sum, you must select a field from the list below and it will sum up that field.  If you choose average, it will show you the average value in that field.", MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Count needs no value field, so the list is disabled and emptied, and ParentChanged then
    ''' stores Nothing as the ValueField.
    ''' </summary>
    Private Sub optCount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCount.CheckedChanged
        If optCount.Checked Then
            cboValue.Enabled = False
            cboValue.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Sum and Average need a numeric field, so the list is re-enabled; any earlier selection was
    ''' cleared by Count.
    ''' </summary>
    Private Sub optSum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSum.CheckedChanged
        cboValue.Enabled = True
    End Sub

    Private Sub optAverage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAverage.CheckedChanged
        cboValue.Enabled = True
    End Sub

    ''' <summary>
    ''' One handler serves all four buttons and fires for both the unchecked and the checked button,
    ''' but the Checked tests always act on the button now checked. The graph type is written
    ''' immediately, and the target settings are enabled only for bar and line graphs.
    ''' </summary>
    Private Sub optGraph_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBarGraph.CheckedChanged, optPieGraph.CheckedChanged, optLineGraph.CheckedChanged, optFunnelGraph.CheckedChanged
        If optBarGraph.Checked Then
            ParentGraphControl.GraphType = GraphControl.GraphTypes.Bar
            cboGroup.Enabled = True
            picPreview.Image = My.Resources.SingleBars
            grpTarget.Enabled = True
        ElseIf optPieGraph.Checked Then
            ParentGraphControl.GraphType = GraphControl.GraphTypes.Pie
            cboGroup.Enabled = True
            picPreview.Image = My.Resources.SinglePie
            grpTarget.Enabled = False
        ElseIf optFunnelGraph.Checked Then
            ParentGraphControl.GraphType = GraphControl.GraphTypes.Funnel
            picPreview.Image = My.Resources.SingleFunnel
            grpTarget.Enabled = False
        ElseIf optLineGraph.Checked Then
            ParentGraphControl.GraphType = GraphControl.GraphTypes.Line
            cboGroup.Enabled = True
            picPreview.Image = My.Resources.SingleLine
            grpTarget.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Applied live so the chart behind the dialog shows the effect at once.
    ''' </summary>
    Private Sub chkUseSmartBreaks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseSmartBreaks.CheckedChanged
        ParentGraphControl.UseSmartBreaks = chkUseSmartBreaks.Checked
        ParentGraphControl.RefreshChart()
    End Sub

    Private Sub chkShowValues_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowValues.CheckedChanged
        ParentGraphControl.ShowValues = chkShowValues.Checked
        ParentGraphControl.RefreshChart()
    End Sub

    Private Sub chkUse3D_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUse3D.CheckedChanged
        ParentGraphControl.Use3D = chkUse3D.Checked
        ParentGraphControl.RefreshChart()
    End Sub

    ''' <summary>
    ''' Legend changes are written and redrawn immediately, like the check boxes.
    ''' </summary>
    Private Sub optRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRight.CheckedChanged
        ParentGraphControl.LegendPosition = GraphControl.LegendPositions.TopRight
        ParentGraphControl.RefreshChart()
    End Sub

    Private Sub optBottom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBottom.CheckedChanged
        ParentGraphControl.LegendPosition = GraphControl.LegendPositions.Bottom
        ParentGraphControl.RefreshChart()
    End Sub

    ''' <summary>
    ''' CLng rounds the Decimal half to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private Sub txtTarget_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTarget.ValueChanged
        ParentGraphControl.Target = CLng(txtTarget.Value)
        ParentGraphControl.RefreshChart()
    End Sub

    ''' <summary>
    ''' The dialog opens on the current colour; on Cancel neither the panel nor the graph changes.
    ''' </summary>
    Private Sub pnlTargetColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlTargetColor.Click
        Dim cd As New ColorDialog
        cd.Color = pnlTargetColor.BackColor
        If cd.ShowDialog = DialogResult.OK Then
            pnlTargetColor.BackColor = cd.Color
            ParentGraphControl.TargetColor = cd.Color
            ParentGraphControl.RefreshChart()
        End If
    End Sub

    ''' <summary>
    ''' Reloading re-selects the graph's stored fields, so picks not yet written back are lost when
    ''' the box is toggled.
    ''' </summary>
    Private Sub chkUseShortFieldList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseShortFieldList.CheckedChanged
        LoadFields()
    End Sub

    ''' <summary>
    ''' Copies palettes 0 to 3 into the dialog and opens it on the graph's current palette index;
    ''' the dialog is disposed whatever the result.
    ''' </summary>
    Private Sub btnSelectColors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectColors.Click
        Dim dg As New Color_Selector
        dg.TopMost = True
        dg.SelectedIndex = ParentGraphControl.ColorPalletIndex

        For i As Integer = 0 To 3
            dg(i) = ColorPallets(i)
        Next

        If dg.ShowDialog = DialogResult.OK Then
            ' Choosing a different palette without editing any colours still copies all four
            ' palettes back, stores the new index, marks the graph changed and calls
            ' SerializeColors.
            If dg.IsDirty OrElse Not ParentGraphControl.ColorPalletIndex = dg.SelectedIndex Then
                For i As Integer = 0 To 3
                    ColorPallets(i) = dg(i)
                Next
                ParentGraphControl.ColorPalletIndex = dg.SelectedIndex
                SetHasChanged(True)
                SerializeColors()
            End If
        End If
        dg.Dispose()
    End Sub

    ''' <summary>
    ''' Clicking a preview image checks its button, so the change goes through
    ''' optGraph_CheckedChanged.
    ''' </summary>
    Private Sub imgBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBar.Click
        optBarGraph.Checked = True
    End Sub

    Private Sub imgPie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgPie.Click
        optPieGraph.Checked = True
    End Sub

    Private Sub imgLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgLine.Click
        optLineGraph.Checked = True
    End Sub

    Private Sub imgFunnel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgFunnel.Click
        optFunnelGraph.Checked = True
    End Sub
End Class
