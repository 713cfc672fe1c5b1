<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphPreferencesControl
    Inherits Norreren.BaseDisplayStyleProperties

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GraphPreferencesControl))
        Me.optAverage = New System.Windows.Forms.RadioButton()
        Me.cboGroup = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.optSum = New System.Windows.Forms.RadioButton()
        Me.optCount = New System.Windows.Forms.RadioButton()
        Me.cboValue = New System.Windows.Forms.ComboBox()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.imgBar = New System.Windows.Forms.PictureBox()
        Me.imgPie = New System.Windows.Forms.PictureBox()
        Me.imgLine = New System.Windows.Forms.PictureBox()
        Me.imgFunnel = New System.Windows.Forms.PictureBox()
        Me.optLineGraph = New System.Windows.Forms.RadioButton()
        Me.optFunnelGraph = New System.Windows.Forms.RadioButton()
        Me.optPieGraph = New System.Windows.Forms.RadioButton()
        Me.optBarGraph = New System.Windows.Forms.RadioButton()
        Me.chkUseSmartBreaks = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkUseShortFieldList = New System.Windows.Forms.CheckBox()
        Me.btnSelectColors = New System.Windows.Forms.Button()
        Me.chkShowValues = New System.Windows.Forms.CheckBox()
        Me.chkUse3D = New System.Windows.Forms.CheckBox()
        Me.btnGroupHelp = New System.Windows.Forms.Button()
        Me.btnCategoryHelp = New System.Windows.Forms.Button()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.btnValueHelp = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.optRight = New System.Windows.Forms.RadioButton()
        Me.optBottom = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTarget = New System.Windows.Forms.NumericUpDown()
        Me.grpTarget = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlTargetColor = New System.Windows.Forms.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.imgBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgPie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgFunnel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.txtTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTarget.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'optAverage
        '
        Me.optAverage.AutoSize = True
        Me.optAverage.Location = New System.Drawing.Point(112, 16)
        Me.optAverage.Name = "optAverage"
        Me.optAverage.Size = New System.Drawing.Size(65, 17)
        Me.optAverage.TabIndex = 17
        Me.optAverage.Text = "Average"
        Me.optAverage.UseVisualStyleBackColor = True
        '
        'cboGroup
        '
        Me.cboGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroup.DropDownWidth = 266
        Me.cboGroup.FormattingEnabled = True
        Me.cboGroup.Location = New System.Drawing.Point(88, 40)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(220, 21)
        Me.cboGroup.Sorted = True
        Me.cboGroup.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Group Field"
        '
        'optSum
        '
        Me.optSum.AutoSize = True
        Me.optSum.Location = New System.Drawing.Point(64, 16)
        Me.optSum.Name = "optSum"
        Me.optSum.Size = New System.Drawing.Size(46, 17)
        Me.optSum.TabIndex = 14
        Me.optSum.Text = "Sum"
        Me.optSum.UseVisualStyleBackColor = True
        '
        'optCount
        '
        Me.optCount.AutoSize = True
        Me.optCount.Checked = True
        Me.optCount.Location = New System.Drawing.Point(8, 16)
        Me.optCount.Name = "optCount"
        Me.optCount.Size = New System.Drawing.Size(53, 17)
        Me.optCount.TabIndex = 13
        Me.optCount.TabStop = True
        Me.optCount.Text = "Count"
        Me.optCount.UseVisualStyleBackColor = True
        '
        'cboValue
        '
        Me.cboValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboValue.DropDownWidth = 266
        Me.cboValue.FormattingEnabled = True
        Me.cboValue.Location = New System.Drawing.Point(88, 40)
        Me.cboValue.Name = "cboValue"
        Me.cboValue.Size = New System.Drawing.Size(220, 21)
        Me.cboValue.Sorted = True
        Me.cboValue.TabIndex = 12
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.DropDownWidth = 266
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Location = New System.Drawing.Point(88, 16)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(220, 21)
        Me.cboCategory.Sorted = True
        Me.cboCategory.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Value Field"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Category Field"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.imgBar)
        Me.GroupBox1.Controls.Add(Me.imgPie)
        Me.GroupBox1.Controls.Add(Me.imgLine)
        Me.GroupBox1.Controls.Add(Me.imgFunnel)
        Me.GroupBox1.Controls.Add(Me.optLineGraph)
        Me.GroupBox1.Controls.Add(Me.optFunnelGraph)
        Me.GroupBox1.Controls.Add(Me.optPieGraph)
        Me.GroupBox1.Controls.Add(Me.optBarGraph)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(344, 124)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Styles"
        '
        'imgBar
        '
        Me.imgBar.Image = My.Resources.Resources.modern_barchart
        Me.imgBar.Location = New System.Drawing.Point(11, 19)
        Me.imgBar.Name = "imgBar"
        Me.imgBar.Size = New System.Drawing.Size(76, 76)
        Me.imgBar.TabIndex = 39
        Me.imgBar.TabStop = False
        '
        'imgPie
        '
        Me.imgPie.Image = My.Resources.Resources.modern_piechart
        Me.imgPie.Location = New System.Drawing.Point(93, 19)
        Me.imgPie.Name = "imgPie"
        Me.imgPie.Size = New System.Drawing.Size(76, 76)
        Me.imgPie.TabIndex = 40
        Me.imgPie.TabStop = False
        '
        'imgLine
        '
        Me.imgLine.Image = My.Resources.Resources.modern_linechart
        Me.imgLine.Location = New System.Drawing.Point(175, 19)
        Me.imgLine.Name = "imgLine"
        Me.imgLine.Size = New System.Drawing.Size(76, 76)
        Me.imgLine.TabIndex = 42
        Me.imgLine.TabStop = False
        '
        'imgFunnel
        '
        Me.imgFunnel.Image = My.Resources.Resources.modern_funnel
        Me.imgFunnel.Location = New System.Drawing.Point(257, 19)
        Me.imgFunnel.Name = "imgFunnel"
        Me.imgFunnel.Size = New System.Drawing.Size(76, 76)
        Me.imgFunnel.TabIndex = 43
        Me.imgFunnel.TabStop = False
        '
        'optLineGraph
        '
        Me.optLineGraph.AutoSize = True
        Me.optLineGraph.Location = New System.Drawing.Point(188, 101)
        Me.optLineGraph.Name = "optLineGraph"
        Me.optLineGraph.Size = New System.Drawing.Size(45, 17)
        Me.optLineGraph.TabIndex = 8
        Me.optLineGraph.TabStop = True
        Me.optLineGraph.Text = "Line"
        Me.optLineGraph.UseVisualStyleBackColor = True
        '
        'optFunnelGraph
        '
        Me.optFunnelGraph.AutoSize = True
        Me.optFunnelGraph.Location = New System.Drawing.Point(266, 101)
        Me.optFunnelGraph.Name = "optFunnelGraph"
        Me.optFunnelGraph.Size = New System.Drawing.Size(57, 17)
        Me.optFunnelGraph.TabIndex = 7
        Me.optFunnelGraph.TabStop = True
        Me.optFunnelGraph.Text = "Funnel"
        Me.optFunnelGraph.UseVisualStyleBackColor = True
        '
        'optPieGraph
        '
        Me.optPieGraph.AutoSize = True
        Me.optPieGraph.Location = New System.Drawing.Point(112, 101)
        Me.optPieGraph.Name = "optPieGraph"
        Me.optPieGraph.Size = New System.Drawing.Size(40, 17)
        Me.optPieGraph.TabIndex = 4
        Me.optPieGraph.TabStop = True
        Me.optPieGraph.Text = "Pie"
        Me.optPieGraph.UseVisualStyleBackColor = True
        '
        'optBarGraph
        '
        Me.optBarGraph.AutoSize = True
        Me.optBarGraph.Location = New System.Drawing.Point(20, 101)
        Me.optBarGraph.Name = "optBarGraph"
        Me.optBarGraph.Size = New System.Drawing.Size(41, 17)
        Me.optBarGraph.TabIndex = 5
        Me.optBarGraph.TabStop = True
        Me.optBarGraph.Text = "Bar"
        Me.optBarGraph.UseVisualStyleBackColor = True
        '
        'chkUseSmartBreaks
        '
        Me.chkUseSmartBreaks.AutoSize = True
        Me.chkUseSmartBreaks.Location = New System.Drawing.Point(6, 19)
        Me.chkUseSmartBreaks.Name = "chkUseSmartBreaks"
        Me.chkUseSmartBreaks.Size = New System.Drawing.Size(111, 17)
        Me.chkUseSmartBreaks.TabIndex = 24
        Me.chkUseSmartBreaks.Text = "Use Smart Breaks"
        Me.chkUseSmartBreaks.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 500000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 10
        '
        'chkUseShortFieldList
        '
        Me.chkUseShortFieldList.AutoSize = True
        Me.chkUseShortFieldList.Location = New System.Drawing.Point(8, 286)
        Me.chkUseShortFieldList.Name = "chkUseShortFieldList"
        Me.chkUseShortFieldList.Size = New System.Drawing.Size(221, 17)
        Me.chkUseShortFieldList.TabIndex = 37
        Me.chkUseShortFieldList.Text = "Limit Field Lists (above) to Common Fields"
        Me.ToolTip1.SetToolTip(Me.chkUseShortFieldList, "Limit the field lists above to only show commonly graphed fields.  Uncheck this bo" & _
                "x to be able to filter on all fields.")
        Me.chkUseShortFieldList.UseVisualStyleBackColor = True
        '
        'btnSelectColors
        '
        Me.btnSelectColors.Image = My.Resources.Resources.appbar_draw_brush
        Me.btnSelectColors.Location = New System.Drawing.Point(6, 19)
        Me.btnSelectColors.Name = "btnSelectColors"
        Me.btnSelectColors.Size = New System.Drawing.Size(75, 76)
        Me.btnSelectColors.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.btnSelectColors, "Select Colors")
        Me.btnSelectColors.UseVisualStyleBackColor = True
        '
        'chkShowValues
        '
        Me.chkShowValues.AutoSize = True
        Me.chkShowValues.Location = New System.Drawing.Point(6, 42)
        Me.chkShowValues.Name = "chkShowValues"
        Me.chkShowValues.Size = New System.Drawing.Size(88, 17)
        Me.chkShowValues.TabIndex = 25
        Me.chkShowValues.Text = "Show Values"
        Me.chkShowValues.UseVisualStyleBackColor = True
        '
        'chkUse3D
        '
        Me.chkUse3D.AutoSize = True
        Me.chkUse3D.Location = New System.Drawing.Point(6, 65)
        Me.chkUse3D.Name = "chkUse3D"
        Me.chkUse3D.Size = New System.Drawing.Size(62, 17)
        Me.chkUse3D.TabIndex = 26
        Me.chkUse3D.Text = "Use 3D"
        Me.chkUse3D.UseVisualStyleBackColor = True
        '
        'btnGroupHelp
        '
        Me.btnGroupHelp.Image = CType(resources.GetObject("btnGroupHelp.Image"), System.Drawing.Image)
        Me.btnGroupHelp.Location = New System.Drawing.Point(312, 38)
        Me.btnGroupHelp.Name = "btnGroupHelp"
        Me.btnGroupHelp.Size = New System.Drawing.Size(23, 23)
        Me.btnGroupHelp.TabIndex = 22
        Me.btnGroupHelp.UseVisualStyleBackColor = True
        '
        'btnCategoryHelp
        '
        Me.btnCategoryHelp.Image = CType(resources.GetObject("btnCategoryHelp.Image"), System.Drawing.Image)
        Me.btnCategoryHelp.Location = New System.Drawing.Point(312, 14)
        Me.btnCategoryHelp.Name = "btnCategoryHelp"
        Me.btnCategoryHelp.Size = New System.Drawing.Size(23, 23)
        Me.btnCategoryHelp.TabIndex = 21
        Me.btnCategoryHelp.UseVisualStyleBackColor = True
        '
        'picPreview
        '
        Me.picPreview.Location = New System.Drawing.Point(274, 301)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(32, 28)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPreview.TabIndex = 18
        Me.picPreview.TabStop = False
        Me.picPreview.Visible = False
        '
        'btnValueHelp
        '
        Me.btnValueHelp.Image = CType(resources.GetObject("btnValueHelp.Image"), System.Drawing.Image)
        Me.btnValueHelp.Location = New System.Drawing.Point(312, 38)
        Me.btnValueHelp.Name = "btnValueHelp"
        Me.btnValueHelp.Size = New System.Drawing.Size(23, 23)
        Me.btnValueHelp.TabIndex = 27
        Me.btnValueHelp.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboValue)
        Me.GroupBox2.Controls.Add(Me.btnValueHelp)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.optCount)
        Me.GroupBox2.Controls.Add(Me.optSum)
        Me.GroupBox2.Controls.Add(Me.optAverage)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 216)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(344, 64)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Y-Axis"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.cboCategory)
        Me.GroupBox3.Controls.Add(Me.cboGroup)
        Me.GroupBox3.Controls.Add(Me.btnCategoryHelp)
        Me.GroupBox3.Controls.Add(Me.btnGroupHelp)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 144)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(344, 64)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "X-Axis"
        '
        'optRight
        '
        Me.optRight.AutoSize = True
        Me.optRight.Location = New System.Drawing.Point(8, 16)
        Me.optRight.Name = "optRight"
        Me.optRight.Size = New System.Drawing.Size(74, 17)
        Me.optRight.TabIndex = 31
        Me.optRight.TabStop = True
        Me.optRight.Text = "Right Side"
        Me.optRight.UseVisualStyleBackColor = True
        '
        'optBottom
        '
        Me.optBottom.AutoSize = True
        Me.optBottom.Location = New System.Drawing.Point(8, 40)
        Me.optBottom.Name = "optBottom"
        Me.optBottom.Size = New System.Drawing.Size(58, 17)
        Me.optBottom.TabIndex = 32
        Me.optBottom.TabStop = True
        Me.optBottom.Text = "Bottom"
        Me.optBottom.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.optRight)
        Me.GroupBox4.Controls.Add(Me.optBottom)
        Me.GroupBox4.Location = New System.Drawing.Point(378, 185)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(125, 64)
        Me.GroupBox4.TabIndex = 33
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Legend Position"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Value"
        '
        'txtTarget
        '
        Me.txtTarget.Location = New System.Drawing.Point(48, 16)
        Me.txtTarget.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.txtTarget.Name = "txtTarget"
        Me.txtTarget.Size = New System.Drawing.Size(56, 20)
        Me.txtTarget.TabIndex = 35
        '
        'grpTarget
        '
        Me.grpTarget.Controls.Add(Me.Label5)
        Me.grpTarget.Controls.Add(Me.pnlTargetColor)
        Me.grpTarget.Controls.Add(Me.txtTarget)
        Me.grpTarget.Controls.Add(Me.Label4)
        Me.grpTarget.Location = New System.Drawing.Point(378, 107)
        Me.grpTarget.Name = "grpTarget"
        Me.grpTarget.Size = New System.Drawing.Size(125, 72)
        Me.grpTarget.TabIndex = 36
        Me.grpTarget.TabStop = False
        Me.grpTarget.Text = "Target"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Color"
        '
        'pnlTargetColor
        '
        Me.pnlTargetColor.BackColor = System.Drawing.Color.Red
        Me.pnlTargetColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTargetColor.Location = New System.Drawing.Point(48, 40)
        Me.pnlTargetColor.Name = "pnlTargetColor"
        Me.pnlTargetColor.Size = New System.Drawing.Size(24, 24)
        Me.pnlTargetColor.TabIndex = 36
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnSelectColors)
        Me.GroupBox5.Location = New System.Drawing.Point(378, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(125, 100)
        Me.GroupBox5.TabIndex = 39
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Colors"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkUseSmartBreaks)
        Me.GroupBox6.Controls.Add(Me.chkShowValues)
        Me.GroupBox6.Controls.Add(Me.chkUse3D)
        Me.GroupBox6.Location = New System.Drawing.Point(378, 255)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(125, 84)
        Me.GroupBox6.TabIndex = 41
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Options"
        '
        'GraphPreferencesControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.chkUseShortFieldList)
        Me.Controls.Add(Me.grpTarget)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.picPreview)
        Me.Name = "GraphPreferencesControl"
        Me.Size = New System.Drawing.Size(518, 353)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.imgBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgPie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgFunnel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.txtTarget, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTarget.ResumeLayout(False)
        Me.grpTarget.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents optAverage As System.Windows.Forms.RadioButton
    Friend WithEvents cboGroup As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents optSum As System.Windows.Forms.RadioButton
    Friend WithEvents optCount As System.Windows.Forms.RadioButton
    Friend WithEvents cboValue As System.Windows.Forms.ComboBox
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents btnCategoryHelp As System.Windows.Forms.Button
    Friend WithEvents btnGroupHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optFunnelGraph As System.Windows.Forms.RadioButton
    Friend WithEvents optPieGraph As System.Windows.Forms.RadioButton
    Friend WithEvents optBarGraph As System.Windows.Forms.RadioButton
    Friend WithEvents chkUseSmartBreaks As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkShowValues As System.Windows.Forms.CheckBox
    Friend WithEvents optLineGraph As System.Windows.Forms.RadioButton
    Friend WithEvents chkUse3D As System.Windows.Forms.CheckBox
    Friend WithEvents btnValueHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents optRight As System.Windows.Forms.RadioButton
    Friend WithEvents optBottom As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTarget As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpTarget As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnlTargetColor As System.Windows.Forms.Panel
    Friend WithEvents chkUseShortFieldList As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelectColors As System.Windows.Forms.Button
    Friend WithEvents imgBar As System.Windows.Forms.PictureBox
    Friend WithEvents imgPie As System.Windows.Forms.PictureBox
    Friend WithEvents imgLine As System.Windows.Forms.PictureBox
    Friend WithEvents imgFunnel As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
End Class
