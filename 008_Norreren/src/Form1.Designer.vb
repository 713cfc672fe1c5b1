<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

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
        Dim PrintOptions2 As Norreren.PrintOptions = New Norreren.PrintOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Dashboard1 = New Norreren.Dashboard()
        Me.SuspendLayout()
        '
        'Dashboard1
        '
        Me.Dashboard1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dashboard1.Location = New System.Drawing.Point(0, 0)
        Me.Dashboard1.Name = "Dashboard1"
        PrintOptions2.FooterText = Nothing
        PrintOptions2.GraphSize = "One Half Page"
        PrintOptions2.IsFirstPanelOnPage = False
        PrintOptions2.IsLandscape = False
        PrintOptions2.ListItemSeparator = Nothing
        PrintOptions2.PrintFont = New System.Drawing.Font("Arial", 12.0!)
        PrintOptions2.PrintItems = CType(resources.GetObject("PrintOptions1.PrintItems"), System.Collections.ArrayList)
        PrintOptions2.ReportTitle = Nothing
        PrintOptions2.Styles = CType(resources.GetObject("PrintOptions1.Styles"), System.ComponentModel.BindingList(Of Norreren.StyleOption))
        PrintOptions2.TextFont = New System.Drawing.Font("Arial", 12.0!)
        Me.Dashboard1.Size = New System.Drawing.Size(813, 505)
        Me.Dashboard1.StatusText = ""
        Me.Dashboard1.TabIndex = 0
        Me.Dashboard1.Title = "New Dashboard"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(813, 505)
        Me.Controls.Add(Me.Dashboard1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Norreren Dash"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Dashboard1 As Norreren.Dashboard

End Class
