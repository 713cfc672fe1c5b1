Partial Class SelectColumns
    Inherits Norreren.BaseDialog

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lstSelectedColumns As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstColumns As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectColumns))
        Me.btnMoveDown = New System.Windows.Forms.Button
        Me.btnMoveUp = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.lstSelectedColumns = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.lstColumns = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(0, 326)
        Me.Panel2.Size = New System.Drawing.Size(529, 32)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(333, 6)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(413, 6)
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.btnMoveDown)
        Me.pnlMain.Controls.Add(Me.btnMoveUp)
        Me.pnlMain.Controls.Add(Me.btnRemove)
        Me.pnlMain.Controls.Add(Me.btnAdd)
        Me.pnlMain.Controls.Add(Me.lstSelectedColumns)
        Me.pnlMain.Controls.Add(Me.lstColumns)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Size = New System.Drawing.Size(529, 270)
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Image = CType(resources.GetObject("btnMoveDown.Image"), System.Drawing.Image)
        Me.btnMoveDown.Location = New System.Drawing.Point(494, 152)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(24, 23)
        Me.btnMoveDown.TabIndex = 17
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Image = CType(resources.GetObject("btnMoveUp.Image"), System.Drawing.Image)
        Me.btnMoveUp.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMoveUp.Location = New System.Drawing.Point(494, 120)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(24, 23)
        Me.btnMoveUp.TabIndex = 16
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(232, 152)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(32, 23)
        Me.btnRemove.TabIndex = 13
        Me.btnRemove.Text = "<"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(232, 120)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(32, 23)
        Me.btnAdd.TabIndex = 12
        Me.btnAdd.Text = ">"
        '
        'lstSelectedColumns
        '
        Me.lstSelectedColumns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstSelectedColumns.FullRowSelect = True
        Me.lstSelectedColumns.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstSelectedColumns.Location = New System.Drawing.Point(280, 40)
        Me.lstSelectedColumns.Name = "lstSelectedColumns"
        Me.lstSelectedColumns.Size = New System.Drawing.Size(208, 224)
        Me.lstSelectedColumns.TabIndex = 11
        Me.lstSelectedColumns.UseCompatibleStateImageBehavior = False
        Me.lstSelectedColumns.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Column"
        Me.ColumnHeader1.Width = 202
        '
        'lstColumns
        '
        Me.lstColumns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lstColumns.FullRowSelect = True
        Me.lstColumns.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstColumns.Location = New System.Drawing.Point(8, 40)
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.Size = New System.Drawing.Size(208, 224)
        Me.lstColumns.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstColumns.TabIndex = 10
        Me.lstColumns.UseCompatibleStateImageBehavior = False
        Me.lstColumns.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Column"
        Me.ColumnHeader2.Width = 202
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(280, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 23)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Selected Columns"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Available Columns"
        '
        'SelectColumns
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(529, 358)
        Me.Name = "SelectColumns"
        Me.Text = "Select Columns"
        Me.Title = "Select Columns"
        Me.Panel2.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
