''' <summary>
''' Lets the user choose and order the fields of a data component to show as list columns. On load
''' every field is listed in lstColumns with its IField in the item's Tag, and any field that
''' matches an existing column is moved into lstSelectedColumns by selecting it and reusing the add
''' handler. The add, remove, double-click and move buttons then shift the same ListViewItems
''' between the two lists or within lstSelectedColumns. After the dialog closes, the caller reads
''' the result from GetListOfSelectedColumns, which builds a ListColumn for each item in its current
''' order.
''' </summary>
Public Class SelectColumns
    Inherits BaseDialog

#Region "Private Declarations"

    ''' <summary>
    ''' Supplies the fields listed on load; it is set only by the two-argument constructor.
    ''' </summary>
    Private _DataComponent As IDataComponent

    ''' <summary>
    ''' Columns to preselect; when Nothing, Load selects nothing and both lists start from the plain
    ''' field list.
    ''' </summary>
    Private _ExistingColumns As ArrayList

#End Region

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Overloaded New that accepts available and existing columns
    Public Sub New(ByVal DataComponent As IDataComponent, ByVal ExistingColumns As ArrayList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _DataComponent = DataComponent
        _ExistingColumns = ExistingColumns
    End Sub

#End Region

#Region "Public Properties"

    Private ReadOnly Property DataComponent() As IDataComponent
        Get
            Return _DataComponent
        End Get
    End Property

    Private ReadOnly Property ExistingColumns() As ArrayList
        Get
            Return _ExistingColumns
        End Get
    End Property

#End Region

#Region "Event Handlers"

    Private Sub SelectColumns_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' load up available columns here
        For Each Field As IField In DataComponent.Fields
            ' A field with table T and display name N shows as "T - N". The Tag keeps the IField,
            ' so later steps match and rebuild columns from the field itself rather than from the
            ' text.
            With lstColumns.Items.Add(Field.Table & " - " & Field.DisplayName)
                .Tag = Field
            End With
        Next

        If Not ExistingColumns Is Nothing Then
            For Each Column As ListColumn In ExistingColumns
                For Each lvi As ListViewItem In lstColumns.Items
                    ' Matching on both display name and table keeps same-named fields from
                    ' different tables apart.
                    If CType(lvi.Tag, IField).DisplayName = Column.Field.DisplayName AndAlso _
                    CType(lvi.Tag, IField).Table = Column.Field.Table Then
                        lvi.Selected = True
                        ' The add handler moves every selected item in lstColumns, here the one
                        ' just selected, into lstSelectedColumns.
                        btnAdd_Click(Nothing, Nothing)
                    End If
                Next
            Next
        End If
    End Sub

    Public Function GetListOfSelectedColumns() As ArrayList
        Dim AlSelectedList As New ArrayList()
        For Each lvi As ListViewItem In lstSelectedColumns.Items
            ' Each column gets a width of 100, whatever width the existing columns had, and the
            ' list follows the top-to-bottom order of lstSelectedColumns.
            AlSelectedList.Add(New ListColumn(CType(lvi.Tag, IField), 100))
        Next
        Return AlSelectedList
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Each moved item keeps its Tag, so an item can go back and forth without losing its
        ' field.
        For Each Item As Object In lstColumns.SelectedItems
            lstColumns.Items.Remove(Item)
            lstSelectedColumns.Items.Add(Item)
        Next
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        For Each Item As Object In lstSelectedColumns.SelectedItems
            lstSelectedColumns.Items.Remove(Item)
            lstColumns.Items.Add(Item)
        Next
    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        ' Acts only when exactly one item is selected; with none or several, the click only
        ' refocuses the list.
        If lstSelectedColumns.SelectedItems.Count = 1 Then
            Dim lvi As Object
            Dim intIndex As Integer

            intIndex = lstSelectedColumns.SelectedItems(0).Index

            ' Is the item already in the top position?
            If intIndex <> 0 Then
                ' Move the item up

                lvi = lstSelectedColumns.SelectedItems(0)
                lstSelectedColumns.Items.Remove(lstSelectedColumns.SelectedItems(0))
                ' For example, an item at index 2 is removed and reinserted at index 1, so it
                ' swaps places with the item above it.
                lstSelectedColumns.Items.Insert(intIndex - 1, lvi)
            End If
        End If

        ' Re-focus on the ListView after the click
        lstSelectedColumns.Focus()
    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        If lstSelectedColumns.SelectedItems.Count = 1 Then
            Dim lvi As Object
            Dim intIndex As Integer

            intIndex = lstSelectedColumns.SelectedItems(0).Index

            ' Is the item already in the bottom position?
            If intIndex <> lstSelectedColumns.Items.Count - 1 Then
                ' Move the item down
                lvi = lstSelectedColumns.SelectedItems(0)
                lstSelectedColumns.Items.Remove(lstSelectedColumns.SelectedItems(0))
                lstSelectedColumns.Items.Insert(intIndex + 1, lvi)
            End If

        End If

        ' Re-focus on the ListView after the click
        lstSelectedColumns.Focus()
    End Sub

    Private Sub lstColumns_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstColumns.DoubleClick
        ' A double-click moves an item only when it is the single selection.
        If lstColumns.SelectedItems.Count = 1 Then
            btnAdd_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub lstSelectedColumns_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelectedColumns.DoubleClick
        If lstSelectedColumns.SelectedItems.Count = 1 Then
            ' Reuses the remove handler, so the item goes back to lstColumns.
            btnRemove_Click(Nothing, Nothing)
        End If
    End Sub

    Private Function IsForbidden(ByVal ItemToCheck As String) As Boolean
        ' used to check if we add forbidden columns 
        Dim Forbidden As String() = {"Activity-AccessorName", _
        "Activity-IsAlarmCleared", "Activity-HasAttachment", "Activity-BannerColor", _
        "Activity-CalendarAccessLevel", "Activity-StartTime", "Activity-DurationDaysUp", _
        "Activity-EndTime", "Activity-ListDisplayOccurEndTime", "Activity-IsEvent", _
        "Activity-IsAlarmed", "Activity-IsInvitationAcknowledged", "Activity-IsExternal", _
        "Activity-IsLoggedUserOrganizer", "Activity-OccurEndTime", "Activity-IsOrganizersInstance", _
        "Activity-OriginalTime", "Activity-RecurDay", "Activity-RecurDayType", "Activity-RecurEndDate", _
        "Activity-IsRecurEndless", "Activity-RecurFreq", "Activity-RecurModifier", _
        "Activity-RecurMonth", "Activity-RecurPeriod", "Activity-IsRecurringEvent", _
        "Activity-SourceId", "Activity-ListDisplayOccurTime", "Activity-IsTimeless", _
        "Activity-UseAllDayBanner", "History-AttachmentFileExtension", "History-AttachmentFileType", _
        "History-AttachmentFileName", "History-AttachmentFileSize", "History-AttachmentFileSizeDisplay", _
        "Contact-VWT_CONTACTACCESS.ACCESS_LEVEL", "Note-ContactCount", "Note-DisplayTime"}

        For Each s As String In Forbidden
            ' Only the text after the first hyphen is compared, so the table prefix is ignored:
            ' "StartTime" matches "Activity-StartTime". The first match returns True, and no match
            ' returns False.
            If s.Substring(s.IndexOf("-") + 1) = ItemToCheck Then Return True
        Next
        Return False
    End Function

#End Region

End Class
