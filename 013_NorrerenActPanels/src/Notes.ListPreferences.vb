' Preferences form that edits a note list's date filter, which is held in a NoteInfo object
' supplied through SetComponent before Load. Loading fills the date-field combo from the note Date
' and DateTime field descriptors and shows the saved from/to range. Clicking OK writes the chosen
' field and range back into that NoteInfo.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Act.Framework.Notes
Imports act.framework
Imports Act.Framework.Base

Public Class NoteListPreferences : Inherits BaseComponentProperties

    Private m_NoteInfo As NoteInfo

    Public Sub New()
        InitializeComponent()
    End Sub

    Private ReadOnly Property NoteInfo() As NoteInfo
        Get
            Return Me.m_NoteInfo
        End Get
    End Property

    Public Overrides Sub SetComponent(ByVal Component As IDataComponent)
        Me.m_NoteInfo = Component
    End Sub

    Private Sub ActivitiesGraphPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objAddedField As ACTField
        Dim intPosition As Integer

        ' Uses the same filtering as the history form: Date and DateTime fields are listed except
        ' the one shown as "Date", and the entry matching the saved descriptor name is selected.
        For Each objDescriptor As NoteFieldDescriptor In Globals.ACTApp.Notes.GetFieldDescriptors
            If objDescriptor.ACTFieldType = FieldDataType.Date OrElse objDescriptor.ACTFieldType = FieldDataType.DateTime Then
                If objDescriptor.DisplayName <> "Date" Then
                    objAddedField = New ACTField(objDescriptor, Globals.ComponentTypes.Note)

                    intPosition = Me.cboDateField.Items.Add(objAddedField)

                    If Me.NoteInfo.DateFieldDescriptorName = objDescriptor.DisplayName Then
                        Me.cboDateField.SelectedIndex = intPosition
                    End If
                End If
            End If
        Next

        ' Without a saved match, the second entry (index 1) is selected.
        If Me.cboDateField.SelectedIndex = -1 Then
            Me.cboDateField.SelectedIndex = 1
        End If

        Me.dfFrom.Text = Me.NoteInfo.DateFrom()
        ' An empty saved range defaults to the relative texts Last 30 Days and Next 30 Days.
        If Me.dfFrom.Text = "" Then
            Me.dfFrom.Text = "Last 30 Days"
        End If
        Me.dfTo.Text = Me.NoteInfo.DateTo()
        If Me.dfTo.Text = "" Then
            Me.dfTo.Text = "Next 30 Days"
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.NoteInfo.SetDateField(CType(Me.cboDateField.SelectedItem, ACTField))
        Me.NoteInfo.DateFrom() = Me.dfFrom.Text
        Me.NoteInfo.DateTo() = Me.dfTo.Text
    End Sub
End Class
