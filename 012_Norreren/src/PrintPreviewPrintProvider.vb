' Shows the dashboard's print items in a maximized print preview dialog and prints the document if
' the dialog returns OK. BeginPrint copies CurrentPrintList into PrintList before the dialog
' opens, and the BeginPrint event restores that copy for every render or print pass. Pages are
' drawn by the base class through PrintDoc_PrintPage, and OnComplete is raised as each pass ends.
Imports System.Drawing.Printing
Imports PDFCreatorPilot3Lib
Imports System.Runtime.Remoting
Imports System.Windows.Forms.Design

Public Class PrintPreviewPrintProvider
    Inherits PrintProvider

    Private WithEvents PrintDoc As PrintDocument
    Private PrintList As ArrayList

    Sub New(ByVal DashboardGrid As DashboardGrid)
        MyBase.New(DashboardGrid)

    End Sub

    Protected Overrides Function BeginPrint() As Boolean
        ' With no items, the function returns its default False and no dialog opens.
        If PrintItems.Count > 0 Then
            PrintDoc = New PrintDocument
            CurrentPage = 0
            PrintList = New ArrayList(CurrentPrintList)
            Dim preview As New PrintPreviewDialog
            ' Orientation is applied before the preview renders and again before printing, so the
            ' printed pages follow PrintOptions even if the dialog changed the page settings.
            PrintDoc.DefaultPageSettings.Landscape = PrintOptions.IsLandscape
            preview.Document = PrintDoc
            preview.StartPosition = FormStartPosition.CenterParent
            preview.WindowState = FormWindowState.Maximized
            Try

                If preview.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    PrintDoc.DefaultPageSettings.Landscape = PrintOptions.IsLandscape
                    PrintDoc.Print()
                End If
                ' True is returned whether or not the user chose to print; only an exception
                ' leaves the default False.
                Return True
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                preview.Dispose()
                PrintDoc.Dispose()
            End Try

        End If
    End Function

    ''' <summary>
    ''' The preview renders its pages by printing the document, and printing from the preview prints
    ''' it again; each pass starts from the first page with the whole print list.
    ''' </summary>
    Private Sub PrintDoc_BeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
        CurrentPage = 0
        CurrentPrintList.Clear()
        For Each Item As Object In PrintList
            CurrentPrintList.Add(Item)
        Next
    End Sub

    ''' <summary>
    ''' Runs after every pass, including preview rendering, so OnComplete may be raised more than
    ''' once per call.
    ''' </summary>
    Private Sub PrintDoc_EndPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.EndPrint
        OnComplete(Me, New EventArgs)
    End Sub

    Protected Overrides Sub PrintDoc_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage

        MyBase.PrintDoc_PrintPage(sender, e)

    End Sub

End Class
