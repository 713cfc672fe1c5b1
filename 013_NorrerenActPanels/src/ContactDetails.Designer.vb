Partial Class ContactDetails

  'Form overrides dispose to clean up the component list.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

#Region " Windows Form Designer generated code "

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents picSave As System.Windows.Forms.PictureBox
  Friend WithEvents Panel2 As System.Windows.Forms.Panel

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContactDetails))
    Me.Panel2 = New System.Windows.Forms.Panel
    Me.SuspendLayout()
    '
    'Panel2
    '
    Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
    Me.Panel2.Location = New System.Drawing.Point(73, 0)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(3, 22)
    Me.Panel2.TabIndex = 1
    '
    'ContactDetails
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.Name = "ContactDetails"
    Me.ResumeLayout(False)

  End Sub

#End Region

End Class
