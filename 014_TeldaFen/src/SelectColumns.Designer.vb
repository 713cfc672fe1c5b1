<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectColumns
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
        Me.btnMoveRight = New System.Windows.Forms.Button
        Me.btnMoveLeft = New System.Windows.Forms.Button
        Me.btnMoveUp = New System.Windows.Forms.Button
        Me.btnMoveDown = New System.Windows.Forms.Button
        Me.lstFields = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.lstSelectedFields = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.lstColumns = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        CType(Me.lstColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFooter
        '
        Me.pnlFooter.Location = New System.Drawing.Point(0, 466)
        Me.pnlFooter.Size = New System.Drawing.Size(613, 25)
        '
        'btnMoveRight
        '
        Me.btnMoveRight.Image = My.Resources.Resources.ArrowRight
        Me.btnMoveRight.Location = New System.Drawing.Point(285, 206)
        Me.btnMoveRight.Name = "btnMoveRight"
        Me.btnMoveRight.Size = New System.Drawing.Size(32, 31)
        Me.btnMoveRight.TabIndex = 4
        Me.btnMoveRight.UseVisualStyleBackColor = True
        '
        'btnMoveLeft
        '
        Me.btnMoveLeft.Image = My.Resources.Resources.ArrowLeft
        Me.btnMoveLeft.Location = New System.Drawing.Point(285, 239)
        Me.btnMoveLeft.Name = "btnMoveLeft"
        Me.btnMoveLeft.Size = New System.Drawing.Size(32, 31)
        Me.btnMoveLeft.TabIndex = 5
        Me.btnMoveLeft.UseVisualStyleBackColor = True
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Image = My.Resources.Resources.ArrowUp
        Me.btnMoveUp.Location = New System.Drawing.Point(577, 206)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(32, 31)
        Me.btnMoveUp.TabIndex = 6
        Me.btnMoveUp.UseVisualStyleBackColor = True
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Image = My.Resources.Resources.ArrowDown
        Me.btnMoveDown.Location = New System.Drawing.Point(577, 238)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(32, 32)
        Me.btnMoveDown.TabIndex = 7
        Me.btnMoveDown.UseVisualStyleBackColor = True
        '
        'lstFields
        '
        Me.lstFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstFields.HideSelection = False
        Me.lstFields.Location = New System.Drawing.Point(247, 419)
        Me.lstFields.Name = "lstFields"
        Me.lstFields.Size = New System.Drawing.Size(176, 200)
        Me.lstFields.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstFields.TabIndex = 8
        Me.lstFields.UseCompatibleStateImageBehavior = False
        Me.lstFields.View = System.Windows.Forms.View.Details
        Me.lstFields.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Column"
        Me.ColumnHeader1.Width = 172
        '
        'lstSelectedFields
        '
        Me.lstSelectedFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lstSelectedFields.HideSelection = False
        Me.lstSelectedFields.Location = New System.Drawing.Point(323, 42)
        Me.lstSelectedFields.Name = "lstSelectedFields"
        Me.lstSelectedFields.Size = New System.Drawing.Size(255, 418)
        Me.lstSelectedFields.TabIndex = 9
        Me.lstSelectedFields.UseCompatibleStateImageBehavior = False
        Me.lstSelectedFields.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Column"
        Me.ColumnHeader2.Width = 222
        '
        'lstColumns
        '
        Me.lstColumns.ItemSettings.Style = Infragistics.Win.UltraWinExplorerBar.ItemStyle.StateButton
        Me.lstColumns.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.[False]
        Me.lstColumns.Location = New System.Drawing.Point(5, 42)
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.Size = New System.Drawing.Size(274, 418)
        Me.lstColumns.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.VisualStudio2005Toolbox
        Me.lstColumns.TabIndex = 10
        Me.lstColumns.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2007
        '
        'SelectColumns
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(613, 491)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstColumns)
        Me.Controls.Add(Me.lstSelectedFields)
        Me.Controls.Add(Me.lstFields)
        Me.Controls.Add(Me.btnMoveDown)
        Me.Controls.Add(Me.btnMoveUp)
        Me.Controls.Add(Me.btnMoveLeft)
        Me.Controls.Add(Me.btnMoveRight)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectColumns"
        Me.ShowCancelButton = True
        Me.ShowOKButton = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Columns"
        Me.Title = "Select Columns"
        Me.Controls.SetChildIndex(Me.pnlFooter, 0)
        Me.Controls.SetChildIndex(Me.btnMoveRight, 0)
        Me.Controls.SetChildIndex(Me.btnMoveLeft, 0)
        Me.Controls.SetChildIndex(Me.btnMoveUp, 0)
        Me.Controls.SetChildIndex(Me.btnMoveDown, 0)
        Me.Controls.SetChildIndex(Me.lstFields, 0)
        Me.Controls.SetChildIndex(Me.lstSelectedFields, 0)
        Me.Controls.SetChildIndex(Me.lstColumns, 0)
        CType(Me.lstColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnMoveRight As System.Windows.Forms.Button
    Friend WithEvents btnMoveLeft As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents lstFields As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstSelectedFields As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstColumns As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
End Class
