<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductsListPreferences
    Inherits Norreren.BaseComponentProperties

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDateField As System.Windows.Forms.ComboBox

    'Form overrides dispose to clean up the component list.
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
        Me.cboProcess = New System.Windows.Forms.ComboBox()
        Me.dfTo = New Norreren.DateField()
        Me.dfFrom = New Norreren.DateField()
        Me.lstProducts = New Norreren.CheckBoxList()
        Me.lstStages = New Norreren.CheckBoxList()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkLost = New System.Windows.Forms.CheckBox()
        Me.chkWon = New System.Windows.Forms.CheckBox()
        Me.chkOpen = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboDateField = New System.Windows.Forms.ComboBox()
        Me.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(0, 397)
        Me.Panel2.Size = New System.Drawing.Size(506, 32)
        '
        'btnOk
        '
        Me.btnOK.Location = New System.Drawing.Point(344, 8)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(424, 8)
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.cboDateField)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Controls.Add(Me.GroupBox2)
        Me.pnlMain.Controls.Add(Me.cboProcess)
        Me.pnlMain.Controls.Add(Me.lstStages)
        Me.pnlMain.Controls.Add(Me.lstProducts)
        Me.pnlMain.Controls.Add(Me.dfTo)
        Me.pnlMain.Controls.Add(Me.dfFrom)
        Me.pnlMain.Size = New System.Drawing.Size(506, 341)
        '
        'GroupBox1
        '
        Me.GroupBox1.Size = New System.Drawing.Size(488, 1)
        '
        'cboProcess
        '
        Me.cboProcess.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcess.Location = New System.Drawing.Point(8, 162)
        Me.cboProcess.Name = "cboProcess"
        Me.cboProcess.Size = New System.Drawing.Size(226, 21)
        Me.cboProcess.TabIndex = 34
        '
        'dfTo
        '
        Me.dfTo.Location = New System.Drawing.Point(8, 82)
        Me.dfTo.Name = "dfTo"
        Me.dfTo.Size = New System.Drawing.Size(216, 24)
        Me.dfTo.TabIndex = 42
        Me.dfTo.Title = "To"
        '
        'dfFrom
        '
        Me.dfFrom.Location = New System.Drawing.Point(8, 58)
        Me.dfFrom.Name = "dfFrom"
        Me.dfFrom.Size = New System.Drawing.Size(216, 24)
        Me.dfFrom.TabIndex = 41
        Me.dfFrom.Title = "From"
        '
        'lstProducts
        '
        Me.lstProducts.CheckOnClick = True
        Me.lstProducts.Location = New System.Drawing.Point(256, 8)
        Me.lstProducts.Name = "lstProducts"
        Me.lstProducts.ShowBottomButtons = True
        Me.lstProducts.ShowTitle = True
        Me.lstProducts.Size = New System.Drawing.Size(224, 328)
        Me.lstProducts.Sort = True
        Me.lstProducts.TabIndex = 43
        Me.lstProducts.Title = "Products"
        Me.lstProducts.TitleBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstProducts.TitleTextAlignment = System.Drawing.ContentAlignment.TopLeft
        '
        'lstStages
        '
        Me.lstStages.CheckOnClick = True
        Me.lstStages.Location = New System.Drawing.Point(8, 184)
        Me.lstStages.Name = "lstStages"
        Me.lstStages.ShowBottomButtons = True
        Me.lstStages.ShowTitle = True
        Me.lstStages.Size = New System.Drawing.Size(224, 152)
        Me.lstStages.Sort = False
        Me.lstStages.TabIndex = 44
        Me.lstStages.Title = "Stages"
        Me.lstStages.TitleBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstStages.TitleTextAlignment = System.Drawing.ContentAlignment.TopLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkLost)
        Me.GroupBox2.Controls.Add(Me.chkWon)
        Me.GroupBox2.Controls.Add(Me.chkOpen)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 111)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(222, 49)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Opportunity Status"
        '
        'chkLost
        '
        Me.chkLost.Location = New System.Drawing.Point(144, 16)
        Me.chkLost.Name = "chkLost"
        Me.chkLost.Size = New System.Drawing.Size(72, 24)
        Me.chkLost.TabIndex = 2
        Me.chkLost.Text = "Lost"
        '
        'chkWon
        '
        Me.chkWon.Location = New System.Drawing.Point(77, 16)
        Me.chkWon.Name = "chkWon"
        Me.chkWon.Size = New System.Drawing.Size(60, 24)
        Me.chkWon.TabIndex = 1
        Me.chkWon.Text = "Won"
        '
        'chkOpen
        '
        Me.chkOpen.Checked = True
        Me.chkOpen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOpen.Location = New System.Drawing.Point(8, 16)
        Me.chkOpen.Name = "chkOpen"
        Me.chkOpen.Size = New System.Drawing.Size(72, 24)
        Me.chkOpen.TabIndex = 0
        Me.chkOpen.Text = "Open"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 13)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "Date Field To Filter On"
        '
        'cboDateField
        '
        Me.cboDateField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateField.FormattingEnabled = True
        Me.cboDateField.Location = New System.Drawing.Point(9, 29)
        Me.cboDateField.Name = "cboDateField"
        Me.cboDateField.Size = New System.Drawing.Size(215, 21)
        Me.cboDateField.TabIndex = 55
        '
        'ProductsListPreferences
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(506, 429)
        Me.Name = "ProductsListPreferences"
        Me.Text = "Products Preferences"
        Me.Title = "Products Preferences"
        Me.TopMost = True
        Me.Panel2.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboProcess As System.Windows.Forms.ComboBox
    Friend WithEvents dfTo As Norreren.DateField
    Friend WithEvents dfFrom As Norreren.DateField
    Friend WithEvents lstProducts As Norreren.CheckBoxList
    Friend WithEvents lstStages As Norreren.CheckBoxList
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkLost As System.Windows.Forms.CheckBox
    Friend WithEvents chkWon As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpen As System.Windows.Forms.CheckBox
End Class
