Imports Norreren.QueryFramework

''' <summary>
''' Shows the base query of the dialog, its name, description and SQL, for editing in place.
''' </summary>
Public Class EditBaseQuery
    Inherits Form

    Private grdProperties As New PropertyGrid
    Private WithEvents btnOK As New Button

    Public Sub New()
        Me.Text = "Edit Base Query"
        Me.Size = New Size(600, 450)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.grdProperties.Dock = DockStyle.Fill
        Me.grdProperties.ToolbarVisible = False
        Me.btnOK.Text = "OK"
        Me.btnOK.Dock = DockStyle.Bottom
        Me.btnOK.DialogResult = DialogResult.OK
        Me.Controls.Add(Me.grdProperties)
        Me.Controls.Add(Me.btnOK)
        Me.AcceptButton = Me.btnOK
    End Sub

    Public Property BaseQuery As BaseQuery
        Get
            Return CType(Me.grdProperties.SelectedObject, BaseQuery)
        End Get
        Set(ByVal value As BaseQuery)
            Me.grdProperties.SelectedObject = value
        End Set
    End Property

End Class
