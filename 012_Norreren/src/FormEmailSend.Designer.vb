<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEmailSend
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEmailSend))
		Me.textToEmail = New System.Windows.Forms.TextBox()
		Me.label1 = New System.Windows.Forms.Label()
		Me.textToName = New System.Windows.Forms.TextBox()
		Me.labelMessage = New System.Windows.Forms.Label()
		Me.buttonCancel = New System.Windows.Forms.Button()
		Me.buttonSend = New System.Windows.Forms.Button()
		Me.buttonEmailSetup = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'textToEmail
		'
		Me.textToEmail.Location = New System.Drawing.Point(27, 113)
		Me.textToEmail.Name = "textToEmail"
		Me.textToEmail.Size = New System.Drawing.Size(405, 20)
		Me.textToEmail.TabIndex = 11
		'
		'label1
		'
		Me.label1.AutoSize = True
		Me.label1.Location = New System.Drawing.Point(24, 97)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(95, 13)
		Me.label1.TabIndex = 10
		Me.label1.Text = "To E-mail Address:"
		'
		'textToName
		'
		Me.textToName.Location = New System.Drawing.Point(27, 50)
		Me.textToName.Name = "textToName"
		Me.textToName.Size = New System.Drawing.Size(405, 20)
		Me.textToName.TabIndex = 9
		'
		'labelMessage
		'
		Me.labelMessage.AutoSize = True
		Me.labelMessage.Location = New System.Drawing.Point(24, 34)
		Me.labelMessage.Name = "labelMessage"
		Me.labelMessage.Size = New System.Drawing.Size(54, 13)
		Me.labelMessage.TabIndex = 8
		Me.labelMessage.Text = "To Name:"
		'
		'buttonCancel
		'
		Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.buttonCancel.Location = New System.Drawing.Point(356, 178)
		Me.buttonCancel.Name = "buttonCancel"
		Me.buttonCancel.Size = New System.Drawing.Size(92, 23)
		Me.buttonCancel.TabIndex = 12
		Me.buttonCancel.Text = "Cancel"
		Me.buttonCancel.UseVisualStyleBackColor = True
		'
		'buttonSend
		'
		Me.buttonSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.buttonSend.Location = New System.Drawing.Point(258, 178)
		Me.buttonSend.Name = "buttonSend"
		Me.buttonSend.Size = New System.Drawing.Size(92, 23)
		Me.buttonSend.TabIndex = 13
		Me.buttonSend.Text = "Send"
		Me.buttonSend.UseVisualStyleBackColor = True
		'
		'buttonEmailSetup
		'
		Me.buttonEmailSetup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.buttonEmailSetup.Location = New System.Drawing.Point(27, 178)
		Me.buttonEmailSetup.Name = "buttonEmailSetup"
		Me.buttonEmailSetup.Size = New System.Drawing.Size(92, 23)
		Me.buttonEmailSetup.TabIndex = 14
		Me.buttonEmailSetup.Text = "E-mail Setup"
		Me.buttonEmailSetup.UseVisualStyleBackColor = True
		'
		'FormEmailSend
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(460, 213)
		Me.Controls.Add(Me.buttonEmailSetup)
		Me.Controls.Add(Me.buttonSend)
		Me.Controls.Add(Me.buttonCancel)
		Me.Controls.Add(Me.textToEmail)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.textToName)
		Me.Controls.Add(Me.labelMessage)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.Name = "FormEmailSend"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "E-mail Send"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private WithEvents textToEmail As System.Windows.Forms.TextBox
	Private WithEvents label1 As System.Windows.Forms.Label
	Private WithEvents textToName As System.Windows.Forms.TextBox
	Private WithEvents labelMessage As System.Windows.Forms.Label
	Friend WithEvents buttonCancel As System.Windows.Forms.Button
	Friend WithEvents buttonSend As System.Windows.Forms.Button
	Friend WithEvents buttonEmailSetup As System.Windows.Forms.Button
End Class
