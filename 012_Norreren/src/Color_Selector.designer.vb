<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Color_Selector
	Inherits Norreren.BaseDialog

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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Color_Selector))
		Me.ColorPallet1 = New Norreren.ColorPallet()
		Me.ColorPallet2 = New Norreren.ColorPallet()
		Me.ColorPallet3 = New Norreren.ColorPallet()
		Me.ColorPallet4 = New Norreren.ColorPallet()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Panel2.SuspendLayout()
		Me.pnlMain.SuspendLayout()
		Me.SuspendLayout()
		'
		'Panel2
		'
		Me.Panel2.Location = New System.Drawing.Point(0, 302)
		Me.Panel2.Size = New System.Drawing.Size(741, 32)
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(582, 6)
		'
		'btnCancel
		'
		Me.btnCancel.Location = New System.Drawing.Point(663, 6)
		'
		'pnlMain
		'
		Me.pnlMain.Controls.Add(Me.Label1)
		Me.pnlMain.Controls.Add(Me.ColorPallet4)
		Me.pnlMain.Controls.Add(Me.ColorPallet3)
		Me.pnlMain.Controls.Add(Me.ColorPallet2)
		Me.pnlMain.Controls.Add(Me.ColorPallet1)
		Me.pnlMain.Size = New System.Drawing.Size(741, 246)
		'
		'ColorPallet1
		'
		Me.ColorPallet1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ColorPallet1.BackColor = System.Drawing.Color.Transparent
		Me.ColorPallet1.IsDirty = False
		Me.ColorPallet1.IsSelected = False
		Me.ColorPallet1.Location = New System.Drawing.Point(12, 50)
		Me.ColorPallet1.Name = "ColorPallet1"
		Me.ColorPallet1.Size = New System.Drawing.Size(717, 40)
		Me.ColorPallet1.TabIndex = 0
		'
		'ColorPallet2
		'
		Me.ColorPallet2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ColorPallet2.BackColor = System.Drawing.Color.Transparent
		Me.ColorPallet2.IsDirty = False
		Me.ColorPallet2.IsSelected = False
		Me.ColorPallet2.Location = New System.Drawing.Point(12, 96)
		Me.ColorPallet2.Name = "ColorPallet2"
		Me.ColorPallet2.Size = New System.Drawing.Size(717, 40)
		Me.ColorPallet2.TabIndex = 1
		'
		'ColorPallet3
		'
		Me.ColorPallet3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ColorPallet3.BackColor = System.Drawing.Color.Transparent
		Me.ColorPallet3.IsDirty = False
		Me.ColorPallet3.IsSelected = False
		Me.ColorPallet3.Location = New System.Drawing.Point(12, 142)
		Me.ColorPallet3.Name = "ColorPallet3"
		Me.ColorPallet3.Size = New System.Drawing.Size(717, 40)
		Me.ColorPallet3.TabIndex = 2
		'
		'ColorPallet4
		'
		Me.ColorPallet4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ColorPallet4.BackColor = System.Drawing.Color.Transparent
		Me.ColorPallet4.IsDirty = False
		Me.ColorPallet4.IsSelected = False
		Me.ColorPallet4.Location = New System.Drawing.Point(12, 188)
		Me.ColorPallet4.Name = "ColorPallet4"
		Me.ColorPallet4.Size = New System.Drawing.Size(717, 40)
		Me.ColorPallet4.TabIndex = 2
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(13, 7)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(710, 40)
		Me.Label1.TabIndex = 3
		Me.Label1.Text = resources.GetString("Label1.Text")
		'
		'Color_Selector
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(741, 334)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Name = "Color_Selector"
		Me.Text = "Color Selector"
		Me.Title = "Color Selector"
		Me.Panel2.ResumeLayout(False)
		Me.pnlMain.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ColorPallet1 As Norreren.ColorPallet
	Friend WithEvents ColorPallet2 As Norreren.ColorPallet
	Friend WithEvents ColorPallet4 As Norreren.ColorPallet
	Friend WithEvents ColorPallet3 As Norreren.ColorPallet
	Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
