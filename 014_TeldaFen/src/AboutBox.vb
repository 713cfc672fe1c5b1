''' <summary>
''' Shows the designer's name, version, edition and serial number; AppTitle replaces the name.
''' </summary>
Public Class AboutBox
    Inherits System.Windows.Forms.Form

    Private MetadataManager As MetaDataManager
    Private lblText As New Label
    Private WithEvents btnClose As New Button

    Public Property AppEntryAssembly As System.Reflection.Assembly
    Public Property AppTitle As String = "TeldaFen"

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        Me.MetadataManager = MetadataManager
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 170)
        lblText.SetBounds(12, 12, 336, 110)
        btnClose.Text = "OK"
        btnClose.DialogResult = DialogResult.OK
        btnClose.SetBounds(273, 135, 75, 23)
        Me.AcceptButton = btnClose
        Me.Controls.Add(lblText)
        Me.Controls.Add(btnClose)
    End Sub

    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim a As System.Reflection.Assembly = If(AppEntryAssembly, System.Reflection.Assembly.GetExecutingAssembly())
        Me.Text = "About " & AppTitle
        lblText.Text = AppTitle & vbCrLf & "Version " & a.GetName().Version.ToString()
        If MetadataManager IsNot Nothing Then
            lblText.Text &= vbCrLf & "Edition: " & MetadataManager.Edition & vbCrLf & "Serial number: " & MetadataManager.SerialNumber
        End If
    End Sub

End Class
