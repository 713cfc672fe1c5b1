<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportDataFromACT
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportDataFromACT))
    Me.pnlFields = New System.Windows.Forms.TableLayoutPanel
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.Label1 = New System.Windows.Forms.Label
    Me.progress = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Me.Panel2 = New System.Windows.Forms.Panel
    Me.Label2 = New System.Windows.Forms.Label
    Me.cboTable = New System.Windows.Forms.ComboBox
    Me.Panel1.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.SuspendLayout()
    '
    'pnlFooter
    '
    Me.pnlFooter.Location = New System.Drawing.Point(0, 470)
    Me.pnlFooter.Size = New System.Drawing.Size(613, 25)
    '
    'pnlFields
    '
    Me.pnlFields.AutoScroll = True
    Me.pnlFields.ColumnCount = 1
    Me.pnlFields.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.pnlFields.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlFields.Location = New System.Drawing.Point(0, 121)
    Me.pnlFields.Name = "pnlFields"
    Me.pnlFields.RowCount = 1
    Me.pnlFields.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.pnlFields.Size = New System.Drawing.Size(613, 326)
    Me.pnlFields.TabIndex = 3
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.Label1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel1.Location = New System.Drawing.Point(0, 36)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(613, 60)
    Me.Panel1.TabIndex = 4
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(3, 3)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(606, 56)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = resources.GetString("Label1.Text")
    '
    'progress
    '
    Me.progress.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.progress.Location = New System.Drawing.Point(0, 447)
    Me.progress.Name = "progress"
    Me.progress.Size = New System.Drawing.Size(613, 23)
    Me.progress.TabIndex = 5
    Me.progress.Text = "[Formatted]"
    '
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.cboTable)
    Me.Panel2.Controls.Add(Me.Label2)
    Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel2.Location = New System.Drawing.Point(0, 96)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(613, 25)
    Me.Panel2.TabIndex = 6
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(3, 3)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(34, 13)
    Me.Label2.TabIndex = 0
    Me.Label2.Text = "Table"
    '
    'cboTable
    '
    Me.cboTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboTable.FormattingEnabled = True
    Me.cboTable.Location = New System.Drawing.Point(43, 0)
    Me.cboTable.Name = "cboTable"
    Me.cboTable.Size = New System.Drawing.Size(184, 21)
    Me.cboTable.TabIndex = 1
    '
    'ImportDataFromACT
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.ClientSize = New System.Drawing.Size(613, 495)
    Me.Controls.Add(Me.pnlFields)
    Me.Controls.Add(Me.Panel2)
    Me.Controls.Add(Me.progress)
    Me.Controls.Add(Me.Panel1)
    Me.Name = "ImportDataFromACT"
    Me.ShowCancelButton = True
    Me.ShowOKButton = True
    Me.Text = "Import Data From Act!"
    Me.Title = "Import Data From Act!"
    Me.Controls.SetChildIndex(Me.Panel1, 0)
    Me.Controls.SetChildIndex(Me.pnlFooter, 0)
    Me.Controls.SetChildIndex(Me.progress, 0)
    Me.Controls.SetChildIndex(Me.Panel2, 0)
    Me.Controls.SetChildIndex(Me.pnlFields, 0)
    Me.Panel1.ResumeLayout(False)
    Me.Panel2.ResumeLayout(False)
    Me.Panel2.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents pnlFields As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents progress As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents cboTable As System.Windows.Forms.ComboBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
