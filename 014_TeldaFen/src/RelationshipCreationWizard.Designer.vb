<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RelationshipCreationWizard
    Inherits BaseDialog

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RelationshipCreationWizard))
        Dim UltraExplorerBarGroup7 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarGroup8 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarGroup9 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarGroup10 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarGroup11 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarGroup12 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarGroup13 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarGroup14 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraExplorerBarContainerControl6 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UltraExplorerBarContainerControl1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboParentTable = New System.Windows.Forms.ComboBox()
        Me.UltraExplorerBarContainerControl2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboChildTable = New System.Windows.Forms.ComboBox()
        Me.UltraExplorerBarContainerControl3 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl()
        Me.lblForeignKey = New System.Windows.Forms.Label()
        Me.txtForeignKey = New System.Windows.Forms.TextBox()
        Me.UltraExplorerBarContainerControl4 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblDisplayName = New System.Windows.Forms.Label()
        Me.cboPrimaryField = New System.Windows.Forms.ComboBox()
        Me.lblNewPrimaryField = New System.Windows.Forms.Label()
        Me.txtNewPrimaryField = New System.Windows.Forms.TextBox()
        Me.lblExistingPrimaryField = New System.Windows.Forms.Label()
        Me.UltraExplorerBarContainerControl9 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl()
        Me.cboScreen = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.UltraExplorerBarContainerControl5 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.UltraExplorerBarContainerControl7 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tabFirstPage = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraExplorerBar5 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraExplorerBar1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraExplorerBar2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraExplorerBar3 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.UltraTabPageControl6 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraExplorerBar7 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.lblPageTitle = New System.Windows.Forms.Label()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraExplorerBar4 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraExplorerBar6 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.tabMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraExplorerBarContainerControl8 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.UltraExplorerBarContainerControl6.SuspendLayout()
        Me.UltraExplorerBarContainerControl1.SuspendLayout()
        Me.UltraExplorerBarContainerControl2.SuspendLayout()
        Me.UltraExplorerBarContainerControl3.SuspendLayout()
        Me.UltraExplorerBarContainerControl4.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBarContainerControl9.SuspendLayout()
        Me.UltraExplorerBarContainerControl5.SuspendLayout()
        Me.UltraExplorerBarContainerControl7.SuspendLayout()
        Me.tabFirstPage.SuspendLayout()
        CType(Me.UltraExplorerBar5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar5.SuspendLayout()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar1.SuspendLayout()
        Me.UltraTabPageControl5.SuspendLayout()
        CType(Me.UltraExplorerBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar2.SuspendLayout()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.UltraExplorerBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar3.SuspendLayout()
        Me.UltraTabPageControl6.SuspendLayout()
        CType(Me.UltraExplorerBar7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar7.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.UltraExplorerBar4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar4.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.UltraExplorerBar6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.UltraTabSharedControlsPage1.SuspendLayout()
        Me.UltraExplorerBarContainerControl8.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFooter
        '
        Me.pnlFooter.Location = New System.Drawing.Point(0, 439)
        Me.pnlFooter.Size = New System.Drawing.Size(634, 25)
        Me.pnlFooter.TabIndex = 0
        Me.pnlFooter.Visible = False
        '
        'UltraExplorerBarContainerControl6
        '
        Me.UltraExplorerBarContainerControl6.Controls.Add(Me.Label1)
        Me.UltraExplorerBarContainerControl6.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl6.Name = "UltraExplorerBarContainerControl6"
        Me.UltraExplorerBarContainerControl6.Size = New System.Drawing.Size(585, 150)
        Me.UltraExplorerBarContainerControl6.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(585, 150)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UltraExplorerBarContainerControl1
        '
        Me.UltraExplorerBarContainerControl1.Controls.Add(Me.Label2)
        Me.UltraExplorerBarContainerControl1.Controls.Add(Me.cboParentTable)
        Me.UltraExplorerBarContainerControl1.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl1.Name = "UltraExplorerBarContainerControl1"
        Me.UltraExplorerBarContainerControl1.Size = New System.Drawing.Size(585, 107)
        Me.UltraExplorerBarContainerControl1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(585, 75)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'cboParentTable
        '
        Me.cboParentTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParentTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParentTable.FormattingEnabled = True
        Me.cboParentTable.Location = New System.Drawing.Point(3, 78)
        Me.cboParentTable.Name = "cboParentTable"
        Me.cboParentTable.Size = New System.Drawing.Size(201, 24)
        Me.cboParentTable.Sorted = True
        Me.cboParentTable.TabIndex = 1
        '
        'UltraExplorerBarContainerControl2
        '
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.Label9)
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.cboChildTable)
        Me.UltraExplorerBarContainerControl2.Location = New System.Drawing.Point(28, 207)
        Me.UltraExplorerBarContainerControl2.Name = "UltraExplorerBarContainerControl2"
        Me.UltraExplorerBarContainerControl2.Size = New System.Drawing.Size(585, 102)
        Me.UltraExplorerBarContainerControl2.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(585, 72)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = resources.GetString("Label9.Text")
        '
        'cboChildTable
        '
        Me.cboChildTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChildTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboChildTable.FormattingEnabled = True
        Me.cboChildTable.Location = New System.Drawing.Point(3, 75)
        Me.cboChildTable.Name = "cboChildTable"
        Me.cboChildTable.Size = New System.Drawing.Size(201, 24)
        Me.cboChildTable.Sorted = True
        Me.cboChildTable.TabIndex = 1
        '
        'UltraExplorerBarContainerControl3
        '
        Me.UltraExplorerBarContainerControl3.Controls.Add(Me.lblForeignKey)
        Me.UltraExplorerBarContainerControl3.Controls.Add(Me.txtForeignKey)
        Me.UltraExplorerBarContainerControl3.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl3.Name = "UltraExplorerBarContainerControl3"
        Me.UltraExplorerBarContainerControl3.Size = New System.Drawing.Size(585, 138)
        Me.UltraExplorerBarContainerControl3.TabIndex = 0
        '
        'lblForeignKey
        '
        Me.lblForeignKey.BackColor = System.Drawing.Color.Transparent
        Me.lblForeignKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblForeignKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblForeignKey.Location = New System.Drawing.Point(0, 0)
        Me.lblForeignKey.Name = "lblForeignKey"
        Me.lblForeignKey.Size = New System.Drawing.Size(585, 109)
        Me.lblForeignKey.TabIndex = 0
        Me.lblForeignKey.Text = resources.GetString("lblForeignKey.Text")
        '
        'txtForeignKey
        '
        Me.txtForeignKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForeignKey.Location = New System.Drawing.Point(0, 112)
        Me.txtForeignKey.Name = "txtForeignKey"
        Me.txtForeignKey.Size = New System.Drawing.Size(294, 23)
        Me.txtForeignKey.TabIndex = 1
        '
        'UltraExplorerBarContainerControl4
        '
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.Label7)
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.Label6)
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.Label5)
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.PictureBox3)
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.PictureBox2)
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.lblDisplayName)
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.cboPrimaryField)
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.lblNewPrimaryField)
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.txtNewPrimaryField)
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.lblExistingPrimaryField)
        Me.UltraExplorerBarContainerControl4.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl4.Name = "UltraExplorerBarContainerControl4"
        Me.UltraExplorerBarContainerControl4.Size = New System.Drawing.Size(568, 289)
        Me.UltraExplorerBarContainerControl4.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(210, 270)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "With the display field"
        Me.Label7.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(210, 237)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(119, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Without the display field"
        Me.Label6.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 216)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(338, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Replaces the ID of the parent record with the value in the display field."
        Me.Label5.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.Image = Global.TeldaFen.My.Resources.Resources.LookupFieldNoDisplayField
        Me.PictureBox3.Location = New System.Drawing.Point(6, 232)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(201, 25)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 7
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = Global.TeldaFen.My.Resources.Resources.LookupField
        Me.PictureBox2.Location = New System.Drawing.Point(6, 263)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(200, 24)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'lblDisplayName
        '
        Me.lblDisplayName.BackColor = System.Drawing.Color.Transparent
        Me.lblDisplayName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDisplayName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisplayName.Location = New System.Drawing.Point(0, 0)
        Me.lblDisplayName.Name = "lblDisplayName"
        Me.lblDisplayName.Size = New System.Drawing.Size(568, 129)
        Me.lblDisplayName.TabIndex = 0
        Me.lblDisplayName.Text = resources.GetString("lblDisplayName.Text")
        '
        'cboPrimaryField
        '
        Me.cboPrimaryField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrimaryField.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPrimaryField.FormattingEnabled = True
        Me.cboPrimaryField.Location = New System.Drawing.Point(325, 129)
        Me.cboPrimaryField.Name = "cboPrimaryField"
        Me.cboPrimaryField.Size = New System.Drawing.Size(225, 24)
        Me.cboPrimaryField.Sorted = True
        Me.cboPrimaryField.TabIndex = 2
        '
        'lblNewPrimaryField
        '
        Me.lblNewPrimaryField.AutoSize = True
        Me.lblNewPrimaryField.BackColor = System.Drawing.Color.Transparent
        Me.lblNewPrimaryField.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewPrimaryField.Location = New System.Drawing.Point(0, 160)
        Me.lblNewPrimaryField.Name = "lblNewPrimaryField"
        Me.lblNewPrimaryField.Size = New System.Drawing.Size(290, 17)
        Me.lblNewPrimaryField.TabIndex = 3
        Me.lblNewPrimaryField.Text = "or, Type in the name of a new field to create:"
        '
        'txtNewPrimaryField
        '
        Me.txtNewPrimaryField.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewPrimaryField.Location = New System.Drawing.Point(325, 160)
        Me.txtNewPrimaryField.Name = "txtNewPrimaryField"
        Me.txtNewPrimaryField.Size = New System.Drawing.Size(225, 23)
        Me.txtNewPrimaryField.TabIndex = 4
        '
        'lblExistingPrimaryField
        '
        Me.lblExistingPrimaryField.AutoSize = True
        Me.lblExistingPrimaryField.BackColor = System.Drawing.Color.Transparent
        Me.lblExistingPrimaryField.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExistingPrimaryField.Location = New System.Drawing.Point(0, 129)
        Me.lblExistingPrimaryField.Name = "lblExistingPrimaryField"
        Me.lblExistingPrimaryField.Size = New System.Drawing.Size(319, 17)
        Me.lblExistingPrimaryField.TabIndex = 1
        Me.lblExistingPrimaryField.Text = "Select an existing field to use as the primary field:"
        '
        'UltraExplorerBarContainerControl9
        '
        Me.UltraExplorerBarContainerControl9.Controls.Add(Me.cboScreen)
        Me.UltraExplorerBarContainerControl9.Controls.Add(Me.Label10)
        Me.UltraExplorerBarContainerControl9.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl9.Name = "UltraExplorerBarContainerControl9"
        Me.UltraExplorerBarContainerControl9.Size = New System.Drawing.Size(585, 66)
        Me.UltraExplorerBarContainerControl9.TabIndex = 0
        '
        'cboScreen
        '
        Me.cboScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScreen.FormattingEnabled = True
        Me.cboScreen.Location = New System.Drawing.Point(3, 31)
        Me.cboScreen.Name = "cboScreen"
        Me.cboScreen.Size = New System.Drawing.Size(327, 21)
        Me.cboScreen.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(0, 11)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(330, 17)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Select the screen to use when a record is selected."
        '
        'UltraExplorerBarContainerControl5
        '
        Me.UltraExplorerBarContainerControl5.Controls.Add(Me.Label4)
        Me.UltraExplorerBarContainerControl5.Controls.Add(Me.txtName)
        Me.UltraExplorerBarContainerControl5.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl5.Name = "UltraExplorerBarContainerControl5"
        Me.UltraExplorerBarContainerControl5.Size = New System.Drawing.Size(585, 66)
        Me.UltraExplorerBarContainerControl5.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(282, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Please give this relationship a unique name"
        '
        'txtName
        '
        Me.txtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(3, 31)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(308, 23)
        Me.txtName.TabIndex = 1
        '
        'UltraExplorerBarContainerControl7
        '
        Me.UltraExplorerBarContainerControl7.Controls.Add(Me.Label3)
        Me.UltraExplorerBarContainerControl7.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl7.Name = "UltraExplorerBarContainerControl7"
        Me.UltraExplorerBarContainerControl7.Size = New System.Drawing.Size(585, 150)
        Me.UltraExplorerBarContainerControl7.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(585, 150)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "All necessary information has been gathered.  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Finish to create the rela" & _
    "tionshp."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabFirstPage
        '
        Me.tabFirstPage.Controls.Add(Me.UltraExplorerBar5)
        Me.tabFirstPage.Controls.Add(Me.lblPageTitle)
        Me.tabFirstPage.Location = New System.Drawing.Point(0, 0)
        Me.tabFirstPage.Name = "tabFirstPage"
        Me.tabFirstPage.Size = New System.Drawing.Size(634, 373)
        '
        'UltraExplorerBar5
        '
        Me.UltraExplorerBar5.Controls.Add(Me.UltraExplorerBarContainerControl6)
        Me.UltraExplorerBar5.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup7.Container = Me.UltraExplorerBarContainerControl6
        UltraExplorerBarGroup7.Text = "Welcome"
        Me.UltraExplorerBar5.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup7})
        Me.UltraExplorerBar5.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar5.Location = New System.Drawing.Point(0, 30)
        Me.UltraExplorerBar5.Name = "UltraExplorerBar5"
        Me.UltraExplorerBar5.Size = New System.Drawing.Size(634, 343)
        Me.UltraExplorerBar5.TabIndex = 2
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.UltraExplorerBar1)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(634, 373)
        '
        'UltraExplorerBar1
        '
        Me.UltraExplorerBar1.Controls.Add(Me.UltraExplorerBarContainerControl1)
        Me.UltraExplorerBar1.Controls.Add(Me.UltraExplorerBarContainerControl2)
        Me.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup8.Container = Me.UltraExplorerBarContainerControl1
        UltraExplorerBarGroup8.Settings.ContainerHeight = 107
        UltraExplorerBarGroup8.Text = "Parent Table"
        UltraExplorerBarGroup9.Container = Me.UltraExplorerBarContainerControl2
        UltraExplorerBarGroup9.Settings.ContainerHeight = 102
        UltraExplorerBarGroup9.Text = "Child Table"
        Me.UltraExplorerBar1.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup8, UltraExplorerBarGroup9})
        Me.UltraExplorerBar1.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar1.GroupSpacing = 0
        Me.UltraExplorerBar1.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar1.Name = "UltraExplorerBar1"
        Me.UltraExplorerBar1.Size = New System.Drawing.Size(634, 373)
        Me.UltraExplorerBar1.TabIndex = 0
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Controls.Add(Me.UltraExplorerBar2)
        Me.UltraTabPageControl5.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Size = New System.Drawing.Size(634, 373)
        '
        'UltraExplorerBar2
        '
        Me.UltraExplorerBar2.Controls.Add(Me.UltraExplorerBarContainerControl3)
        Me.UltraExplorerBar2.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup10.Container = Me.UltraExplorerBarContainerControl3
        UltraExplorerBarGroup10.Settings.ContainerHeight = 138
        UltraExplorerBarGroup10.Text = "Foreign Key"
        Me.UltraExplorerBar2.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup10})
        Me.UltraExplorerBar2.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar2.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar2.Name = "UltraExplorerBar2"
        Me.UltraExplorerBar2.Size = New System.Drawing.Size(634, 373)
        Me.UltraExplorerBar2.TabIndex = 0
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.UltraExplorerBar3)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(634, 373)
        '
        'UltraExplorerBar3
        '
        Me.UltraExplorerBar3.Controls.Add(Me.UltraExplorerBarContainerControl4)
        Me.UltraExplorerBar3.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup11.Container = Me.UltraExplorerBarContainerControl4
        UltraExplorerBarGroup11.Settings.ContainerHeight = 289
        UltraExplorerBarGroup11.Text = "Display Name"
        Me.UltraExplorerBar3.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup11})
        Me.UltraExplorerBar3.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar3.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar3.Name = "UltraExplorerBar3"
        Me.UltraExplorerBar3.Size = New System.Drawing.Size(634, 373)
        Me.UltraExplorerBar3.TabIndex = 0
        '
        'UltraTabPageControl6
        '
        Me.UltraTabPageControl6.Controls.Add(Me.UltraExplorerBar7)
        Me.UltraTabPageControl6.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl6.Name = "UltraTabPageControl6"
        Me.UltraTabPageControl6.Size = New System.Drawing.Size(634, 373)
        '
        'UltraExplorerBar7
        '
        Me.UltraExplorerBar7.Controls.Add(Me.UltraExplorerBarContainerControl9)
        Me.UltraExplorerBar7.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup12.Container = Me.UltraExplorerBarContainerControl9
        UltraExplorerBarGroup12.Settings.ContainerHeight = 66
        UltraExplorerBarGroup12.Text = "Screen"
        Me.UltraExplorerBar7.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup12})
        Me.UltraExplorerBar7.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar7.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar7.Name = "UltraExplorerBar7"
        Me.UltraExplorerBar7.Size = New System.Drawing.Size(634, 373)
        Me.UltraExplorerBar7.TabIndex = 1
        '
        'lblPageTitle
        '
        Me.lblPageTitle.BackColor = System.Drawing.Color.White
        Me.lblPageTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPageTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPageTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblPageTitle.Name = "lblPageTitle"
        Me.lblPageTitle.Size = New System.Drawing.Size(634, 30)
        Me.lblPageTitle.TabIndex = 0
        Me.lblPageTitle.Text = "Page Title"
        Me.lblPageTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.UltraExplorerBar4)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(634, 373)
        '
        'UltraExplorerBar4
        '
        Me.UltraExplorerBar4.Controls.Add(Me.UltraExplorerBarContainerControl5)
        Me.UltraExplorerBar4.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup13.Container = Me.UltraExplorerBarContainerControl5
        UltraExplorerBarGroup13.Settings.ContainerHeight = 66
        UltraExplorerBarGroup13.Text = "Relationship Name"
        Me.UltraExplorerBar4.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup13})
        Me.UltraExplorerBar4.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar4.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar4.Name = "UltraExplorerBar4"
        Me.UltraExplorerBar4.Size = New System.Drawing.Size(634, 373)
        Me.UltraExplorerBar4.TabIndex = 0
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.UltraExplorerBar6)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(634, 373)
        '
        'UltraExplorerBar6
        '
        Me.UltraExplorerBar6.Controls.Add(Me.UltraExplorerBarContainerControl7)
        Me.UltraExplorerBar6.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup14.Container = Me.UltraExplorerBarContainerControl7
        UltraExplorerBarGroup14.Text = "Congratulations!"
        Me.UltraExplorerBar6.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup14})
        Me.UltraExplorerBar6.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar6.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar6.Name = "UltraExplorerBar6"
        Me.UltraExplorerBar6.Size = New System.Drawing.Size(634, 373)
        Me.UltraExplorerBar6.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnPrevious)
        Me.Panel1.Controls.Add(Me.btnNext)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 409)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(634, 30)
        Me.Panel1.TabIndex = 1
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(393, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.Location = New System.Drawing.Point(474, 3)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 1
        Me.btnPrevious.Text = "<< Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(555, 3)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 0
        Me.btnNext.Text = "Next >>"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabMain.Controls.Add(Me.tabFirstPage)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl4)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl5)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl2)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl3)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl6)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 36)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SharedControls.AddRange(New System.Windows.Forms.Control() {Me.lblPageTitle})
        Me.tabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabMain.ShowTabListButton = Infragistics.Win.DefaultableBoolean.[False]
        Me.tabMain.Size = New System.Drawing.Size(634, 373)
        Me.tabMain.Style = CType(8, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
        Me.tabMain.TabIndex = 4
        UltraTab1.Key = "First Page"
        UltraTab1.TabPage = Me.tabFirstPage
        UltraTab1.Text = "First Page"
        UltraTab2.Key = "Create Relationship"
        UltraTab2.TabPage = Me.UltraTabPageControl4
        UltraTab2.Text = "tab4"
        UltraTab3.Key = "Foreign Key"
        UltraTab3.TabPage = Me.UltraTabPageControl5
        UltraTab3.Text = "tab5"
        UltraTab4.Key = "Display Name"
        UltraTab4.TabPage = Me.UltraTabPageControl1
        UltraTab4.Text = "tab3"
        UltraTab5.Key = "Screen"
        UltraTab5.TabPage = Me.UltraTabPageControl6
        UltraTab5.Text = "tab6"
        UltraTab6.Key = "Name"
        UltraTab6.TabPage = Me.UltraTabPageControl3
        UltraTab6.Text = "tab2"
        UltraTab7.Key = "Finish"
        UltraTab7.TabPage = Me.UltraTabPageControl2
        UltraTab7.Text = "tab1"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4, UltraTab5, UltraTab6, UltraTab7})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.lblPageTitle)
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(634, 373)
        '
        'UltraExplorerBarContainerControl8
        '
        Me.UltraExplorerBarContainerControl8.Controls.Add(Me.Label8)
        Me.UltraExplorerBarContainerControl8.Controls.Add(Me.TextBox1)
        Me.UltraExplorerBarContainerControl8.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl8.Name = "UltraExplorerBarContainerControl8"
        Me.UltraExplorerBarContainerControl8.Size = New System.Drawing.Size(585, 66)
        Me.UltraExplorerBarContainerControl8.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(0, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(282, 17)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Please give this relationship a unique name"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(3, 31)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(308, 23)
        Me.TextBox1.TabIndex = 1
        '
        'RelationshipCreationWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(634, 464)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RelationshipCreationWizard"
        Me.ShowCancelButton = True
        Me.ShowOKButton = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Relationship Creation Wizard"
        Me.Title = "Relationship Creation Wizard"
        Me.Controls.SetChildIndex(Me.pnlFooter, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.tabMain, 0)
        Me.UltraExplorerBarContainerControl6.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl1.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl2.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl3.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl3.PerformLayout()
        Me.UltraExplorerBarContainerControl4.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl4.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBarContainerControl9.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl9.PerformLayout()
        Me.UltraExplorerBarContainerControl5.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl5.PerformLayout()
        Me.UltraExplorerBarContainerControl7.ResumeLayout(False)
        Me.tabFirstPage.ResumeLayout(False)
        CType(Me.UltraExplorerBar5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar5.ResumeLayout(False)
        Me.UltraTabPageControl4.ResumeLayout(False)
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar1.ResumeLayout(False)
        Me.UltraTabPageControl5.ResumeLayout(False)
        CType(Me.UltraExplorerBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar2.ResumeLayout(False)
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.UltraExplorerBar3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar3.ResumeLayout(False)
        Me.UltraTabPageControl6.ResumeLayout(False)
        CType(Me.UltraExplorerBar7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar7.ResumeLayout(False)
        Me.UltraTabPageControl3.ResumeLayout(False)
        CType(Me.UltraExplorerBar4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar4.ResumeLayout(False)
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.UltraExplorerBar6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar6.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl8.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl8.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tabMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabFirstPage As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl5 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents cboChildTable As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents cboParentTable As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblForeignKey As System.Windows.Forms.Label
    Friend WithEvents txtForeignKey As System.Windows.Forms.TextBox
    Friend WithEvents lblDisplayName As System.Windows.Forms.Label
    Friend WithEvents lblExistingPrimaryField As System.Windows.Forms.Label
    Friend WithEvents cboPrimaryField As System.Windows.Forms.ComboBox
    Friend WithEvents lblNewPrimaryField As System.Windows.Forms.Label
    Friend WithEvents txtNewPrimaryField As System.Windows.Forms.TextBox
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblPageTitle As System.Windows.Forms.Label
    Friend WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBarContainerControl2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBar2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBar3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBar4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl5 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents UltraExplorerBar5 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl6 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBar6 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl7 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraTabPageControl6 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraExplorerBar7 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl9 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents UltraExplorerBarContainerControl8 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents cboScreen As System.Windows.Forms.ComboBox
End Class
