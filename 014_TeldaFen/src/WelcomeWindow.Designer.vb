<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelcomeWindow
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelcomeWindow))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lnkHelp = New System.Windows.Forms.LinkLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkDoNotShow = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lnkDesignCustomTableScreens = New System.Windows.Forms.LinkLabel
        Me.lnkDefineCustomTables = New System.Windows.Forms.LinkLabel
        Me.lnkUpdate = New System.Windows.Forms.LinkLabel
        Me.Label6 = New System.Windows.Forms.Label
        Me.panelTop = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lnkTemplate = New System.Windows.Forms.LinkLabel
        Me.panelBottom = New System.Windows.Forms.Panel
        Me.buttonOK = New System.Windows.Forms.Button
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.panelAdminOnly = New System.Windows.Forms.Panel
        Me.panelTop.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelBottom.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelAdminOnly.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(181, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(560, 34)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'lnkHelp
        '
        Me.lnkHelp.AutoSize = True
        Me.lnkHelp.BackColor = System.Drawing.Color.Transparent
        Me.lnkHelp.Location = New System.Drawing.Point(180, 77)
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Size = New System.Drawing.Size(157, 13)
        Me.lnkHelp.TabIndex = 5
        Me.lnkHelp.TabStop = True
        Me.lnkHelp.Text = "TeldaFen Online Help"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(181, 189)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(0, 30, 0, 0)
        Me.Label3.Size = New System.Drawing.Size(540, 88)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'chkDoNotShow
        '
        Me.chkDoNotShow.AutoSize = True
        Me.chkDoNotShow.BackColor = System.Drawing.Color.Transparent
        Me.chkDoNotShow.Location = New System.Drawing.Point(621, 399)
        Me.chkDoNotShow.Name = "chkDoNotShow"
        Me.chkDoNotShow.Size = New System.Drawing.Size(120, 17)
        Me.chkDoNotShow.TabIndex = 9
        Me.chkDoNotShow.Text = "Do Not Show Again"
        Me.chkDoNotShow.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(181, 313)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(540, 33)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Get started by creating your own tables.  TeldaFen has placed new menu " & _
            "items in under the Tools menu such as: Define Custom Tables, Design Custom Table" & _
            " Screens and more."
        '
        'lnkDesignCustomTableScreens
        '
        Me.lnkDesignCustomTableScreens.AutoSize = True
        Me.lnkDesignCustomTableScreens.Location = New System.Drawing.Point(3, 25)
        Me.lnkDesignCustomTableScreens.Name = "lnkDesignCustomTableScreens"
        Me.lnkDesignCustomTableScreens.Size = New System.Drawing.Size(150, 13)
        Me.lnkDesignCustomTableScreens.TabIndex = 13
        Me.lnkDesignCustomTableScreens.TabStop = True
        Me.lnkDesignCustomTableScreens.Text = "Design Custom Table Screens"
        '
        'lnkDefineCustomTables
        '
        Me.lnkDefineCustomTables.AutoSize = True
        Me.lnkDefineCustomTables.Location = New System.Drawing.Point(3, 3)
        Me.lnkDefineCustomTables.Name = "lnkDefineCustomTables"
        Me.lnkDefineCustomTables.Size = New System.Drawing.Size(111, 13)
        Me.lnkDefineCustomTables.TabIndex = 12
        Me.lnkDefineCustomTables.TabStop = True
        Me.lnkDefineCustomTables.Text = "Define Custom Tables"
        '
        'lnkUpdate
        '
        Me.lnkUpdate.AutoSize = True
        Me.lnkUpdate.BackColor = System.Drawing.Color.Transparent
        Me.lnkUpdate.Location = New System.Drawing.Point(181, 162)
        Me.lnkUpdate.Name = "lnkUpdate"
        Me.lnkUpdate.Size = New System.Drawing.Size(176, 13)
        Me.lnkUpdate.TabIndex = 14
        Me.lnkUpdate.TabStop = True
        Me.lnkUpdate.Text = "Launch TeldaFen Update"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(181, 133)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(560, 34)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'panelTop
        '
        Me.panelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panelTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelTop.Controls.Add(Me.lblTitle)
        Me.panelTop.Controls.Add(Me.PictureBox1)
        Me.panelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTop.Location = New System.Drawing.Point(0, 0)
        Me.panelTop.Name = "panelTop"
        Me.panelTop.Size = New System.Drawing.Size(756, 36)
        Me.panelTop.TabIndex = 15
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.White
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New System.Windows.Forms.Padding(120, 0, 0, 0)
        Me.lblTitle.Size = New System.Drawing.Size(610, 34)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Designer Welcome!"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox1.Image = My.Resources.Resources.TeldaFen_124x34
        Me.PictureBox1.Location = New System.Drawing.Point(610, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.PictureBox1.Size = New System.Drawing.Size(144, 34)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lnkTemplate
        '
        Me.lnkTemplate.AutoSize = True
        Me.lnkTemplate.BackColor = System.Drawing.Color.Transparent
        Me.lnkTemplate.Location = New System.Drawing.Point(181, 264)
        Me.lnkTemplate.Name = "lnkTemplate"
        Me.lnkTemplate.Size = New System.Drawing.Size(89, 13)
        Me.lnkTemplate.TabIndex = 17
        Me.lnkTemplate.TabStop = True
        Me.lnkTemplate.Text = "Apply a Template"
        '
        'panelBottom
        '
        Me.panelBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelBottom.Controls.Add(Me.buttonOK)
        Me.panelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelBottom.Location = New System.Drawing.Point(0, 422)
        Me.panelBottom.Name = "panelBottom"
        Me.panelBottom.Size = New System.Drawing.Size(756, 37)
        Me.panelBottom.TabIndex = 18
        '
        'buttonOK
        '
        Me.buttonOK.Location = New System.Drawing.Point(669, 6)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 23)
        Me.buttonOK.TabIndex = 0
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox2.Image = My.Resources.Resources.DesignerLogoLarge
        Me.PictureBox2.Location = New System.Drawing.Point(0, 36)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(161, 386)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 19
        Me.PictureBox2.TabStop = False
        '
        'panelAdminOnly
        '
        Me.panelAdminOnly.Controls.Add(Me.lnkDefineCustomTables)
        Me.panelAdminOnly.Controls.Add(Me.lnkDesignCustomTableScreens)
        Me.panelAdminOnly.Location = New System.Drawing.Point(177, 340)
        Me.panelAdminOnly.Name = "panelAdminOnly"
        Me.panelAdminOnly.Size = New System.Drawing.Size(269, 49)
        Me.panelAdminOnly.TabIndex = 20
        '
        'WelcomeWindow
        '
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(756, 459)
        Me.Controls.Add(Me.panelAdminOnly)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.panelBottom)
        Me.Controls.Add(Me.lnkTemplate)
        Me.Controls.Add(Me.panelTop)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lnkHelp)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lnkUpdate)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.chkDoNotShow)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "WelcomeWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TeldaFen"
        Me.panelTop.ResumeLayout(False)
        Me.panelTop.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelBottom.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelAdminOnly.ResumeLayout(False)
        Me.panelAdminOnly.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lnkHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkDoNotShow As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lnkDesignCustomTableScreens As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkDefineCustomTables As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkUpdate As System.Windows.Forms.LinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents panelTop As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lnkTemplate As System.Windows.Forms.LinkLabel
    Friend WithEvents panelBottom As System.Windows.Forms.Panel
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents panelAdminOnly As System.Windows.Forms.Panel
End Class
