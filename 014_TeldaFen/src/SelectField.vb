Imports NorreRen.Designer
Public Class SelectField
    Private Fields As List(Of Field)

    Public Sub New(ByVal Fields As List(Of Field))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Fields = Fields
    End Sub

    Private Sub SelectField_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Items show each Field's DisplayName; the list bound is the one passed to the
        ' constructor.
        cboFields.Sorted = False
        cboFields.DataSource = Fields
        cboFields.DisplayMember = "DisplayName"
    End Sub

End Class
