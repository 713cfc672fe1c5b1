<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Snippets
    Inherits TeldaFen.BaseDialog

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
        Me.components = New System.ComponentModel.Container()
        Me.lstSnippets = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tblControls = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cboFieldChanged = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optOnFieldChange = New System.Windows.Forms.RadioButton()
        Me.optOnBeforeClose = New System.Windows.Forms.RadioButton()
        Me.optOnLoad = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFooter
        '
        Me.pnlFooter.Location = New System.Drawing.Point(0, 465)
        Me.pnlFooter.Size = New System.Drawing.Size(672, 25)
        '
        'lstSnippets
        '
        Me.lstSnippets.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstSnippets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSnippets.FullRowSelect = True
        Me.lstSnippets.HideSelection = False
        Me.lstSnippets.Location = New System.Drawing.Point(0, 0)
        Me.lstSnippets.MultiSelect = False
        Me.lstSnippets.Name = "lstSnippets"
        Me.lstSnippets.Size = New System.Drawing.Size(672, 186)
        Me.lstSnippets.TabIndex = 3
        Me.lstSnippets.UseCompatibleStateImageBehavior = False
        Me.lstSnippets.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 145
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Description"
        Me.ColumnHeader2.Width = 475
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 36)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstSnippets)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tblControls)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(672, 429)
        Me.SplitContainer1.SplitterDistance = 186
        Me.SplitContainer1.TabIndex = 4
        '
        'tblControls
        '
        Me.tblControls.AutoScroll = True
        Me.tblControls.ColumnCount = 3
        Me.tblControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblControls.Location = New System.Drawing.Point(0, 0)
        Me.tblControls.Name = "tblControls"
        Me.tblControls.RowCount = 1
        Me.tblControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblControls.Size = New System.Drawing.Size(672, 147)
        Me.tblControls.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cboFieldChanged)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.optOnFieldChange)
        Me.Panel1.Controls.Add(Me.optOnBeforeClose)
        Me.Panel1.Controls.Add(Me.optOnLoad)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 147)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(672, 92)
        Me.Panel1.TabIndex = 1
        '
        'cboFieldChanged
        '
        Me.cboFieldChanged.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldChanged.FormattingEnabled = True
        Me.cboFieldChanged.Location = New System.Drawing.Point(499, 66)
        Me.cboFieldChanged.Name = "cboFieldChanged"
        Me.cboFieldChanged.Size = New System.Drawing.Size(169, 21)
        Me.cboFieldChanged.Sorted = True
        Me.cboFieldChanged.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.cboFieldChanged, "Choose the field that should change in order for this code to run.")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(326, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "When do you want this to run?"
        '
        'optOnFieldChange
        '
        Me.optOnFieldChange.AutoSize = True
        Me.optOnFieldChange.Checked = True
        Me.optOnFieldChange.Location = New System.Drawing.Point(501, 49)
        Me.optOnFieldChange.Name = "optOnFieldChange"
        Me.optOnFieldChange.Size = New System.Drawing.Size(129, 17)
        Me.optOnFieldChange.TabIndex = 2
        Me.optOnFieldChange.TabStop = True
        Me.optOnFieldChange.Text = "When a field changes"
        Me.ToolTip1.SetToolTip(Me.optOnFieldChange, "The code is run every time a field is changed.")
        Me.optOnFieldChange.UseVisualStyleBackColor = True
        '
        'optOnBeforeClose
        '
        Me.optOnBeforeClose.AutoSize = True
        Me.optOnBeforeClose.Location = New System.Drawing.Point(501, 26)
        Me.optOnBeforeClose.Name = "optOnBeforeClose"
        Me.optOnBeforeClose.Size = New System.Drawing.Size(146, 17)
        Me.optOnBeforeClose.TabIndex = 1
        Me.optOnBeforeClose.TabStop = True
        Me.optOnBeforeClose.Text = "Before the window closes"
        Me.ToolTip1.SetToolTip(Me.optOnBeforeClose, "The code is run immediately after you click on the OK or Cancel button.")
        Me.optOnBeforeClose.UseVisualStyleBackColor = True
        '
        'optOnLoad
        '
        Me.optOnLoad.AutoSize = True
        Me.optOnLoad.Location = New System.Drawing.Point(501, 3)
        Me.optOnLoad.Name = "optOnLoad"
        Me.optOnLoad.Size = New System.Drawing.Size(167, 17)
        Me.optOnLoad.TabIndex = 0
        Me.optOnLoad.Text = "When the windows first opens"
        Me.ToolTip1.SetToolTip(Me.optOnLoad, "The code will run every time that you open a record.  It is run just before the w" &
        "indow is displayed on the screen.")
        Me.optOnLoad.UseVisualStyleBackColor = True
        '
        'Snippets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(672, 490)
        Me.Controls.Add(Me.SplitContainer1)
        Me.MinimizeBox = False
        Me.Name = "Snippets"
        Me.ShowCancelButton = True
        Me.ShowOKButton = True
        Me.Text = "Snippets"
        Me.Title = "Snippets"
        Me.Controls.SetChildIndex(Me.pnlFooter, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstSnippets As System.Windows.Forms.ListView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tblControls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optOnFieldChange As System.Windows.Forms.RadioButton
    Friend WithEvents optOnBeforeClose As System.Windows.Forms.RadioButton
    Friend WithEvents optOnLoad As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cboFieldChanged As System.Windows.Forms.ComboBox
End Class
