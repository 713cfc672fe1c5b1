' Shows the scripts that the metadata manager's script manager holds for the ACT event in a grid,
' and lets the user open, add, delete and lock them. The grid is bound when the panel loads. After
' an add or a delete, its data source is cleared and then rebound so the grid reflects the changed
' list. Scripts are edited in a modal ScriptEditor that is disposed once it closes.
Imports System.CodeDom.Compiler
Imports System.Xml.Serialization
Imports Infragistics.Win.UltraWinGrid

Public Class ManageScripts
    Inherits BaseEntityManagerPanel
#Region "Methods"
    Public Sub New(ByVal MetadataManager As MetaDataManager)
        MyBase.New(MetadataManager)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub UpdateScripts()
    End Sub

    Private Sub ManageScripts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The ACT filter used here is the same one used wherever the grid is rebound, so all views
        ' show the same set of scripts.
        Me.grdScripts.DataSource = MetadataManager.ScriptManager.Scripts(Scripting.ScriptManager.Events.ACT)
    End Sub
#End Region

#Region "Event Handlers"
    Private Sub grdScripts_DoubleClickRow(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles grdScripts.DoubleClickRow
        ' Without the Scripting feature no editor opens, and Globals.FeatureNotAvailable is called
        ' instead.
        If MetadataManager.ContainsFeature(Globals.Features.Scripting) Then
            If grdScripts.Selected.Rows.Count > 0 Then
                ' Only the first selected row is opened, and a locked script is skipped without
                ' any message.
                If Not CType(grdScripts.Selected.Rows(0).ListObject, ILockableItem).IsLocked Then
                    Dim frm As New ScriptEditor(MetadataManager)
                    ' The row object is cast both to ILockableItem and to Script, so every grid
                    ' item must be a Script that can be treated as lockable.
                    frm.Script = CType(grdScripts.Selected.Rows(0).ListObject, Scripting.Script)
                    frm.ShowDialog(Me)
                    frm.Dispose()
                End If
            End If
        Else
            Globals.FeatureNotAvailable()
        End If
    End Sub

    Private Sub grdScripts_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub lnkGlobalScript_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkGlobalScript.LinkClicked
        If MetadataManager.ContainsFeature(Globals.Features.Scripting) Then
            Dim frm As New ScriptEditor(MetadataManager)
            ' Opens the script the manager returns for ACT directly, so no grid selection is
            ' needed.
            frm.Script = MetadataManager.ScriptManager.Script(Scripting.ScriptManager.Events.ACT)
            frm.ShowDialog(Me)
            frm.Dispose()
        Else
            Globals.FeatureNotAvailable()
        End If
    End Sub

    Private Sub lnkAddGlobalScript_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddGlobalScript.LinkClicked
        Dim fname As String = InputBox("What is the name of the new script?")
        ' If the user cancels the InputBox it returns an empty string, so no script is created.
        If Not String.IsNullOrEmpty(fname) Then
            Dim script As New Scripting.Script(MetadataManager)
            script.Name = fname
            script.TriggerEvent = Scripting.ScriptManager.Events.ACT
            MetadataManager.ScriptManager.AddScript(script)
            ' Setting the data source to Nothing before reassigning it makes the grid rebuild its
            ' rows from the updated list.
            grdScripts.DataSource = Nothing
            grdScripts.DataSource = MetadataManager.ScriptManager.Scripts(Scripting.ScriptManager.Events.ACT)
            Dim frm As New ScriptEditor(MetadataManager)
            ' The new script is already added to the manager before the editor opens.
            frm.Script = script
            frm.ShowDialog(Me)
            frm.Dispose()
        End If
    End Sub

    Private Sub lnkDeleteScript_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDeleteScript.LinkClicked
        If grdScripts.Selected.Rows.Count > 0 Then
            If MsgBox("Are you sure you want to delete the selected scripts?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ' Every selected row is deleted, not only the first, and the grid is rebound once
                ' after the loop.
                Dim it As RowEnumerator = grdScripts.Selected.Rows.GetEnumerator
                Dim row As UltraGridRow
                While it.MoveNext
                    row = it.Current
                    MetadataManager.ScriptManager.DeleteScript(CType(row.ListObject, Scripting.Script))
                End While
                grdScripts.DataSource = Nothing
                grdScripts.DataSource = MetadataManager.ScriptManager.Scripts(Scripting.ScriptManager.Events.ACT)
            End If
        End If
    End Sub

    Private Sub lnkLockScript_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLockScript.LinkClicked
        If grdScripts.Selected.Rows.Count > 0 Then
            ' The lock dialog acts only on the first selected row.
            Dim frm As New LockItem
            frm.Item = CType(grdScripts.Selected.Rows(0).ListObject, ILockableItem)
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

#End Region

End Class
