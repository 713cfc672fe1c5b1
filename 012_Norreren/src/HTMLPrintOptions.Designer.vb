<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HTMLPrintOptions
    Inherits Norreren.BaseDialog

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
        Me.pnlBackColor = New System.Windows.Forms.Panel()
        Me.pnlTextColor = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.cboStyles = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.WebBrowser = New System.Windows.Forms.WebBrowser()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(0, 455)
        Me.Panel2.Size = New System.Drawing.Size(742, 32)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(584, 6)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(664, 6)
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.cboStyles)
        Me.pnlMain.Controls.Add(Me.Label4)
        Me.pnlMain.Controls.Add(Me.WebBrowser)
        Me.pnlMain.Controls.Add(Me.btnFont)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Controls.Add(Me.pnlTextColor)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.pnlBackColor)
        Me.pnlMain.Controls.Add(Me.Label3)
        Me.pnlMain.Size = New System.Drawing.Size(742, 399)
        '
        'pnlBackColor
        '
        Me.pnlBackColor.Location = New System.Drawing.Point(39, 77)
        Me.pnlBackColor.Margin = New System.Windows.Forms.Padding(35, 5, 10, 5)
        Me.pnlBackColor.Name = "pnlBackColor"
        Me.pnlBackColor.Size = New System.Drawing.Size(30, 30)
        Me.pnlBackColor.TabIndex = 1
        '
        'pnlTextColor
        '
        Me.pnlTextColor.Location = New System.Drawing.Point(134, 78)
        Me.pnlTextColor.Margin = New System.Windows.Forms.Padding(35, 5, 10, 5)
        Me.pnlTextColor.Name = "pnlTextColor"
        Me.pnlTextColor.Size = New System.Drawing.Size(30, 30)
        Me.pnlTextColor.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Background Color"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(119, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Text Color"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ColorDialog1
        '
        '
        'cboStyles
        '
        Me.cboStyles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStyles.FormattingEnabled = True
        Me.cboStyles.Location = New System.Drawing.Point(12, 33)
        Me.cboStyles.Name = "cboStyles"
        Me.cboStyles.Size = New System.Drawing.Size(287, 21)
        Me.cboStyles.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(219, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Text Font"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(222, 77)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(77, 31)
        Me.btnFont.TabIndex = 8
        Me.btnFont.Text = "Font"
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'WebBrowser
        '
        Me.WebBrowser.Location = New System.Drawing.Point(9, 115)
        Me.WebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.Size = New System.Drawing.Size(726, 275)
        Me.WebBrowser.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Style"
        '
        'HTMLPrintOptions
        '
        Me.ClientSize = New System.Drawing.Size(742, 487)
        Me.Name = "HTMLPrintOptions"
        Me.Text = "HTML Print Options"
        Me.Title = "HTML Print Options"
        Me.Panel2.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnlTextColor As System.Windows.Forms.Panel
    Friend WithEvents pnlBackColor As System.Windows.Forms.Panel
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents cboStyles As System.Windows.Forms.ComboBox
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents WebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents Label4 As Label
End Class
