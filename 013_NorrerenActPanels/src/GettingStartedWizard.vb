''' <summary>
''' Shown the first time the dashboard opens inside Act!: says how panels are added and lets the
''' user turn the wizard off for later starts.
''' </summary>
Public Class GettingStartedWizard
    Inherits Form

    Private _Dashboard As Norreren.Dashboard
    Friend WithEvents lblText As New Label
    Friend WithEvents chkShowAgain As New CheckBox
    Friend WithEvents btnClose As New Button

    Public Sub New(ByVal Dashboard As Norreren.Dashboard)
        _Dashboard = Dashboard
        Me.Text = "Getting Started"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(420, 170)
        Me.MaximizeBox = False
        Me.MinimizeBox = False

        lblText.SetBounds(12, 12, 396, 90)
        lblText.Text = "Welcome to the dashboard." & vbCrLf & vbCrLf & "Click an empty cell to add a panel, choose its Act! data and how it is displayed. Use the buttons in a panel's header to choose users, a group, the date range and the display preferences."
        chkShowAgain.SetBounds(12, 110, 250, 24)
        chkShowAgain.Text = "Show this at start"
        chkShowAgain.Checked = Dashboard.ShowGettingStartedWizard
        btnClose.SetBounds(333, 135, 75, 25)
        btnClose.Text = "Close"
        btnClose.DialogResult = DialogResult.OK
        Me.AcceptButton = btnClose
        Me.Controls.AddRange(New Control() {lblText, chkShowAgain, btnClose})
    End Sub

    Private Sub GettingStartedWizard_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        _Dashboard.ShowGettingStartedWizard = chkShowAgain.Checked
    End Sub

End Class
