<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableList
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
        Me.grdList = New CSEDataGrid()
        Me.SuspendLayout()
        '
        'grdList
        '
        Me.grdList.ChildRecord = Nothing
        Me.grdList.CustomEntityList = Nothing
        Me.grdList.CustomTable = Nothing
        Me.grdList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdList.Location = New System.Drawing.Point(0, 0)
        Me.grdList.Name = "grdList"
        Me.grdList.ParentRecord = Nothing
        Me.grdList.Relationship = Nothing
        Me.grdList.ShowAddButton = True
        Me.grdList.ShowDeleteButton = True
        Me.grdList.ShowType = CSEDataGrid.ShowTypes.ParentRecords
        Me.grdList.Size = New System.Drawing.Size(774, 561)
        Me.grdList.TabIndex = 0
        '
        'TableList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(774, 561)
        Me.Controls.Add(Me.grdList)
        Me.Name = "TableList"
        Me.Text = "TableList"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdList As CSEDataGrid
End Class
