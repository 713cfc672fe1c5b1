''' <summary>
''' Popup form for editing the from and to date strings of the parent panel's component. Preset
''' buttons fill both fields with date phrases or concrete dates. On closing, only the values that
''' differ from the component's current ones are written back, and then the parent panel is asked
''' once to refresh. Components whose name contains "Query" are left untouched.
''' </summary>
Public Class QuickDate
  Inherits PopupForm

  Public Sub New(ByVal ParentPanel As BasePanel, ByVal FromDate As String, ByVal ToDate As String)
    InitializeComponent()
    'set from dates and to dates
    _ParentPanel = ParentPanel
    dfFrom.Text = FromDate
    dfTo.Text = ToDate
  End Sub


  Private _ParentPanel As BasePanel
  Public ReadOnly Property ParentPanel() As BasePanel
    Get
      Return _ParentPanel
    End Get
  End Property

  Private ReadOnly Property Component() As ACTEntityComponent
    Get
      ' A name containing "Query" yields Nothing, which makes the closing handler skip every
      ' update.
      If ParentPanel.Component.Name.IndexOf("Query") = -1 Then
        Return ParentPanel.Component
      Else
        Return Nothing
      End If
    End Get
  End Property

  Private Sub btnToday_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCurrentWeek.Click, btnCurrentMonth.Click, btnLast30Days.Click, btnNext30Days.Click, btnToday.Click, btnAllDates.Click
    ' Each button is matched by its control Name, so renaming a button in the designer silently
    ' stops its preset.
    Select Case sender.name
      Case "btnToday"
        dfFrom.Text = "Today"
        dfTo.Text = "Today"
      Case "btnCurrentWeek"
        dfFrom.Text = "Start of Week"
        dfTo.Text = "End of Week"
      Case "btnCurrentMonth"
        dfFrom.Text = "Start of Month"
        dfTo.Text = "End of Month"
      Case "btnNext30Days"
        dfFrom.Text = "Today"
        dfTo.Text = "Next 30 Days"
      Case "btnLast30Days"
        dfFrom.Text = "Last 30 Days"
        dfTo.Text = "Today"
      Case "btnAllDates"
        ' The start goes back 10 * 365 + 2 = 3652 days, and the end goes ten years ahead. Both
        ' Date values are converted to text implicitly.
        dfFrom.Text = Now.Subtract(New TimeSpan(10 * 365 + 2, 0, 0, 0))
        dfTo.Text = Now.AddYears(10)
    End Select
  End Sub

  Private Sub QuickPreferences_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    If Component Is Nothing Then Exit Sub
    Dim Updated As Boolean = False
    ' The Updated flag gathers both comparisons so that changing both dates triggers a single
    ' refresh rather than two.
    If Component.DateFrom(False) <> dfFrom.Text Then
      Component.DateFrom = dfFrom.Text
      Updated = True
    End If
    If Component.DateTo(False) <> dfTo.Text Then
      Component.DateTo = dfTo.Text
      Updated = True
    End If
    If Updated Then ParentPanel.BeginRefreshData(True)
  End Sub
End Class
