Imports Norreren.QueryFramework

''' <summary>
''' Names the program and its version, and offers the database maintenance of the query engine
''' (the repair the query dialog suggests when a query names a column the database lacks).
''' </summary>
Public Class AboutBox
    Inherits Form

    Private ReadOnly _QueryEngine As QueryEngine
    Private lblInfo As New Label
    Private WithEvents btnMaintenance As New Button
    Private WithEvents btnOK As New Button

    Public Sub New(ByVal QueryEngine As QueryEngine)
        _QueryEngine = QueryEngine
        Me.Text = "About"
        Me.Size = New Size(400, 200)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.lblInfo.Dock = DockStyle.Fill
        Me.lblInfo.Padding = New Padding(10)
        Me.btnMaintenance.Text = "Database Maintenance"
        Me.btnMaintenance.Dock = DockStyle.Bottom
        Me.btnOK.Text = "OK"
        Me.btnOK.Dock = DockStyle.Bottom
        Me.btnOK.DialogResult = DialogResult.OK
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.btnMaintenance)
        Me.Controls.Add(Me.btnOK)
    End Sub

    ''' <summary>
    ''' The assembly whose name and version are shown.
    ''' </summary>
    Public Property AppEntryAssembly As System.Reflection.Assembly

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Dim Name As System.Reflection.AssemblyName = Me.AppEntryAssembly.GetName()
        Me.lblInfo.Text = String.Format("{0}{1}Version {2}{1}{3} tables, {4} base queries", Name.Name, vbCrLf, Name.Version, _QueryEngine.TableController.Tables.Count, _QueryEngine.BaseQueries.Count)
        MyBase.OnLoad(e)
    End Sub

    Private Sub btnMaintenance_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMaintenance.Click
        If MsgBox("You should be sure to make a recent backup of your database before running this maintenance.  Do you want to continue?  (Click No if you do not have a recent backup)", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Question") = MsgBoxResult.Yes Then
            Try
                _QueryEngine.FixKnownCustomTableIssues()
                _QueryEngine.RebuildOLEDBObjects()
                MsgBox("The maintenance has finished.  You will need to restart Act! before attempting the query again.", MsgBoxStyle.Information)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

End Class
