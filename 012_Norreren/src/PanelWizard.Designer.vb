<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PanelWizard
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
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Me.TabControl = New System.Windows.Forms.TabControl
		Me.TabPage1 = New System.Windows.Forms.TabPage
		Me.rtbWelcome = New System.Windows.Forms.RichTextBox
		Me.chkShowWelcome = New System.Windows.Forms.CheckBox
		Me.TabPage2 = New System.Windows.Forms.TabPage
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.txtComponentDescription = New System.Windows.Forms.TextBox
		Me.grpComponents = New System.Windows.Forms.GroupBox
		Me.lstComponents = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
		Me.pnlComponents = New System.Windows.Forms.FlowLayoutPanel
		Me.Label1 = New System.Windows.Forms.Label
		Me.TabPage3 = New System.Windows.Forms.TabPage
		Me.pnlDisplayProperties = New System.Windows.Forms.Panel
		Me.Label2 = New System.Windows.Forms.Label
		Me.pnlDisplayTypes = New System.Windows.Forms.FlowLayoutPanel
		Me.TabPage4 = New System.Windows.Forms.TabPage
		Me.rtbFinish = New System.Windows.Forms.RichTextBox
		Me.btnPrevious = New System.Windows.Forms.Button
		Me.btnNext = New System.Windows.Forms.Button
		Me.Panel2.SuspendLayout()
		Me.pnlMain.SuspendLayout()
		Me.TabControl.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.grpComponents.SuspendLayout()
		CType(Me.lstComponents, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabPage3.SuspendLayout()
		Me.TabPage4.SuspendLayout()
		Me.SuspendLayout()
		'
		'Panel2
		'
		Me.Panel2.BackColor = System.Drawing.Color.White
		Me.Panel2.Location = New System.Drawing.Point(0, 504)
		Me.Panel2.Size = New System.Drawing.Size(662, 32)
		'
		'btnOK
		'
		Me.btnOK.Enabled = False
		Me.btnOK.Location = New System.Drawing.Point(504, 6)
		'
		'btnCancel
		'
		Me.btnCancel.Location = New System.Drawing.Point(584, 6)
		'
		'pnlMain
		'
		Me.pnlMain.BackColor = System.Drawing.Color.White
		Me.pnlMain.Controls.Add(Me.btnNext)
		Me.pnlMain.Controls.Add(Me.btnPrevious)
		Me.pnlMain.Controls.Add(Me.TabControl)
		Me.pnlMain.Size = New System.Drawing.Size(662, 448)
		'
		'TabControl
		'
		Me.TabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TabControl.Controls.Add(Me.TabPage1)
		Me.TabControl.Controls.Add(Me.TabPage2)
		Me.TabControl.Controls.Add(Me.TabPage3)
		Me.TabControl.Controls.Add(Me.TabPage4)
		Me.TabControl.Location = New System.Drawing.Point(0, 0)
		Me.TabControl.Name = "TabControl"
		Me.TabControl.SelectedIndex = 0
		Me.TabControl.Size = New System.Drawing.Size(662, 413)
		Me.TabControl.TabIndex = 0
		'
		'TabPage1
		'
		Me.TabPage1.BackColor = System.Drawing.SystemColors.Window
		Me.TabPage1.Controls.Add(Me.rtbWelcome)
		Me.TabPage1.Controls.Add(Me.chkShowWelcome)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage1.Size = New System.Drawing.Size(654, 387)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "Welcome"
		'
		'rtbWelcome
		'
		Me.rtbWelcome.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.rtbWelcome.BackColor = System.Drawing.Color.White
		Me.rtbWelcome.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.rtbWelcome.Location = New System.Drawing.Point(3, 3)
		Me.rtbWelcome.Name = "rtbWelcome"
		Me.rtbWelcome.ReadOnly = True
		Me.rtbWelcome.Size = New System.Drawing.Size(656, 355)
		Me.rtbWelcome.TabIndex = 2
		Me.rtbWelcome.Text = ""
		'
		'chkShowWelcome
		'
		Me.chkShowWelcome.AutoSize = True
		Me.chkShowWelcome.BackColor = System.Drawing.Color.Transparent
		Me.chkShowWelcome.Location = New System.Drawing.Point(385, 364)
		Me.chkShowWelcome.Name = "chkShowWelcome"
		Me.chkShowWelcome.Size = New System.Drawing.Size(270, 17)
		Me.chkShowWelcome.TabIndex = 1
		Me.chkShowWelcome.Text = "Show Welcome Screen When Panel Wizard Opens"
		Me.chkShowWelcome.UseVisualStyleBackColor = False
		'
		'TabPage2
		'
		Me.TabPage2.BackColor = System.Drawing.Color.White
		Me.TabPage2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.TabPage2.Controls.Add(Me.GroupBox2)
		Me.TabPage2.Controls.Add(Me.grpComponents)
		Me.TabPage2.Controls.Add(Me.Label1)
		Me.TabPage2.Location = New System.Drawing.Point(4, 22)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage2.Size = New System.Drawing.Size(654, 387)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "Component"
		'
		'GroupBox2
		'
		Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox2.Controls.Add(Me.txtComponentDescription)
		Me.GroupBox2.Location = New System.Drawing.Point(260, 22)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(395, 363)
		Me.GroupBox2.TabIndex = 6
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Description"
		'
		'txtComponentDescription
		'
		Me.txtComponentDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtComponentDescription.BackColor = System.Drawing.Color.White
		Me.txtComponentDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtComponentDescription.Location = New System.Drawing.Point(3, 16)
		Me.txtComponentDescription.Multiline = True
		Me.txtComponentDescription.Name = "txtComponentDescription"
		Me.txtComponentDescription.ReadOnly = True
		Me.txtComponentDescription.Size = New System.Drawing.Size(389, 333)
		Me.txtComponentDescription.TabIndex = 0
		'
		'grpComponents
		'
		Me.grpComponents.BackColor = System.Drawing.Color.Transparent
		Me.grpComponents.Controls.Add(Me.lstComponents)
		Me.grpComponents.Controls.Add(Me.pnlComponents)
		Me.grpComponents.Location = New System.Drawing.Point(9, 22)
		Me.grpComponents.Name = "grpComponents"
		Me.grpComponents.Size = New System.Drawing.Size(245, 362)
		Me.grpComponents.TabIndex = 4
		Me.grpComponents.TabStop = False
		Me.grpComponents.Text = "Select your data source"
		'
		'lstComponents
		'
		Me.lstComponents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Appearance1.BackColor = System.Drawing.Color.White
		Appearance1.BorderColor = System.Drawing.Color.Transparent
		Me.lstComponents.Appearance = Appearance1
		Me.lstComponents.AutoScrollStyle = Infragistics.Win.UltraWinExplorerBar.AutoScrollStyle.ItemLevel
		Me.lstComponents.ItemSettings.Style = Infragistics.Win.UltraWinExplorerBar.ItemStyle.StateButton
		Me.lstComponents.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.[False]
		Me.lstComponents.Location = New System.Drawing.Point(7, 20)
		Me.lstComponents.Name = "lstComponents"
		Me.lstComponents.NavigationAllowGroupReorder = False
		Me.lstComponents.Size = New System.Drawing.Size(232, 336)
		Me.lstComponents.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.VisualStudio2005Toolbox
		Me.lstComponents.TabIndex = 1
		Me.lstComponents.UseLargeGroupHeaderImages = Infragistics.Win.DefaultableBoolean.[False]
		Me.lstComponents.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.VisualStudio2005
		'
		'pnlComponents
		'
		Me.pnlComponents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pnlComponents.AutoScroll = True
		Me.pnlComponents.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
		Me.pnlComponents.Location = New System.Drawing.Point(7, 20)
		Me.pnlComponents.Name = "pnlComponents"
		Me.pnlComponents.Size = New System.Drawing.Size(232, 296)
		Me.pnlComponents.TabIndex = 0
		Me.pnlComponents.Visible = False
		Me.pnlComponents.WrapContents = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Location = New System.Drawing.Point(6, 6)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(534, 24)
		Me.Label1.TabIndex = 5
		Me.Label1.Text = "The first step in creating a new panel is to select the type of data you want to " & _
			"use."
		'
		'TabPage3
		'
		Me.TabPage3.BackColor = System.Drawing.Color.White
		Me.TabPage3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.TabPage3.Controls.Add(Me.pnlDisplayProperties)
		Me.TabPage3.Controls.Add(Me.Label2)
		Me.TabPage3.Controls.Add(Me.pnlDisplayTypes)
		Me.TabPage3.Location = New System.Drawing.Point(4, 22)
		Me.TabPage3.Name = "TabPage3"
		Me.TabPage3.Size = New System.Drawing.Size(654, 387)
		Me.TabPage3.TabIndex = 2
		Me.TabPage3.Text = "Display"
		'
		'pnlDisplayProperties
		'
		Me.pnlDisplayProperties.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pnlDisplayProperties.BackColor = System.Drawing.Color.Transparent
		Me.pnlDisplayProperties.Location = New System.Drawing.Point(140, 39)
		Me.pnlDisplayProperties.Name = "pnlDisplayProperties"
		Me.pnlDisplayProperties.Size = New System.Drawing.Size(518, 345)
		Me.pnlDisplayProperties.TabIndex = 2
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Location = New System.Drawing.Point(3, 10)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(198, 13)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "Select how you want the data displayed."
		'
		'pnlDisplayTypes
		'
		Me.pnlDisplayTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pnlDisplayTypes.BackColor = System.Drawing.Color.Transparent
		Me.pnlDisplayTypes.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
		Me.pnlDisplayTypes.Location = New System.Drawing.Point(6, 39)
		Me.pnlDisplayTypes.Name = "pnlDisplayTypes"
		Me.pnlDisplayTypes.Size = New System.Drawing.Size(128, 345)
		Me.pnlDisplayTypes.TabIndex = 0
		'
		'TabPage4
		'
		Me.TabPage4.Controls.Add(Me.rtbFinish)
		Me.TabPage4.Location = New System.Drawing.Point(4, 22)
		Me.TabPage4.Name = "TabPage4"
		Me.TabPage4.Size = New System.Drawing.Size(654, 387)
		Me.TabPage4.TabIndex = 3
		Me.TabPage4.Text = "Finish"
		Me.TabPage4.UseVisualStyleBackColor = True
		'
		'rtbFinish
		'
		Me.rtbFinish.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.rtbFinish.BackColor = System.Drawing.Color.White
		Me.rtbFinish.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.rtbFinish.Location = New System.Drawing.Point(0, 3)
		Me.rtbFinish.Name = "rtbFinish"
		Me.rtbFinish.ReadOnly = True
		Me.rtbFinish.Size = New System.Drawing.Size(655, 381)
		Me.rtbFinish.TabIndex = 0
		Me.rtbFinish.Text = ""
		'
		'btnPrevious
		'
		Me.btnPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnPrevious.Enabled = False
		Me.btnPrevious.Location = New System.Drawing.Point(504, 419)
		Me.btnPrevious.Name = "btnPrevious"
		Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
		Me.btnPrevious.TabIndex = 1
		Me.btnPrevious.Text = "<< Prev"
		Me.btnPrevious.UseVisualStyleBackColor = False
		'
		'btnNext
		'
		Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnNext.Location = New System.Drawing.Point(584, 419)
		Me.btnNext.Name = "btnNext"
		Me.btnNext.Size = New System.Drawing.Size(75, 23)
		Me.btnNext.TabIndex = 2
		Me.btnNext.Text = "Next >>"
		Me.btnNext.UseVisualStyleBackColor = False
		'
		'PanelWizard
		'
		Me.ClientSize = New System.Drawing.Size(662, 536)
		Me.Name = "PanelWizard"
		Me.Text = "Panel Wizard"
		Me.Title = "Panel Wizard"
		Me.Panel2.ResumeLayout(False)
		Me.pnlMain.ResumeLayout(False)
		Me.TabControl.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.TabPage1.PerformLayout()
		Me.TabPage2.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.grpComponents.ResumeLayout(False)
		CType(Me.lstComponents, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage3.ResumeLayout(False)
		Me.TabPage3.PerformLayout()
		Me.TabPage4.ResumeLayout(False)
		Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents grpComponents As System.Windows.Forms.GroupBox
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents pnlDisplayTypes As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlDisplayProperties As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlComponents As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents txtComponentDescription As System.Windows.Forms.TextBox
    Friend WithEvents rtbFinish As System.Windows.Forms.RichTextBox
    Friend WithEvents chkShowWelcome As System.Windows.Forms.CheckBox
    Friend WithEvents lstComponents As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents rtbWelcome As System.Windows.Forms.RichTextBox
End Class
