<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScreenWizard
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarGroup3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup5 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.UltraExplorerBarContainerControl6 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.Label1 = New System.Windows.Forms.Label
        Me.UltraExplorerBarContainerControl1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtScreenName = New System.Windows.Forms.TextBox
        Me.UltraExplorerBarContainerControl2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtColumns = New System.Windows.Forms.NumericUpDown
        Me.txtRows = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.UltraExplorerBarContainerControl3 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.optVertical = New System.Windows.Forms.RadioButton
        Me.optHorizontal = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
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
        Me.UltraExplorerBarContainerControl6.SuspendLayout()
        Me.UltraExplorerBarContainerControl1.SuspendLayout()
        Me.UltraExplorerBarContainerControl2.SuspendLayout()
        CType(Me.txtColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRows, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBarContainerControl3.SuspendLayout()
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
        Me.Label1.Text = "Welcome"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UltraExplorerBarContainerControl1
        '
        Me.UltraExplorerBarContainerControl1.Controls.Add(Me.Label2)
        Me.UltraExplorerBarContainerControl1.Controls.Add(Me.txtScreenName)
        Me.UltraExplorerBarContainerControl1.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl1.Name = "UltraExplorerBarContainerControl1"
        Me.UltraExplorerBarContainerControl1.Size = New System.Drawing.Size(585, 58)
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
        Me.Label2.Text = "Please type in the name of the screen you want to create. "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtScreenName
        '
        Me.txtScreenName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtScreenName.Location = New System.Drawing.Point(80, 27)
        Me.txtScreenName.MaxLength = 26
        Me.txtScreenName.Name = "txtScreenName"
        Me.txtScreenName.Size = New System.Drawing.Size(393, 23)
        Me.txtScreenName.TabIndex = 0
        '
        'UltraExplorerBarContainerControl2
        '
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.txtColumns)
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.txtRows)
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.Label4)
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.Label9)
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.Label8)
        Me.UltraExplorerBarContainerControl2.Location = New System.Drawing.Point(28, 162)
        Me.UltraExplorerBarContainerControl2.Name = "UltraExplorerBarContainerControl2"
        Me.UltraExplorerBarContainerControl2.Size = New System.Drawing.Size(585, 78)
        Me.UltraExplorerBarContainerControl2.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(285, 30)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Columns"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(206, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Rows"
        '
        'txtColumns
        '
        Me.txtColumns.Location = New System.Drawing.Point(288, 46)
        Me.txtColumns.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtColumns.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.txtColumns.Name = "txtColumns"
        Me.txtColumns.Size = New System.Drawing.Size(39, 20)
        Me.txtColumns.TabIndex = 6
        Me.txtColumns.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'txtRows
        '
        Me.txtRows.Location = New System.Drawing.Point(209, 46)
        Me.txtRows.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.txtRows.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txtRows.Name = "txtRows"
        Me.txtRows.Size = New System.Drawing.Size(39, 20)
        Me.txtRows.TabIndex = 5
        Me.txtRows.Value = New Decimal(New Integer() {10, 0, 0, 0})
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
        Me.Label4.Text = "How many rows and columns should this screen have?"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UltraExplorerBarContainerControl3
        '
        Me.UltraExplorerBarContainerControl3.Controls.Add(Me.optVertical)
        Me.UltraExplorerBarContainerControl3.Controls.Add(Me.optHorizontal)
        Me.UltraExplorerBarContainerControl3.Controls.Add(Me.Label3)
        Me.UltraExplorerBarContainerControl3.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl3.Name = "UltraExplorerBarContainerControl3"
        Me.UltraExplorerBarContainerControl3.Size = New System.Drawing.Size(585, 67)
        Me.UltraExplorerBarContainerControl3.TabIndex = 0
        '
        'optVertical
        '
        Me.optVertical.AutoSize = True
        Me.optVertical.BackColor = System.Drawing.Color.Transparent
        Me.optVertical.Location = New System.Drawing.Point(327, 47)
        Me.optVertical.Name = "optVertical"
        Me.optVertical.Size = New System.Drawing.Size(60, 17)
        Me.optVertical.TabIndex = 3
        Me.optVertical.Text = "Vertical"
        Me.optVertical.UseVisualStyleBackColor = False
        '
        'optHorizontal
        '
        Me.optHorizontal.AutoSize = True
        Me.optHorizontal.BackColor = System.Drawing.Color.Transparent
        Me.optHorizontal.Checked = True
        Me.optHorizontal.Location = New System.Drawing.Point(136, 47)
        Me.optHorizontal.Name = "optHorizontal"
        Me.optHorizontal.Size = New System.Drawing.Size(72, 17)
        Me.optHorizontal.TabIndex = 2
        Me.optHorizontal.TabStop = True
        Me.optHorizontal.Text = "Horizontal"
        Me.optHorizontal.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(-3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(590, 17)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "When you press the TAB key while on a screen, do you want to tab horizontally or v" & _
            "ertically?"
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
        Me.Label10.Text = "Enough information has been gathered to create your screen." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click the Finish button t" & _
            "o apply these changes."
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
        Appearance1.BackColor = System.Drawing.Color.Transparent
        Appearance1.BackColor2 = System.Drawing.Color.Transparent
        Me.UltraExplorerBar3.Appearance = Appearance1
        Me.UltraExplorerBar3.Controls.Add(Me.UltraExplorerBarContainerControl6)
        Me.UltraExplorerBar3.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup1.Container = Me.UltraExplorerBarContainerControl6
        UltraExplorerBarGroup1.Text = "Welcome"
        Me.UltraExplorerBar3.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup1})
        Me.UltraExplorerBar3.GroupSettings.Style = CType(6, Infragistics.Win.UltraWinExplorerBar.GroupStyle)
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
        Appearance2.BackColor = System.Drawing.Color.Transparent
        Appearance2.BackColor2 = System.Drawing.Color.Transparent
        Me.UltraExplorerBar1.Appearance = Appearance2
        Me.UltraExplorerBar1.Controls.Add(Me.UltraExplorerBarContainerControl1)
        Me.UltraExplorerBar1.Controls.Add(Me.UltraExplorerBarContainerControl2)
        Me.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup2.Container = Me.UltraExplorerBarContainerControl1
        UltraExplorerBarGroup2.Settings.ContainerHeight = 58
        UltraExplorerBarGroup2.Text = "Screen Name"
        UltraExplorerBarGroup3.Container = Me.UltraExplorerBarContainerControl2
        UltraExplorerBarGroup3.Settings.ContainerHeight = 78
        UltraExplorerBarGroup3.Text = "Rows & Columns"
        Me.UltraExplorerBar1.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup2, UltraExplorerBarGroup3})
        Me.UltraExplorerBar1.GroupSettings.Style = CType(6, Infragistics.Win.UltraWinExplorerBar.GroupStyle)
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
        Appearance3.BackColor = System.Drawing.Color.Transparent
        Appearance3.BackColor2 = System.Drawing.Color.Transparent
        Me.UltraExplorerBar2.Appearance = Appearance3
        Me.UltraExplorerBar2.Controls.Add(Me.UltraExplorerBarContainerControl3)
        Me.UltraExplorerBar2.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup4.Container = Me.UltraExplorerBarContainerControl3
        UltraExplorerBarGroup4.Settings.ContainerHeight = 67
        UltraExplorerBarGroup4.Text = "Tab Order"
        Me.UltraExplorerBar2.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup4})
        Me.UltraExplorerBar2.GroupSettings.Style = CType(6, Infragistics.Win.UltraWinExplorerBar.GroupStyle)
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
        Appearance4.BackColor = System.Drawing.Color.Transparent
        Appearance4.BackColor2 = System.Drawing.Color.Transparent
        Me.UltraExplorerBar4.Appearance = Appearance4
        Me.UltraExplorerBar4.Controls.Add(Me.UltraExplorerBarContainerControl7)
        Me.UltraExplorerBar4.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup5.Container = Me.UltraExplorerBarContainerControl7
        UltraExplorerBarGroup5.Text = "Congratulations!"
        Me.UltraExplorerBar4.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup5})
        Me.UltraExplorerBar4.GroupSettings.Style = CType(6, Infragistics.Win.UltraWinExplorerBar.GroupStyle)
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
        Me.tabMain.Style = CType(8, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
        Me.tabMain.TabIndex = 4
        UltraTab1.Key = "First Page"
        UltraTab1.TabPage = Me.tabFirstPage
        UltraTab1.Text = "First Page"
        UltraTab2.Key = "Screen Name"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "tab1"
        UltraTab3.Key = "TabType"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "tab2"
        UltraTab4.Key = "Finish"
        UltraTab4.TabPage = Me.UltraTabPageControl1
        UltraTab4.Text = "tab3"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(634, 385)
        '
        'ScreenWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(634, 476)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ScreenWizard"
        Me.ShowCancelButton = True
        Me.ShowOKButton = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Screen Wizard"
        Me.Title = "Screen Wizard"
        Me.Controls.SetChildIndex(Me.pnlFooter, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.tabMain, 0)
        Me.UltraExplorerBarContainerControl6.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl1.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl1.PerformLayout()
        Me.UltraExplorerBarContainerControl2.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl2.PerformLayout()
        CType(Me.txtColumns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRows, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBarContainerControl3.ResumeLayout(False)
        Me.UltraExplorerBarContainerControl3.PerformLayout()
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
    Friend WithEvents txtScreenName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBarContainerControl2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBar2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBar4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl7 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBar3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl6 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtColumns As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtRows As System.Windows.Forms.NumericUpDown
    Friend WithEvents optVertical As System.Windows.Forms.RadioButton
    Friend WithEvents optHorizontal As System.Windows.Forms.RadioButton
End Class
