' A home page for the designer add-in, built on a base class that receives the metadata manager,
' which the handlers below read back through Me.MetadataManager. The constructor fills in the
' title, the version and the welcome-screen checkbox from Globals, and Load then fills in the
' database id. Each link opens help, runs the schema import while the database is locked, asks the
' host to jump to the Tables node, opens the welcome window, or saves personal settings as the
' default. The checkbox writes its state straight back to Globals.ShowWelcomeScreen.
Imports Act.Framework
Imports Act.Data

Public Class Home

#Region " Constructor "

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        MyBase.New(MetadataManager)

        Me.InitializeComponent()

        lblTitle.Text = "TeldaFen"
        lblVersion.Text = "v" & Globals.Version

        ' The CheckedChanged handler is already wired by this point, so this assignment may raise
        ' it, but that only writes the same value back to Globals.
        chkShowWelcomeScreen.Checked = Globals.ShowWelcomeScreen
    End Sub

#End Region

    Private Sub Home_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any failure to read the database id is swallowed, and the text box keeps its designed
        ' contents.
        Try
            Dim User As New DesignerUserController(MetadataManager)
            Me.txtDatabaseId.Text = User.GetDatabaseId
        Catch

        End Try
    End Sub

#Region "Event Handlers"

    Private Sub lnkHelpFile_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelpFile.LinkClicked
        ' With a network, the online page is picked by role: administrators get the full guide and
        ' other users get the user-functions page. Without a network, the local PDF in the program
        ' folder is opened instead.
        If My.Computer.Network.IsAvailable Then
            If Me.MetadataManager.IsUserAdministrator Then
                Process.Start("http://www.vendorhelp.example/helpdocs/designerhelp/default.htm")
            Else
                Process.Start("http://www.vendorhelp.example/helpdocs/designerhelp/User_Functions.htm")
            End If
        Else
            Try
                Process.Start(Globals.ProgramFilesFolder & "\DesignerHelp.pdf")
            Catch ex As System.ComponentModel.Win32Exception
                MsgBox("Unable to find file 'DesignerHelp.pdf'")
            Catch ex As Exception
                MsgBox("Unable to load the help file.  The help file is in PDF format.  If you do not have Adobe Acrobat Reader installed, please install it and try again")
            End Try
        End If

    End Sub

    Private Sub lnkGettingStarted_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkGettingStarted.LinkClicked
        ' The database stays locked for import while the template wizard runs, and is unlocked
        ' when ImportSchema returns or throws.
        Me.MetadataManager.ActFwk.Database.LockDatabase(Act.Framework.DatabaseLockReason.Import)
        Dim ImportSchema As New UIHelper(Me.MetadataManager)
        Try
            ImportSchema.ImportSchema()
        Finally
            Me.MetadataManager.ActFwk.Database.UnlockDatabase()
        End Try
    End Sub

    Private Sub lnkExportSchema_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim frmExportSchema As New ExportSchema(Me.MetadataManager)
        frmExportSchema.ShowDialog(Me)
    End Sub


    Private Sub lnkGoToTables_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkGoToTables.LinkClicked
        ' Navigation is left to whoever handles the action event, which gets GoToNode and the
        ' single node name "Tables".
        Me.onActionOccured(Me, New ActionOccuredEventArgs(ActionOccuredEventArgs.Actions.GoToNode, {"Tables"}))
    End Sub

    Private Sub chkShowWelcomeScreen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowWelcomeScreen.CheckedChanged
        ' The preference is stored as soon as each toggle happens, not when the page closes.
        Globals.ShowWelcomeScreen = chkShowWelcomeScreen.Checked
    End Sub

    Private Sub lnkOpenWelcomeScreen_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkOpenWelcomeScreen.LinkClicked
        Dim frm As WelcomeWindow = New WelcomeWindow(Me.MetadataManager)
        ' The window is shown without blocking, and it is owned by the host's ActUI window rather
        ' than by this page.
        frm.Show(Me.MetadataManager.ActUI)
    End Sub

    Private Sub lnkSaveDefaultPersonalSettings_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSaveDefaultPersonalSettings.LinkClicked
        Try
            Me.MetadataManager.SavePersonalSettingsAsDefault()
            MsgBox("Your settings have now been set as the default.  Users can use these default settings by erasing their current settings.  They can do this by going to Tools->TeldaFen - Manager.  If they are not taken to the about screen, have them click on the About button.  They should then click on the link to Erase Personal Settings and then restart Act!.", MsgBoxStyle.Information, "Complete")
        Catch ex As Exception
            ' A failure is only written to the log, so the user sees no message, while a success
            ' shows the information box.
            Log.WriteToLog("Unable to save personal settings as default.", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
    End Sub

    Private Sub chkAllowSolutionPlace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox("This change will not take effect until you restart Act!", MsgBoxStyle.Information, "Info")
    End Sub
#End Region

End Class
