' Edits the activity-list filter settings held by an ActivityInfo object through a form.
' SetComponent must run before the form loads, because Load copies the ActivityInfo values into
' the date fields, regarding text, status options, group checkbox and the two checkbox lists. The
' OK handler writes the edited values back to the same object.
Imports Act.Framework.Lookups

Public Class ActivityListPreferences
    Inherits BaseComponentProperties

    Private _ActivityInfo As ActivityInfo

    Private ReadOnly Property ActivityInfo() As ActivityInfo
        Get
            Return _ActivityInfo
        End Get
    End Property

    Public Overrides Sub SetComponent(ByVal Component As IDataComponent)
        ' Component is assigned without a cast, so whatever is passed must convert to
        ' ActivityInfo. If this never runs, Load fails on a Nothing reference.
        _ActivityInfo = Component
    End Sub

    Private Sub ActivitiesListPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dfFrom.Text = ActivityInfo.DateFrom
        dfTo.Text = ActivityInfo.DateTo
        txtRegardings.Text = ActivityInfo.Regardings
        optCleared.Checked = ActivityInfo.ShowCleared
        optUnCleared.Checked = Not ActivityInfo.ShowCleared
        ' optBoth is set after the two ShowCleared options, so a stored Status of "Both" is
        ' applied last.
        optBoth.Checked = ActivityInfo.Status = "Both"
        ' The checkbox is the inverse of ShowActivitiesForGroup, and btnOk_Click inverts it back.
        chkShowForAllContacts.Checked = Not ActivityInfo.ShowActivitiesForGroup

        LoadCheckboxFilters()
    End Sub

    Private Sub LoadCheckboxFilters()
        'Load the lists of Priority and Activity Type
        cblPriority.List.Items.Clear()
        For Each Priority As Act.Framework.Activities.ActivityPriority In ACTApp.Activities.GetActivityPriorities(True)
            cblPriority.AddItem(Priority.Name)
        Next
        cblPriority.SetChecked(ActivityInfo.Priorities)
        ' When none of the saved priorities match a listed name, every item is checked.
        If cblPriority.List.CheckedItems.Count = 0 Then
            cblPriority.SelectAll()
        End If


        cblActivityTypes.List.Items.Clear()
        For Each ActivityType As Act.Framework.Activities.ActivityType In ACTApp.Activities.GetActivityTypes
            cblActivityTypes.AddItem(ActivityType.Name)
        Next
        cblActivityTypes.SetChecked(ActivityInfo.Types)
        If cblActivityTypes.List.CheckedItems.Count = 0 Then
            cblActivityTypes.SelectAll()
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ActivityInfo.DateFrom = dfFrom.Text
        ActivityInfo.DateTo = dfTo.Text
        ' For example, optCleared unchecked and optBoth checked gives "Both". Any state with
        ' neither checked gives "UnCleared".
        ActivityInfo.Status = IIf(optCleared.Checked, "Cleared", IIf(optBoth.Checked, "Both", "UnCleared"))
        ActivityInfo.Regardings = txtRegardings.Text
        ActivityInfo.Priorities = cblPriority.GetChecked
        ActivityInfo.Types = cblActivityTypes.GetChecked

        ActivityInfo.ShowActivitiesForGroup = Not chkShowForAllContacts.Checked
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        MsgBox("Type in a value to see only the activities where the regarding field is equal to what you typed in.  " &
                "If you want to only see activities where the regarding field is equal to Cold Call, then type Cold Call into the box.  " &
                "If you want to only see activities where the regarding field is equal to Cold Call or Follow-up Meeting, then type, Cold Call;Follow-up Meeting.  " &
                "Leave the box blank to see all activities.", MsgBoxStyle.Information, "More Information")
    End Sub

End Class
