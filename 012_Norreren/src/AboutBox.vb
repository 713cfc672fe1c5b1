''' <summary>
''' Shows the program's name, version, edition and copyright, read from AppEntryAssembly.
''' </summary>
Public Class AboutBox
    Inherits System.Windows.Forms.Form

    Private lblText As New Label
    Private WithEvents btnClose As New Button

    Public Property AppEntryAssembly As System.Reflection.Assembly

    Public Sub New()
        Me.Text = "About " & AppInfo.AppName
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
        Dim Copyright As String = ""
        Dim c As System.Reflection.AssemblyCopyrightAttribute = Attribute.GetCustomAttribute(a, GetType(System.Reflection.AssemblyCopyrightAttribute))
        If c IsNot Nothing Then Copyright = c.Copyright
        lblText.Text = AppInfo.AppName & vbCrLf & "Version " & a.GetName().Version.ToString() & vbCrLf & _
            "Edition: " & Globals.Edition & vbCrLf & Copyright
    End Sub

End Class
