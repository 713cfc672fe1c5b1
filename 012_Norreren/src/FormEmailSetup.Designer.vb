<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEmailSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEmailSetup))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.textSMTPServer = New System.Windows.Forms.TextBox()
        Me.textFromName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.textFromEmail = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.textSMTPUsername = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.textSMTPPassword = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.checkSMTPUseAuth = New System.Windows.Forms.CheckBox()
        Me.checkSMTPUseSSL = New System.Windows.Forms.CheckBox()
        Me.spinSMTPPort = New System.Windows.Forms.NumericUpDown()
        Me.spinSMTPTimeout = New System.Windows.Forms.NumericUpDown()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.buttonTestSMTPConnection = New System.Windows.Forms.Button()
        CType(Me.spinSMTPPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinSMTPTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "SMTP Server:"
        '
        'textSMTPServer
        '
        Me.textSMTPServer.Location = New System.Drawing.Point(164, 33)
        Me.textSMTPServer.Name = "textSMTPServer"
        Me.textSMTPServer.Size = New System.Drawing.Size(247, 20)
        Me.textSMTPServer.TabIndex = 1
        '
        'textFromName
        '
        Me.textFromName.Location = New System.Drawing.Point(164, 59)
        Me.textFromName.Name = "textFromName"
        Me.textFromName.Size = New System.Drawing.Size(247, 20)
        Me.textFromName.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(34, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "From Name:"
        '
        'textFromEmail
        '
        Me.textFromEmail.Location = New System.Drawing.Point(164, 85)
        Me.textFromEmail.Name = "textFromEmail"
        Me.textFromEmail.Size = New System.Drawing.Size(247, 20)
        Me.textFromEmail.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(34, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "From E-mail:"
        '
        'textSMTPUsername
        '
        Me.textSMTPUsername.Location = New System.Drawing.Point(164, 111)
        Me.textSMTPUsername.Name = "textSMTPUsername"
        Me.textSMTPUsername.Size = New System.Drawing.Size(247, 20)
        Me.textSMTPUsername.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(34, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Username:"
        '
        'textSMTPPassword
        '
        Me.textSMTPPassword.Location = New System.Drawing.Point(164, 137)
        Me.textSMTPPassword.Name = "textSMTPPassword"
        Me.textSMTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.textSMTPPassword.Size = New System.Drawing.Size(247, 20)
        Me.textSMTPPassword.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(34, 140)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Password:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(34, 246)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Timeout:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(34, 220)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Port:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(34, 194)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Use SSL:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(34, 168)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "User Authentication:"
        '
        'checkSMTPUseAuth
        '
        Me.checkSMTPUseAuth.AutoSize = True
        Me.checkSMTPUseAuth.Location = New System.Drawing.Point(164, 168)
        Me.checkSMTPUseAuth.Name = "checkSMTPUseAuth"
        Me.checkSMTPUseAuth.Size = New System.Drawing.Size(15, 14)
        Me.checkSMTPUseAuth.TabIndex = 14
        Me.checkSMTPUseAuth.UseVisualStyleBackColor = True
        '
        'checkSMTPUseSSL
        '
        Me.checkSMTPUseSSL.AutoSize = True
        Me.checkSMTPUseSSL.Location = New System.Drawing.Point(164, 192)
        Me.checkSMTPUseSSL.Name = "checkSMTPUseSSL"
        Me.checkSMTPUseSSL.Size = New System.Drawing.Size(15, 14)
        Me.checkSMTPUseSSL.TabIndex = 15
        Me.checkSMTPUseSSL.UseVisualStyleBackColor = True
        '
        'spinSMTPPort
        '
        Me.spinSMTPPort.Location = New System.Drawing.Point(164, 215)
        Me.spinSMTPPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.spinSMTPPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spinSMTPPort.Name = "spinSMTPPort"
        Me.spinSMTPPort.Size = New System.Drawing.Size(70, 20)
        Me.spinSMTPPort.TabIndex = 16
        Me.spinSMTPPort.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'spinSMTPTimeout
        '
        Me.spinSMTPTimeout.Location = New System.Drawing.Point(164, 244)
        Me.spinSMTPTimeout.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.spinSMTPTimeout.Minimum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.spinSMTPTimeout.Name = "spinSMTPTimeout"
        Me.spinSMTPTimeout.Size = New System.Drawing.Size(70, 20)
        Me.spinSMTPTimeout.TabIndex = 17
        Me.spinSMTPTimeout.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.Location = New System.Drawing.Point(399, 340)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 18
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(318, 340)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 23)
        Me.buttonOK.TabIndex = 19
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'buttonTestSMTPConnection
        '
        Me.buttonTestSMTPConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonTestSMTPConnection.Location = New System.Drawing.Point(164, 281)
        Me.buttonTestSMTPConnection.Name = "buttonTestSMTPConnection"
        Me.buttonTestSMTPConnection.Size = New System.Drawing.Size(112, 26)
        Me.buttonTestSMTPConnection.TabIndex = 20
        Me.buttonTestSMTPConnection.Text = "Send Test E-mail"
        Me.buttonTestSMTPConnection.UseVisualStyleBackColor = True
        '
        'FormEmailSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(486, 375)
        Me.Controls.Add(Me.buttonTestSMTPConnection)
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.spinSMTPTimeout)
        Me.Controls.Add(Me.spinSMTPPort)
        Me.Controls.Add(Me.checkSMTPUseSSL)
        Me.Controls.Add(Me.checkSMTPUseAuth)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.textSMTPPassword)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.textSMTPUsername)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.textFromEmail)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.textFromName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.textSMTPServer)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormEmailSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "E-mail Setup"
        CType(Me.spinSMTPPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinSMTPTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents textSMTPServer As System.Windows.Forms.TextBox
    Friend WithEvents textFromName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents textFromEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents textSMTPUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents textSMTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents checkSMTPUseAuth As System.Windows.Forms.CheckBox
    Friend WithEvents checkSMTPUseSSL As System.Windows.Forms.CheckBox
    Friend WithEvents spinSMTPPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents spinSMTPTimeout As System.Windows.Forms.NumericUpDown
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents buttonTestSMTPConnection As System.Windows.Forms.Button
End Class
