''' <summary>
''' Tells the user how a Word template is laid out for a merge, before the merge runs.
''' </summary>
Public Class MergeToWordHelp
    Inherits BaseDialog

    Friend pictureBox12 As New PictureBox
    Friend rtfMergeToWordHelp As New RichTextBox

    Public Sub New()
        MyBase.New()
        Me.SuspendLayout()
        pnlFooter.Location = New Point(0, 549)
        pnlFooter.Size = New Size(699, 35)
        pictureBox12.Location = New Point(0, 220)
        pictureBox12.Size = New Size(700, 323)
        pictureBox12.SizeMode = PictureBoxSizeMode.AutoSize
        rtfMergeToWordHelp.Dock = DockStyle.Top
        rtfMergeToWordHelp.Location = New Point(0, 36)
        rtfMergeToWordHelp.Size = New Size(699, 186)
        rtfMergeToWordHelp.ReadOnly = True
        rtfMergeToWordHelp.Text = "Put the merge fields of the record into the template as <<Table.Field>>. " & _
            "A table whose first row holds fields of a related table is filled with one row for each related record. " & _
            "Save the template in the templates folder before you merge."
        Me.ClientSize = New Size(699, 584)
        Me.Controls.Add(rtfMergeToWordHelp)
        Me.Controls.Add(pictureBox12)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowCancelButton = True
        Me.ShowOKButton = True
        Me.Text = "Important! - Please Read Before Performing Mail Merge"
        Me.Title = "Important! - Please Read Before Performing Mail Merge"
        Me.Controls.SetChildIndex(pictureBox12, 0)
        Me.Controls.SetChildIndex(rtfMergeToWordHelp, 0)
        Me.Controls.SetChildIndex(pnlFooter, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
