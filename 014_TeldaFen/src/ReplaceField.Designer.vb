<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReplaceField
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
        Me.components = New System.ComponentModel.Container
        Me.cboReplaceAppend = New System.Windows.Forms.ComboBox
        Me.cboField = New System.Windows.Forms.ComboBox
        Me.cboValue = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'pnlFooter
        '
        Me.pnlFooter.Location = New System.Drawing.Point(0, 121)
        Me.pnlFooter.Size = New System.Drawing.Size(538, 25)
        '
        'cboReplaceAppend
        '
        Me.cboReplaceAppend.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReplaceAppend.FormattingEnabled = True
        Me.cboReplaceAppend.Location = New System.Drawing.Point(15, 67)
        Me.cboReplaceAppend.Name = "cboReplaceAppend"
        Me.cboReplaceAppend.Size = New System.Drawing.Size(121, 21)
        Me.cboReplaceAppend.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cboReplaceAppend, "Replace will replace the contents of the field with your value.  Append will add " & _
                "your new value to the end of the field.")
        '
        'cboField
        '
        Me.cboField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField.FormattingEnabled = True
        Me.cboField.Location = New System.Drawing.Point(174, 67)
        Me.cboField.Name = "cboField"
        Me.cboField.Size = New System.Drawing.Size(156, 21)
        Me.cboField.Sorted = True
        Me.cboField.TabIndex = 4
        '
        'cboValue
        '
        Me.cboValue.FormattingEnabled = True
        Me.cboValue.Location = New System.Drawing.Point(361, 67)
        Me.cboValue.Name = "cboValue"
        Me.cboValue.Size = New System.Drawing.Size(156, 21)
        Me.cboValue.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Replace/Append"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(171, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Field"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(358, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Value"
        '
        'ReplaceField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(538, 146)
        Me.Controls.Add(Me.cboValue)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboField)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboReplaceAppend)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReplaceField"
        Me.ShowCancelButton = True
        Me.ShowOKButton = True
        Me.Text = "Replace Field"
        Me.Title = "Replace Field"
        Me.Controls.SetChildIndex(Me.cboReplaceAppend, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.cboField, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cboValue, 0)
        Me.Controls.SetChildIndex(Me.pnlFooter, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboReplaceAppend As System.Windows.Forms.ComboBox
    Friend WithEvents cboField As System.Windows.Forms.ComboBox
    Friend WithEvents cboValue As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
