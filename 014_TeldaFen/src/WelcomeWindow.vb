' Shows a welcome dialog that opens help, launches the updater and leads to the field, screen and
' template tools, each of which is built with the MetadataManager passed to the constructor.
' IsAdmin decides both whether the admin-only panel is visible and which online help page opens.
' The "do not show" check box writes its inverted state straight to Globals.ShowWelcomeScreen, and
' Load reads that setting back before choosing the panel's visibility.
Imports System.ComponentModel
Imports System.IO

Public Class WelcomeWindow

    Private _MetadataManager As MetaDataManager
    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    ''' <summary>
    ''' The manager is only read from Load and the click handlers, so storing it after
    ''' InitializeComponent is early enough.
    ''' </summary>
    Public Sub New(ByVal MetadataManager As MetaDataManager)
        Me.InitializeComponent()

        _MetadataManager = MetadataManager
    End Sub

    Private Sub lnkHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelp.LinkClicked
        ' load the help
        If My.Computer.Network.IsAvailable Then
            If IsAdmin() Then
                Process.Start("http://www.vendor.example/products/designer/help/")
            Else
                Process.Start("http://www.vendor.example/products/designer/help/User_Functions.htm")
            End If
        Else
            ' With no network, Process.Start opens the local PDF with its associated program. A
            ' Win32Exception is reported as a missing file, and any other failure as a missing PDF
            ' reader.
            Try
                Process.Start(Globals.ProgramFilesFolder & "\DesignerHelp.pdf")
            Catch exC As Win32Exception
                MsgBox("Unable to find file 'DesignerHelp.pdf'")
            Catch ex As Exception
                MsgBox("Unable to load the help file.  The help file is in PDF format.  If you do not have Adobe Acrobat Reader installed, please install it and try again")
            End Try
        End If
    End Sub

    Private Sub lnkTemplate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTemplate.LinkClicked
        ' The database stays locked for design while the template import runs, and is unlocked
        ' once ImportSchema returns or throws.
        MetadataManager.ActFwk.Database.LockDatabase(Act.Framework.DatabaseLockReason.Design)
        Try
            Dim uiHelper As New UIHelper(MetadataManager)
            uiHelper.ImportSchema()
        Finally
            MetadataManager.ActFwk.Database.UnlockDatabase()
        End Try
    End Sub

    Private Sub chkDoNotShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDoNotShow.CheckedChanged
        ' The check box means "hide", so checked gives ShowWelcomeScreen = False.
        Globals.ShowWelcomeScreen = Not chkDoNotShow.Checked
    End Sub

    Private Sub WelcomeWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting Checked fires CheckedChanged, which writes the same inverted value back, so the
        ' global setting is left unchanged.
        chkDoNotShow.Checked = Not Globals.ShowWelcomeScreen

        If IsAdmin() Then
            panelAdminOnly.Visible = True
        Else
            panelAdminOnly.Visible = False
        End If
    End Sub

    Private Function IsAdmin() As Boolean
        ' Administrator or manager rights count only on a local database. For example, an
        ' administrator on a remote database gets False.
        Return (MetadataManager.IsUserAdministrator OrElse MetadataManager.IsUserManager) AndAlso Not MetadataManager.IsRemoteDatabase
    End Function

    Private Sub lnkDefineCustomTables_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDefineCustomTables.LinkClicked
        Dim form As New DefineFields(MetadataManager)
        ' The dialog is modal, so the welcome window waits until it closes.
        form.ShowDialog()
    End Sub

    Private Sub lnkDesignCustomTableScreens_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDesignCustomTableScreens.LinkClicked
        Dim screens As New DefineScreens(MetadataManager)
        screens.ShowDialog()
    End Sub

    Private Sub lnkUpdate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkUpdate.LinkClicked
        Dim updateProgramPath As String = Globals.ProgramFilesFolder & "\UpdateHarness.exe"

        ' If the updater executable is absent, the click silently does nothing.
        If (File.Exists(updateProgramPath)) Then
            System.Diagnostics.Process.Start(updateProgramPath)
        End If
    End Sub


    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        Me.Close()
    End Sub
End Class
