''' <summary>
''' Wraps a CheckedListBox in a user control with a title label, a bottom button panel and helpers
''' that work on item text. Items are added as strings. SetChecked checks them by exact text match,
''' MoveUp and MoveDown reorder them by text while keeping each item's check state, and GetChecked
''' returns the checked entries as strings. Several properties pass straight through to the inner
''' list box or title label.
''' </summary>
Public Class CheckBoxList
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub CheckBoxList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub CheckBoxList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the Select All button at half the control's width. The division gives a Double
        ' that is converted to an integer width.
        btnSelectAll.Width = Me.Width / 2
    End Sub


    Public ReadOnly Property List() As CheckedListBox
        Get
            Return lstList
        End Get
    End Property
    Public Property ShowTitle() As Boolean
        Get
            Return lblTitle.Visible
        End Get
        Set(ByVal Value As Boolean)
            lblTitle.Visible = Value
        End Set
    End Property
    Public Property ShowBottomButtons() As Boolean
        Get
            Return pnlBottomButtons.Visible
        End Get
        Set(ByVal Value As Boolean)
            pnlBottomButtons.Visible = Value
        End Set
    End Property
    Public Property Title() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal Value As String)
            lblTitle.Text = Value
        End Set
    End Property
    Public Property TitleTextAlignment() As ContentAlignment
        Get
            Return lblTitle.TextAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            lblTitle.TextAlign = Value
        End Set
    End Property
    Public Property TitleBorderStyle() As BorderStyle
        Get
            Return lblTitle.BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            lblTitle.BorderStyle = Value
        End Set
    End Property
    Public ReadOnly Property GetChecked() As String()
        Get
            ' With nothing checked the upper bound is -1, which creates an empty array rather than
            ' failing.
            Dim s(List.CheckedItems.Count - 1) As String
            List.CheckedItems.CopyTo(s, 0)
            Return s
        End Get
    End Property
    Public Sub SelectAll()
        ' Nothing is passed for both arguments because the click handler ignores them.
        btnSelectAll_Click(Nothing, Nothing)
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Dim i As Long
        For i = 0 To lstList.Items.Count - 1
            lstList.SetItemCheckState(i, CheckState.Checked)
        Next
    End Sub

    Private Sub btnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        ' Each pass unchecks the first checked index, which removes it from CheckedIndices. The
        ' loop ends once that collection is empty.
        While lstList.CheckedIndices.Count <> 0
            lstList.SetItemChecked(lstList.CheckedIndices(0), False)
        End While
    End Sub

    Public Sub AddItem(ByVal Text As String)
        AddItem(Text, False)
    End Sub
    Public Sub AddItem(ByVal Text As String, ByVal isChecked As Boolean)
        lstList.Items.Add(Text, isChecked)
    End Sub

    ''' <summary>
    ''' FindString matches by prefix, ignoring case. For the items "Apple" and "App", a search for
    ''' "App" first lands on "Apple" (index 0), then searches after 0 and finds the exact "App" at
    ''' index 1, which is checked.
    ''' </summary>
    Public Sub SetChecked(ByVal Items() As Object)
        If Items Is Nothing Then Exit Sub

        Dim i, j As Long
        Dim count As Byte
        For i = 0 To Items.Length - 1
            count = 0
            j = lstList.FindString(Items(i))
            Try
                ' FindString wraps past the end of the list, so without an exact match it could
                ' cycle forever. The loop stops after 10 hits, on an exact match, or on an empty
                ' search text.
                While j <> -1
                    count += 1
                    If lstList.Items(j).ToString = Items(i) Then
                        lstList.SetItemChecked(j, True)
                        j = -1
                    ElseIf Items(i) = "" OrElse count >= 10 Then
                        j = -1
                    Else
                        j = lstList.FindString(Items(i), j)
                    End If
                End While
            Catch
            End Try
        Next
    End Sub


    Public Sub MoveUp(ByVal Item As String)
        Dim i As Integer = lstList.Items.IndexOf(Item)
        If i > 0 Then
            ' The check state is saved before Remove because the reinserted item starts unchecked.
            ' It is restored at the new index afterwards.
            Dim state As Byte = lstList.GetItemCheckState(i)
            lstList.Items.Remove(Item)
            lstList.Items.Insert(i - 1, Item)
            lstList.SelectedItem = Item
            lstList.SetItemCheckState(i - 1, state)
        End If
    End Sub
    Public Sub MoveDown(ByVal Item As String)
        Dim i As Integer = lstList.Items.IndexOf(Item)
        ' Excludes both missing items (-1) and the last item, which has nowhere further down to
        ' go.
        If i <> -1 AndAlso i < lstList.Items.Count - 1 Then
            Dim state As Byte = lstList.GetItemCheckState(i)
            lstList.Items.Remove(Item)
            lstList.Items.Insert(i + 1, Item)
            lstList.SelectedItem = Item
            lstList.SetItemCheckState(i + 1, state)
        End If
    End Sub

    Public Property Sort() As Boolean
        Get
            Return lstList.Sorted
        End Get
        Set(ByVal Value As Boolean)
            lstList.Sorted = Value
        End Set
    End Property

    Public ReadOnly Property SelectedItems() As ListBox.SelectedObjectCollection
        Get
            Return lstList.SelectedItems
        End Get
    End Property

    Public ReadOnly Property SelectedIndex() As Integer
        Get
            Return lstList.SelectedIndex
        End Get
    End Property

    Public Property CheckOnClick() As Boolean
        Get
            Return lstList.CheckOnClick
        End Get
        Set(ByVal Value As Boolean)
            lstList.CheckOnClick = Value
        End Set
    End Property

    Public Sub ClearList()
        lstList.Items.Clear()
    End Sub

End Class
