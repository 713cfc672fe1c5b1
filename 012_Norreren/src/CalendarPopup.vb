''' <summary>
''' Shows a month calendar in a form that reports a picked date back to the caller. The constructor
''' stores the caller's ReturnDate delegate in ret, and a date selection invokes it with the
''' selection start before closing. Cancel only closes the form, so the delegate is never called
''' then.
''' </summary>
Public Class CalendarPopup
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    Public Delegate Sub ReturnDate(ByVal newDate As Date)
    Public ret As ReturnDate
    Public Sub New(ByVal retSub As ReturnDate)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ret = retSub

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    Private Sub CalendarPopup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub Calendar_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles Calendar.DateChanged

    End Sub
    Private Sub Calendar_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles Calendar.DateSelected
        ' ret is invoked without a Nothing check, so a popup built with a Nothing delegate throws
        ' here.
        ret.Invoke(Me.Calendar.SelectionStart)
        Me.Close()
    End Sub
End Class
