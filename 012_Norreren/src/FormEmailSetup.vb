''' <summary>
''' Edits the SMTP settings kept in the registry and can send a test message with them. On load the
''' fields are filled from registry keys, with defaults of port 25, timeout 60 and SSL and
''' authentication off. OK trims the text boxes, writes every value back and closes with OK, while
''' Cancel closes without saving anything. The password is kept in the registry only in encrypted
''' form, passing through a Crypto built from AppInfo.Seed when loaded and when saved. The test
''' button sends from the values currently on screen, even if they are unsaved, and addresses the
''' message to the From address itself.
''' </summary>
Public Class FormEmailSetup
    Dim emailCrypto As Crypto

    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
        SaveEmailSettings()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub FormEmailSetup_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadEmailSettings()
    End Sub

    Private Sub LoadEmailSettings()
        emailCrypto = New Crypto(AppInfo.Seed)
        textSMTPServer.Text = Registry.GetRegistry("SMTPSERVER", "")
        textFromName.Text = Registry.GetRegistry("SMTPFROMNAME", "")
        textFromEmail.Text = Registry.GetRegistry("SMTPFROMEMAIL", "")
        textSMTPUsername.Text = Registry.GetRegistry("SMTPUSERNAME", "")
        ' The stored value is ciphertext, so it is decrypted before being shown. A missing key
        ' passes an empty string to the decryptor.
        textSMTPPassword.Text = emailCrypto.DecryptStringAES(Registry.GetRegistry("SMTPPASSWORD", ""))
        ' A missing key yields the text "25", which is parsed to the port number.
        spinSMTPPort.Value = Parser.GetIntValue(Registry.GetRegistry("SMTPPORT", "25"))
        spinSMTPTimeout.Value = Parser.GetIntValue(Registry.GetRegistry("SMTPTIMEOUT", "60"))
        checkSMTPUseSSL.Checked = Parser.GetBoolValue(Registry.GetRegistry("SMTPUSESSL", "false"))
        checkSMTPUseAuth.Checked = Parser.GetBoolValue(Registry.GetRegistry("SMTPUSEAUTH", "false"))
    End Sub

    Private Sub SaveEmailSettings()
        emailCrypto = New Crypto(AppInfo.Seed)
        ' Trimming the controls first makes the text boxes show exactly what is written below.
        TrimEmailSettings()
        Registry.SetRegistry("SMTPSERVER", textSMTPServer.Text)
        Registry.SetRegistry("SMTPFROMNAME", textFromName.Text)
        Registry.SetRegistry("SMTPFROMEMAIL", textFromEmail.Text)
        Registry.SetRegistry("SMTPUSERNAME", textSMTPUsername.Text.Trim)
        Registry.SetRegistry("SMTPPASSWORD", emailCrypto.EncryptStringAES(textSMTPPassword.Text.Trim))
        Registry.SetRegistry("SMTPPORT", spinSMTPPort.Value.ToString)
        Registry.SetRegistry("SMTPTIMEOUT", spinSMTPTimeout.Value.ToString)
        ' Boolean.ToString writes "True" or "False", which the load step reads back through
        ' GetBoolValue.
        Registry.SetRegistry("SMTPUSESSL", checkSMTPUseSSL.Checked.ToString)
        Registry.SetRegistry("SMTPUSEAUTH", checkSMTPUseAuth.Checked.ToString)
    End Sub

    Private Sub TrimEmailSettings()
        textFromEmail.Text = textFromEmail.Text.Trim
        textFromName.Text = textFromName.Text.Trim
        textSMTPServer.Text = textSMTPServer.Text.Trim
        textSMTPPassword.Text = textSMTPPassword.Text.Trim
        textSMTPUsername.Text = textSMTPUsername.Text.Trim
    End Sub

    Private Sub buttonTestSMTPConnection_Click(sender As Object, e As EventArgs) Handles buttonTestSMTPConnection.Click
        Dim pack As EmailPackage
        Dim emailer As Emailer
        Dim result As String

        ' Trims the fields so the test uses the same values a save would store.
        TrimEmailSettings()

        ' To is set to the From address and name, so the test message is sent back to the sender's
        ' own mailbox.
        pack = New EmailPackage With {
            .Body = "Test E-mail From: " & AppInfo.AppName,
            .CC_Email = "",
            .CC_Name = "",
            .From_Email = textFromEmail.Text,
            .From_Name = textFromName.Text,
            .IsBodyHtml = False,
            .SmtpHost = textSMTPServer.Text,
            .SmtpPassword = textSMTPPassword.Text,
            .SmtpPort = CInt(spinSMTPPort.Value),
            .SmtpTimeout = CInt(spinSMTPTimeout.Value),
            .SmtpUsername = textSMTPUsername.Text,
            .Subject = "Test E-mail From:  " & AppInfo.AppName,
            .To_Email = textFromEmail.Text,
            .To_Name = textFromName.Text,
            .UseAuth = checkSMTPUseAuth.Checked,
            .UseSSL = checkSMTPUseSSL.Checked
            }
        emailer = New Emailer
        result = emailer.SendEmail(pack)
        ' SendEmail signals success with an empty string. Any other text is treated as the error
        ' description and shown to the user.
        If Equals(result, "") Then
            MessageBox.Show("No errors received sending a test e-mail.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Error sending test e-mail:" & String.Format(":{0}", result), AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class
