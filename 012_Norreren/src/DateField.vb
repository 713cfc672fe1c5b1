' A user control pairing a title label with an editable combo box of relative date phrases and a
' calendar button. Its Text is the combo's text, which Validate checks through
' Globals.GetDateFromString. The calendar popup is given ReturnDate as a callback, which writes
' the picked date back into the combo.
Imports System.Drawing.Printing
Imports Infragistics.Win

Public Class DateField
   Public Sub New()

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      cboDate.Items.Add("Last 180 Days")
      cboDate.Items.Add("Last 90 Days")
      cboDate.Items.Add("Last 60 Days")
      cboDate.Items.Add("Last 30 Days")
      cboDate.Items.Add("Last Week")
      cboDate.Items.Add("Yesterday")
      cboDate.Items.Add("Today")
      cboDate.Items.Add("Tomorrow")
      cboDate.Items.Add("Next Week")
      cboDate.Items.Add("Next 30 Days")
      cboDate.Items.Add("Next 60 Days")
      cboDate.Items.Add("Next 90 Days")
      cboDate.Items.Add("Next 180 Days")
      cboDate.Items.Add("Start of Week")
      cboDate.Items.Add("End of Week")
      cboDate.Items.Add("Start of Month")
      cboDate.Items.Add("End of Month")
      cboDate.Items.Add("Start of Quarter")
      cboDate.Items.Add("End of Quarter")
      cboDate.Items.Add("Start of Year")
      cboDate.Items.Add("End of Year")

      ' Starts on "Last Week" and selects the first character of the edit text.
      cboDate.SelectedItem = "Last Week"
      cboDate.Select(0, 1)

      ' With 21 entries, the list shows 20 at once and scrolls for the last.
      cboDate.MaxDropDownItems = 20

   End Sub

   Private Sub DateField_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

   End Sub

   Public Property Title() As String
      Get
         Return lblTitle.Text
      End Get
      Set(ByVal Value As String)
         lblTitle.Text = Value
      End Set
   End Property

   ''' <summary>
   ''' Validate and ReturnDate both go through this override, so they work on the combo's text.
   ''' </summary>
   Public Overrides Property Text() As String
      Get
         Return cboDate.Text
      End Get
      Set(ByVal Value As String)
         cboDate.Text = Value
      End Set
   End Property

   Public Function Validate() As Boolean
      Try
         ' The result is discarded; any exception means the text is invalid.
         Globals.GetDateFromString(Trim(Text), True)
      Catch ex As Exception
         Return False
      End Try
      Return True
   End Function

   Private Sub ReturnDate(ByVal newDate As Date)
      Text = newDate.ToShortDateString
   End Sub

   Private Sub btnCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendar.Click
      Dim dlg As New Norreren.CalendarPopup(AddressOf ReturnDate)
      dlg.TopMost = True
      dlg.Location = btnCalendar.Location
      dlg.ShowDialog()
      ' A form shown with ShowDialog is not disposed on close, so it is disposed here.
      dlg.Dispose()
   End Sub
End Class
