' Shifts the dates of records in the open database by a number of days the user types, as a panel
' display style. The click handler parses the number and passes it to PerformUpdate, which runs
' one routine for each checked option. Each routine fetches every record of its kind, moves its
' dates, saves it, and drives the shared status label and progress bar. Activities and
' opportunities get special handling so that date pairs stay in order and statuses are kept. The
' style is only offered for its own component type, and only on databases whose name contains
' DEMO.
Imports System.Collections.Generic
Imports System.Xml
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Act.Component
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Activities
Imports Act.Framework.Groups
Imports Act.Framework.Users
Imports Act.Framework.BLOBs
Imports Act.Framework.Notes
Imports Act.Framework.Opportunities
Imports Act.Framework.Histories
Imports Act.Framework.Activities.QueuedUpdate
Imports Norreren.ActPanels.Globals


Partial Public Class UpdateDBDates
    Inherits BaseDisplayStyle


    Private Sub UpdateDBDates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' StyleType and StyleName return the same text.
    ''' </summary>
    Public Overrides ReadOnly Property StyleType() As String
        Get
            Return "Update DB Dates"
        End Get
    End Property

    Public Overrides ReadOnly Property StyleName() As String
        Get
            Return "Update DB Dates"
        End Get
    End Property
#Region "XML Serialization"
    ''' <summary>
    ''' The base content is written first, followed by an empty element, since this style has no
    ''' settings of its own to persist.
    ''' </summary>
    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        MyBase.InnerSerialize(xw)
        xw.WriteStartElement("UpdateDBDates")
        xw.WriteEndElement()
    End Sub

#End Region
    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        'Updates dates of selected entities in the database by a user specified # of days
        Dim NumDays As Integer

        ' IsNumeric accepts decimals, which CInt then rounds to a whole number, with halves going
        ' to the even one: "2.5" becomes 2 and "3.5" becomes 4.
        If IsNumeric(txtDays.Text) = True Then
            NumDays = CInt(txtDays.Text)
            PerformUpdate(NumDays)
        Else
            MsgBox("Days must be a number")
        End If

    End Sub

    Private Sub PerformUpdate(ByVal NumDays As Integer)
        ' Each checked option runs in this fixed order, and each routine resets the progress bar
        ' maximum to its own list's count, so the bar tracks only the list in progress.
        If optOpportunities.Checked = True Then UpdateOpportunities(NumDays)
        If optActivities.Checked = True Then UpdateActivities(NumDays)
        If optHistories.Checked = True Then UpdateHistory(NumDays)
        If optNotes.Checked = True Then UpdateNotes(NumDays)

        lblStatus.Text = "Done"
        ' The bar is cleared once the chosen routines finish; during a loop it reaches at most
        ' Count minus one, because the value is set before the counter grows.
        pbStatus.Value = 0
    End Sub

    Private Sub UpdateHistory(ByVal deltaDays As Integer)
        Dim hsHistories As Histories.HistoryList
        Dim aHistory As Histories.History
        Dim strStatus As String
        Dim lNum As Long

        strStatus = "Updating History"
        lblStatus.Text = strStatus
        ' DoEvents lets the label repaint before the fetch below blocks the UI thread.
        Application.DoEvents()
        ' Histories are read across GetAllContactsGroup with no aggregation, sorted by completed
        ' date. Start and end both move by the same amount, so each history keeps its duration.
        hsHistories = ACTApp.Histories.GetHistories(New Histories.HistorySortCriteria() {New Histories.HistorySortCriteria(New Histories.HistoryFieldDescriptor(Histories.HistoryField.CompletedDate), ListSortDirection.Ascending)}, GetAllContactsGroup, AggregationType.None, {}, False)

        pbStatus.Maximum = hsHistories.Count
        lNum = 0

        For Each aHistory In hsHistories
            ' A history that fails to update is reported, and the loop goes on.
            Try
                pbStatus.Value = lNum
                aHistory.StartTime = aHistory.StartTime.AddDays(deltaDays)
                aHistory.EndTime = aHistory.EndTime.AddDays(deltaDays)
                aHistory.Update()
            Catch objE As Exception
                ErrorController.HandleError(objE)
            End Try
            lNum += 1
        Next

    End Sub

    Private Sub UpdateNotes(ByVal deltaDays As Integer)

        Dim nsNotes As Notes.NoteList = Nothing
        Dim aNote As Notes.Note
        Dim strStatus As String
        Dim lNum As Long

        strStatus = "Updating Notes"
        lblStatus.Text = strStatus
        Application.DoEvents()
        ' Only DisplayDate is shifted for notes.
        nsNotes = ACTApp.Notes.GetNotes(New Notes.NoteSortCriteria() {New Notes.NoteSortCriteria(New Notes.NoteFieldDescriptor(Notes.NoteField.DisplayDate), ListSortDirection.Ascending)}, GetAllContactsGroup, AggregationType.None, {}, False)


        pbStatus.Maximum = nsNotes.Count
        lNum = 0

        For Each aNote In nsNotes
            ' A note that fails to update is reported, and the loop goes on.
            Try
                pbStatus.Value = lNum
                aNote.DisplayDate = aNote.DisplayDate.AddDays(deltaDays)
                aNote.Update()
            Catch objE As Exception
                ErrorController.HandleError(objE)
            End Try
            lNum += 1
        Next

    End Sub
    Private Sub UpdateActivities(ByVal deltaDays As Integer)

        Dim asActivities As Activities.ActivityList 'Activities
        Dim aActivity As Activities.Activity
        Dim strStatus As String
        Dim lNum As Long

        strStatus = "Updating Activities"
        lblStatus.Text = strStatus
        Application.DoEvents()
        ' Activities of any start date SQL Server stores are fetched: histories, notes and opportunities have no date limit either.
        asActivities = ACTApp.Activities.GetActivityList(New ActivitySortCriteria(New ActivityFieldDescriptor(ActivityField.StartTime), ListSortDirection.Ascending), {}, New Date(1753, 1, 1), New Date(9999, 12, 31))

        pbStatus.Maximum = asActivities.Count
        lNum = 0

        For Each aActivity In asActivities
            Try
                pbStatus.Value = lNum
                ' Recurring and cleared activities are left unchanged but still count toward the
                ' progress bar.
                If aActivity.RecurFreq = Activities.RecurrenceFrequency.RecurrenceNone AndAlso aActivity.IsCleared = False Then
                    ' Each time change is saved by its own Update, so this order keeps the end at
                    ' or after the start after every save. Example: start 9:00 and end 10:00 on
                    ' day 1, shifted by +3. Moving the end first gives 9:00 day 1 to 10:00 day 4,
                    ' then 9:00 to 10:00 on day 4. Moving the start first would put the start on
                    ' day 4 while the end was still on day 1.
                    If deltaDays > 0 Then
                        'For Positive Days

                        aActivity.EndTime = aActivity.EndTime.AddDays(deltaDays)
                        aActivity.Update()
                        aActivity.StartTime = aActivity.StartTime.AddDays(deltaDays)
                        aActivity.Update()
                    Else
                        'For Negative Days

                        aActivity.StartTime = aActivity.StartTime.AddDays(deltaDays)
                        ' A shift of zero also takes this branch, so the times stay the same but
                        ' the activity is still saved twice.
                        aActivity.Update()
                        aActivity.EndTime = aActivity.EndTime.AddDays(deltaDays)
                        aActivity.Update()
                    End If
                End If

            Catch objE As Exception
                ErrorController.HandleError(objE)
            End Try
            lNum += 1

        Next
    End Sub
    Private Sub UpdateOpportunities(ByVal deltaDays As Integer)
        Dim ohOpportunities As Opportunities.OpportunityList
        Dim aOpportunity As Opportunities.Opportunity
        Dim strStatus As String
        Dim lNum As Long

        strStatus = "Updating Opportunities"
        lblStatus.Text = strStatus
        Application.DoEvents()
        ' Opportunities come from the overload that takes no sort, filter or date range.
        ohOpportunities = ACTApp.Opportunities.GetOpportunities

        pbStatus.Maximum = ohOpportunities.Count
        lNum = 0

        For Each aOpportunity In ohOpportunities
            Try
                pbStatus.Value = lNum
                ' Open opportunities shift their open and estimated close dates. Pending ones keep
                ' their dates but still reach the Update below.
                If aOpportunity.Status = OpportunityStatus.Open Then
                    aOpportunity.OpenDate = aOpportunity.OpenDate.AddDays(deltaDays)
                    aOpportunity.EstimatedCloseDate = aOpportunity.EstimatedCloseDate.AddDays(deltaDays)
                ElseIf aOpportunity.Status = OpportunityStatus.Pending Then
                    'Do nothing for Pending ones.
                Else
                    ' Any other status has its actual close date moved. The status is then set to
                    ' Open around the open and estimated close changes and restored from
                    ' iCurStatus, so the saved record keeps its status with all three dates
                    ' shifted.
                    Dim iCurStatus As OpportunityStatus

                    iCurStatus = aOpportunity.Status
                    aOpportunity.ActualCloseDate = aOpportunity.ActualCloseDate.AddDays(deltaDays)
                    aOpportunity.Status = OpportunityStatus.Open
                    aOpportunity.OpenDate = aOpportunity.OpenDate.AddDays(deltaDays)
                    aOpportunity.EstimatedCloseDate = aOpportunity.EstimatedCloseDate.AddDays(deltaDays)
                    aOpportunity.Status = iCurStatus
                End If
                aOpportunity.Update()
            Catch objE As Exception
                ErrorController.HandleError(objE)
            End Try
            lNum += 1

        Next


    End Sub
    Public Overrides Sub RefreshDisplay(ByVal Component As System.Collections.ICollection)

    End Sub

    Public Overrides Function IsDisplayStyleAllowed(ByVal Panel As BasePanel) As Boolean

        ' When IsVersionAllowed is false no Return is reached, so the function returns the Boolean
        ' default, False.
        If IsVersionAllowed() Then
            If Panel.Component.GetType Is GetType(UpdateDBDatesInfo) Then
                'Check if its a demo database, allow only in that case
                If UCase(ACTApp.CurrentDatabase).IndexOf("DEMO") <> -1 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If

    End Function

    Public Overrides Sub Close()

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The address is handed to Process.Start, which opens it with the system's default handler
        ' and returns without waiting.
        System.Diagnostics.Process.Start("https://downloads.example/files/Dash/DemoDatabase/DashDemo.zip")
    End Sub

End Class
