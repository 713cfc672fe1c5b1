' Sends the dashboard's print items to a printer chosen in the standard print dialog. Each page is
' drawn through the base class's PrintDoc_PrintPage, and OnComplete is raised when printing ends.
' The PrintDocument is created once in the constructor and reused for every call to BeginPrint.
Imports System.Drawing.Printing

Public Class PrinterPrintProvider
    Inherits PrintProvider

    Private WithEvents PrintDoc As PrintDocument


    Sub New(ByVal DashboardGrid As DashboardGrid)
        MyBase.New(DashboardGrid)

        PrintDoc = New PrintDocument
    End Sub

    ''' <summary>
    ''' Returns True only when there are items, the user confirms the dialog and Print raises no
    ''' exception; errors are shown in a message box and give False.
    ''' </summary>
    Protected Overrides Function BeginPrint() As Boolean
        If PrintItems.Count > 0 Then
            CurrentPage = 0
            Dim printerdialog As PrintDialog
            printerdialog = New PrintDialog
            PrintDoc.DefaultPageSettings.Landscape = PrintOptions.IsLandscape
            printerdialog.Document = PrintDoc

            Try
                If printerdialog.ShowDialog() = DialogResult.OK Then
                    ' Reapplied after the dialog so the page orientation follows PrintOptions
                    ' whatever the user set there.
                    PrintDoc.DefaultPageSettings.Landscape = PrintOptions.IsLandscape
                    PrintDoc.Print()
                    Return True


                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
        Return False
    End Function

    Private Sub PrintDoc_EndPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.EndPrint
        OnComplete(Me, New EventArgs)
    End Sub

    Protected Overrides Sub PrintDoc_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        MyBase.PrintDoc_PrintPage(sender, e)
    End Sub
End Class
