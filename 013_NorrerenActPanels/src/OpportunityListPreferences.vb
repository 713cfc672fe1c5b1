' Edits the filter settings for an opportunity list: which date field and range apply, the sales
' process and its stages, and whether open, won or lost opportunities show. SetComponent has to
' run before Load, because Load reads the saved settings from the OpportunityInfo it stores. Load
' fills the controls from the stage manager and the opportunity field descriptors, then restores
' the saved values with defaults. LoadStages rebuilds the stage list whenever the process changes,
' and the OK handler writes every control back into the same OpportunityInfo.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Act.Framework.MutableEntities
Imports Act.Framework.Opportunities
Imports System.ComponentModel

Public Class OpportunityListPreferences
    Inherits BaseComponentProperties


    Private ReadOnly Property OpportunityInfo As OpportunityInfo

    Public Overrides Sub SetComponent(ByVal Component As IDataComponent)
        ' The property is read-only, so SetComponent assigns its backing field directly.
        Me._OpportunityInfo = Component
    End Sub
    Private Sub OpportunitiesListPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        cboProcess.Items.Clear()
        cboProcess.Items.AddRange(ACTApp.StageManager.Processes)

        Dim fields() As DBFieldDescriptor = ACTApp.Opportunities.GetFieldDescriptors()
        For Each fld As DBFieldDescriptor In fields
            Select Case fld.ACTFieldType
                Case FieldDataType.Calendar, FieldDataType.TimeLess
                    ' Only calendar and timeless fields other than the one shown as "Date" are
                    ' offered.
                    If fld.DisplayName <> "Date" Then
                        Dim iPos As Integer = cboDateField.Items.Add(New ACTField(fld, ComponentTypes.Opportunity))
                        If Me.OpportunityInfo.DateFieldDescriptorName = fld.DisplayName Then
                            cboDateField.SelectedIndex = iPos
                        End If
                    End If
            End Select
        Next
        ' If no stored name matched, the fourth listed entry is selected.
        If cboDateField.SelectedIndex = -1 Then cboDateField.SelectedIndex = 3

        dfFrom.Text = Me.OpportunityInfo.DateFrom
        dfTo.Text = Me.OpportunityInfo.DateTo

        cboProcess.Text = Me.OpportunityInfo.Process
        If cboProcess.Text = "" AndAlso cboProcess.Items.Count > 0 Then cboProcess.SelectedIndex = 0
        chkOpen.Checked = Me.OpportunityInfo.ShowOpen
        chkWon.Checked = Me.OpportunityInfo.ShowWon
        chkLost.Checked = Me.OpportunityInfo.ShowLost

        ' If all three status boxes would be clear, Open is checked, so at least one status stays
        ' selected.
        If Not chkOpen.Checked AndAlso Not chkWon.Checked AndAlso Not chkLost.Checked Then chkOpen.Checked = True

        ' This call rebuilds the stages even if restoring the process text raised no selection
        ' change.
        LoadStages()
    End Sub

    Private Sub LoadStages()
        lstStages.List.Items.Clear()
        Dim iIndex As Integer = FindProcess(cboProcess.Text)
        If iIndex <> -1 Then
            Dim p As Process = ACTApp.StageManager.Processes(iIndex)
            For Each s As Stage In p
                lstStages.AddItem(s.Name)
            Next

        End If
        ' Saved stages are re-checked against the new list, and if none match, every stage is
        ' checked.
        lstStages.SetChecked(Me.OpportunityInfo.Stages)
        If lstStages.List.CheckedItems.Count = 0 Then lstStages.SelectAll()
    End Sub
    Private Function FindProcess(ByVal Process As String) As Integer
        Dim i As Long
        For i = 0 To ACTApp.StageManager.Processes.Length - 1
            ' The match on the exact name returns the first hit, and the result is -1 when no
            ' process has that name.
            If ACTApp.StageManager.Processes(i).Name = Process Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Settings change only here, so closing the dialog any other way leaves OpportunityInfo
    ''' untouched.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.OpportunityInfo.SetDateField(CType(cboDateField.SelectedItem, ACTField))
        Me.OpportunityInfo.DateFrom = dfFrom.Text
        Me.OpportunityInfo.DateTo = dfTo.Text
        Me.OpportunityInfo.Process = cboProcess.Text
        Me.OpportunityInfo.ShowOpen = chkOpen.Checked
        Me.OpportunityInfo.ShowWon = chkWon.Checked
        Me.OpportunityInfo.ShowLost = chkLost.Checked
        Me.OpportunityInfo.Stages = lstStages.GetChecked
    End Sub

    Private Sub cboProcess_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProcess.SelectedIndexChanged
        LoadStages()
    End Sub

End Class
