' Prints a dashboard grid's panels in a caller-chosen order, with optional page breaks between
' them. Callers queue panel IDs and "-PageBreak-" markers into the shared PrintOptions.PrintItems.
' Print then resolves that queue into a working list of panels and markers and calls the
' subclass's BeginPrint to start the job. Each PrintDoc_PrintPage call consumes items from the
' front of that list: it draws a page number, the title on page one, panels until one runs out of
' room or a marker is reached, and a timestamp. CurrentPage is only incremented here, and
' OnComplete empties the working list and raises Complete.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Collections.ObjectModel

Public MustInherit Class PrintProvider

#Region " Class Members "

  Private _CurrentPage As Long
  ''' <summary>
  ''' Working queue of BasePanel objects and marker strings built by Print; the page handler removes
  ''' items from its front as they print, so it shrinks across pages.
  ''' </summary>
  Private _CurrentPrintList As Collection
  Private _DashboardGrid As DashboardGrid

#End Region

#Region " Constructor(s) "

  Public Sub New(ByVal DashboardGrid As DashboardGrid)
    _DashboardGrid = DashboardGrid
  End Sub

#End Region

#Region " Public Properties and Methods "

  Private ReadOnly Property DashboardGrid() As DashboardGrid
    Get
      Return _DashboardGrid
    End Get
  End Property
  Public ReadOnly Property PrintOptions() As PrintOptions
    Get
      Return DashboardGrid.ParentDashboard.PrintOptions
    End Get
  End Property
  Public Property CurrentPage() As Long
    Get
      Return _CurrentPage
    End Get
    Set(ByVal Value As Long)
      _CurrentPage = Value
    End Set
  End Property
  Public ReadOnly Property PrintItems() As ArrayList
    Get
      Return PrintOptions.PrintItems
    End Get
  End Property
  Public ReadOnly Property CurrentPrintList() As Collection
    Get
      ' A VB Collection is 1-based, so the Remove(1) calls in the page handler drop the item at
      ' the head of the queue.
      If _CurrentPrintList Is Nothing Then _CurrentPrintList = New Microsoft.VisualBasic.Collection

      Return _CurrentPrintList
    End Get
  End Property
  Public Sub AddPrintItem(ByVal Other As String)

    ' Page-break markers bypass the duplicate check so several can be queued; any other string is
    ' added only once.
    If Other = "-PageBreak-" OrElse Not PrintItems.Contains(Other) Then _
      PrintItems.Add(Other)

  End Sub
  Public Sub AddPrintItem(ByVal Panel As BasePanel)

    If Not PrintItems.Contains(Panel.ID) Then PrintItems.Add(Panel.ID)

  End Sub
  Public Sub ClearPrintItems()

    PrintItems.Clear()

  End Sub
  Public Function Print() As Boolean

    ' Make sure we have only panels in the print list
    ' -----------------------------------------------
    Dim AllPanels As New List(Of String)
    For Each Item As String In PrintItems

      If Item = "-PageBreak-" Then Continue For

      Dim Panel As BasePanel = DashboardGrid.Panel(Item)
      If Panel IsNot Nothing Then AllPanels.Add(Panel.ID)

    Next

    ' The queue holds no ID that resolves to a panel, for example only markers or IDs missing from
    ' the grid, so it is rebuilt with every panel and any queued markers are discarded.
    If AllPanels.Count = 0 Then

      PrintItems.Clear()
      For Each Panel As BasePanel In DashboardGrid.GetAllPanels()

        AddPrintItem(Panel)

      Next

    End If

    ' Build the list of items in the print order
    ' ------------------------------------------
    CurrentPrintList.Clear()
    For Each Item As String In PrintItems

      If Item = "-PageBreak-" Then

        _CurrentPrintList.Add(Item)
        Continue For

      End If

      Dim Panel As BasePanel = DashboardGrid.Panel(Item)
      ' IDs that no longer resolve to a panel in the grid are skipped.
      If Panel Is Nothing Then Continue For

      _CurrentPrintList.Add(Panel)

    Next

    ' Twiddle our thumbs
    ' ------------------
    Return BeginPrint()

  End Function

#End Region

