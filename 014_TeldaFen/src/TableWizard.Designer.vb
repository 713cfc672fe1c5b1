<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableWizard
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

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TableWizard))
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup12 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup13 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarGroup14 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarGroup15 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup16 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarGroup17 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarGroup18 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup19 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Tab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Tab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Tab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Tab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.UltraExplorerBarContainerControl6 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.Label1 = New System.Windows.Forms.Label
        Me.UltraExplorerBarContainerControl1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtTableName = New System.Windows.Forms.TextBox
        Me.UltraExplorerBarContainerControl8 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.picImage = New System.Windows.Forms.PictureBox
        Me.btnSelectImage = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.UltraExplorerBarContainerControl2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.chkOpportunity = New System.Windows.Forms.CheckBox
        Me.chkGroup = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkCompany = New System.Windows.Forms.CheckBox
        Me.chkContact = New System.Windows.Forms.CheckBox
        Me.UltraExplorerBarContainerControl3 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.chkTabOpportunity = New System.Windows.Forms.CheckBox
        Me.chkTabGroup = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkTabContact = New System.Windows.Forms.CheckBox
        Me.chkTabCompany = New System.Windows.Forms.CheckBox
        Me.UltraExplorerBarContainerControl4 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.chkLookupMenuYes = New System.Windows.Forms.RadioButton
        Me.chkLookupMenuNo = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.UltraExplorerBarContainerControl5 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkViewMenuNo = New System.Windows.Forms.RadioButton
        Me.chkViewMenuYes = New System.Windows.Forms.RadioButton
        Me.UltraExplorerBarContainerControl7 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.Label10 = New System.Windows.Forms.Label
        Me.tabFirstPage = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraExplorerBar3 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraExplorerBar1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraExplorerBar2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraExplorerBar4 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnPrevious = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.tabMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.chkDisable = New System.Windows.Forms.CheckBox
        Me.UltraExplorerBarContainerControl6.SuspendLayout()
        Me.UltraExplorerBarContainerControl1.SuspendLayout()
        Me.UltraExplorerBarContainerControl8.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBarContainerControl2.SuspendLayout()
        Me.UltraExplorerBarContainerControl3.SuspendLayout()
        Me.UltraExplorerBarContainerControl4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.UltraExplorerBarContainerControl5.SuspendLayout()
        Me.UltraExplorerBarContainerControl7.SuspendLayout()
        Me.tabFirstPage.SuspendLayout()
        CType(Me.UltraExplorerBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar3.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar1.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.UltraExplorerBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar2.SuspendLayout()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.UltraExplorerBar4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFooter
        '
        Me.pnlFooter.Location = New System.Drawing.Point(0, 451)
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
        Me.Label1.Text = "Welcome to the Table Wizard.  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This wizard will assist you in creating o" & _
            "r modifying a custom table by asking you specific questions."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UltraExplorerBarContainerControl1
        '
        Me.UltraExplorerBarContainerControl1.Controls.Add(Me.chkDisable)
        Me.UltraExplorerBarContainerControl1.Controls.Add(Me.Label2)
        Me.UltraExplorerBarContainerControl1.Controls.Add(Me.txtTableName)
        Me.UltraExplorerBarContainerControl1.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl1.Name = "UltraExplorerBarContainerControl1"
        Me.UltraExplorerBarContainerControl1.Size = New System.Drawing.Size(585, 54)
        Me.UltraExplorerBarContainerControl1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(585, 24)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Please type in the name of the table."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTableName
        '
        Me.txtTableName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTableName.Location = New System.Drawing.Point(80, 27)
        Me.txtTableName.MaxLength = 20
        Me.txtTableName.Name = "txtTableName"
        Me.txtTableName.Size = New System.Drawing.Size(393, 23)
        Me.txtTableName.TabIndex = 0
        '
        'UltraExplorerBarContainerControl8
        '
        Me.UltraExplorerBarContainerControl8.Controls.Add(Me.picImage)
        Me.UltraExplorerBarContainerControl8.Controls.Add(Me.btnSelectImage)
        Me.UltraExplorerBarContainerControl8.Controls.Add(Me.Label7)
        Me.UltraExplorerBarContainerControl8.Location = New System.Drawing.Point(28, 155)
        Me.UltraExplorerBarContainerControl8.Name = "UltraExplorerBarContainerControl8"
        Me.UltraExplorerBarContainerControl8.Size = New System.Drawing.Size(585, 82)
        Me.UltraExplorerBarContainerControl8.TabIndex = 2
        '
        'picImage
        '
        Me.picImage.BackColor = System.Drawing.Color.Transparent
        Me.picImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picImage.Location = New System.Drawing.Point(257, 40)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(32, 32)
        Me.picImage.TabIndex = 8
        Me.picImage.TabStop = False
        '
        'btnSelectImage
        '
        Me.btnSelectImage.Location = New System.Drawing.Point(305, 49)
        Me.btnSelectImage.Name = "btnSelectImage"
        Me.btnSelectImage.Size = New System.Drawing.Size(86, 23)
        Me.btnSelectImage.TabIndex = 7
        Me.btnSelectImage.Text = "Select Image"
        Me.btnSelectImage.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(585, 37)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Choose an image to associate with this new entity." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The image  size must be 32x32 pixels."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UltraExplorerBarContainerControl2
        '
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.chkOpportunity)
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.chkGroup)
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.Label4)
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.chkCompany)
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.chkContact)
        Me.UltraExplorerBarContainerControl2.Location = New System.Drawing.Point(28, 291)
        Me.UltraExplorerBarContainerControl2.Name = "UltraExplorerBarContainerControl2"
        Me.UltraExplorerBarContainerControl2.Size = New System.Drawing.Size(585, 44)
        Me.UltraExplorerBarContainerControl2.TabIndex = 1
        '
        'chkOpportunity
        '
        Me.chkOpportunity.AutoSize = True
        Me.chkOpportunity.BackColor = System.Drawing.Color.Transparent
        Me.chkOpportunity.Checked = True
        Me.chkOpportunity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOpportunity.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOpportunity.Location = New System.Drawing.Point(428, 23)
        Me.chkOpportunity.Name = "chkOpportunity"
        Me.chkOpportunity.Size = New System.Drawing.Size(101, 21)
        Me.chkOpportunity.TabIndex = 6
        Me.chkOpportunity.Text = "Opportunity"
        Me.chkOpportunity.UseVisualStyleBackColor = False
        '
        'chkGroup
        '
        Me.chkGroup.AutoSize = True
        Me.chkGroup.BackColor = System.Drawing.Color.Transparent
        Me.chkGroup.Checked = True
        Me.chkGroup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGroup.Location = New System.Drawing.Point(324, 23)
        Me.chkGroup.Name = "chkGroup"
        Me.chkGroup.Size = New System.Drawing.Size(67, 21)
        Me.chkGroup.TabIndex = 5
        Me.chkGroup.Text = "Group"
        Me.chkGroup.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(585, 20)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Which Act! entities should this table link to?"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkCompany
        '
        Me.chkCompany.AutoSize = True
        Me.chkCompany.BackColor = System.Drawing.Color.Transparent
        Me.chkCompany.Checked = True
        Me.chkCompany.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompany.Location = New System.Drawing.Point(200, 23)
        Me.chkCompany.Name = "chkCompany"
        Me.chkCompany.Size = New System.Drawing.Size(86, 21)
        Me.chkCompany.TabIndex = 1
        Me.chkCompany.Text = "Company"
        Me.chkCompany.UseVisualStyleBackColor = False
        '
        'chkContact
        '
        Me.chkContact.AutoSize = True
        Me.chkContact.BackColor = System.Drawing.Color.Transparent
        Me.chkContact.Checked = True
        Me.chkContact.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContact.Location = New System.Drawing.Point(80, 23)
        Me.chkContact.Name = "chkContact"
        Me.chkContact.Size = New System.Drawing.Size(75, 21)
        Me.chkContact.TabIndex = 0
        Me.chkContact.Text = "Contact"
        Me.chkContact.UseVisualStyleBackColor = False
        '
        'UltraExplorerBarContainerControl3
        '
        Me.UltraExplorerBarContainerControl3.Controls.Add(Me.chkTabOpportunity)
        Me.UltraExplorerBarContainerControl3.Controls.Add(Me.chkTabGroup)
        Me.UltraExplorerBarContainerControl3.Controls.Add(Me.Label3)
        Me.UltraExplorerBarContainerControl3.Controls.Add(Me.chkTabContact)
        Me.UltraExplorerBarContainerControl3.Controls.Add(Me.chkTabCompany)
        Me.UltraExplorerBarContainerControl3.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl3.Name = "UltraExplorerBarContainerControl3"
        Me.UltraExplorerBarContainerControl3.Size = New System.Drawing.Size(568, 67)
        Me.UltraExplorerBarContainerControl3.TabIndex = 0
        '
        'chkTabOpportunity
        '
        Me.chkTabOpportunity.AutoSize = True
        Me.chkTabOpportunity.BackColor = System.Drawing.Color.Transparent
        Me.chkTabOpportunity.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTabOpportunity.Location = New System.Drawing.Point(277, 47)
        Me.chkTabOpportunity.Name = "chkTabOpportunity"
        Me.chkTabOpportunity.Size = New System.Drawing.Size(297, 21)
        Me.chkTabOpportunity.TabIndex = 3
        Me.chkTabOpportunity.Text = "Create a new tab in the Opportunity layout."
        Me.chkTabOpportunity.UseVisualStyleBackColor = False
        '
        'chkTabGroup
        '
        Me.chkTabGroup.AutoSize = True
        Me.chkTabGroup.BackColor = System.Drawing.Color.Transparent
        Me.chkTabGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTabGroup.Location = New System.Drawing.Point(0, 47)
        Me.chkTabGroup.Name = "chkTabGroup"
        Me.chkTabGroup.Size = New System.Drawing.Size(263, 21)
        Me.chkTabGroup.TabIndex = 2
        Me.chkTabGroup.Text = "Create a new tab in the Group layout."
        Me.chkTabGroup.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(-3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(547, 17)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Would you like Norreren Designer to create a new tab in the Act! layout for this" & _
            " table?"
        '
        'chkTabContact
        '
        Me.chkTabContact.AutoSize = True
        Me.chkTabContact.BackColor = System.Drawing.Color.Transparent
        Me.chkTabContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTabContact.Location = New System.Drawing.Point(0, 20)
        Me.chkTabContact.Name = "chkTabContact"
        Me.chkTabContact.Size = New System.Drawing.Size(271, 21)
        Me.chkTabContact.TabIndex = 0
        Me.chkTabContact.Text = "Create a new tab in the Contact layout."
        Me.chkTabContact.UseVisualStyleBackColor = False
        '
        'chkTabCompany
        '
        Me.chkTabCompany.AutoSize = True
        Me.chkTabCompany.BackColor = System.Drawing.Color.Transparent
        Me.chkTabCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTabCompany.Location = New System.Drawing.Point(277, 20)
        Me.chkTabCompany.Name = "chkTabCompany"
        Me.chkTabCompany.Size = New System.Drawing.Size(282, 21)
        Me.chkTabCompany.TabIndex = 1
        Me.chkTabCompany.Text = "Create a new tab in the Company layout."
        Me.chkTabCompany.UseVisualStyleBackColor = False
        '
        'UltraExplorerBarContainerControl4
        '
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.Panel2)
        Me.UltraExplorerBarContainerControl4.Controls.Add(Me.Label6)
        Me.UltraExplorerBarContainerControl4.Location = New System.Drawing.Point(28, 167)
        Me.UltraExplorerBarContainerControl4.Name = "UltraExplorerBarContainerControl4"
        Me.UltraExplorerBarContainerControl4.Size = New System.Drawing.Size(568, 78)
        Me.UltraExplorerBarContainerControl4.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.chkLookupMenuYes)
        Me.Panel2.Controls.Add(Me.chkLookupMenuNo)
        Me.Panel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(28, 58)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(200, 20)
        Me.Panel2.TabIndex = 26
        '
        'chkLookupMenuYes
        '
        Me.chkLookupMenuYes.AutoSize = True
        Me.chkLookupMenuYes.BackColor = System.Drawing.Color.Transparent
        Me.chkLookupMenuYes.Checked = True
        Me.chkLookupMenuYes.Location = New System.Drawing.Point(11, 0)
        Me.chkLookupMenuYes.Name = "chkLookupMenuYes"
        Me.chkLookupMenuYes.Size = New System.Drawing.Size(50, 21)
        Me.chkLookupMenuYes.TabIndex = 0
        Me.chkLookupMenuYes.TabStop = True
        Me.chkLookupMenuYes.Text = "Yes"
        Me.chkLookupMenuYes.UseVisualStyleBackColor = False
        '
        'chkLookupMenuNo
        '
        Me.chkLookupMenuNo.AutoSize = True
        Me.chkLookupMenuNo.BackColor = System.Drawing.Color.Transparent
        Me.chkLookupMenuNo.Location = New System.Drawing.Point(108, 0)
        Me.chkLookupMenuNo.Name = "chkLookupMenuNo"
        Me.chkLookupMenuNo.Size = New System.Drawing.Size(44, 21)
        Me.chkLookupMenuNo.TabIndex = 1
        Me.chkLookupMenuNo.Text = "No"
        Me.chkLookupMenuNo.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(560, 59)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'UltraExplorerBarContainerControl5
        '
        Me.UltraExplorerBarContainerControl5.Controls.Add(Me.Label5)
        Me.UltraExplorerBarContainerControl5.Controls.Add(Me.chkViewMenuNo)
        Me.UltraExplorerBarContainerControl5.Controls.Add(Me.chkViewMenuYes)
        Me.UltraExplorerBarContainerControl5.Location = New System.Drawing.Point(28, 298)
        Me.UltraExplorerBarContainerControl5.Name = "UltraExplorerBarContainerControl5"
        Me.UltraExplorerBarContainerControl5.Size = New System.Drawing.Size(568, 79)
        Me.UltraExplorerBarContainerControl5.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(-3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(562, 60)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = resources.GetString("Label5.Text")
        '
        'chkViewMenuNo
        '
        Me.chkViewMenuNo.AutoSize = True
        Me.chkViewMenuNo.BackColor = System.Drawing.Color.Transparent
        Me.chkViewMenuNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkViewMenuNo.Location = New System.Drawing.Point(136, 59)
        Me.chkViewMenuNo.Name = "chkViewMenuNo"
        Me.chkViewMenuNo.Size = New System.Drawing.Size(44, 21)
        Me.chkViewMenuNo.TabIndex = 1
        Me.chkViewMenuNo.Text = "No"
        Me.chkViewMenuNo.UseVisualStyleBackColor = False
        '
        'chkViewMenuYes
        '
        Me.chkViewMenuYes.AutoSize = True
        Me.chkViewMenuYes.BackColor = System.Drawing.Color.Transparent
        Me.chkViewMenuYes.Checked = True
        Me.chkViewMenuYes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkViewMenuYes.Location = New System.Drawing.Point(39, 59)
        Me.chkViewMenuYes.Name = "chkViewMenuYes"
        Me.chkViewMenuYes.Size = New System.Drawing.Size(50, 21)
        Me.chkViewMenuYes.TabIndex = 0
        Me.chkViewMenuYes.TabStop = True
        Me.chkViewMenuYes.Text = "Yes"
        Me.chkViewMenuYes.UseVisualStyleBackColor = False
        '
        'UltraExplorerBarContainerControl7
        '
        Me.UltraExplorerBarContainerControl7.Controls.Add(Me.Label10)
        Me.UltraExplorerBarContainerControl7.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl7.Name = "UltraExplorerBarContainerControl7"
        Me.UltraExplorerBarContainerControl7.Size = New System.Drawing.Size(585, 150)
        Me.UltraExplorerBarContainerControl7.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(585, 150)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Enough information has been gathered for your table." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The table will be creat" & _
            "ed or modified when you click on the Finish button."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabFirstPage
        '
        Me.tabFirstPage.Controls.Add(Me.UltraExplorerBar3)
        Me.tabFirstPage.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabFirstPage.Name = "tabFirstPage"
        Me.tabFirstPage.Size = New System.Drawing.Size(634, 385)
        '
        'UltraExplorerBar3
        '
        Appearance27.BackColor = System.Drawing.Color.Transparent
        Appearance27.BackColor2 = System.Drawing.Color.Transparent
        Me.UltraExplorerBar3.Appearance = Appearance27
        Me.UltraExplorerBar3.Controls.Add(Me.UltraExplorerBarContainerControl6)
        Me.UltraExplorerBar3.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup12.Container = Me.UltraExplorerBarContainerControl6
        UltraExplorerBarGroup12.Text = "Welcome"
        Me.UltraExplorerBar3.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup12})
        Me.UltraExplorerBar3.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar3.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar3.Name = "UltraExplorerBar3"
        Me.UltraExplorerBar3.Size = New System.Drawing.Size(634, 385)
        Me.UltraExplorerBar3.TabIndex = 0
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.UltraExplorerBar1)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(634, 385)
        '
        'UltraExplorerBar1
        '
        Appearance28.BackColor = System.Drawing.Color.Transparent
        Appearance28.BackColor2 = System.Drawing.Color.Transparent
        Me.UltraExplorerBar1.Appearance = Appearance28
        Me.UltraExplorerBar1.Controls.Add(Me.UltraExplorerBarContainerControl1)
        Me.UltraExplorerBar1.Controls.Add(Me.UltraExplorerBarContainerControl2)
        Me.UltraExplorerBar1.Controls.Add(Me.UltraExplorerBarContainerControl8)
        Me.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup13.Container = Me.UltraExplorerBarContainerControl1
        UltraExplorerBarGroup13.Settings.ContainerHeight = 54
        UltraExplorerBarGroup13.Text = "Table Name"
        UltraExplorerBarGroup14.Container = Me.UltraExplorerBarContainerControl8
        UltraExplorerBarGroup14.Settings.ContainerHeight = 82
        UltraExplorerBarGroup14.Text = "Image"
        UltraExplorerBarGroup15.Container = Me.UltraExplorerBarContainerControl2
        UltraExplorerBarGroup15.Settings.ContainerHeight = 44
        UltraExplorerBarGroup15.Text = "Act! Linked Entities"
        Me.UltraExplorerBar1.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup13, UltraExplorerBarGroup14, UltraExplorerBarGroup15})
        Me.UltraExplorerBar1.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar1.GroupSpacing = 12
        Me.UltraExplorerBar1.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar1.Name = "UltraExplorerBar1"
        Me.UltraExplorerBar1.Size = New System.Drawing.Size(634, 385)
        Me.UltraExplorerBar1.TabIndex = 0
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.UltraExplorerBar2)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(634, 385)
        '
        'UltraExplorerBar2
        '
        Appearance24.BackColor = System.Drawing.Color.Transparent
        Appearance24.BackColor2 = System.Drawing.Color.Transparent
        Me.UltraExplorerBar2.Appearance = Appearance24
        Me.UltraExplorerBar2.Controls.Add(Me.UltraExplorerBarContainerControl3)
        Me.UltraExplorerBar2.Controls.Add(Me.UltraExplorerBarContainerControl4)
        Me.UltraExplorerBar2.Controls.Add(Me.UltraExplorerBarContainerControl5)
        Me.UltraExplorerBar2.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup16.Container = Me.UltraExplorerBarContainerControl3
        UltraExplorerBarGroup16.Settings.ContainerHeight = 67
        UltraExplorerBarGroup16.Text = "Layout Tabs"
        UltraExplorerBarGroup17.Container = Me.UltraExplorerBarContainerControl4
        UltraExplorerBarGroup17.Settings.ContainerHeight = 78
        UltraExplorerBarGroup17.Text = "Lookup Menu"
        UltraExplorerBarGroup18.Container = Me.UltraExplorerBarContainerControl5
        UltraExplorerBarGroup18.Settings.ContainerHeight = 79
        UltraExplorerBarGroup18.Text = "View Menu"
        Me.UltraExplorerBar2.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup16, UltraExplorerBarGroup17, UltraExplorerBarGroup18})
        Me.UltraExplorerBar2.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar2.GroupSpacing = 0
        Me.UltraExplorerBar2.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar2.Name = "UltraExplorerBar2"
        Me.UltraExplorerBar2.Size = New System.Drawing.Size(634, 385)
        Me.UltraExplorerBar2.TabIndex = 0
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.UltraExplorerBar4)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(634, 385)
        '
        'UltraExplorerBar4
        '
        Appearance26.BackColor = System.Drawing.Color.Transparent
        Appearance26.BackColor2 = System.Drawing.Color.Transparent
        Me.UltraExplorerBar4.Appearance = Appearance26
        Me.UltraExplorerBar4.Controls.Add(Me.UltraExplorerBarContainerControl7)
        Me.UltraExplorerBar4.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup19.Container = Me.UltraExplorerBarContainerControl7
        UltraExplorerBarGroup19.Text = "Congratulations!"
        Me.UltraExplorerBar4.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup19})
        Me.UltraExplorerBar4.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar4.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar4.Name = "UltraExplorerBar4"
        Me.UltraExplorerBar4.Size = New System.Drawing.Size(634, 385)
        Me.UltraExplorerBar4.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnPrevious)
        Me.Panel1.Controls.Add(Me.btnNext)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 421)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(634, 30)
        Me.Panel1.TabIndex = 1
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(387, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.Location = New System.Drawing.Point(474, 3)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 1
        Me.btnPrevious.Text = "<< &Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(555, 3)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 0
        Me.btnNext.Text = "&Next >>"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabMain.Controls.Add(Me.tabFirstPage)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl2)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl3)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl1)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Location = New System.Drawing.Point(0, 36)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabMain.ShowTabListButton = Infragistics.Win.DefaultableBoolean.[False]
        Me.tabMain.Size = New System.Drawing.Size(634, 385)
        Me.tabMain.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Wizard
        Me.tabMain.TabIndex = 4
        Tab2.Key = "First Page"
        Tab2.TabPage = Me.tabFirstPage
        Tab2.Text = "First Page"
        Tab3.Key = "Table Name"
        Tab3.TabPage = Me.UltraTabPageControl2
        Tab3.Text = "tab1"
        Tab4.Key = "Show Tab"
        Tab4.TabPage = Me.UltraTabPageControl3
        Tab4.Text = "tab2"
        Tab5.Key = "Finish"
        Tab5.TabPage = Me.UltraTabPageControl1
        Tab5.Text = "tab3"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {Tab2, Tab3, Tab4, Tab5})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(634, 385)
        '
        'chkDisable
        '
        Me.chkDisable.AutoSize = True
        Me.chkDisable.BackColor = System.Drawing.Color.Transparent
        Me.chkDisable.Location = New System.Drawing.Point(481, 31)
        Me.chkDisable.Name = "chkDisable"
        Me.chkDisable.Size = New System.Drawing.Size(91, 17)
        Me.chkDisable.TabIndex = 3
        Me.chkDisable.Text = "Disable Table"
        Me.chkDisable.UseVisualStyleBackColor = False
        Me.chkDisable.Visible = False
        '
        'TableWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(634, 476)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TableWizard"
        Me.ShowCancelButton = True
        Me.ShowOKButton = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Table Wizard"
        Me.Title = "Table Wizard"
        Me.Controls.SetChildIndex(Me.pnlFooter, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.tabMain, 0)
        Me.UltraExplorerBarContainerControl6.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl1.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl1.PerformLayout()
        Me.UltraExplorerBarContainerControl8.ResumeLayout(False)
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBarContainerControl2.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl2.PerformLayout()
        Me.UltraExplorerBarContainerControl3.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl3.PerformLayout()
        Me.UltraExplorerBarContainerControl4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.UltraExplorerBarContainerControl5.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl5.PerformLayout()
        Me.UltraExplorerBarContainerControl7.ResumeLayout(False)
        Me.tabFirstPage.ResumeLayout(False)
        CType(Me.UltraExplorerBar3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar3.ResumeLayout(False)
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar1.ResumeLayout(False)
        Me.UltraTabPageControl3.ResumeLayout(False)
        CType(Me.UltraExplorerBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar2.ResumeLayout(False)
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.UltraExplorerBar4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tabMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabFirstPage As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTableName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkCompany As System.Windows.Forms.CheckBox
    Friend WithEvents chkContact As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkTabCompany As System.Windows.Forms.CheckBox
    Friend WithEvents chkTabContact As System.Windows.Forms.CheckBox
    Friend WithEvents chkLookupMenuNo As System.Windows.Forms.RadioButton
    Friend WithEvents chkLookupMenuYes As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkViewMenuNo As System.Windows.Forms.RadioButton
    Friend WithEvents chkViewMenuYes As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBarContainerControl2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBar2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBarContainerControl4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBarContainerControl5 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBar3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl6 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBar4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl7 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents chkGroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkTabGroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpportunity As System.Windows.Forms.CheckBox
    Friend WithEvents chkTabOpportunity As System.Windows.Forms.CheckBox
    Friend WithEvents UltraExplorerBarContainerControl8 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents btnSelectImage As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkDisable As System.Windows.Forms.CheckBox
End Class
