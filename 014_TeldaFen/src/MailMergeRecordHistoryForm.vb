''' <summary>
''' Asks whether a merge is recorded as a history of each record, with the file name and
''' regarding text to record.
''' </summary>
Public Class MailMergeRecordHistoryForm
    Inherits BaseDialog

    Friend WithEvents chkRecordHistory As New CheckBox
    Friend lblRecordHistoryFilename As New Label
    Friend txtRecordHistoryFilename As New TextBox
    Friend lblRecordHistoryRegarding As New Label
    Friend txtRecordHistoryRegarding As New TextBox

    Public Sub New()
        MyBase.New()
        Me.SuspendLayout()
        pnlFooter.Location = New Point(0, 134)
        chkRecordHistory.AutoSize = True
        chkRecordHistory.Checked = True
        chkRecordHistory.Location = New Point(13, 43)
        chkRecordHistory.Text = "Record history"
        lblRecordHistoryFilename.AutoSize = True
        lblRecordHistoryFilename.Location = New Point(33, 70)
        lblRecordHistoryFilename.Text = "File name"
        txtRecordHistoryFilename.Location = New Point(128, 67)
        txtRecordHistoryFilename.Size = New Size(152, 20)
        lblRecordHistoryRegarding.AutoSize = True
        lblRecordHistoryRegarding.Location = New Point(33, 94)
        lblRecordHistoryRegarding.Text = "Regarding"
        txtRecordHistoryRegarding.Location = New Point(128, 91)
        txtRecordHistoryRegarding.Size = New Size(342, 20)
        Me.ClientSize = New Size(485, 166)
        Me.Controls.Add(chkRecordHistory)
        Me.Controls.Add(txtRecordHistoryFilename)
        Me.Controls.Add(lblRecordHistoryRegarding)
        Me.Controls.Add(txtRecordHistoryRegarding)
        Me.Controls.Add(lblRecordHistoryFilename)
        Me.FormBorderStyle = FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowOKButton = True
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Mail Merge"
        Me.Title = "Mail Merge"
        Me.TopMost = True
        Me.Controls.SetChildIndex(pnlFooter, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>Both text fields are enabled only while history recording is checked.</summary>
    Private Sub chkRecordHistory_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkRecordHistory.CheckedChanged
        txtRecordHistoryFilename.Enabled = chkRecordHistory.Checked
        txtRecordHistoryRegarding.Enabled = chkRecordHistory.Checked
    End Sub

    Private Sub MailMergeRecordHistoryForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        TopMost = True
        Focus()
    End Sub

    Public Property RecordHistory() As Boolean
        Get
            Return chkRecordHistory.Checked
        End Get
        Set(ByVal value As Boolean)
            chkRecordHistory.Checked = value
        End Set
    End Property

    Public Property Filename() As String
        Get
            Return txtRecordHistoryFilename.Text
        End Get
        Set(ByVal value As String)
            txtRecordHistoryFilename.Text = value
        End Set
    End Property

    Public Property Regarding() As String
        Get
            Return txtRecordHistoryRegarding.Text
        End Get
        Set(ByVal value As String)
            txtRecordHistoryRegarding.Text = value
        End Set
    End Property
End Class