#Region " Virtual/Abstract Methods "

  Protected MustOverride Function BeginPrint() As Boolean

  Protected Overridable Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

    With Me

      Try

        ' The base font is 8.25 point, in the print font's family or generic sans serif when no
        ' print font is set.
        Using Format As New StringFormat(), Font As New Font(If(PrintOptions.PrintFont Is Nothing, FontFamily.GenericSansSerif, PrintOptions.PrintFont.FontFamily), 8.25F, FontStyle.Regular, GraphicsUnit.Point)
        Dim Position As Single = e.MarginBounds.Top

        e.PageSettings.Landscape = .PrintOptions.IsLandscape

        ' Print a page number in the upper right corner
        ' ---------------------------------------------

        Dim g As Graphics = e.Graphics
        ' Incremented before drawing, so a count starting at zero shows "Page: 1" on the first
        ' page.
        .CurrentPage += 1
        Dim PageSize As SizeF = g.MeasureString("Page: " & .CurrentPage, Font)
        Dim PageHeight As Single = PageSize.Height
        Format.Alignment = StringAlignment.Far
        g.DrawString("Page: " & .CurrentPage, Font, Brushes.Black, New RectangleF(e.MarginBounds.Left, Position, e.MarginBounds.Width, PageHeight), Format)
        Position += PageHeight

        ' Print the report title (on the first page only)
        ' -----------------------------------------------

        If .CurrentPage = 1 Then

          ' Unlike the page number, the title uses the full print font, including its size and
          ' style.
          Dim PrintFont As Font = If(.PrintOptions.PrintFont Is Nothing, Font, .PrintOptions.PrintFont)
          Dim TitleSize As SizeF = g.MeasureString(.PrintOptions.ReportTitle, PrintFont)
          Dim TitleHeight As Single = TitleSize.Height
          Format.Alignment = StringAlignment.Center
          g.DrawString(.PrintOptions.ReportTitle, PrintFont, Brushes.Black, New RectangleF(e.MarginBounds.Left, Position, e.MarginBounds.Width, TitleHeight), Format)
          Position += TitleHeight

        End If

        ' Print each item on the list (until we reach the bottom of the printable area)
        ' -----------------------------------------------------------------------------

        .PrintOptions.IsFirstPanelOnPage = True
        For Each Item As Object In .CurrentPrintList

          If Item.ToString = "-PageBreak-" Then

            ' If it's a flag signifying a page break after this, remove it then end
            ' printing this page.
            ' --------------------------------------------------------------------

            .CurrentPrintList.Remove(1)
            ' Items already printed on this page were removed, so the marker is at the head of the
            ' queue. A trailing marker with nothing after it ends the job.
            If .CurrentPrintList.Count > 0 Then e.HasMorePages = True
            Exit For

          Else

            Dim p As BasePanel = CType(Item, BasePanel)
            Dim args As New PrintEventArgs(e.Graphics, Position, .PrintOptions)

            ' If the panel print method returns True, we've run out of room on this
            ' page. End printing for the page and close out.
            ' ------------------------------------------------------------------
            If p.BeginPrint(e, args) Then e.HasMorePages = True : Exit For

            ' Takes the position the panel reported through args, so the next panel starts below
            ' it.
            Position = args.PrintPosition

            .CurrentPrintList.Remove(1)
            ' Leaves a fixed gap of 50 units, in the page's graphics units, before the next panel.
            Position += 50
            .PrintOptions.IsFirstPanelOnPage = False

          End If

        Next

        ' Print a timestamp on the bottom
        ' -------------------------------

        Format.Alignment = StringAlignment.Far
        ' The timestamp goes below the bottom margin, offset by its own text height plus 5.
        Position = e.MarginBounds.Bottom + (g.MeasureString(Now.ToString, Font).Height + 5)
        g.DrawString(Now.ToString, Font, Brushes.Black, New RectangleF(e.MarginBounds.Left, Position, e.MarginBounds.Width, g.MeasureString(Now.ToString, Font).Height), Format)
        End Using

      Catch ex As Exception
        ' Any exception while drawing goes to ErrorController, and the handler returns normally
        ' with whatever HasMorePages value was already set.
        ErrorController.HandleError(ex)
      End Try

    End With

  End Sub

#End Region

#Region " Events "

  Public Event Complete(ByVal sender As Object, ByVal e As EventArgs)

  Public Class PrintEventArgs

    Private _Graphics As Graphics
    Private _PrintPosition As Single
    Private _PrintOptions As PrintOptions

    ''' <summary>
    ''' PrintPosition is only copied into the field. A panel reports its new position through the
    ''' PrintPosition property, which the page handler reads back.
    ''' </summary>
    Public Sub New(ByVal Graphics As Graphics, ByRef PrintPosition As Single, ByVal PrintOptions As PrintOptions)
      _Graphics = Graphics
      _PrintPosition = PrintPosition
      _PrintOptions = PrintOptions
    End Sub

    Public ReadOnly Property Graphics() As Graphics
      Get
        Return _Graphics
      End Get
    End Property

    Public Property PrintPosition() As Single
      Get
        Return _PrintPosition
      End Get
      Set(ByVal Value As Single)
        _PrintPosition = Value
      End Set
    End Property

    Public ReadOnly Property PrintOptions() As PrintOptions
      Get
        Return _PrintOptions
      End Get
    End Property

  End Class
  Protected Sub OnComplete(ByVal sender As Object, ByVal e As EventArgs)

    ' Remaining queued items are dropped before listeners are notified, so the next Print starts
    ' from an empty working list.
    CurrentPrintList.Clear()
    RaiseEvent Complete(sender, e)

  End Sub

#End Region

End Class
