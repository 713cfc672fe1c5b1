<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CellStrip
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CellStrip))
        Me.pnlBorder = New System.Windows.Forms.Panel
        Me.picAddCell = New System.Windows.Forms.PictureBox
        Me.pnlCells = New System.Windows.Forms.Panel
        Me.pnlBorder.SuspendLayout()
        CType(Me.picAddCell, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBorder
        '
        Me.pnlBorder.Controls.Add(Me.picAddCell)
        Me.pnlBorder.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBorder.Location = New System.Drawing.Point(123, 0)
        Me.pnlBorder.Name = "pnlBorder"
        Me.pnlBorder.Size = New System.Drawing.Size(27, 150)
        Me.pnlBorder.TabIndex = 0
        '
        'picAddCell
        '
        Me.picAddCell.BackColor = System.Drawing.Color.Transparent
        Me.picAddCell.Image = CType(resources.GetObject("picAddCell.Image"), System.Drawing.Image)
        Me.picAddCell.Location = New System.Drawing.Point(3, 59)
        Me.picAddCell.Name = "picAddCell"
        Me.picAddCell.Size = New System.Drawing.Size(24, 24)
        Me.picAddCell.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAddCell.TabIndex = 0
        Me.picAddCell.TabStop = False
        '
        'pnlCells
        '
        Me.pnlCells.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCells.Location = New System.Drawing.Point(0, 0)
        Me.pnlCells.Name = "pnlCells"
        Me.pnlCells.Size = New System.Drawing.Size(123, 150)
        Me.pnlCells.TabIndex = 1
        '
        'CellStrip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlCells)
        Me.Controls.Add(Me.pnlBorder)
        Me.Name = "CellStrip"
        Me.pnlBorder.ResumeLayout(False)
        CType(Me.picAddCell, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBorder As System.Windows.Forms.Panel
    Friend WithEvents picAddCell As System.Windows.Forms.PictureBox
    Friend WithEvents pnlCells As System.Windows.Forms.Panel
End Class
