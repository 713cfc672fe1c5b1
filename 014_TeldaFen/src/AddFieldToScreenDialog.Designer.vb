<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddFieldToScreenDialog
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
        Dim NewGroup As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim NewItem As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Me.lstFields = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        CType(Me.lstFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFooter
        '
        Me.pnlFooter.Location = New System.Drawing.Point(0, 464)
        Me.pnlFooter.Size = New System.Drawing.Size(539, 25)
        '
        'lstFields
        '
        Me.lstFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        NewItem.Text = "New Item"
        NewGroup.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {NewItem})
        NewGroup.Text = "New Group"
        Me.lstFields.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {NewGroup})
        Me.lstFields.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.[False]
        Me.lstFields.Location = New System.Drawing.Point(5, 42)
        Me.lstFields.Name = "lstFields"
        Me.lstFields.Size = New System.Drawing.Size(332, 416)
        Me.lstFields.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.Toolbox
        Me.lstFields.TabIndex = 3
        Me.lstFields.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2007
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(343, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 46)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Any field added to the screen that is not part of the primary table will be reado" & _
            "nly."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(343, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(192, 31)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Double click on a field to add it to the screen."
        '
        'AddFieldToScreenDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(539, 489)
        Me.Controls.Add(Me.lstFields)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddFieldToScreenDialog"
        Me.ShowCancelButton = True
        Me.ShowOKButton = True
        Me.Text = "Add Fields to Screen"
        Me.Title = "Add Fields to Screen"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.lstFields, 0)
        Me.Controls.SetChildIndex(Me.pnlFooter, 0)
        CType(Me.lstFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstFields As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
