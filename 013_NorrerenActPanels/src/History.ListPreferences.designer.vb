Partial Class HistoryListPreferences
    Inherits BaseComponentProperties

    Friend WithEvents cblHistoryTypes As Norreren.CheckBoxList
    Friend WithEvents dfFrom As Norreren.DateField
    Friend WithEvents dfTo As Norreren.DateField
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDateField As System.Windows.Forms.ComboBox
    Friend WithEvents txtRegardings As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cblHistoryTypes = New Norreren.CheckBoxList
        Me.dfFrom = New Norreren.DateField
        Me.dfTo = New Norreren.DateField
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboDateField = New System.Windows.Forms.ComboBox
        Me.txtRegardings = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(0, 277)
        Me.Panel2.Size = New System.Drawing.Size(458, 32)
        '
        'btnOk
        '
        Me.btnOK.Location = New System.Drawing.Point(296, 8)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(376, 8)
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.txtRegardings)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.cboDateField)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Controls.Add(Me.dfTo)
        Me.pnlMain.Controls.Add(Me.dfFrom)
        Me.pnlMain.Controls.Add(Me.cblHistoryTypes)
        Me.pnlMain.Size = New System.Drawing.Size(458, 221)
        '
        'GroupBox1
        '
        Me.GroupBox1.Size = New System.Drawing.Size(400, 1)
        '
        'cblHistoryTypes
        '
        Me.cblHistoryTypes.CheckOnClick = True
        Me.cblHistoryTypes.Location = New System.Drawing.Point(240, 8)
        Me.cblHistoryTypes.Name = "cblHistoryTypes"
        Me.cblHistoryTypes.ShowBottomButtons = True
        Me.cblHistoryTypes.ShowTitle = True
        Me.cblHistoryTypes.Size = New System.Drawing.Size(208, 208)
        Me.cblHistoryTypes.Sort = True
        Me.cblHistoryTypes.TabIndex = 29
        Me.cblHistoryTypes.Title = "History Types"
        Me.cblHistoryTypes.TitleBorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cblHistoryTypes.TitleTextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dfFrom
        '
        Me.dfFrom.Location = New System.Drawing.Point(9, 51)
        Me.dfFrom.Name = "dfFrom"
        Me.dfFrom.Size = New System.Drawing.Size(216, 24)
        Me.dfFrom.TabIndex = 31
        Me.dfFrom.Title = "From"
        '
        'dfTo
        '
        Me.dfTo.Location = New System.Drawing.Point(9, 75)
        Me.dfTo.Name = "dfTo"
        Me.dfTo.Size = New System.Drawing.Size(216, 24)
        Me.dfTo.TabIndex = 32
        Me.dfTo.Title = "To"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 13)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "Date Field To Filter On"
        '
        'cboDateField
        '
        Me.cboDateField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateField.FormattingEnabled = True
        Me.cboDateField.Location = New System.Drawing.Point(12, 24)
        Me.cboDateField.Name = "cboDateField"
        Me.cboDateField.Size = New System.Drawing.Size(213, 21)
        Me.cboDateField.TabIndex = 55
        '
        'txtRegardings
        '
        Me.txtRegardings.Location = New System.Drawing.Point(6, 196)
        Me.txtRegardings.Name = "txtRegardings"
        Me.txtRegardings.Size = New System.Drawing.Size(232, 20)
        Me.txtRegardings.TabIndex = 70
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 141)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(232, 55)
        Me.Label2.TabIndex = 69
        Me.Label2.Text = "Regarding Filter: Show only the histories where the regarding field is equal to " & _
            "the items below.  Separate each item with a semi-colon.  Click here for more det" & _
            "ails"
        '
        'HistoryListPreferences
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(458, 309)
        Me.Name = "HistoryListPreferences"
        Me.Text = "History Preferences"
        Me.Title = "History Preferences"
        Me.TopMost = True
        Me.Panel2.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
