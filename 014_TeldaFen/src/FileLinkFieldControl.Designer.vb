<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileLinkFieldControl
    Inherits BaseFieldControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.btnExtra = New System.Windows.Forms.Button()
        Me.txtText = New TeldaFen.NuPicklistControl()
        Me.lblLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnExtra
        '
        Me.btnExtra.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExtra.Location = New System.Drawing.Point(95, 0)
        Me.btnExtra.Margin = New System.Windows.Forms.Padding(0, 2, 3, 3)
        Me.btnExtra.Name = "btnExtra"
        Me.btnExtra.Size = New System.Drawing.Size(25, 27)
        Me.btnExtra.TabIndex = 104
        Me.btnExtra.Text = "..."
        Me.btnExtra.UseVisualStyleBackColor = True
        '
        'txtText
        '
        Me.txtText.AutoSize = True
        Me.txtText.BackColor = System.Drawing.SystemColors.Window
        Me.txtText.CustomEntityList = Nothing
        Me.txtText.DisplayHyperlink = True
        Me.txtText.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtText.DownArrowDoesDropDown = True
        Me.txtText.ForceWriteable = False
        Me.txtText.HookupCurrencyManagerEvents = True
        Me.txtText.InputKeys = Nothing
        Me.txtText.Location = New System.Drawing.Point(50, 0)
        Me.txtText.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(45, 27)
        Me.txtText.TabIndex = 103
        Me.txtText.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'lblLabel
        '
        Me.lblLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLabel.Location = New System.Drawing.Point(0, 0)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.Size = New System.Drawing.Size(50, 27)
        Me.lblLabel.TabIndex = 102
        Me.lblLabel.Text = "Label1"
        Me.lblLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FileLinkFieldControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.btnExtra)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.lblLabel)
        Me.Name = "FileLinkFieldControl"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnExtra As System.Windows.Forms.Button
    Friend WithEvents txtText As TeldaFen.NuPicklistControl
    Friend WithEvents lblLabel As System.Windows.Forms.Label

End Class
