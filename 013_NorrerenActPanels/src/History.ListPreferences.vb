' Preferences form that edits a history list's filter settings, which are held in a HistoryInfo
' object. SetComponent must supply that object before the form loads, because the Load handler
' reads its saved date field, date range, regarding text and history types to fill the controls.
' The date-field combo is filled from the history Date and DateTime field descriptors, and the
' type checklist is filled from every history type. Clicking OK copies the controls back into the
' same HistoryInfo, so changes are kept only in that shared object.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database

Public Class HistoryListPreferences : Inherits BaseComponentProperties

    Private m_HistoryInfo As HistoryInfo

    Public Sub New()
        InitializeComponent()
    End Sub

    Private ReadOnly Property HistoryInfo() As HistoryInfo
        Get
            Return Me.m_HistoryInfo
        End Get
    End Property

    Public Overrides Sub SetComponent(ByVal Component As Norreren.IDataComponent)
        Me.m_HistoryInfo = Component
    End Sub

    Private Sub HistoryListPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objAddedField As ACTField
        Dim intPosition As Integer

        ' Only Date and DateTime fields are offered, and the one displayed as "Date" is skipped;
        ' the entry whose display name matches the saved descriptor name becomes the selection.
        For Each objDescriptor As Act.Framework.Histories.HistoryFieldDescriptor In Globals.ACTApp.Histories.GetFieldDescriptors
            If objDescriptor.ACTFieldType = FieldDataType.Date _
            OrElse objDescriptor.ACTFieldType = FieldDataType.DateTime Then

                If objDescriptor.DisplayName <> "Date" Then
                    objAddedField = New ACTField(objDescriptor, Globals.ComponentTypes.History)

                    intPosition = Me.cboDateField.Items.Add(objAddedField)

                    If Me.HistoryInfo.DateFieldDescriptorName = objDescriptor.DisplayName Then
                        Me.cboDateField.SelectedIndex = intPosition

                    End If

                End If
            End If
        Next

        ' With no saved match the index stays -1, so the second entry is selected; for example, if
        ' fields A, B and C were added, B is selected.
        If Me.cboDateField.SelectedIndex = -1 Then
            Me.cboDateField.SelectedIndex = 1
        End If

        Me.dfFrom.Text = Me.HistoryInfo.DateFrom()
        Me.dfTo.Text = Me.HistoryInfo.DateTo()
        Me.txtRegardings.Text = Me.HistoryInfo.Regardings()


        Me.LoadCheckboxFilters()
    End Sub

    Private Sub LoadCheckboxFilters()
        Me.cblHistoryTypes.List.Items.Clear()
        For Each objType As Act.Framework.Histories.HistoryType In Globals.ACTApp.Histories.GetHistoryTypes
            Me.cblHistoryTypes.AddItem(objType.Name)
        Next objType
        Me.cblHistoryTypes.SetChecked(Me.HistoryInfo.Types)

        ' If none of the saved type names matched a listed type, a fixed set of five common types
        ' is checked instead.
        If Me.cblHistoryTypes.List.CheckedItems.Count = 0 Then
            Me.cblHistoryTypes.SetChecked(New String() {"Call Completed", "Meeting Held", "To-do Done", "E-mail Sent", "New Opportunity"})
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.HistoryInfo.SetDateField(CType(Me.cboDateField.SelectedItem, ACTField))
        Me.HistoryInfo.DateFrom() = Me.dfFrom.Text
        Me.HistoryInfo.DateTo() = Me.dfTo.Text
        Me.HistoryInfo.Types() = Me.cblHistoryTypes.GetChecked
        Me.HistoryInfo.Regardings() = Me.txtRegardings.Text
    End Sub

    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click
        MsgBox("Type in a value to see only the histories where the regarding field is equal to what you typed in.  If you want to only see histories where the regarding field is equal to Cold Call, then type Cold Call into the box.  If you want to only see histories where the regarding field is equal to Cold Call or Follow-up Meeting, then type, Cold Call;Follow-up Meeting.  Leave the box blank to see all histories.", MsgBoxStyle.Information, "More Information")
    End Sub
End Class
