<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UltraScreenProperties 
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.picBackgroundColor = New System.Windows.Forms.PictureBox
        Me.txtScreenTitle = New System.Windows.Forms.TextBox
        Me.lblFieldLabel = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.picBackgroundColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 328)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(275, 30)
        Me.Panel1.TabIndex = 8
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(198, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 42)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.Name = "Label6"
        Me.Label6.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.Label6.Size = New System.Drawing.Size(98, 21)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Background Color"
        '
        'picBackgroundColor
        '
        Me.picBackgroundColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picBackgroundColor.Location = New System.Drawing.Point(116, 41)
        Me.picBackgroundColor.Name = "picBackgroundColor"
        Me.picBackgroundColor.Size = New System.Drawing.Size(22, 22)
        Me.picBackgroundColor.TabIndex = 15
        Me.picBackgroundColor.TabStop = False
        '
        'txtScreenTitle
        '
        Me.txtScreenTitle.Location = New System.Drawing.Point(82, 12)
        Me.txtScreenTitle.Name = "txtScreenTitle"
        Me.txtScreenTitle.Size = New System.Drawing.Size(181, 20)
        Me.txtScreenTitle.TabIndex = 17
        '
        'lblFieldLabel
        '
        Me.lblFieldLabel.AutoSize = True
        Me.lblFieldLabel.Location = New System.Drawing.Point(12, 15)
        Me.lblFieldLabel.Name = "lblFieldLabel"
        Me.lblFieldLabel.Size = New System.Drawing.Size(64, 13)
        Me.lblFieldLabel.TabIndex = 16
        Me.lblFieldLabel.Text = "Screen Title"
        '
        'UltraScreenProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(275, 358)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtScreenTitle)
        Me.Controls.Add(Me.lblFieldLabel)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.picBackgroundColor)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UltraScreenProperties"
        Me.Text = "Screen Properties"
        Me.Panel1.ResumeLayout(False)
        CType(Me.picBackgroundColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents picBackgroundColor As System.Windows.Forms.PictureBox
    Friend WithEvents txtScreenTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldLabel As System.Windows.Forms.Label
End Class
