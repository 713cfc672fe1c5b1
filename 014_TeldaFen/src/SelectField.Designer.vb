<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectField
    Inherits TeldaFen.BaseDialog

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
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.cboFields = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'pnlFooter
        '
        Me.pnlFooter.Location = New System.Drawing.Point(0, 122)
        Me.pnlFooter.Size = New System.Drawing.Size(381, 25)
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(12, 39)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(365, 46)
        Me.lblDescription.TabIndex = 4
        Me.lblDescription.Text = "Instructions"
        '
        'cboFields
        '
        Me.cboFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFields.FormattingEnabled = True
        Me.cboFields.Location = New System.Drawing.Point(15, 88)
        Me.cboFields.Name = "cboFields"
        Me.cboFields.Size = New System.Drawing.Size(347, 21)
        Me.cboFields.Sorted = True
        Me.cboFields.TabIndex = 5
        '
        'SelectField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(381, 147)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.cboFields)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectField"
        Me.ShowCancelButton = True
        Me.ShowOKButton = True
        Me.Text = "Select Field"
        Me.Title = "Select Field"
        Me.Controls.SetChildIndex(Me.cboFields, 0)
        Me.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.Controls.SetChildIndex(Me.pnlFooter, 0)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents cboFields As System.Windows.Forms.ComboBox
End Class
