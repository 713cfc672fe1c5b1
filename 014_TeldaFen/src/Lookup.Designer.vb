<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Lookup
    Inherits BaseDialog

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cboField = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtLessThan = New System.Windows.Forms.TextBox
        Me.txtGreaterThan = New System.Windows.Forms.TextBox
        Me.optLessThan = New System.Windows.Forms.RadioButton
        Me.optGreaterThan = New System.Windows.Forms.RadioButton
        Me.optNonEmpty = New System.Windows.Forms.RadioButton
        Me.optEmpty = New System.Windows.Forms.RadioButton
        Me.optField = New System.Windows.Forms.RadioButton
        Me.cboSearch = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.optAddToLookup = New System.Windows.Forms.RadioButton
        Me.optNarrow = New System.Windows.Forms.RadioButton
        Me.optReplace = New System.Windows.Forms.RadioButton
        Me.pbStatus = New System.Windows.Forms.ProgressBar
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.optContactsWithinGroups = New System.Windows.Forms.RadioButton
        Me.optContactsAtCompanies = New System.Windows.Forms.RadioButton
        Me.optGroups = New System.Windows.Forms.RadioButton
        Me.optCompanies = New System.Windows.Forms.RadioButton
        Me.optContacts = New System.Windows.Forms.RadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFooter
        '
        Me.pnlFooter.Location = New System.Drawing.Point(0, 305)
        Me.pnlFooter.Size = New System.Drawing.Size(609, 25)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboField)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 56)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Look in this field"
        '
        'cboField
        '
        Me.cboField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField.FormattingEnabled = True
        Me.cboField.Location = New System.Drawing.Point(8, 24)
        Me.cboField.Name = "cboField"
        Me.cboField.Size = New System.Drawing.Size(264, 21)
        Me.cboField.Sorted = True
        Me.cboField.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtLessThan)
        Me.GroupBox2.Controls.Add(Me.txtGreaterThan)
        Me.GroupBox2.Controls.Add(Me.optLessThan)
        Me.GroupBox2.Controls.Add(Me.optGreaterThan)
        Me.GroupBox2.Controls.Add(Me.optNonEmpty)
        Me.GroupBox2.Controls.Add(Me.optEmpty)
        Me.GroupBox2.Controls.Add(Me.optField)
        Me.GroupBox2.Controls.Add(Me.cboSearch)
        Me.GroupBox2.Location = New System.Drawing.Point(304, 48)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(296, 160)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Search for"
        '
        'txtLessThan
        '
        Me.txtLessThan.Location = New System.Drawing.Point(102, 134)
        Me.txtLessThan.Name = "txtLessThan"
        Me.txtLessThan.Size = New System.Drawing.Size(100, 20)
        Me.txtLessThan.TabIndex = 7
        '
        'txtGreaterThan
        '
        Me.txtGreaterThan.Location = New System.Drawing.Point(102, 112)
        Me.txtGreaterThan.Name = "txtGreaterThan"
        Me.txtGreaterThan.Size = New System.Drawing.Size(100, 20)
        Me.txtGreaterThan.TabIndex = 6
        '
        'optLessThan
        '
        Me.optLessThan.AutoSize = True
        Me.optLessThan.Location = New System.Drawing.Point(8, 136)
        Me.optLessThan.Name = "optLessThan"
        Me.optLessThan.Size = New System.Drawing.Size(74, 17)
        Me.optLessThan.TabIndex = 5
        Me.optLessThan.Text = "Less than:"
        Me.optLessThan.UseVisualStyleBackColor = True
        '
        'optGreaterThan
        '
        Me.optGreaterThan.AutoSize = True
        Me.optGreaterThan.Location = New System.Drawing.Point(8, 112)
        Me.optGreaterThan.Name = "optGreaterThan"
        Me.optGreaterThan.Size = New System.Drawing.Size(87, 17)
        Me.optGreaterThan.TabIndex = 4
        Me.optGreaterThan.Text = "Greater than:"
        Me.optGreaterThan.UseVisualStyleBackColor = True
        '
        'optNonEmpty
        '
        Me.optNonEmpty.AutoSize = True
        Me.optNonEmpty.Location = New System.Drawing.Point(8, 88)
        Me.optNonEmpty.Name = "optNonEmpty"
        Me.optNonEmpty.Size = New System.Drawing.Size(98, 17)
        Me.optNonEmpty.TabIndex = 3
        Me.optNonEmpty.Text = "Non-empty field"
        Me.optNonEmpty.UseVisualStyleBackColor = True
        '
        'optEmpty
        '
        Me.optEmpty.AutoSize = True
        Me.optEmpty.Location = New System.Drawing.Point(8, 64)
        Me.optEmpty.Name = "optEmpty"
        Me.optEmpty.Size = New System.Drawing.Size(76, 17)
        Me.optEmpty.TabIndex = 2
        Me.optEmpty.Text = "Empty field"
        Me.optEmpty.UseVisualStyleBackColor = True
        '
        'optField
        '
        Me.optField.AutoSize = True
        Me.optField.Checked = True
        Me.optField.Location = New System.Drawing.Point(8, 16)
        Me.optField.Name = "optField"
        Me.optField.Size = New System.Drawing.Size(62, 17)
        Me.optField.TabIndex = 1
        Me.optField.TabStop = True
        Me.optField.Text = "Contact"
        Me.optField.UseVisualStyleBackColor = True
        '
        'cboSearch
        '
        Me.cboSearch.FormattingEnabled = True
        Me.cboSearch.Location = New System.Drawing.Point(32, 40)
        Me.cboSearch.Name = "cboSearch"
        Me.cboSearch.Size = New System.Drawing.Size(256, 21)
        Me.cboSearch.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.optAddToLookup)
        Me.GroupBox3.Controls.Add(Me.optNarrow)
        Me.GroupBox3.Controls.Add(Me.optReplace)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 112)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(280, 96)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "For the current lookup"
        '
        'optAddToLookup
        '
        Me.optAddToLookup.AutoSize = True
        Me.optAddToLookup.Location = New System.Drawing.Point(8, 63)
        Me.optAddToLookup.Name = "optAddToLookup"
        Me.optAddToLookup.Size = New System.Drawing.Size(95, 17)
        Me.optAddToLookup.TabIndex = 3
        Me.optAddToLookup.Text = "Add to Lookup"
        Me.optAddToLookup.UseVisualStyleBackColor = True
        '
        'optNarrow
        '
        Me.optNarrow.AutoSize = True
        Me.optNarrow.Location = New System.Drawing.Point(8, 40)
        Me.optNarrow.Name = "optNarrow"
        Me.optNarrow.Size = New System.Drawing.Size(98, 17)
        Me.optNarrow.TabIndex = 2
        Me.optNarrow.Text = "Narrow Lookup"
        Me.optNarrow.UseVisualStyleBackColor = True
        '
        'optReplace
        '
        Me.optReplace.AutoSize = True
        Me.optReplace.Checked = True
        Me.optReplace.Location = New System.Drawing.Point(8, 16)
        Me.optReplace.Name = "optReplace"
        Me.optReplace.Size = New System.Drawing.Size(104, 17)
        Me.optReplace.TabIndex = 0
        Me.optReplace.TabStop = True
        Me.optReplace.Text = "Replace Lookup"
        Me.optReplace.UseVisualStyleBackColor = True
        '
        'pbStatus
        '
        Me.pbStatus.Location = New System.Drawing.Point(8, 272)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(592, 23)
        Me.pbStatus.TabIndex = 7
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.optContactsWithinGroups)
        Me.GroupBox4.Controls.Add(Me.optContactsAtCompanies)
        Me.GroupBox4.Controls.Add(Me.optGroups)
        Me.GroupBox4.Controls.Add(Me.optCompanies)
        Me.GroupBox4.Controls.Add(Me.optContacts)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 215)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(592, 51)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "How do you want your results?"
        '
        'optContactsWithinGroups
        '
        Me.optContactsWithinGroups.AutoSize = True
        Me.optContactsWithinGroups.Location = New System.Drawing.Point(435, 20)
        Me.optContactsWithinGroups.Name = "optContactsWithinGroups"
        Me.optContactsWithinGroups.Size = New System.Drawing.Size(137, 17)
        Me.optContactsWithinGroups.TabIndex = 4
        Me.optContactsWithinGroups.TabStop = True
        Me.optContactsWithinGroups.Text = "Contacts Within Groups"
        Me.ToolTip1.SetToolTip(Me.optContactsWithinGroups, "Will return a list of all of the contacts that are in the groups that have record" & _
                "s that match your condition.")
        Me.optContactsWithinGroups.UseVisualStyleBackColor = True
        '
        'optContactsAtCompanies
        '
        Me.optContactsAtCompanies.AutoSize = True
        Me.optContactsAtCompanies.Location = New System.Drawing.Point(283, 20)
        Me.optContactsAtCompanies.Name = "optContactsAtCompanies"
        Me.optContactsAtCompanies.Size = New System.Drawing.Size(135, 17)
        Me.optContactsAtCompanies.TabIndex = 3
        Me.optContactsAtCompanies.TabStop = True
        Me.optContactsAtCompanies.Text = "Contacts At Companies"
        Me.ToolTip1.SetToolTip(Me.optContactsAtCompanies, "Will return a list of all of the contacts that are at the companies that have rec" & _
                "ords that match your condition.")
        Me.optContactsAtCompanies.UseVisualStyleBackColor = True
        '
        'optGroups
        '
        Me.optGroups.AutoSize = True
        Me.optGroups.Location = New System.Drawing.Point(201, 20)
        Me.optGroups.Name = "optGroups"
        Me.optGroups.Size = New System.Drawing.Size(59, 17)
        Me.optGroups.TabIndex = 2
        Me.optGroups.Text = "Groups"
        Me.ToolTip1.SetToolTip(Me.optGroups, "Will return a list of groups that have records that match your condition.")
        Me.optGroups.UseVisualStyleBackColor = True
        '
        'optCompanies
        '
        Me.optCompanies.AutoSize = True
        Me.optCompanies.Location = New System.Drawing.Point(103, 20)
        Me.optCompanies.Name = "optCompanies"
        Me.optCompanies.Size = New System.Drawing.Size(77, 17)
        Me.optCompanies.TabIndex = 1
        Me.optCompanies.Text = "Companies"
        Me.ToolTip1.SetToolTip(Me.optCompanies, "Will return a list of companies that have records that match your condition.")
        Me.optCompanies.UseVisualStyleBackColor = True
        '
        'optContacts
        '
        Me.optContacts.AutoSize = True
        Me.optContacts.Checked = True
        Me.optContacts.Location = New System.Drawing.Point(8, 20)
        Me.optContacts.Name = "optContacts"
        Me.optContacts.Size = New System.Drawing.Size(67, 17)
        Me.optContacts.TabIndex = 0
        Me.optContacts.TabStop = True
        Me.optContacts.Text = "Contacts"
        Me.ToolTip1.SetToolTip(Me.optContacts, "Will return a list of contacts that have records that match your condition.")
        Me.optContacts.UseVisualStyleBackColor = True
        '
        'Lookup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(609, 330)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.pbStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "Lookup"
        Me.ShowCancelButton = True
        Me.ShowOKButton = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Lookup"
        Me.Title = "Lookup"
        Me.Controls.SetChildIndex(Me.pbStatus, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.Controls.SetChildIndex(Me.pnlFooter, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboField As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboSearch As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents optLessThan As System.Windows.Forms.RadioButton
    Friend WithEvents optGreaterThan As System.Windows.Forms.RadioButton
    Friend WithEvents optNonEmpty As System.Windows.Forms.RadioButton
    Friend WithEvents optEmpty As System.Windows.Forms.RadioButton
    Friend WithEvents optField As System.Windows.Forms.RadioButton
    Friend WithEvents optNarrow As System.Windows.Forms.RadioButton
    Friend WithEvents optReplace As System.Windows.Forms.RadioButton
    Friend WithEvents pbStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents optAddToLookup As System.Windows.Forms.RadioButton
    Friend WithEvents txtLessThan As System.Windows.Forms.TextBox
    Friend WithEvents txtGreaterThan As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents optGroups As System.Windows.Forms.RadioButton
    Friend WithEvents optCompanies As System.Windows.Forms.RadioButton
    Friend WithEvents optContacts As System.Windows.Forms.RadioButton
    Friend WithEvents optContactsWithinGroups As System.Windows.Forms.RadioButton
    Friend WithEvents optContactsAtCompanies As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
