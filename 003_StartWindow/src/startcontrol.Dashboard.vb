Imports Norreren
Imports Norreren.ActPanels
Imports Norreren.QueryFramework

Partial Public Class StartControl

    ''' <summary>
    ''' Builds the panel from the choices made: each search field's value becomes query rows on the
    ''' component, the display style the start tile asked for shows it (a chart by the chosen chart
    ''' field, a KPI by the chosen KPI field), the search fields are saved for the next start, and
    ''' the start window closes with the panel in NewPanel.
    ''' </summary>
    Public Sub CreateDashboardPanel()
        Component.QueryItems.Clear()
        For Each ctl As SearchFieldControl In SearchControls
            AddQueryItems(ctl.Field, ctl.Value)
        Next
        NewPanel.Component = Component

        Dim Style As BaseDisplayStyle = Activator.CreateInstance(Controller.DisplayStyle)
        If TypeOf Style Is GraphControl Then
            CType(Style, GraphControl).CategoryField = TryCast(SelectChartControl.SelectedItem, IField)
        ElseIf TypeOf Style Is UltraACTAQKPI AndAlso TypeOf SelectKPIControl.SelectedItem Is StartField Then
            CType(Style, UltraACTAQKPI).GroupByFields.Add(CType(SelectKPIControl.SelectedItem, StartField).OLEDBField)
            CType(Style, UltraACTAQKPI).Columns = New List(Of ListColumn) From {New ListColumn(CType(SelectKPIControl.SelectedItem, StartField).OLEDBField, 100)}
            CType(Style, UltraACTAQKPI).NumKPIFields = 1
            CType(Style, UltraACTAQKPI).FunctionType = "Count"
        End If
        NewPanel.DisplayStyle = Style
        NewPanel.Title = Selected.Name & " " & Style.StyleType

        SaveFieldSettings()
        Owner.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' A blank value adds nothing. A multi-select value gives one bracketed group per ticked item,
    ''' joined by OR; the field's rows are joined to the other fields' by AND.
    ''' </summary>
    Private Sub AddQueryItems(Field As StartField, Value As Object)
        Dim Values As New List(Of String)
        If TypeOf Value Is SearchFieldControl.MultiSelectList Then
            For Each Item As SearchFieldControl.MultipleSelectItem In CType(Value, SearchFieldControl.MultiSelectList)
                If Item.IsSelected Then Values.Add(Item.OptionItem.Name)
            Next
        ElseIf Not String.IsNullOrWhiteSpace(CStr(Value)) Then
            Values.Add(CStr(Value))
        End If

        For i = 0 To Values.Count - 1
            Dim Rows = ValueRows(Field, Values(i))
            If Rows.Count = 0 Then Continue For
            If Values.Count > 1 Then
                If i = 0 Then Rows(0).LParenthesis = "(("
                If i > 0 Then Rows(0).LParenthesis = "("
                Rows(Rows.Count - 1).RParenthesis = If(i = Values.Count - 1, "))", ")")
                If i < Values.Count - 1 Then Rows(Rows.Count - 1).NextOperation = "OR"
            End If
            For Each Row In Rows
                Row.Index = Component.QueryItems.Count
                Component.QueryItems.Add(Row)
            Next
        Next
    End Sub

    ''' <summary>
    ''' A date field takes the range the value names ("This Week": its first to its last day); any
    ''' other field equals the value.
    ''' </summary>
    Private Function ValueRows(Field As StartField, Value As String) As List(Of QueryItem)
        Dim Engine = Norreren.ActPanels.Globals.QueryEngine
        Dim Rows As New List(Of QueryItem)
        Dim AddRow = Sub(OperatorName As String, RowValue As String)
                         Dim Op = Engine.GetOperator(Field.QueryField, OperatorName)
                         If Op Is Nothing Then Exit Sub
                         Dim Row As New QueryItem
                         Row.SetActFwk(Engine.TableController.ActFwk)
                         Row.Table = Field.OLEDBField.QueryField.QueryTable
                         Row.Field = Field.QueryField
                         Row.Operator = Op
                         Row.Value = RowValue
                         Rows.Add(Row)
                     End Sub
        If Field.DataType.ToLower.Contains("date") OrElse Field.DataType.ToLower.Contains("time") Then
            Dim FirstDay, LastDay As Date
            QueryItem.GetDateFromString(Value, FirstDay, LastDay)
            AddRow("On or After", FirstDay.ToShortDateString)
            AddRow("On or Before", If(LastDay = Date.MinValue, FirstDay, LastDay).ToShortDateString)
        Else
            AddRow("Equals", Value)
        End If
        Return Rows
    End Function

End Class
