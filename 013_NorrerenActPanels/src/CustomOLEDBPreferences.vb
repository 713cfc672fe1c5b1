''' <summary>
''' Properties of the Manual Query component: the SQL it runs through the Act! query engine.
''' </summary>
Public Class CustomOLEDBPreferences : Inherits BaseComponentProperties

    Private m_CustomOLEDBInfo As CustomOLEDBInfo
    Friend WithEvents txtSQL As New TextBox

    Public Sub New()
        MyBase.New()
        Me.Title = "Manual Query"
        txtSQL.Multiline = True
        txtSQL.ScrollBars = ScrollBars.Both
        txtSQL.WordWrap = False
        txtSQL.Dock = DockStyle.Fill
        Me.pnlMain.Controls.Add(txtSQL)
    End Sub

    ''' <summary>
    ''' The component must be a CustomOLEDBInfo.
    ''' </summary>
    Public Overrides Sub SetComponent(ByVal Component As IDataComponent)
        Me.m_CustomOLEDBInfo = Component
        txtSQL.Text = m_CustomOLEDBInfo.SQL
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_CustomOLEDBInfo.SQL = txtSQL.Text
    End Sub

End Class
