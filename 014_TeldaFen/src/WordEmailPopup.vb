' Runs a four-step wizard (Intro, Email, Subject, Finish) over a Word document's mail merge and
' collects the name of the merge field that holds e-mail addresses and a subject line. The Next
' and Previous buttons move between tabs through the PreviousTab and NextTab values, which
' AfterTabChange recomputes for whichever tab becomes current. Leaving Intro forward hides the
' Word application, and arriving at Intro shows it again and activates the document. The last
' click on Next closes the dialog with OK, and the caller then reads EmailField and Subject.
Imports Word = Microsoft.Office.Interop.Word

Public Class WordEmailPopup
    Inherits BaseDialog

    Private _PreviousTab As Infragistics.Win.UltraWinTabControl.UltraTab
    Private _NextTab As Infragistics.Win.UltraWinTabControl.UltraTab

    Private ParentDocument As Word._Document 'Set in the constructor

    Sub New(ByVal _ParentDocument As Word._Document)
        InitializeComponent()
        ' The document must be stored before the next call, because the Intro branch of
        ' AfterTabChange uses it to show and activate Word.
        ParentDocument = _ParentDocument
        Me.AfterTabChange("Intro")
        Me.ShowOKButton = False
    End Sub

    Property PreviousTab() As Infragistics.Win.UltraWinTabControl.UltraTab
        Get
            Return _PreviousTab
        End Get
        Set(ByVal value As Infragistics.Win.UltraWinTabControl.UltraTab)
            _PreviousTab = value
        End Set
    End Property

    Property NextTab() As Infragistics.Win.UltraWinTabControl.UltraTab
        Get
            Return _NextTab
        End Get
        Set(ByVal value As Infragistics.Win.UltraWinTabControl.UltraTab)
            _NextTab = value
        End Set
    End Property

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' The button's caption chooses between moving on and finishing, so it must match exactly
        ' the text AfterTabChange assigns.
        If btnNext.Text = "Next >>" Then
            'Code to move from the current tab to the next one goes here.
            Me.BeforeTabChange(tabMain.SelectedTab.Key)
            tabMain.SelectedTab = NextTab
            Me.AfterTabChange(tabMain.SelectedTab.Key)
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        ' Going back skips BeforeTabChange, so Word is never hidden this way; landing on Intro
        ' makes it visible again.
        tabMain.SelectedTab = PreviousTab
        Me.AfterTabChange(tabMain.SelectedTab.Key)
    End Sub

    Private Sub BeforeTabChange(ByVal TabName As String)
        Select Case TabName
            Case "Intro"
                ParentDocument.Application.Visible = False
            Case "Email"

            Case "Subject"

            Case "Finish"

        End Select
    End Sub

    ''' <summary>
    ''' Sets the neighbours of the tab just shown and updates both buttons from them; a Nothing
    ''' neighbour marks the first or last step.
    ''' </summary>
    Private Sub AfterTabChange(ByVal TabName As String)
        Select Case TabName
            Case "Intro"
                PreviousTab = Nothing
                NextTab = tabMain.Tabs("Email")
                ParentDocument.Application.Visible = True
                ParentDocument.Activate()
            Case "Email"
                PreviousTab = tabMain.Tabs("Intro")
                NextTab = tabMain.Tabs("Subject")
            Case "Subject"
                PreviousTab = tabMain.Tabs("Email")
                NextTab = tabMain.Tabs("Finish")
            Case "Finish"
                PreviousTab = tabMain.Tabs("Subject")
                NextTab = Nothing
        End Select

        If NextTab Is Nothing Then
            btnNext.Text = "Finish"
        Else
            btnNext.Text = "Next >>"
        End If

        If PreviousTab Is Nothing Then
            btnPrevious.Enabled = False
        Else
            btnPrevious.Enabled = True
        End If

    End Sub

    Public ReadOnly Property EmailField() As String
        Get
            Return cboEmailField.SelectedItem
        End Get
    End Property

    Public ReadOnly Property Subject() As String
        Get
            Return txtSubject.Text
        End Get
    End Property

    Private Sub WordEmailPopup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sFields As New ArrayList
        For Each field As Word.MailMergeField In ParentDocument.MailMerge.Fields
            ' A field code such as " MERGEFIELD Email " loses its keyword and surrounding spaces,
            ' leaving "Email" as the list entry.
            sFields.Add(Trim(field.Code.Text.Replace("MERGEFIELD ", "")))
        Next field
        For Each sField As String In sFields
            cboEmailField.Items.Add(sField)
        Next sField
    End Sub
End Class
