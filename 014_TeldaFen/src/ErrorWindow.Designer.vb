<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorWindow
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
        Me.txtErrorMessage = New System.Windows.Forms.TextBox()
        Me.txtDetails = New System.Windows.Forms.TextBox()
        Me.lblDateTime = New System.Windows.Forms.Label()
        Me.btnDetails = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSendEmail = New System.Windows.Forms.Button()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFooter
        '
        Me.pnlFooter.Controls.Add(Me.btnSendEmail)
        Me.pnlFooter.Controls.Add(Me.btnDetails)
        Me.pnlFooter.Location = New System.Drawing.Point(0, 139)
        Me.pnlFooter.Size = New System.Drawing.Size(498, 25)
        Me.pnlFooter.Controls.SetChildIndex(Me.btnDetails, 0)
        Me.pnlFooter.Controls.SetChildIndex(Me.btnSendEmail, 0)
        '
        'txtErrorMessage
        '
        Me.txtErrorMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtErrorMessage.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtErrorMessage.Location = New System.Drawing.Point(0, 75)
        Me.txtErrorMessage.Margin = New System.Windows.Forms.Padding(3, 12, 3, 3)
        Me.txtErrorMessage.Multiline = True
        Me.txtErrorMessage.Name = "txtErrorMessage"
        Me.txtErrorMessage.ReadOnly = True
        Me.txtErrorMessage.Size = New System.Drawing.Size(498, 63)
        Me.txtErrorMessage.TabIndex = 3
        '
        'txtDetails
        '
        Me.txtDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDetails.Location = New System.Drawing.Point(0, 138)
        Me.txtDetails.Multiline = True
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ReadOnly = True
        Me.txtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDetails.Size = New System.Drawing.Size(498, 1)
        Me.txtDetails.TabIndex = 4
        '
        'lblDateTime
        '
        Me.lblDateTime.AutoSize = True
        Me.lblDateTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDateTime.Location = New System.Drawing.Point(0, 62)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(59, 13)
        Me.lblDateTime.TabIndex = 5
        Me.lblDateTime.Text = "[DateTime]"
        '
        'btnDetails
        '
        Me.btnDetails.Location = New System.Drawing.Point(4, 0)
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.Size = New System.Drawing.Size(75, 23)
        Me.btnDetails.TabIndex = 6
        Me.btnDetails.Text = "&Details"
        Me.btnDetails.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(498, 26)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "There was an unexpected problem.  Please take note of the message below for info" & _
            "rmation on why this message is being displayed.  Contact your Act! Administrator " & _
            "for assistance."
        '
        'btnSendEmail
        '
        Me.btnSendEmail.Location = New System.Drawing.Point(85, 0)
        Me.btnSendEmail.Name = "btnSendEmail"
        Me.btnSendEmail.Size = New System.Drawing.Size(75, 23)
        Me.btnSendEmail.TabIndex = 7
        Me.btnSendEmail.Text = "&Send"
        Me.btnSendEmail.UseVisualStyleBackColor = True
        '
        'ErrorWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(498, 164)
        Me.Controls.Add(Me.txtDetails)
        Me.Controls.Add(Me.txtErrorMessage)
        Me.Controls.Add(Me.lblDateTime)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ErrorWindow"
        Me.ShowCancelButton = True
        Me.ShowOKButton = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Problem"
        Me.Title = "Problem"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.lblDateTime, 0)
        Me.Controls.SetChildIndex(Me.txtErrorMessage, 0)
        Me.Controls.SetChildIndex(Me.pnlFooter, 0)
        Me.Controls.SetChildIndex(Me.txtDetails, 0)
        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtErrorMessage As System.Windows.Forms.TextBox
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents btnDetails As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSendEmail As System.Windows.Forms.Button
End Class
