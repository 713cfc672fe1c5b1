<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DefineFields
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
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.Panel4 = New System.Windows.Forms.Panel
		Me.lnkExportSchema = New System.Windows.Forms.LinkLabel
		Me.Label6 = New System.Windows.Forms.Label
		Me.lnkImportSchema = New System.Windows.Forms.LinkLabel
		Me.lnkLockTable = New System.Windows.Forms.LinkLabel
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel
		Me.lnkAddTable = New System.Windows.Forms.LinkLabel
		Me.lnkEditTable = New System.Windows.Forms.LinkLabel
		Me.lnkDeleteTable = New System.Windows.Forms.LinkLabel
		Me.lnkTabsViews = New System.Windows.Forms.LinkLabel
		Me.lnkDefineRelationships = New System.Windows.Forms.LinkLabel
		Me.Label5 = New System.Windows.Forms.Label
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel
		Me.lnkAddField = New System.Windows.Forms.LinkLabel
		Me.lnkEditField = New System.Windows.Forms.LinkLabel
		Me.lnkDeleteField = New System.Windows.Forms.LinkLabel
		Me.lnkFieldSecurity = New System.Windows.Forms.LinkLabel
		Me.lnkExitFieldScript = New System.Windows.Forms.LinkLabel
		Me.Label1 = New System.Windows.Forms.Label
		Me.cboTable = New System.Windows.Forms.ComboBox
		Me.grdFields = New Infragistics.Win.UltraWinGrid.UltraGrid
		Me.Label2 = New System.Windows.Forms.Label
		Me.lblInfo = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.lnkDesignScreens = New System.Windows.Forms.LinkLabel
		Me.Panel1.SuspendLayout()
		Me.Panel4.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.FlowLayoutPanel2.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.FlowLayoutPanel3.SuspendLayout()
		CType(Me.grdFields, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'pnlFooter
		'
		Me.pnlFooter.Location = New System.Drawing.Point(0, 429)
		Me.pnlFooter.Size = New System.Drawing.Size(764, 25)
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(213, Byte), Integer))
		Me.Panel1.Controls.Add(Me.Panel4)
		Me.Panel1.Controls.Add(Me.Panel3)
		Me.Panel1.Controls.Add(Me.Panel2)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
		Me.Panel1.Location = New System.Drawing.Point(0, 36)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(149, 393)
		Me.Panel1.TabIndex = 2
		'
		'Panel4
		'
		Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
		Me.Panel4.Controls.Add(Me.lnkExportSchema)
		Me.Panel4.Controls.Add(Me.Label6)
		Me.Panel4.Controls.Add(Me.lnkImportSchema)
		Me.Panel4.Controls.Add(Me.lnkLockTable)
		Me.Panel4.Location = New System.Drawing.Point(3, 308)
		Me.Panel4.Name = "Panel4"
		Me.Panel4.Size = New System.Drawing.Size(135, 79)
		Me.Panel4.TabIndex = 2
		'
		'lnkExportSchema
		'
		Me.lnkExportSchema.AutoSize = True
		Me.lnkExportSchema.Location = New System.Drawing.Point(3, 40)
		Me.lnkExportSchema.Name = "lnkExportSchema"
		Me.lnkExportSchema.Size = New System.Drawing.Size(79, 13)
		Me.lnkExportSchema.TabIndex = 4
		Me.lnkExportSchema.TabStop = True
		Me.lnkExportSchema.Text = "Export Schema"
		Me.ToolTip1.SetToolTip(Me.lnkExportSchema, "Exports your Custom Table schema to an XML file")
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(161, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(215, Byte), Integer))
		Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.Location = New System.Drawing.Point(0, 0)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(135, 17)
		Me.Label6.TabIndex = 3
		Me.Label6.Text = "Other Tasks"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lnkImportSchema
		'
		Me.lnkImportSchema.AutoSize = True
		Me.lnkImportSchema.Location = New System.Drawing.Point(3, 20)
		Me.lnkImportSchema.Name = "lnkImportSchema"
		Me.lnkImportSchema.Size = New System.Drawing.Size(78, 13)
		Me.lnkImportSchema.TabIndex = 0
		Me.lnkImportSchema.TabStop = True
		Me.lnkImportSchema.Text = "Import Schema"
		Me.ToolTip1.SetToolTip(Me.lnkImportSchema, "Imports a TeldaFen schema from an XML file")
		'
		'lnkLockTable
		'
		Me.lnkLockTable.AutoSize = True
		Me.lnkLockTable.Location = New System.Drawing.Point(3, 59)
		Me.lnkLockTable.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.lnkLockTable.Name = "lnkLockTable"
		Me.lnkLockTable.Size = New System.Drawing.Size(61, 13)
		Me.lnkLockTable.TabIndex = 6
		Me.lnkLockTable.TabStop = True
		Me.lnkLockTable.Text = "Lock Table"
		'
		'Panel3
		'
		Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
		Me.Panel3.Controls.Add(Me.FlowLayoutPanel2)
		Me.Panel3.Controls.Add(Me.Label5)
		Me.Panel3.Location = New System.Drawing.Point(3, 158)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(135, 144)
		Me.Panel3.TabIndex = 1
		'
		'FlowLayoutPanel2
		'
		Me.FlowLayoutPanel2.Controls.Add(Me.lnkAddTable)
		Me.FlowLayoutPanel2.Controls.Add(Me.lnkEditTable)
		Me.FlowLayoutPanel2.Controls.Add(Me.lnkDeleteTable)
		Me.FlowLayoutPanel2.Controls.Add(Me.lnkTabsViews)
		Me.FlowLayoutPanel2.Controls.Add(Me.lnkDefineRelationships)
		Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.FlowLayoutPanel2.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
		Me.FlowLayoutPanel2.Location = New System.Drawing.Point(0, 17)
		Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
		Me.FlowLayoutPanel2.Size = New System.Drawing.Size(135, 127)
		Me.FlowLayoutPanel2.TabIndex = 7
		'
		'lnkAddTable
		'
		Me.lnkAddTable.AutoSize = True
		Me.lnkAddTable.Location = New System.Drawing.Point(3, 4)
		Me.lnkAddTable.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.lnkAddTable.Name = "lnkAddTable"
		Me.lnkAddTable.Size = New System.Drawing.Size(56, 13)
		Me.lnkAddTable.TabIndex = 0
		Me.lnkAddTable.TabStop = True
		Me.lnkAddTable.Text = "Add Table"
		Me.ToolTip1.SetToolTip(Me.lnkAddTable, "Creates a new custom table in the Act! database.")
		'
		'lnkEditTable
		'
		Me.lnkEditTable.AutoSize = True
		Me.lnkEditTable.Enabled = False
		Me.lnkEditTable.Location = New System.Drawing.Point(3, 25)
		Me.lnkEditTable.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.lnkEditTable.Name = "lnkEditTable"
		Me.lnkEditTable.Size = New System.Drawing.Size(55, 13)
		Me.lnkEditTable.TabIndex = 4
		Me.lnkEditTable.TabStop = True
		Me.lnkEditTable.Text = "Edit Table"
		Me.ToolTip1.SetToolTip(Me.lnkEditTable, "Allows you to modify basic settings for this table such as whether or not a tab a" & _
				"ppears on the layout or if menu items are created.")
		'
		'lnkDeleteTable
		'
		Me.lnkDeleteTable.AutoSize = True
		Me.lnkDeleteTable.Enabled = False
		Me.lnkDeleteTable.Location = New System.Drawing.Point(3, 46)
		Me.lnkDeleteTable.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.lnkDeleteTable.Name = "lnkDeleteTable"
		Me.lnkDeleteTable.Size = New System.Drawing.Size(68, 13)
		Me.lnkDeleteTable.TabIndex = 1
		Me.lnkDeleteTable.TabStop = True
		Me.lnkDeleteTable.Text = "Delete Table"
		Me.ToolTip1.SetToolTip(Me.lnkDeleteTable, "Deletes the current table.")
		'
		'lnkTabsViews
		'
		Me.lnkTabsViews.AutoSize = True
		Me.lnkTabsViews.Enabled = True
		Me.lnkTabsViews.Location = New System.Drawing.Point(3, 67)
		Me.lnkTabsViews.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.lnkTabsViews.Name = "lnkTabsViews"
		Me.lnkTabsViews.Size = New System.Drawing.Size(71, 13)
		Me.lnkTabsViews.TabIndex = 6
		Me.lnkTabsViews.TabStop = True
		Me.lnkTabsViews.Text = "Tabs && Views"
		Me.ToolTip1.SetToolTip(Me.lnkTabsViews, "Deletes the current table.")
		'
		'lnkDefineRelationships
		'
		Me.lnkDefineRelationships.AutoSize = True
		Me.lnkDefineRelationships.Location = New System.Drawing.Point(3, 88)
		Me.lnkDefineRelationships.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.lnkDefineRelationships.Name = "lnkDefineRelationships"
		Me.lnkDefineRelationships.Size = New System.Drawing.Size(104, 13)
		Me.lnkDefineRelationships.TabIndex = 5
		Me.lnkDefineRelationships.TabStop = True
		Me.lnkDefineRelationships.Text = "Define Relationships"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(161, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(215, Byte), Integer))
		Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.Location = New System.Drawing.Point(0, 0)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(135, 17)
		Me.Label5.TabIndex = 3
		Me.Label5.Text = "Table Tasks"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Panel2
		'
		Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
		Me.Panel2.Controls.Add(Me.FlowLayoutPanel3)
		Me.Panel2.Controls.Add(Me.Label1)
		Me.Panel2.Location = New System.Drawing.Point(3, 6)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(135, 146)
		Me.Panel2.TabIndex = 0
		'
		'FlowLayoutPanel3
		'
		Me.FlowLayoutPanel3.Controls.Add(Me.lnkAddField)
		Me.FlowLayoutPanel3.Controls.Add(Me.lnkEditField)
		Me.FlowLayoutPanel3.Controls.Add(Me.lnkDeleteField)
		Me.FlowLayoutPanel3.Controls.Add(Me.lnkFieldSecurity)
		Me.FlowLayoutPanel3.Controls.Add(Me.lnkExitFieldScript)
		Me.FlowLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
		Me.FlowLayoutPanel3.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
		Me.FlowLayoutPanel3.Location = New System.Drawing.Point(0, 17)
		Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
		Me.FlowLayoutPanel3.Size = New System.Drawing.Size(135, 129)
		Me.FlowLayoutPanel3.TabIndex = 6
		'
		'lnkAddField
		'
		Me.lnkAddField.AutoSize = True
		Me.lnkAddField.Enabled = False
		Me.lnkAddField.Location = New System.Drawing.Point(3, 4)
		Me.lnkAddField.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.lnkAddField.Name = "lnkAddField"
		Me.lnkAddField.Size = New System.Drawing.Size(51, 13)
		Me.lnkAddField.TabIndex = 0
		Me.lnkAddField.TabStop = True
		Me.lnkAddField.Text = "Add Field"
		'
		'lnkEditField
		'
		Me.lnkEditField.AutoSize = True
		Me.lnkEditField.Enabled = False
		Me.lnkEditField.Location = New System.Drawing.Point(3, 25)
		Me.lnkEditField.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.lnkEditField.Name = "lnkEditField"
		Me.lnkEditField.Size = New System.Drawing.Size(50, 13)
		Me.lnkEditField.TabIndex = 4
		Me.lnkEditField.TabStop = True
		Me.lnkEditField.Text = "Edit Field"
		'
		'lnkDeleteField
		'
		Me.lnkDeleteField.AutoSize = True
		Me.lnkDeleteField.Enabled = False
		Me.lnkDeleteField.Location = New System.Drawing.Point(3, 46)
		Me.lnkDeleteField.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.lnkDeleteField.Name = "lnkDeleteField"
		Me.lnkDeleteField.Size = New System.Drawing.Size(63, 13)
		Me.lnkDeleteField.TabIndex = 1
		Me.lnkDeleteField.TabStop = True
		Me.lnkDeleteField.Text = "Delete Field"
		'
		'lnkFieldSecurity
		'
		Me.lnkFieldSecurity.AutoSize = True
		Me.lnkFieldSecurity.Enabled = False
		Me.lnkFieldSecurity.Location = New System.Drawing.Point(3, 67)
		Me.lnkFieldSecurity.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.lnkFieldSecurity.Name = "lnkFieldSecurity"
		Me.lnkFieldSecurity.Size = New System.Drawing.Size(70, 13)
		Me.lnkFieldSecurity.TabIndex = 2
		Me.lnkFieldSecurity.TabStop = True
		Me.lnkFieldSecurity.Text = "Field Security"
		'
		'lnkExitFieldScript
		'
		Me.lnkExitFieldScript.AutoSize = True
		Me.lnkExitFieldScript.Enabled = False
		Me.lnkExitFieldScript.Location = New System.Drawing.Point(3, 88)
		Me.lnkExitFieldScript.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.lnkExitFieldScript.Name = "lnkExitFieldScript"
		Me.lnkExitFieldScript.Size = New System.Drawing.Size(88, 13)
		Me.lnkExitFieldScript.TabIndex = 5
		Me.lnkExitFieldScript.TabStop = True
		Me.lnkExitFieldScript.Text = "OnChange Script"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(161, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(215, Byte), Integer))
		Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(0, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(135, 17)
		Me.Label1.TabIndex = 3
		Me.Label1.Text = "Field Tasks"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'cboTable
		'
		Me.cboTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTable.FormattingEnabled = True
		Me.cboTable.Location = New System.Drawing.Point(167, 120)
		Me.cboTable.Name = "cboTable"
		Me.cboTable.Size = New System.Drawing.Size(255, 21)
		Me.cboTable.Sorted = True
		Me.cboTable.TabIndex = 0
		'
		'grdFields
		'
		Appearance1.BackColor = System.Drawing.Color.White
		Me.grdFields.DisplayLayout.Appearance = Appearance1
		Me.grdFields.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.grdFields.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
		Me.grdFields.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
		Me.grdFields.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
		Me.grdFields.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
		Me.grdFields.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.grdFields.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Me.grdFields.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed
		Me.grdFields.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
		Me.grdFields.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.grdFields.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.grdFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grdFields.Location = New System.Drawing.Point(167, 147)
		Me.grdFields.Name = "grdFields"
		Me.grdFields.Size = New System.Drawing.Size(593, 276)
		Me.grdFields.SyncWithCurrencyManager = False
		Me.grdFields.TabIndex = 1
		Me.grdFields.Text = "UltraGrid1"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.Label2.Location = New System.Drawing.Point(163, 51)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(227, 20)
		Me.Label2.TabIndex = 6
		Me.Label2.Text = "Create, edit or delete fields"
		'
		'lblInfo
		'
		Me.lblInfo.AutoSize = True
		Me.lblInfo.Location = New System.Drawing.Point(164, 71)
		Me.lblInfo.Name = "lblInfo"
		Me.lblInfo.Size = New System.Drawing.Size(304, 13)
		Me.lblInfo.TabIndex = 7
		Me.lblInfo.Text = "Create a new field or double click on a field from the list to edit. "
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(164, 104)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(75, 13)
		Me.Label4.TabIndex = 8
		Me.Label4.Text = "View fields for:"
		'
		'lnkDesignScreens
		'
		Me.lnkDesignScreens.AutoSize = True
		Me.lnkDesignScreens.Location = New System.Drawing.Point(428, 123)
		Me.lnkDesignScreens.Name = "lnkDesignScreens"
		Me.lnkDesignScreens.Size = New System.Drawing.Size(82, 13)
		Me.lnkDesignScreens.TabIndex = 10
		Me.lnkDesignScreens.TabStop = True
		Me.lnkDesignScreens.Text = "Design Screens"
		'
		'DefineFields
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(764, 454)
		Me.ControlBox = False
		Me.Controls.Add(Me.lnkDesignScreens)
		Me.Controls.Add(Me.cboTable)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.lblInfo)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.grdFields)
		Me.Controls.Add(Me.Panel1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "DefineFields"
		Me.ShowCancelButton = True
		Me.ShowOKButton = True
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "TeldaFen - Define Fields"
		Me.Title = "TeldaFen - Define Fields"
		Me.Controls.SetChildIndex(Me.pnlFooter, 0)
		Me.Controls.SetChildIndex(Me.Panel1, 0)
		Me.Controls.SetChildIndex(Me.grdFields, 0)
		Me.Controls.SetChildIndex(Me.Label2, 0)
		Me.Controls.SetChildIndex(Me.lblInfo, 0)
		Me.Controls.SetChildIndex(Me.Label4, 0)
		Me.Controls.SetChildIndex(Me.cboTable, 0)
		Me.Controls.SetChildIndex(Me.lnkDesignScreens, 0)
		Me.Panel1.ResumeLayout(False)
		Me.Panel4.ResumeLayout(False)
		Me.Panel4.PerformLayout()
		Me.Panel3.ResumeLayout(False)
		Me.FlowLayoutPanel2.ResumeLayout(False)
		Me.FlowLayoutPanel2.PerformLayout()
		Me.Panel2.ResumeLayout(False)
		Me.FlowLayoutPanel3.ResumeLayout(False)
		Me.FlowLayoutPanel3.PerformLayout()
		CType(Me.grdFields, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents cboTable As System.Windows.Forms.ComboBox
	Friend WithEvents grdFields As Infragistics.Win.UltraWinGrid.UltraGrid
	Friend WithEvents lnkFieldSecurity As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDeleteField As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkAddField As System.Windows.Forms.LinkLabel
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents lblInfo As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents lnkAddTable As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDeleteTable As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkEditTable As System.Windows.Forms.LinkLabel
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents lnkEditField As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDesignScreens As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDefineRelationships As System.Windows.Forms.LinkLabel
	Friend WithEvents Panel4 As System.Windows.Forms.Panel
	Friend WithEvents lnkExportSchema As System.Windows.Forms.LinkLabel
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents lnkImportSchema As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkExitFieldScript As System.Windows.Forms.LinkLabel
	Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents lnkTabsViews As System.Windows.Forms.LinkLabel
	Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents lnkLockTable As System.Windows.Forms.LinkLabel
End Class
