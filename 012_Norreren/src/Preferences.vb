''' <summary>
''' This form manages the dash preference settings.
''' </summary>
Public Class Preferences
    Inherits Norreren.BaseDialog

    ''' <summary>
    ''' Each field mirrors one control: the setters update the controls, and the control events
    ''' write back through the same setters.
    ''' </summary>
    Private _ShowGettingStartedWizard As Boolean
    Private _DashSavesPath As String
    Private _RefreshInterval As Integer
    Private _StartupDash As String

#Region " Properties "

    ''' <summary>
    ''' Gets or sets whether the user wants to see the start up wizard
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public Property ShowGettingStartedWizard() As Boolean
        Get
            Return _ShowGettingStartedWizard
        End Get
        Set(ByVal Value As Boolean)
            _ShowGettingStartedWizard = Value
            ' CheckedChanged fires only on a real change, so the handler's call back into this
            ' setter ends the loop.
            chkGettingStarted.Checked = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the default dash save path
    ''' </summary>
    ''' <value>String value representing a file path</value>
    ''' <returns>String value representing a file path</returns>
    Public Property DashSavesPath() As String
        Get
            Return _DashSavesPath
        End Get
        Set(ByVal Value As String)
            _DashSavesPath = Value
            txtDashSavesPath.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the automatic refresh interval
    ''' </summary>
    ''' <value>Integer value representing the interval in minutes</value>
    ''' <returns>Integer value representing the interval in minutes</returns>
    Public Property RefreshInterval() As Integer
        Get
            Return _RefreshInterval
        End Get
        Set(ByVal Value As Integer)
            _RefreshInterval = Value
            ' Assigning Value raises ValueChanged, which calls this setter again with the same
            ' number; nothing changes on that second pass, so the loop ends. NumericUpDown throws
            ' for values outside 0 to 480.
            Me.txtRefreshInterval.Value = CDec(Value)
            ' Zero means automatic refresh is off, and the interval box is locked.
            If Value = 0 Then
                Me.chkDisableRefresh.Checked = True
                Me.txtRefreshInterval.Enabled = False
            Else
                Me.chkDisableRefresh.Checked = False
                Me.txtRefreshInterval.Enabled = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the startup dash configuration
    ''' </summary>
    ''' <value> Either the value "Last" to indicate the last open dash or
    ''' the name of the dash that the user wants to load</value>
    ''' <returns>Either the value "Last" to indicate the last open dash or
    ''' the name of the dash that the user wants to load</returns>
    Public Property StartupDash() As String
        Get
            Return _StartupDash
        End Get
        Set(ByVal Value As String)
            _StartupDash = Value
            ' An empty string is shown the same way as "Last".
            If Value = "Last" OrElse Value = "" Then
                Me.optLastOpenedDashboard.Checked = True
                Me.txtNamedDashboard.Text = ""
                Me.txtNamedDashboard.Enabled = False

            Else
                Me.optNamedDashboard.Checked = True
                Me.txtNamedDashboard.Text = Value
                Me.txtNamedDashboard.Enabled = True
            End If

        End Set
    End Property

#End Region

#Region " Event Handlers "

    Private Sub Preferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnBrowseSavedDashLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSavedDashLocation.Click
        Dim fbd As New FolderBrowserDialog
        fbd.SelectedPath = Me.txtDashSavesPath.Text
        ' Any result other than Cancel is taken as a choice.
        If fbd.ShowDialog() <> DialogResult.Cancel Then
            Me.txtDashSavesPath.Text = fbd.SelectedPath
        End If
    End Sub
    Private Sub btnSelectDash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDash.Click
        Dim ofd As New OpenFileDialog
        ofd.InitialDirectory = Me.txtDashSavesPath.Text
        If ofd.ShowDialog() <> DialogResult.Cancel Then
            ' The full file path goes into the text box, whose TextChanged handler makes it the
            ' StartupDash and selects the named option.
            Me.txtNamedDashboard.Text = ofd.FileName
        End If
    End Sub

    Private Sub chkGettingStarted_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGettingStarted.CheckedChanged
        ShowGettingStartedWizard = CType(sender, CheckBox).Checked
    End Sub
    Private Sub txtDashSavesPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDashSavesPath.TextChanged
        DashSavesPath = txtDashSavesPath.Text
    End Sub
    Private Sub txtRefreshInterval_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRefreshInterval.ValueChanged
        RefreshInterval = CInt(txtRefreshInterval.Value)
    End Sub

    Private Sub chkDisableRefresh_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDisableRefresh.CheckedChanged
        If chkDisableRefresh.Checked Then
            RefreshInterval = 0
        Else
            ' Turning refresh back on always restores 15 minutes, not the interval used before.
            RefreshInterval = 15
        End If
    End Sub

    Private Sub optLastOpenedDashboard_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optLastOpenedDashboard.CheckedChanged
        ' CheckedChanged also fires on the option being unchecked; only the newly checked option
        ' writes StartupDash.
        If optLastOpenedDashboard.Checked Then
            StartupDash = "Last"
        End If
    End Sub
    Private Sub optNamedDashboard_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optNamedDashboard.CheckedChanged
        If optNamedDashboard.Checked Then
            StartupDash = txtNamedDashboard.Text
        End If
    End Sub
    Private Sub txtNamedDashboard_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNamedDashboard.TextChanged
        ' Clearing the box leaves StartupDash unchanged.
        If txtNamedDashboard.Text <> "" Then
            StartupDash = txtNamedDashboard.Text
            Me.optNamedDashboard.Checked = True
        End If
    End Sub

#End Region

End Class
