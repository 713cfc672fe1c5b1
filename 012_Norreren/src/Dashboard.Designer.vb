<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dashboard
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dashboard))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.toolStripMainMenu = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnLoad = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripSplitButton()
        Me.SaveAsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnPreferences = New System.Windows.Forms.ToolStripButton()
        Me.buttonEmail = New System.Windows.Forms.ToolStripButton()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.btnHelp = New System.Windows.Forms.ToolStripButton()
        Me.btnAbout = New System.Windows.Forms.ToolStripButton()
        Me.btnAlerts = New System.Windows.Forms.ToolStripButton()
        Me.btnI1 = New System.Windows.Forms.ToolStripButton()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.pbStatus = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnSendErrorReport = New System.Windows.Forms.ToolStripSplitButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.picSelectColors = New System.Windows.Forms.PictureBox()
        Me.pnlDashList = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnListGroups = New Ascend.Windows.Forms.GradientNavigationButton()
        Me.btnListNew = New Ascend.Windows.Forms.GradientNavigationButton()
        Me.cmSaves = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DashboardGrid = New Norreren.DashboardGrid()
        Me.pnlHeader.SuspendLayout()
        Me.toolStripMainMenu.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.picSelectColors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDashList.SuspendLayout()
        Me.cmSaves.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "TLA_LogoIcon32.ico")
        Me.ImageList1.Images.SetKeyName(10, "Refresh1.png")
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeader.Controls.Add(Me.toolStripMainMenu)
        Me.pnlHeader.Controls.Add(Me.picLogo)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(950, 37)
        Me.pnlHeader.TabIndex = 8
        '
        'toolStripMainMenu
        '
        Me.toolStripMainMenu.AllowMerge = False
        Me.toolStripMainMenu.BackColor = System.Drawing.Color.Transparent
        Me.toolStripMainMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStripMainMenu.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolStripMainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnLoad, Me.btnSave, Me.btnPreferences, Me.btnRefresh, Me.btnPrint, Me.buttonEmail, Me.btnHelp, Me.btnAbout, Me.btnAlerts, Me.btnI1})
        Me.toolStripMainMenu.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.toolStripMainMenu.Location = New System.Drawing.Point(0, 0)
        Me.toolStripMainMenu.Name = "toolStripMainMenu"
        Me.toolStripMainMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolStripMainMenu.Size = New System.Drawing.Size(812, 25)
        Me.toolStripMainMenu.TabIndex = 8
        Me.toolStripMainMenu.Text = "ToolStrip1"
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNew.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnNew.Image = My.Resources.Resources.tlbrNew
        Me.btnNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btnNew.Size = New System.Drawing.Size(57, 22)
        Me.btnNew.Text = "NEW"
        Me.btnNew.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnNew.ToolTipText = "New"
        '
        'btnLoad
        '
        Me.btnLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLoad.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnLoad.Image = My.Resources.Resources.tlbrLoad
        Me.btnLoad.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnLoad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btnLoad.Size = New System.Drawing.Size(61, 22)
        Me.btnLoad.Text = "OPEN"
        Me.btnLoad.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLoad.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnLoad.ToolTipText = "Load"
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSave.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsToolStripMenuItem1})
        Me.btnSave.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSave.Image = My.Resources.Resources.tlbrSave
        Me.btnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btnSave.Size = New System.Drawing.Size(68, 22)
        Me.btnSave.Text = "SAVE"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSave.ToolTipText = "Save"
        '
        'SaveAsToolStripMenuItem1
        '
        Me.SaveAsToolStripMenuItem1.Name = "SaveAsToolStripMenuItem1"
        Me.SaveAsToolStripMenuItem1.Size = New System.Drawing.Size(124, 22)
        Me.SaveAsToolStripMenuItem1.Text = "Save &As..."
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPrint.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnPrint.Image = My.Resources.Resources.tlbrPrint
        Me.btnPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btnPrint.Size = New System.Drawing.Size(63, 22)
        Me.btnPrint.Text = "PRINT"
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnPrint.ToolTipText = "Print"
        '
        'btnPreferences
        '
        Me.btnPreferences.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPreferences.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreferences.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnPreferences.Image = My.Resources.Resources.tlbrSettings
        Me.btnPreferences.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPreferences.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPreferences.Name = "btnPreferences"
        Me.btnPreferences.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btnPreferences.Size = New System.Drawing.Size(81, 22)
        Me.btnPreferences.Text = "SETTINGS"
        Me.btnPreferences.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPreferences.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnPreferences.ToolTipText = "Settings"
        '
        'buttonEmail
        '
        Me.buttonEmail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.buttonEmail.Font = New System.Drawing.Font("Calibri", 9.75!)
        Me.buttonEmail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.buttonEmail.Image = CType(resources.GetObject("buttonEmail.Image"), System.Drawing.Image)
        Me.buttonEmail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonEmail.Name = "buttonEmail"
        Me.buttonEmail.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.buttonEmail.Size = New System.Drawing.Size(68, 22)
        Me.buttonEmail.Text = "E-MAIL"
        Me.buttonEmail.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.buttonEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnRefresh
        '
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRefresh.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnRefresh.Image = My.Resources.Resources.tlbrRefresh
        Me.btnRefresh.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btnRefresh.Size = New System.Drawing.Size(77, 22)
        Me.btnRefresh.Text = "REFRESH"
        Me.btnRefresh.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnRefresh.ToolTipText = "Refresh"
        '
        'btnHelp
        '
        Me.btnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnHelp.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnHelp.Image = My.Resources.Resources.tlbrHelp
        Me.btnHelp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btnHelp.Size = New System.Drawing.Size(57, 22)
        Me.btnHelp.Text = "HELP"
        Me.btnHelp.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnHelp.ToolTipText = "Help"
        '
        'btnAbout
        '
        Me.btnAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAbout.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbout.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnAbout.Image = My.Resources.Resources.tlbrAbout
        Me.btnAbout.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btnAbout.Size = New System.Drawing.Size(68, 22)
        Me.btnAbout.Text = "ABOUT"
        Me.btnAbout.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnAbout.ToolTipText = "About"
        '
        'btnAlerts
        '
        Me.btnAlerts.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAlerts.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAlerts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnAlerts.Image = My.Resources.Resources.TLA_LogoIcon
        Me.btnAlerts.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAlerts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlerts.Name = "btnAlerts"
        Me.btnAlerts.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btnAlerts.Size = New System.Drawing.Size(68, 22)
        Me.btnAlerts.Text = "ALERTS"
        Me.btnAlerts.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAlerts.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnAlerts.ToolTipText = "Norreren Alerts"
        '
        'btnI1
        '
        Me.btnI1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnI1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnI1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnI1.Image = My.Resources.Resources.Upload
        Me.btnI1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnI1.Name = "btnI1"
        Me.btnI1.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btnI1.Size = New System.Drawing.Size(75, 22)
        Me.btnI1.Text = "UPLOAD"
        Me.btnI1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.Dock = System.Windows.Forms.DockStyle.Right
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(812, 0)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(138, 37)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picLogo.TabIndex = 7
        Me.picLogo.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(950, 22)
        Me.lblTitle.TabIndex = 9
        Me.lblTitle.Text = "New Dashboard"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pbStatus, Me.lblStatus, Me.btnSendErrorReport})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 470)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(785, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 10
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'pbStatus
        '
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(100, 16)
        Me.pbStatus.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 17)
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSendErrorReport
        '
        Me.btnSendErrorReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSendErrorReport.Image = CType(resources.GetObject("btnSendErrorReport.Image"), System.Drawing.Image)
        Me.btnSendErrorReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSendErrorReport.Name = "btnSendErrorReport"
        Me.btnSendErrorReport.Size = New System.Drawing.Size(115, 20)
        Me.btnSendErrorReport.Text = "Send Error Report"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 37)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(950, 22)
        Me.Panel1.TabIndex = 11
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.picSelectColors)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(925, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(25, 22)
        Me.Panel2.TabIndex = 10
        '
        'picSelectColors
        '
        Me.picSelectColors.Image = My.Resources.Resources.SelectColorIcon
        Me.picSelectColors.Location = New System.Drawing.Point(4, 3)
        Me.picSelectColors.Name = "picSelectColors"
        Me.picSelectColors.Size = New System.Drawing.Size(16, 16)
        Me.picSelectColors.TabIndex = 0
        Me.picSelectColors.TabStop = False
        '
        'pnlDashList
        '
        Me.pnlDashList.AutoSize = True
        Me.pnlDashList.Controls.Add(Me.btnListGroups)
        Me.pnlDashList.Controls.Add(Me.btnListNew)
        Me.pnlDashList.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDashList.Location = New System.Drawing.Point(0, 469)
        Me.pnlDashList.Name = "pnlDashList"
        Me.pnlDashList.Size = New System.Drawing.Size(950, 23)
        Me.pnlDashList.TabIndex = 12
        '
        'btnListGroups
        '
        Me.btnListGroups.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnListGroups.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnListGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnListGroups.GradientHighColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnListGroups.GradientLowColor = System.Drawing.SystemColors.ButtonShadow
        Me.btnListGroups.HighlightGradientLowColor = System.Drawing.SystemColors.HotTrack
        Me.btnListGroups.Location = New System.Drawing.Point(2, 2)
        Me.btnListGroups.Margin = New System.Windows.Forms.Padding(2)
        Me.btnListGroups.Name = "btnListGroups"
        Me.btnListGroups.Size = New System.Drawing.Size(50, 19)
        Me.btnListGroups.StayActiveAfterClick = False
        Me.btnListGroups.TabIndex = 0
        Me.btnListGroups.Text = "Folders"
        Me.btnListGroups.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnListNew
        '
        Me.btnListNew.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnListNew.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnListNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnListNew.GradientHighColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnListNew.GradientLowColor = System.Drawing.SystemColors.ButtonShadow
        Me.btnListNew.HighlightGradientLowColor = System.Drawing.SystemColors.HotTrack
        Me.btnListNew.Location = New System.Drawing.Point(56, 2)
        Me.btnListNew.Margin = New System.Windows.Forms.Padding(2)
        Me.btnListNew.Name = "btnListNew"
        Me.btnListNew.Size = New System.Drawing.Size(37, 19)
        Me.btnListNew.StayActiveAfterClick = False
        Me.btnListNew.TabIndex = 0
        Me.btnListNew.Text = "New"
        Me.btnListNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmSaves
        '
        Me.cmSaves.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDelete})
        Me.cmSaves.Name = "cmSaves"
        Me.cmSaves.Size = New System.Drawing.Size(108, 26)
        '
        'mnuDelete
        '
        Me.mnuDelete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestToolStripMenuItem})
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(107, 22)
        Me.mnuDelete.Text = "&Delete"
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(93, 22)
        Me.TestToolStripMenuItem.Text = "test"
        '
        'DashboardGrid
        '
        Me.DashboardGrid.Color1 = System.Drawing.SystemColors.Control
        Me.DashboardGrid.Color2 = System.Drawing.SystemColors.ControlLightLight
        Me.DashboardGrid.Color3 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.DashboardGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DashboardGrid.Location = New System.Drawing.Point(0, 59)
        Me.DashboardGrid.Name = "DashboardGrid"
        Me.DashboardGrid.Size = New System.Drawing.Size(950, 410)
        Me.DashboardGrid.TabIndex = 0
        Me.DashboardGrid.TextColor = System.Drawing.SystemColors.ControlText
        '
        'Dashboard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DashboardGrid)
        Me.Controls.Add(Me.pnlDashList)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.pnlHeader)
        Me.Name = "Dashboard"
        Me.Size = New System.Drawing.Size(950, 492)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.toolStripMainMenu.ResumeLayout(False)
        Me.toolStripMainMenu.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.picSelectColors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDashList.ResumeLayout(False)
        Me.cmSaves.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DashboardGrid As Norreren.DashboardGrid
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents pbStatus As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents picSelectColors As System.Windows.Forms.PictureBox
    Friend WithEvents pnlDashList As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmSaves As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripMainMenu As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPreferences As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAbout As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlerts As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents SaveAsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnSendErrorReport As System.Windows.Forms.ToolStripSplitButton
    Private WithEvents btnListNew As Ascend.Windows.Forms.GradientNavigationButton
    Private WithEvents btnListGroups As Ascend.Windows.Forms.GradientNavigationButton
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnI1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents buttonEmail As System.Windows.Forms.ToolStripButton
End Class
