Partial Class DateField
   Inherits System.Windows.Forms.UserControl

   'UserControl overrides dispose to clean up the component list.
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing AndAlso components IsNot Nothing Then
         components.Dispose()
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   Friend WithEvents lblTitle As System.Windows.Forms.Label
   Friend WithEvents btnCalendar As System.Windows.Forms.Button
   Friend WithEvents cboDate As System.Windows.Forms.ComboBox

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DateField))
      Me.btnCalendar = New System.Windows.Forms.Button
      Me.cboDate = New System.Windows.Forms.ComboBox
      Me.lblTitle = New System.Windows.Forms.Label
      Me.SuspendLayout()
      '
      'btnCalendar
      '
      Me.btnCalendar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnCalendar.BackColor = System.Drawing.Color.White
      Me.btnCalendar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.btnCalendar.Image = CType(resources.GetObject("btnCalendar.Image"), System.Drawing.Image)
      Me.btnCalendar.Location = New System.Drawing.Point(184, 0)
      Me.btnCalendar.Name = "btnCalendar"
      Me.btnCalendar.Size = New System.Drawing.Size(24, 23)
      Me.btnCalendar.TabIndex = 50
      Me.btnCalendar.Text = "C"
      '
      'cboDate
      '
      Me.cboDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
               Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cboDate.Location = New System.Drawing.Point(48, 0)
      Me.cboDate.Name = "cboDate"
      Me.cboDate.Size = New System.Drawing.Size(128, 21)
      Me.cboDate.TabIndex = 49
      '
      'lblTitle
      '
      Me.lblTitle.Location = New System.Drawing.Point(0, 0)
      Me.lblTitle.Name = "lblTitle"
      Me.lblTitle.TabIndex = 51
      Me.lblTitle.Text = "From"
      '
      'DateField
      '
      Me.Controls.Add(Me.btnCalendar)
      Me.Controls.Add(Me.cboDate)
      Me.Controls.Add(Me.lblTitle)
      Me.Name = "DateField"
      Me.Size = New System.Drawing.Size(216, 24)
      Me.ResumeLayout(False)

   End Sub

End Class
