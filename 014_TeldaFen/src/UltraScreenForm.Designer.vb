<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UltraScreenForm
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UltraScreenForm))
        Me.UltraScreen1 = New TeldaFen.UltraScreen
        Me.SuspendLayout()
        '
        'UltraScreen1
        '
        Me.UltraScreen1.CustomTable = Nothing
        Me.UltraScreen1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraScreen1.EditMode = False
        Me.UltraScreen1.Index = 0
        Me.UltraScreen1.Location = New System.Drawing.Point(0, 0)
        Me.UltraScreen1.MetadataManager = Nothing
        Me.UltraScreen1.Name = "UltraScreen1"
        Me.UltraScreen1.Screen = Nothing
        Me.UltraScreen1.ScreenScript = Nothing
        Me.UltraScreen1.ScreenTitle = ""
        Me.UltraScreen1.Size = New System.Drawing.Size(659, 580)
        Me.UltraScreen1.SubEntityList = Nothing
        Me.UltraScreen1.TabIndex = 0
        '
        'UltraScreenForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(659, 580)
        Me.Controls.Add(Me.UltraScreen1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "UltraScreenForm"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraScreen1 As TeldaFen.UltraScreen


End Class
