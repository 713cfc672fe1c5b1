<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ACTPanel
    Inherits Norreren.BasePanel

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
        CType(Me.picFloat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSelectPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreferences, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'picFloat
        '
        Me.picFloat.Location = New System.Drawing.Point(57, 0)
        Me.picFloat.Size = New System.Drawing.Size(19, 22)
        '
        'picSelectPanel
        '
        Me.picSelectPanel.Size = New System.Drawing.Size(19, 22)
        '
        'picPreferences
        '
        Me.picPreferences.Size = New System.Drawing.Size(19, 22)
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(76, 0)
        Me.lblName.Size = New System.Drawing.Size(485, 22)
        '
        'pnlMain
        '
        Me.pnlMain.Size = New System.Drawing.Size(594, 315)
        '
        'ACTPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ComponentPreferencesButtonVisible = True
        Me.Name = "ACTPanel"
        CType(Me.picFloat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSelectPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreferences, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
