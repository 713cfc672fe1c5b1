<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SectionProperties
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
    Friend WithEvents btnClose As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnClose = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grpLayout = New System.Windows.Forms.GroupBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.opt1 = New System.Windows.Forms.RadioButton
        Me.opt2 = New System.Windows.Forms.RadioButton
        Me.opt3 = New System.Windows.Forms.RadioButton
        Me.opt4 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.chkShowHeader = New System.Windows.Forms.CheckBox
        Me.txtLabelWidth = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.optOtherColumns = New System.Windows.Forms.RadioButton
        Me.txtNumColumns = New System.Windows.Forms.NumericUpDown
        Me.Panel1.SuspendLayout()
        Me.grpLayout.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(207, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 462)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(284, 30)
        Me.Panel1.TabIndex = 1
        '
        'grpLayout
        '
        Me.grpLayout.Controls.Add(Me.txtNumColumns)
        Me.grpLayout.Controls.Add(Me.optOtherColumns)
        Me.grpLayout.Controls.Add(Me.PictureBox4)
        Me.grpLayout.Controls.Add(Me.PictureBox3)
        Me.grpLayout.Controls.Add(Me.PictureBox2)
        Me.grpLayout.Controls.Add(Me.PictureBox1)
        Me.grpLayout.Controls.Add(Me.opt1)
        Me.grpLayout.Controls.Add(Me.opt2)
        Me.grpLayout.Controls.Add(Me.opt3)
        Me.grpLayout.Controls.Add(Me.opt4)
        Me.grpLayout.Location = New System.Drawing.Point(15, 145)
        Me.grpLayout.Name = "grpLayout"
        Me.grpLayout.Size = New System.Drawing.Size(248, 311)
        Me.grpLayout.TabIndex = 2
        Me.grpLayout.TabStop = False
        Me.grpLayout.Text = "Layout"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.FourColumns
        Me.PictureBox4.Location = New System.Drawing.Point(127, 196)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(75, 36)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 15
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.ThreeColumns
        Me.PictureBox3.Location = New System.Drawing.Point(127, 134)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(75, 36)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 14
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.TwoColumns
        Me.PictureBox2.Location = New System.Drawing.Point(127, 73)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(75, 36)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 13
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.OneColumn
        Me.PictureBox1.Location = New System.Drawing.Point(127, 19)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(75, 36)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'opt1
        '
        Me.opt1.AutoSize = True
        Me.opt1.Location = New System.Drawing.Point(6, 19)
        Me.opt1.Name = "opt1"
        Me.opt1.Size = New System.Drawing.Size(83, 17)
        Me.opt1.TabIndex = 8
        Me.opt1.Text = "One Column"
        Me.opt1.UseVisualStyleBackColor = True
        '
        'opt2
        '
        Me.opt2.AutoSize = True
        Me.opt2.Checked = True
        Me.opt2.Location = New System.Drawing.Point(6, 73)
        Me.opt2.Name = "opt2"
        Me.opt2.Size = New System.Drawing.Size(89, 17)
        Me.opt2.TabIndex = 9
        Me.opt2.TabStop = True
        Me.opt2.Text = "Two Columns"
        Me.opt2.UseVisualStyleBackColor = True
        '
        'opt3
        '
        Me.opt3.AutoSize = True
        Me.opt3.Location = New System.Drawing.Point(6, 134)
        Me.opt3.Name = "opt3"
        Me.opt3.Size = New System.Drawing.Size(96, 17)
        Me.opt3.TabIndex = 10
        Me.opt3.Text = "Three Columns"
        Me.opt3.UseVisualStyleBackColor = True
        '
        'opt4
        '
        Me.opt4.AutoSize = True
        Me.opt4.Location = New System.Drawing.Point(6, 196)
        Me.opt4.Name = "opt4"
        Me.opt4.Size = New System.Drawing.Size(89, 17)
        Me.opt4.TabIndex = 11
        Me.opt4.Text = "Four Columns"
        Me.opt4.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Section Label"
        '
        'txtLabel
        '
        Me.txtLabel.Location = New System.Drawing.Point(90, 10)
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.Size = New System.Drawing.Size(170, 20)
        Me.txtLabel.TabIndex = 4
        '
        'chkShowHeader
        '
        Me.chkShowHeader.AutoSize = True
        Me.chkShowHeader.Location = New System.Drawing.Point(18, 39)
        Me.chkShowHeader.Name = "chkShowHeader"
        Me.chkShowHeader.Size = New System.Drawing.Size(121, 17)
        Me.chkShowHeader.TabIndex = 5
        Me.chkShowHeader.Text = "Show Section Label"
        Me.chkShowHeader.UseVisualStyleBackColor = True
        '
        'txtLabelWidth
        '
        Me.txtLabelWidth.Location = New System.Drawing.Point(90, 73)
        Me.txtLabelWidth.Name = "txtLabelWidth"
        Me.txtLabelWidth.Size = New System.Drawing.Size(170, 20)
        Me.txtLabelWidth.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Label Width"
        '
        'optOtherColumns
        '
        Me.optOtherColumns.AutoSize = True
        Me.optOtherColumns.Location = New System.Drawing.Point(7, 261)
        Me.optOtherColumns.Name = "optOtherColumns"
        Me.optOtherColumns.Size = New System.Drawing.Size(51, 17)
        Me.optOtherColumns.TabIndex = 16
        Me.optOtherColumns.TabStop = True
        Me.optOtherColumns.Text = "Other"
        Me.optOtherColumns.UseVisualStyleBackColor = True
        '
        'txtNumColumns
        '
        Me.txtNumColumns.Location = New System.Drawing.Point(127, 261)
        Me.txtNumColumns.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.txtNumColumns.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtNumColumns.Name = "txtNumColumns"
        Me.txtNumColumns.Size = New System.Drawing.Size(75, 20)
        Me.txtNumColumns.TabIndex = 17
        Me.txtNumColumns.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'SectionProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 492)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtLabelWidth)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkShowHeader)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpLayout)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SectionProperties"
        Me.Text = "Section Properties"
        Me.Panel1.ResumeLayout(False)
        Me.grpLayout.ResumeLayout(False)
        Me.grpLayout.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grpLayout As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents opt1 As System.Windows.Forms.RadioButton
    Friend WithEvents opt2 As System.Windows.Forms.RadioButton
    Friend WithEvents opt3 As System.Windows.Forms.RadioButton
    Friend WithEvents opt4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents chkShowHeader As System.Windows.Forms.CheckBox
    Friend WithEvents txtLabelWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNumColumns As System.Windows.Forms.NumericUpDown
    Friend WithEvents optOtherColumns As System.Windows.Forms.RadioButton
End Class
