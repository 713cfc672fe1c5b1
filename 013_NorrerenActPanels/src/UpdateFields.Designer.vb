<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdateFields
	Inherits Norreren.BaseDialog

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents lstFields As System.Windows.Forms.ListBox
	Friend WithEvents grpCharacter As System.Windows.Forms.GroupBox
	Friend WithEvents optCharAdd As System.Windows.Forms.RadioButton
	Friend WithEvents optCharReplace As System.Windows.Forms.RadioButton
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents optCharRemove As System.Windows.Forms.RadioButton
	Friend WithEvents grpDate As System.Windows.Forms.GroupBox
	Friend WithEvents optRelative As System.Windows.Forms.RadioButton
	Friend WithEvents pnlRelative As System.Windows.Forms.Panel
	Friend WithEvents optMonth As System.Windows.Forms.RadioButton
	Friend WithEvents optDay As System.Windows.Forms.RadioButton
	Friend WithEvents Calendar As System.Windows.Forms.MonthCalendar
	Friend WithEvents txtAmount As System.Windows.Forms.TextBox
	Friend WithEvents optFixedDate As System.Windows.Forms.RadioButton
	Friend WithEvents optHour As System.Windows.Forms.RadioButton
	Friend WithEvents grpUsers As System.Windows.Forms.GroupBox
	Friend WithEvents lstUsers As System.Windows.Forms.ListBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.lstFields = New System.Windows.Forms.ListBox
		Me.grpCharacter = New System.Windows.Forms.GroupBox
		Me.txtCharText = New System.Windows.Forms.ComboBox
		Me.optCharRemove = New System.Windows.Forms.RadioButton
		Me.optCharAdd = New System.Windows.Forms.RadioButton
		Me.optCharReplace = New System.Windows.Forms.RadioButton
		Me.Label1 = New System.Windows.Forms.Label
		Me.grpDate = New System.Windows.Forms.GroupBox
		Me.optRelative = New System.Windows.Forms.RadioButton
		Me.pnlRelative = New System.Windows.Forms.Panel
		Me.optMonth = New System.Windows.Forms.RadioButton
		Me.optDay = New System.Windows.Forms.RadioButton
		Me.txtAmount = New System.Windows.Forms.TextBox
		Me.optHour = New System.Windows.Forms.RadioButton
		Me.Calendar = New System.Windows.Forms.MonthCalendar
		Me.optFixedDate = New System.Windows.Forms.RadioButton
		Me.grpUsers = New System.Windows.Forms.GroupBox
		Me.lstUsers = New System.Windows.Forms.ListBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Panel2.SuspendLayout()
		Me.pnlMain.SuspendLayout()
		Me.grpCharacter.SuspendLayout()
		Me.grpDate.SuspendLayout()
		Me.pnlRelative.SuspendLayout()
		Me.grpUsers.SuspendLayout()
		Me.SuspendLayout()
		'
		'Panel2
		'
		Me.Panel2.Location = New System.Drawing.Point(0, 321)
		Me.Panel2.Size = New System.Drawing.Size(630, 32)
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(472, 6)
		'
		'btnCancel
		'
		Me.btnCancel.Location = New System.Drawing.Point(552, 6)
		'
		'pnlMain
		'
		Me.pnlMain.Controls.Add(Me.grpUsers)
		Me.pnlMain.Controls.Add(Me.grpDate)
		Me.pnlMain.Controls.Add(Me.grpCharacter)
		Me.pnlMain.Controls.Add(Me.lstFields)
		Me.pnlMain.Size = New System.Drawing.Size(630, 265)
		'
		'lstFields
		'
		Me.lstFields.FormattingEnabled = True
		Me.lstFields.Location = New System.Drawing.Point(8, 6)
		Me.lstFields.Name = "lstFields"
		Me.lstFields.Size = New System.Drawing.Size(175, 251)
		Me.lstFields.TabIndex = 0
		'
		'grpCharacter
		'
		Me.grpCharacter.Controls.Add(Me.txtCharText)
		Me.grpCharacter.Controls.Add(Me.optCharRemove)
		Me.grpCharacter.Controls.Add(Me.optCharAdd)
		Me.grpCharacter.Controls.Add(Me.optCharReplace)
		Me.grpCharacter.Controls.Add(Me.Label1)
		Me.grpCharacter.Location = New System.Drawing.Point(189, 6)
		Me.grpCharacter.Name = "grpCharacter"
		Me.grpCharacter.Size = New System.Drawing.Size(392, 92)
		Me.grpCharacter.TabIndex = 1
		Me.grpCharacter.TabStop = False
		Me.grpCharacter.Text = "Character Field"
		Me.grpCharacter.Visible = False
		'
		'txtCharText
		'
		Me.txtCharText.FormattingEnabled = True
		Me.txtCharText.Location = New System.Drawing.Point(6, 32)
		Me.txtCharText.Name = "txtCharText"
		Me.txtCharText.Size = New System.Drawing.Size(229, 21)
		Me.txtCharText.TabIndex = 5
		'
		'optCharRemove
		'
		Me.optCharRemove.AutoSize = True
		Me.optCharRemove.Location = New System.Drawing.Point(144, 58)
		Me.optCharRemove.Name = "optCharRemove"
		Me.optCharRemove.Size = New System.Drawing.Size(91, 17)
		Me.optCharRemove.TabIndex = 3
		Me.optCharRemove.Text = "Remove From"
		Me.ToolTip1.SetToolTip(Me.optCharRemove, "Removes whatever the text value is from the field.  ie: If you put 'a' into the b" & _
				"ox above, it will remove every letter 'a' that is in the field.")
		Me.optCharRemove.UseVisualStyleBackColor = True
		'
		'optCharAdd
		'
		Me.optCharAdd.AutoSize = True
		Me.optCharAdd.Location = New System.Drawing.Point(77, 58)
		Me.optCharAdd.Name = "optCharAdd"
		Me.optCharAdd.Size = New System.Drawing.Size(60, 17)
		Me.optCharAdd.TabIndex = 2
		Me.optCharAdd.Text = "Add To"
		Me.ToolTip1.SetToolTip(Me.optCharAdd, "Appends the text value above to the end of the field.")
		Me.optCharAdd.UseVisualStyleBackColor = True
		'
		'optCharReplace
		'
		Me.optCharReplace.AutoSize = True
		Me.optCharReplace.Checked = True
		Me.optCharReplace.Location = New System.Drawing.Point(6, 58)
		Me.optCharReplace.Name = "optCharReplace"
		Me.optCharReplace.Size = New System.Drawing.Size(65, 17)
		Me.optCharReplace.TabIndex = 1
		Me.optCharReplace.TabStop = True
		Me.optCharReplace.Text = "Replace"
		Me.ToolTip1.SetToolTip(Me.optCharReplace, "Replaces the contents of the field with the text value above.")
		Me.optCharReplace.UseVisualStyleBackColor = True
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(6, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(58, 13)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = "Text Value"
		'
		'grpDate
		'
		Me.grpDate.Controls.Add(Me.optRelative)
		Me.grpDate.Controls.Add(Me.pnlRelative)
		Me.grpDate.Controls.Add(Me.Calendar)
		Me.grpDate.Controls.Add(Me.optFixedDate)
		Me.grpDate.Location = New System.Drawing.Point(447, 3)
		Me.grpDate.Name = "grpDate"
		Me.grpDate.Size = New System.Drawing.Size(435, 219)
		Me.grpDate.TabIndex = 2
		Me.grpDate.TabStop = False
		Me.grpDate.Text = "Date Field"
		Me.grpDate.Visible = False
		'
		'optRelative
		'
		Me.optRelative.Location = New System.Drawing.Point(10, 25)
		Me.optRelative.Name = "optRelative"
		Me.optRelative.Size = New System.Drawing.Size(112, 32)
		Me.optRelative.TabIndex = 13
		Me.optRelative.Text = "Adjust by a Relative Amount"
		'
		'pnlRelative
		'
		Me.pnlRelative.Controls.Add(Me.optMonth)
		Me.pnlRelative.Controls.Add(Me.optDay)
		Me.pnlRelative.Controls.Add(Me.txtAmount)
		Me.pnlRelative.Controls.Add(Me.optHour)
		Me.pnlRelative.Location = New System.Drawing.Point(14, 57)
		Me.pnlRelative.Name = "pnlRelative"
		Me.pnlRelative.Size = New System.Drawing.Size(166, 58)
		Me.pnlRelative.TabIndex = 17
		'
		'optMonth
		'
		Me.optMonth.Location = New System.Drawing.Point(107, 6)
		Me.optMonth.Name = "optMonth"
		Me.optMonth.Size = New System.Drawing.Size(66, 24)
		Me.optMonth.TabIndex = 1
		Me.optMonth.Text = "Months"
		'
		'optDay
		'
		Me.optDay.Checked = True
		Me.optDay.Location = New System.Drawing.Point(55, 6)
		Me.optDay.Name = "optDay"
		Me.optDay.Size = New System.Drawing.Size(53, 24)
		Me.optDay.TabIndex = 0
		Me.optDay.TabStop = True
		Me.optDay.Text = "Days"
		'
		'txtAmount
		'
		Me.txtAmount.Location = New System.Drawing.Point(3, 32)
		Me.txtAmount.Name = "txtAmount"
		Me.txtAmount.Size = New System.Drawing.Size(52, 20)
		Me.txtAmount.TabIndex = 15
		Me.txtAmount.Text = "1"
		'
		'optHour
		'
		Me.optHour.Location = New System.Drawing.Point(3, 6)
		Me.optHour.Name = "optHour"
		Me.optHour.Size = New System.Drawing.Size(53, 24)
		Me.optHour.TabIndex = 16
		Me.optHour.Text = "Hours"
		'
		'Calendar
		'
		Me.Calendar.Location = New System.Drawing.Point(202, 52)
		Me.Calendar.Name = "Calendar"
		Me.Calendar.TabIndex = 16
		'
		'optFixedDate
		'
		Me.optFixedDate.Checked = True
		Me.optFixedDate.Location = New System.Drawing.Point(202, 20)
		Me.optFixedDate.Name = "optFixedDate"
		Me.optFixedDate.Size = New System.Drawing.Size(104, 32)
		Me.optFixedDate.TabIndex = 14
		Me.optFixedDate.TabStop = True
		Me.optFixedDate.Text = "Set Fixed Date"
		'
		'grpUsers
		'
		Me.grpUsers.Controls.Add(Me.lstUsers)
		Me.grpUsers.Controls.Add(Me.Label2)
		Me.grpUsers.Location = New System.Drawing.Point(447, 228)
		Me.grpUsers.Name = "grpUsers"
		Me.grpUsers.Size = New System.Drawing.Size(435, 254)
		Me.grpUsers.TabIndex = 3
		Me.grpUsers.TabStop = False
		Me.grpUsers.Text = "Users"
		Me.grpUsers.Visible = False
		'
		'lstUsers
		'
		Me.lstUsers.FormattingEnabled = True
		Me.lstUsers.Location = New System.Drawing.Point(9, 32)
		Me.lstUsers.Name = "lstUsers"
		Me.lstUsers.Size = New System.Drawing.Size(181, 212)
		Me.lstUsers.TabIndex = 1
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(6, 16)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(125, 13)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "Select the User to assign"
		'
		'UpdateFields
		'
		Me.ClientSize = New System.Drawing.Size(630, 353)
		Me.Name = "UpdateFields"
		Me.Text = "Update Field"
		Me.Title = "Update Field"
		Me.Panel2.ResumeLayout(False)
		Me.pnlMain.ResumeLayout(False)
		Me.grpCharacter.ResumeLayout(False)
		Me.grpCharacter.PerformLayout()
		Me.grpDate.ResumeLayout(False)
		Me.pnlRelative.ResumeLayout(False)
		Me.pnlRelative.PerformLayout()
		Me.grpUsers.ResumeLayout(False)
		Me.grpUsers.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents txtCharText As System.Windows.Forms.ComboBox
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
