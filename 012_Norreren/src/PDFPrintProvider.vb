' Renders the dashboard's print output into a PDF file through the PDFCreatorPilot3 COM library
' rather than a printer. BeginPrint sets up a letter-sized page layout, creates and starts the PDF
' engine, and settles the output file name, asking the user when none is set. It then removes any
' old file, opens the document and calls PrintDoc_PrintPage itself, with no PrintDocument
' involved. Each page is drawn by the base class into an in-memory bitmap, saved to a temporary
' file, placed on its own PDF page, and the file is deleted. Once the last page is done the
' document is closed and OnComplete is raised.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports PDFCreatorPilot3Lib

Public Class PDFPrintProvider
    Inherits PrintProvider

    Private PDF As PDFCreatorPilot3Lib.PDFDocument3

    Private _PDFFilename As String
    Property PDFFilename As String
        Get
            Return _PDFFilename
        End Get
        Set(ByVal value As String)
            _PDFFilename = value
        End Set
    End Property
    Private _OpenWhenDone As Boolean
    Property OpenWhenDone As Boolean
        Get
            Return _OpenWhenDone
        End Get
        Set(ByVal value As Boolean)
            _OpenWhenDone = value
        End Set
    End Property
    Sub New(ByVal DashboardGrid As DashboardGrid)
        MyBase.New(DashboardGrid)
    End Sub
    Protected Overrides Function BeginPrint() As Boolean

        ' Bounds are in hundredths of an inch for an 8.5 by 11 inch page with one-inch margins:
        ' portrait gives an 850 x 1100 page and a 650 x 900 printable area (850 - 100 - 100 =
        ' 650).
        Dim marginBounds As Rectangle
        Dim pageBounds As Rectangle
        If PrintOptions.IsLandscape Then
            marginBounds = New Rectangle(100, 100, 900, 650)
            pageBounds = New Rectangle(0, 0, 1100, 850)
        Else
            marginBounds = New Rectangle(100, 100, 650, 900)
            pageBounds = New Rectangle(0, 0, 850, 1100)
        End If

        ' Graphics is Nothing here; PrintDoc_PrintPage supplies a bitmap Graphics for every page
        ' before the base class draws anything.
        Dim printEventArgs As PrintPageEventArgs = New PrintPageEventArgs(Nothing, marginBounds, pageBounds, New PageSettings())


        ' If the COM object cannot be created, the error is logged and printing stops before any
        ' file is touched.
        Try
            PDF = New PDFCreatorPilot3Lib.PDFDocument3Class
        Catch ex As Exception
            Call Logging.WriteToLog("Could not load PDF creator COM object.", Logging.DiagnosticLevel.ErrorLog, ex)
            Exit Function
        End Try
        PDF.StartEngine("[LicenseName]", "[LicenseKey]")
        ' The user picks a file only when no name was set beforehand; cancelling the dialog ends
        ' printing with no document created.
        If PDFFilename = "" Then
            Dim mySFD As New SaveFileDialog
            mySFD.AddExtension = True
            mySFD.DefaultExt = "pdf"
            mySFD.Filter = "PDF|*.pdf"
            mySFD.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

            Select Case mySFD.ShowDialog()

                Case DialogResult.OK, DialogResult.Yes
                    PDFFilename = mySFD.FileName
                Case Else
                    Exit Function
            End Select

        End If
        ' An existing file is removed first; if it is locked or access is denied, the error is
        ' logged and nothing is written.
        If File.Exists(PDFFilename) Then
            Try
                File.Delete(PDFFilename)
            Catch ex As IOException
                Call Logging.WriteToLog("Error printing to pdf: " & ex.ToString, Logging.DiagnosticLevel.ErrorLog, ex)
                Exit Function
            Catch ex As UnauthorizedAccessException
                Call Logging.WriteToLog("Error printing to pdf: " & ex.ToString, Logging.DiagnosticLevel.ErrorLog, ex)
                Exit Function
            End Try

        End If
        PDF.FileName = PDFFilename
        PDF.AutoLaunch = OpenWhenDone
        Try
            PDF.BeginDoc()
        Catch ex As Exception
            Call Logging.WriteToLog("Error printing to pdf: " & ex.ToString, Logging.DiagnosticLevel.ErrorLog, ex)
            Exit Function
        End Try

        ' All pages are rendered synchronously within this call.
        PrintDoc_PrintPage(Nothing, printEventArgs)

    End Function
    Protected Overrides Sub PrintDoc_PrintPage(sender As Object, e As PrintPageEventArgs)
        Do


            ' Bitmap pixels match the page bounds one to one, so a portrait page becomes an 850 x
            ' 1100 image.
            Dim bm As New Bitmap(e.PageBounds.Width, e.PageBounds.Height)
            Dim g As Graphics = Graphics.FromImage(bm)
            g.Clear(Color.White)
            ' Replacing e makes the base class draw into the bitmap; HasMorePages starts False on
            ' the new arguments and is set by the base drawing.
            e = New PrintPageEventArgs(g, e.MarginBounds, e.PageBounds, New PageSettings())

            MyBase.PrintDoc_PrintPage(sender, e)
            g.Dispose()

            Try

                ' Each page gets its own temporary file named by CurrentPage, which
                ' AddImageFromFilename reads back below and which is deleted once the page is
                ' placed.
                bm.Save(System.IO.Path.GetTempPath & "\dashprint" & CurrentPage & ".bmp", System.Drawing.Imaging.ImageFormat.Jpeg)
                bm.Dispose()

                Application.DoEvents()


                PDF.PDFPAGE_Size = TxPDFPageSize.ptsA4


                If PrintOptions.IsLandscape Then
                    PDF.PDFPAGE_Orientation = TxPDFPageOrientation.ptoLandscape
                Else
                    PDF.PDFPAGE_Orientation = TxPDFPageOrientation.ptoPortrait
                End If
                PDF.AddImageFromFilename(System.IO.Path.GetTempPath & "\dashprint" & CurrentPage & ".bmp", TxImageCompressionType.itcAUTO)
                ' The image is stretched over the whole PDF page, which is A4 regardless of the
                ' letter-sized bounds used to draw it. Its index is CurrentPage - 1, so with
                ' CurrentPage at 1 the first image added, index 0, is shown.
                PDF.PDFPAGE_ShowImage(CurrentPage - 1, 0, 0, PDF.PDFPAGE_Width, PDF.PDFPAGE_Height, 0)

                ' Further pages are handled by recursion: a new PDF page is opened, and the
                ' innermost call, the one that finds no more pages, closes the document and raises
                ' OnComplete, so this call exits without doing either again.
                If e.HasMorePages Then
                    PDF.NewPage
                    e.HasMorePages = False
                    System.IO.File.Delete(System.IO.Path.GetTempPath & "\dashprint" & CurrentPage & ".bmp")
                    PrintDoc_PrintPage(Nothing, e)

                    Exit Sub
                End If
                System.IO.File.Delete(System.IO.Path.GetTempPath & "\dashprint" & CurrentPage & ".bmp")


            Catch ex As IOException
                ' Errors are logged rather than thrown; the loop runs again only when an exception
                ' struck after the base class had reported more pages.
                Call Logging.WriteToLog("Error printing to pdf: " & ex.ToString, Logging.DiagnosticLevel.ErrorLog, ex)

            Catch ex As Exception
                Call Logging.WriteToLog("Error printing to pdf: " & ex.ToString, Logging.DiagnosticLevel.ErrorLog, ex)

            End Try
        Loop While e.HasMorePages

        PDF.EndDoc()

        OnComplete(Me, New EventArgs)
    End Sub
End Class
