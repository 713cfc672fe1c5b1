' Collects a recipient name and e-mail address in a modal dialog and returns them through the
' public Email_ToName and Email_ToEmail fields once Send sets DialogResult to OK. On load it
' checks for a stored SMTP server, and if there is none it runs FormEmailSetup first.
Imports System
Imports System.Windows.Forms

Public Class FormEmailSend
    Public Sub New()
        InitializeComponent()
    End Sub
    ' Public Members
    Public Email_ToName As String
    Public Email_ToEmail As String

    Private Sub buttonCancel_Click(sender As System.Object, e As System.EventArgs) Handles buttonCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub buttonSend_Click(sender As System.Object, e As System.EventArgs) Handles buttonSend.Click
        Email_ToName = textToName.Text
        Email_ToEmail = textToEmail.Text

        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub buttonEmailSetup_Click(sender As System.Object, e As System.EventArgs) Handles buttonEmailSetup.Click
        Dim emailsetup As New FormEmailSetup
        emailsetup.ShowDialog()
        emailsetup.Dispose()

    End Sub

    Private Sub FormEmailSend_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        If Registry.GetRegistry("SMTPSERVER", "") = "" Then
            'Email server not defined, let's ask them to define it
            Dim emailsetup As New FormEmailSetup
            If System.Windows.Forms.DialogResult.Cancel = emailsetup.ShowDialog() Then
                emailsetup.Dispose()
                MessageBox.Show("E-mail setup cancelled. Cannot send E-mail at this time.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Setting DialogResult during Load closes the dialog right after the message, so
                ' the caller's ShowDialog returns Cancel.
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Else
                emailsetup.Dispose()
            End If
        End If

    End Sub


End Class
