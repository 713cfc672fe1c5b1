<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TabControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.pnlDelete = New System.Windows.Forms.Panel()
        Me.pnlEdit = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnExpand = New System.Windows.Forms.Panel()
        Me.pnlMain = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.btnAddSection = New System.Windows.Forms.Button()
        Me.pnlHeader.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeader.Controls.Add(Me.pnlDelete)
        Me.pnlHeader.Controls.Add(Me.pnlEdit)
        Me.pnlHeader.Controls.Add(Me.lblTitle)
        Me.pnlHeader.Controls.Add(Me.btnExpand)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(500, 24)
        Me.pnlHeader.TabIndex = 0
        '
        'pnlDelete
        '
        Me.pnlDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDelete.BackColor = System.Drawing.Color.Transparent
        Me.pnlDelete.BackgroundImage = My.Resources.Resources.appbar_delete
        Me.pnlDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlDelete.Location = New System.Drawing.Point(473, 0)
        Me.pnlDelete.Name = "pnlDelete"
        Me.pnlDelete.Size = New System.Drawing.Size(24, 24)
        Me.pnlDelete.TabIndex = 4
        Me.pnlDelete.Visible = False
        '
        'pnlEdit
        '
        Me.pnlEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlEdit.BackColor = System.Drawing.Color.Transparent
        Me.pnlEdit.BackgroundImage = My.Resources.Resources.appbar_edit
        Me.pnlEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlEdit.Location = New System.Drawing.Point(443, 0)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(24, 24)
        Me.pnlEdit.TabIndex = 3
        Me.pnlEdit.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(25, 4)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(399, 17)
        Me.lblTitle.TabIndex = 1
        '
        'btnExpand
        '
        Me.btnExpand.BackgroundImage = My.Resources.Resources.appbar_chevron_down
        Me.btnExpand.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnExpand.Location = New System.Drawing.Point(3, 4)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(16, 16)
        Me.btnExpand.TabIndex = 0
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlMain.Location = New System.Drawing.Point(0, 24)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(500, 283)
        Me.pnlMain.TabIndex = 1
        Me.pnlMain.WrapContents = False
        '
        'pnlFooter
        '
        Me.pnlFooter.BackColor = System.Drawing.Color.Silver
        Me.pnlFooter.Controls.Add(Me.btnAddSection)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 307)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(500, 28)
        Me.pnlFooter.TabIndex = 2
        '
        'btnAddSection
        '
        Me.btnAddSection.Location = New System.Drawing.Point(4, 4)
        Me.btnAddSection.Name = "btnAddSection"
        Me.btnAddSection.Size = New System.Drawing.Size(75, 23)
        Me.btnAddSection.TabIndex = 0
        Me.btnAddSection.Text = "+ Section"
        Me.btnAddSection.UseVisualStyleBackColor = True
        '
        'TabControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.pnlHeader)
        Me.Name = "TabControl"
        Me.Size = New System.Drawing.Size(500, 335)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents btnExpand As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlFooter As System.Windows.Forms.Panel
    Friend WithEvents btnAddSection As System.Windows.Forms.Button
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents pnlDelete As System.Windows.Forms.Panel

End Class
