' Dialog that lists the ACT groups after a leading "-None-" entry with an empty ID, preselecting
' the entry whose ID equals the one passed in. Clicking OK copies the chosen entry's name and ID
' into the public fields and closes with OK.
Imports Act.Framework.Groups
Public Class SelectGroup
  Inherits BaseComponentProperties


  ''' <summary>
  ''' Wraps a name and ID pair, and overrides ToString so the list box shows the name.
  ''' </summary>
  Private Class Group
    Public GroupName As String
    Public GroupID As String
    Public Sub New(ByVal Name As String, ByVal ID As String)
      GroupName = Name
      GroupID = ID
    End Sub
    Public Overrides Function ToString() As String
      Return GroupName
    End Function
  End Class

  ''' <summary>
  ''' These fields are the dialog's result and are read by the caller after OK.
  ''' </summary>
  Public GroupName, GroupID As String
  Public Sub New(ByVal GroupID As String)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    Me.GroupID = GroupID
    ' Add any initialization after the InitializeComponent() call.
    ' OK closes the dialog once its Click has taken the group chosen.
    btnOK.DialogResult = DialogResult.None

  End Sub

  Private Sub SelectGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    lstGroups.Items.Add(New Group("-None-", ""))
    Dim CurGroup As Group = Nothing
    For i As Integer = 0 To Globals.ACTApp.Groups.GetGroups(Nothing).Count - 1
      Dim G As Global.Act.Framework.Groups.Group = Globals.ACTApp.Groups.GetGroups(Nothing)(i)
      lstGroups.Items.Add(New Group(G.Name, G.ID.ToString))
    Next

    ' An empty GroupID selects "-None-". If nothing matches, no entry is selected. If several
    ' entries match, the last one wins.
    For Each G As Group In lstGroups.Items
      If G.GroupID = GroupID Then
        CurGroup = G
      End If
    Next
    lstGroups.SelectedItem = CurGroup

  End Sub

  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    ' With no selection, the fields keep their earlier values.
    If lstGroups.SelectedItems.Count = 1 Then
      GroupName = DirectCast(lstGroups.SelectedItem, Group).GroupName
      GroupID = DirectCast(lstGroups.SelectedItem, Group).GroupID
    End If
    DialogResult = DialogResult.OK
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

  End Sub
End Class
