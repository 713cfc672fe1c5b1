' Shows a dialog for choosing and ordering a subset of user names between two list views. The
' constructor stores a display style and the starting names. Load fills the left list from
' ACTUsers display names, then moves each starting name to the right list by selecting it and
' running the add handler. The add and remove handlers move items between the lists, and the move
' buttons reorder the right list. OK copies the right list's text, in shown order, into _Users,
' which callers read through Users after the form closes.
Imports Act.Shared.Collections
Imports Act.Framework
Imports System.Windows.Forms
Imports Norreren
Imports Act.Shared
Imports System.ComponentModel

Public Class UserPreferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaced only by OK, so reading Users after Cancel returns the array passed to the
    ''' constructor.
    ''' </summary>
    Private _Users As String()
    Private _DisplayStyle As BaseDisplayStyle


#Region " Windows Form Designer generated code "

    Public Sub New(ByVal DisplayStyle As BaseDisplayStyle, ByVal Users As String())
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _DisplayStyle = DisplayStyle
        _Users = Users
    End Sub

#End Region

    ReadOnly Property DisplayStyle() As BaseDisplayStyle
        Get
            Return _DisplayStyle
        End Get
    End Property

    ReadOnly Property Users() As String()
        Get
            Return _Users
        End Get
    End Property

    Private Sub Preferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lstUsers.View = View.Details
        lstUsers.Columns.Add("Name", lstUsers.Width - 4, HorizontalAlignment.Left)
        ' Only the available list is sorted, so items returned to it fall back into alphabetical
        ' place while the move buttons keep control of the selected list's order.
        lstUsers.Sorting = SortOrder.Ascending

        lstSelectedUsers.View = View.Details
        lstSelectedUsers.Columns.Add("Name", lstUsers.Width - 4, HorizontalAlignment.Left)

        Dim i As Integer
        For i = 0 To ACTUsers.Length - 1
            lstUsers.Items.Add(ACTUsers(i).DisplayName)
        Next

        ' Each starting name moves only its first match, and names not found are skipped. Exit For
        ' stops the inner loop after the move, which has changed lstUsers.Items. Example: Users =
        ' {"B","A"} leaves B above A in the selected list.
        For Each User As String In Users
            For Each item As ListViewItem In lstUsers.Items
                If User = item.Text Then
                    item.Selected = True
                    lstUsers.Select()
                    btnAddUser_Click(Nothing, Nothing)
                    Exit For
                End If
            Next

        Next

        ' Disables the lists and the add and remove buttons when either check is true; the
        ' preselection above has already been applied by then.
        If (IsPersonalEdition(False) OrElse Globals.IsInReducedMode) Then
            lstUsers.Enabled = False
            lstSelectedUsers.Enabled = False
            btnAddUser.Enabled = False
            btnRemoveUser.Enabled = False
        End If
    End Sub

    Private Sub btnAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUser.Click
        If lstUsers.SelectedItems.Count > 0 Then
            ' Removal comes before adding because a ListViewItem can belong to only one ListView
            ' at a time.
            For Each item As Object In lstUsers.SelectedItems
                lstUsers.Items.Remove(item)
                lstSelectedUsers.Items.Add(item)
            Next
        End If
        SetColorsForSelectedUsers()
    End Sub

    Private Sub btnRemoveUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveUser.Click
        If lstSelectedUsers.SelectedItems.Count > 0 Then
            For Each item As Object In lstSelectedUsers.SelectedItems
                ' Resets the text colour before the item goes back to the available list.
                CType(item, ListViewItem).ForeColor = Drawing.Color.Black
                lstSelectedUsers.Items.Remove(item)
                lstUsers.Items.Add(item)
            Next
        End If
        SetColorsForSelectedUsers()
    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        If lstSelectedUsers.SelectedItems.Count = 1 Then
            ' Needs exactly one selected item. Example: the item at index 2 is removed and
            ' reinserted at 1, swapping it with the item above; an item at index 0 stays put.
            Dim Index As Integer = lstSelectedUsers.SelectedItems(0).Index
            If Index <> 0 Then
                Dim Temp As Object = lstSelectedUsers.SelectedItems(0)
                lstSelectedUsers.Items.Remove(lstSelectedUsers.SelectedItems(0))
                lstSelectedUsers.Items.Insert(Index - 1, Temp)
            End If
        End If
        SetColorsForSelectedUsers()
        lstSelectedUsers.Focus()
    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        If lstSelectedUsers.SelectedItems.Count = 1 Then
            Dim Index As Integer = lstSelectedUsers.SelectedItems(0).Index
            ' The last item cannot move further down, so nothing changes for it.
            If Index <> lstSelectedUsers.Items.Count - 1 Then
                Dim Temp As Object = lstSelectedUsers.SelectedItems(0)
                lstSelectedUsers.Items.Remove(lstSelectedUsers.SelectedItems(0))
                lstSelectedUsers.Items.Insert(Index + 1, Temp)
            End If
        End If
        SetColorsForSelectedUsers()
        lstSelectedUsers.Focus()
    End Sub

    Private Sub SetColorsForSelectedUsers()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Cursor = Cursors.WaitCursor
            Dim list As New ArrayList
            For Each Item As ListViewItem In lstSelectedUsers.Items
                list.Add(Item.Text)
            Next
            ' Array form of the collected names, in list order; an empty selection gives an empty
            ' array.
            _Users = list.ToArray(GetType(System.String))
        Catch ex As Exception
        Finally
            ' The Finally block restores the cursor and closes the form whether or not the copy
            ' succeeded.
            Cursor = Cursors.Arrow
            Me.Close()
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub lstUsers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUsers.DoubleClick
        ' A double-click reuses the button handler, so it moves whatever items are currently
        ' selected.
        btnAddUser_Click(Nothing, Nothing)
    End Sub

    Private Sub lstSelectedUsers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelectedUsers.DoubleClick
        btnRemoveUser_Click(Nothing, Nothing)
    End Sub
End Class
