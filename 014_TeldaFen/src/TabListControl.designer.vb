<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TabListControl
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
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.btnAddTab = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFooter
        '
        Me.pnlFooter.BackColor = System.Drawing.Color.Silver
        Me.pnlFooter.Controls.Add(Me.btnAddTab)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 245)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(433, 32)
        Me.pnlFooter.TabIndex = 0
        '
        'btnAddTab
        '
        Me.btnAddTab.Location = New System.Drawing.Point(4, 4)
        Me.btnAddTab.Name = "btnAddTab"
        Me.btnAddTab.Size = New System.Drawing.Size(75, 23)
        Me.btnAddTab.TabIndex = 0
        Me.btnAddTab.Text = "+ Tab"
        Me.btnAddTab.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.AutoScroll = True
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(433, 245)
        Me.pnlMain.TabIndex = 1
        '
        'TabListControl
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlFooter)
        Me.Name = "TabListControl"
        Me.Size = New System.Drawing.Size(433, 277)
        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlFooter As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnAddTab As System.Windows.Forms.Button

End Class
