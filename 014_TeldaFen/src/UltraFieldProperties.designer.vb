<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UltraFieldProperties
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
        Me.txtFieldLabel = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.picControlBackgroundColor = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.picFieldColor = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.picTextColor = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.picControlTextColor = New System.Windows.Forms.PictureBox()
        Me.chkLabelVisible = New System.Windows.Forms.CheckBox()
        Me.txtHeight = New System.Windows.Forms.NumericUpDown()
        Me.grpHeight = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel1.SuspendLayout()
        CType(Me.picControlBackgroundColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFieldColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTextColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picControlTextColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHeight.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFieldLabel
        '
        Me.txtFieldLabel.Location = New System.Drawing.Point(87, 21)
        Me.txtFieldLabel.Name = "txtFieldLabel"
        Me.txtFieldLabel.Size = New System.Drawing.Size(170, 20)
        Me.txtFieldLabel.TabIndex = 6
        '
        'lblFieldLabel
        '
        Me.lblFieldLabel.AutoSize = True
        Me.lblFieldLabel.Location = New System.Drawing.Point(9, 24)
        Me.lblFieldLabel.Name = "lblFieldLabel"
        Me.lblFieldLabel.Size = New System.Drawing.Size(58, 13)
        Me.lblFieldLabel.TabIndex = 5
        Me.lblFieldLabel.Text = "Field Label"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 276)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(276, 30)
        Me.Panel1.TabIndex = 7
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(199, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(9, 19)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3)
        Me.Label10.Name = "Label10"
        Me.Label10.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.Label10.Size = New System.Drawing.Size(154, 21)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Control Background Color"
        '
        'picControlBackgroundColor
        '
        Me.picControlBackgroundColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picControlBackgroundColor.Location = New System.Drawing.Point(169, 19)
        Me.picControlBackgroundColor.Name = "picControlBackgroundColor"
        Me.picControlBackgroundColor.Size = New System.Drawing.Size(22, 22)
        Me.picControlBackgroundColor.TabIndex = 9
        Me.picControlBackgroundColor.TabStop = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(9, 75)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3)
        Me.Label7.Name = "Label7"
        Me.Label7.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.Label7.Size = New System.Drawing.Size(154, 21)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Field Background Color"
        '
        'picFieldColor
        '
        Me.picFieldColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picFieldColor.Location = New System.Drawing.Point(169, 75)
        Me.picFieldColor.Name = "picFieldColor"
        Me.picFieldColor.Size = New System.Drawing.Size(22, 22)
        Me.picFieldColor.TabIndex = 11
        Me.picFieldColor.TabStop = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(9, 103)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.Name = "Label6"
        Me.Label6.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.Label6.Size = New System.Drawing.Size(154, 21)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Label Text Color"
        '
        'picTextColor
        '
        Me.picTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picTextColor.Location = New System.Drawing.Point(169, 103)
        Me.picTextColor.Name = "picTextColor"
        Me.picTextColor.Size = New System.Drawing.Size(22, 22)
        Me.picTextColor.TabIndex = 13
        Me.picTextColor.TabStop = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(9, 47)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3)
        Me.Label8.Name = "Label8"
        Me.Label8.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.Label8.Size = New System.Drawing.Size(154, 21)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Control Text Color"
        '
        'picControlTextColor
        '
        Me.picControlTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picControlTextColor.Location = New System.Drawing.Point(169, 47)
        Me.picControlTextColor.Name = "picControlTextColor"
        Me.picControlTextColor.Size = New System.Drawing.Size(22, 22)
        Me.picControlTextColor.TabIndex = 15
        Me.picControlTextColor.TabStop = False
        '
        'chkLabelVisible
        '
        Me.chkLabelVisible.AutoSize = True
        Me.chkLabelVisible.Location = New System.Drawing.Point(12, 47)
        Me.chkLabelVisible.Name = "chkLabelVisible"
        Me.chkLabelVisible.Size = New System.Drawing.Size(82, 17)
        Me.chkLabelVisible.TabIndex = 16
        Me.chkLabelVisible.Text = "Show Label"
        Me.chkLabelVisible.UseVisualStyleBackColor = True
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(50, 19)
        Me.txtHeight.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(49, 20)
        Me.txtHeight.TabIndex = 17
        Me.txtHeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'grpHeight
        '
        Me.grpHeight.Controls.Add(Me.Label1)
        Me.grpHeight.Controls.Add(Me.txtHeight)
        Me.grpHeight.Location = New System.Drawing.Point(3, 84)
        Me.grpHeight.Name = "grpHeight"
        Me.grpHeight.Size = New System.Drawing.Size(261, 49)
        Me.grpHeight.TabIndex = 19
        Me.grpHeight.TabStop = False
        Me.grpHeight.Text = "Layout"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBox1)
        Me.FlowLayoutPanel1.Controls.Add(Me.grpHeight)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBox2)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(276, 276)
        Me.FlowLayoutPanel1.TabIndex = 20
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblFieldLabel)
        Me.GroupBox1.Controls.Add(Me.txtFieldLabel)
        Me.GroupBox1.Controls.Add(Me.chkLabelVisible)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(261, 75)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Label Options"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Height"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.picControlBackgroundColor)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.picFieldColor)
        Me.GroupBox2.Controls.Add(Me.picTextColor)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.picControlTextColor)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 139)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(261, 132)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Colors"
        '
        'UltraFieldProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(276, 306)
        Me.ControlBox = False
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "UltraFieldProperties"
        Me.Text = "Field Properties"
        Me.Panel1.ResumeLayout(False)
        CType(Me.picControlBackgroundColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFieldColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTextColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picControlTextColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHeight.ResumeLayout(False)
        Me.grpHeight.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtFieldLabel As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldLabel As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents picControlBackgroundColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents picFieldColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents picTextColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents picControlTextColor As System.Windows.Forms.PictureBox
    Friend WithEvents chkLabelVisible As System.Windows.Forms.CheckBox
    Friend WithEvents txtHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpHeight As System.Windows.Forms.GroupBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
