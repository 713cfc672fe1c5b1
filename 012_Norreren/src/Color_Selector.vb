' Hosts four ColorPallet controls in a dialog and keeps at most one selected through its own
' handlers. Callers pass starting color lists through the default Colors property, which only
' stores them in DefaultColors. The Load handler then clears each pallet, gives it the shared
' ColorDialog and fills it from the matching list, so lists must be assigned before the form
' loads. After that, Colors reads each pallet's live list, IsDirty reports whether any pallet
' changed, and SelectedIndex reads or moves the selection.
Imports Norreren.EVTAVIKOutlook
Imports System.Windows.Forms
Imports System.Drawing

Public Class Color_Selector
    Inherits BaseDialog

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' These are four empty slots, one per pallet, so Load can read DefaultColors(0) to (3)
        ' even if the caller never supplies a list.
        DefaultColors.Add(New List(Of Color))
        DefaultColors.Add(New List(Of Color))
        DefaultColors.Add(New List(Of Color))
        DefaultColors.Add(New List(Of Color))

        ' The order here fixes the index used by every other member: index 0 is ColorPallet1
        ' through index 3 is ColorPallet4.
        ColorPallets.Add(ColorPallet1)
        ColorPallets.Add(ColorPallet2)
        ColorPallets.Add(ColorPallet3)
        ColorPallets.Add(ColorPallet4)

    End Sub

    Private DefaultColors As New List(Of List(Of Color))
    Private colorDialog As New ColorDialog
    Private ColorPallets As New List(Of ColorPallet)

    Public ReadOnly Property IsDirty As Boolean
        Get
            ' If no pallet is dirty, the loop ends without a Return, so the getter yields
            ' Boolean's default False.
            For i = 0 To 3
                If ColorPallets(i).IsDirty Then
                    Return True
                End If
            Next
        End Get
    End Property

    Public Property SelectedIndex As Integer
        Get
            ' If no pallet is selected, the getter falls through and yields Integer's default 0.
            For i = 0 To 3
                If ColorPallets(i).IsSelected Then
                    Return i
                End If
            Next
        End Get

        Set(value As Integer)
            ' The setter clears all four pallets before selecting the one at value, and value must
            ' be 0 to 3.
            For i = 0 To 3
                ColorPallets(i).IsSelected = False
            Next
            ColorPallets(value).IsSelected = True
        End Set
    End Property

    ''' <summary>
    ''' Get and Set are asymmetric: Get returns the pallet's current list, while Set only replaces
    ''' the stored default. For example, selector(1) = myList before ShowDialog makes ColorPallet2
    ''' show myList when Load runs.
    ''' </summary>
    Default Public Property Colors(Index As Integer) As List(Of Color)
        Get
            Return ColorPallets(Index).Colors
        End Get

        Set(value As List(Of Color))
            DefaultColors(Index) = value
        End Set
    End Property


    Private Sub Color_Selector_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        For i = 0 To 3
            Dim c As ColorPallet = ColorPallets(i)
            AddHandler c.SelectionClicked, AddressOf ColorPallet_SelectionClicked
            c.colorDialog = colorDialog

            ' Clearing first means each pallet shows only its default list instead of adding to
            ' what it already held.
            c.ClearColorList()

            ' just want the pallet to load the default colors when they are first set
            For Each clr As Color In DefaultColors(i)
                c.AddNewColor(clr)
            Next

        Next
    End Sub

    Private Sub Color_Selector_FormClosing(sender As System.Object, e As System.EventArgs) Handles Me.FormClosing
        For i = 0 To 3
            Dim c As ColorPallet = ColorPallets(i)
            ' This mirrors the AddHandler in Load so that the pallets drop their references to
            ' this form's handler.
            RemoveHandler c.SelectionClicked, AddressOf ColorPallet_SelectionClicked
        Next
    End Sub

    ''' <summary>
    ''' This gives radio-button behaviour, where the pallet that raised SelectionClicked ends up as
    ''' the only selected one. The sender must be a ColorPallet or DirectCast throws.
    ''' </summary>
    Private Sub ColorPallet_SelectionClicked(sender As Object, e As System.EventArgs)
        ' turn off all other ones
        For i = 0 To 3
            Dim c As ColorPallet = ColorPallets(i)
            c.IsSelected = False
        Next

        'turn the one that was clicked back on.
        DirectCast(sender, ColorPallet).IsSelected = True

    End Sub

    Private Sub SetDefaultColors()
        Dim list1 As New List(Of Color)
        list1.Add(Color.FromArgb(0, 0, 255))
        list1.Add(Color.FromArgb(255, 0, 0))
        list1.Add(Color.FromArgb(0, 255, 0))
        list1.Add(Color.FromArgb(0, 255, 255))
        list1.Add(Color.FromArgb(255, 0, 255))
        list1.Add(Color.FromArgb(255, 255, 0))
        DefaultColors.Add(list1)

        Dim list2 As New List(Of Color)
        list2.Add(Color.FromArgb(0, 0, 128))
        list2.Add(Color.FromArgb(128, 0, 0))
        list2.Add(Color.FromArgb(0, 128, 0))
        list2.Add(Color.FromArgb(0, 128, 128))
        list2.Add(Color.FromArgb(128, 0, 128))
        list2.Add(Color.FromArgb(128, 128, 0))
        DefaultColors.Add(list2)

        Dim list3 As New List(Of Color)
        list3.Add(Color.FromArgb(128, 128, 255))
        list3.Add(Color.FromArgb(255, 128, 128))
        list3.Add(Color.FromArgb(128, 255, 128))
        list3.Add(Color.FromArgb(128, 255, 255))
        list3.Add(Color.FromArgb(255, 128, 255))
        list3.Add(Color.FromArgb(255, 255, 128))
        DefaultColors.Add(list3)

        Dim list4 As New List(Of Color)
        list4.Add(Color.FromArgb(112, 173, 71))
        list4.Add(Color.FromArgb(68, 114, 196))
        list4.Add(Color.FromArgb(255, 192, 0))
        list4.Add(Color.FromArgb(67, 104, 43))
        list4.Add(Color.FromArgb(38, 68, 120))
        list4.Add(Color.FromArgb(153, 115, 0))
        DefaultColors.Add(list4)
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
    End Sub
End Class
