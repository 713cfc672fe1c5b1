Imports Ascend.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Partial Class DisplayStylePreferences
  Inherits PopupForm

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
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.pnlDisplayStyles = New System.Windows.Forms.FlowLayoutPanel()
    Me.pnlDisplayProperties = New System.Windows.Forms.Panel()
    Me.btnClose = New System.Windows.Forms.Button()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Panel1.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Panel1
    '
    Me.Panel1.BackColor = System.Drawing.Color.Transparent
    Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.Panel1.Controls.Add(Me.btnClose)
    Me.Panel1.Controls.Add(Me.Label1)
    Me.Panel1.Controls.Add(Me.pnlDisplayProperties)
    Me.Panel1.Controls.Add(Me.GroupBox1)
    Me.Panel1.Size = New System.Drawing.Size(640, 373)
    '
    'GroupBox1
    '
    Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
    Me.GroupBox1.Controls.Add(Me.pnlDisplayStyles)
    Me.GroupBox1.Location = New System.Drawing.Point(8, 3)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(109, 353)
    Me.GroupBox1.TabIndex = 0
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Display Types"
    '
    'pnlDisplayStyles
    '
    Me.pnlDisplayStyles.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlDisplayStyles.Location = New System.Drawing.Point(3, 16)
    Me.pnlDisplayStyles.Name = "pnlDisplayStyles"
    Me.pnlDisplayStyles.Size = New System.Drawing.Size(103, 334)
    Me.pnlDisplayStyles.TabIndex = 0
    '
    'pnlDisplayProperties
    '
    Me.pnlDisplayProperties.BackColor = System.Drawing.Color.Transparent
    Me.pnlDisplayProperties.Location = New System.Drawing.Point(120, 3)
    Me.pnlDisplayProperties.Name = "pnlDisplayProperties"
    Me.pnlDisplayProperties.Size = New System.Drawing.Size(518, 353)
    Me.pnlDisplayProperties.TabIndex = 1
    '
    'btnClose
    '
    Me.btnClose.Location = New System.Drawing.Point(560, 347)
    Me.btnClose.Name = "btnClose"
    Me.btnClose.Size = New System.Drawing.Size(75, 23)
    Me.btnClose.TabIndex = 4
    Me.btnClose.Text = "Close"
    Me.btnClose.UseVisualStyleBackColor = True
    '
    'Label1
    '
    Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(63, 356)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(505, 13)
    Me.Label1.TabIndex = 3
    Me.Label1.Text = "This box will automatically close and apply your changes when you move your mouse " & _
        "outside this window."
    Me.Label1.Visible = False
    '
    'DisplayStylePreferences
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ClientSize = New System.Drawing.Size(640, 373)
    Me.ControlBox = False
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.Location = New System.Drawing.Point(15, 15)
    Me.Name = "DisplayStylePreferences"
    Me.Text = "Display Type Properties"
    Me.TopMost = True
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    Me.GroupBox1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents GroupBox1 As GroupBox
  Friend WithEvents pnlDisplayStyles As FlowLayoutPanel
  Friend WithEvents pnlDisplayProperties As Panel
  Friend WithEvents Label1 As Label
  Friend WithEvents btnClose As Button
End Class
