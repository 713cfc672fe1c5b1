Imports System.IO

Partial Public Class MergeToWord

    ''' <summary>
    ''' Runs the prepared mail merge, keeps the merged document (saved as SavedDocFileName when one
    ''' is given) and removes the temporary data file. CloseWord quits Word afterwards (e-mail
    ''' merges and merges saved to a file); otherwise the merged document is shown.
    ''' </summary>
    Private Sub FinishMerge(ByVal exc As Microsoft.Office.Interop.Word.Application, ByVal doc As Microsoft.Office.Interop.Word.Document, ByVal TempFile As String, ByVal SavedDocFileName As String, ByVal CloseWord As Boolean)
        doc.MailMerge.Execute(False)
        ' The template is closed unchanged; the merged document is now the active one.
        doc.Close(SaveChanges:=False)
        If Not String.IsNullOrEmpty(SavedDocFileName) AndAlso exc.ActiveDocument IsNot Nothing Then
            exc.ActiveDocument.SaveAs(SavedDocFileName)
        End If
        Try
            File.Delete(TempFile)
        Catch ex As Exception
            Log.WriteToLog("Could not delete the temporary data file: " & TempFile, Log.DiagnosticLevel.WarningLog, False)
        End Try
        If CloseWord Then
            exc.Quit()
        Else
            exc.Visible = True
            exc.Activate()
            exc.NormalTemplate.Saved = True
        End If
    End Sub

    ''' <summary>
    ''' Creates a new merge template (IsNew) or opens an existing one in Word, with the field list
    ''' of Entity beside it for inserting merge fields. Closing the field list with OK, or closing
    ''' the document in Word, saves the template.
    ''' </summary>
    Public Sub EditTemplate(ByVal IsNew As Boolean, ByVal Entity As ACTEntity)
        If Not MetadataManager.ContainsFeature(Globals.Features.MergeToWord) Then
            Globals.FeatureNotAvailable()
            Exit Sub
        End If
        If Entity Is Nothing Then Exit Sub

        Dim TemplateName As String
        Dim fd As FileDialog
        If IsNew Then fd = New SaveFileDialog Else fd = New OpenFileDialog
        fd.Filter = "(*.adtd)|*.adtd"
        fd.InitialDirectory = MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path & "\Templates"
        If fd.ShowDialog() <> DialogResult.OK Then Exit Sub
        TemplateName = fd.FileName

        Dim exc As Microsoft.Office.Interop.Word.Application = Nothing
        Dim doc As Microsoft.Office.Interop.Word.Document = Nothing
        Try
            exc = New Microsoft.Office.Interop.Word.Application
            If IsNew Then
                doc = exc.Documents.Add()
            Else
                doc = exc.Documents.Open(TemplateName)
                If IsACTTemplate(doc) Then
                    MsgBox("This template was created as an Act! template, not as a TeldaFen template and cannot be used.  You must create your template using Designer.", MsgBoxStyle.Information)
                    doc.Close(False)
                    exc.Quit(False)
                    Exit Sub
                End If
                If Path.GetExtension(TemplateName) = ".adt" Then UpdateOldTemplate(doc, True)
            End If
            exc.Visible = True

            WordOkToClose = False
            AddHandler exc.DocumentBeforeClose, AddressOf WordDocBeforeClose
            FieldList = New MergeWordToolbar(Entity, doc)
            FieldList.TopMost = True
            Dim Result As DialogResult = FieldList.ShowDialog()
            RemoveHandler exc.DocumentBeforeClose, AddressOf WordDocBeforeClose
            WordOkToClose = True

            If Result = DialogResult.OK Then doc.SaveAs(TemplateName)
            doc.Close(False)
            exc.NormalTemplate.Saved = True
            exc.Quit()
        Catch ex As Exception
            Log.WriteToLog("There was an error editing the template.", ex, Log.DiagnosticLevel.ErrorLog)
            If exc IsNot Nothing Then exc.Visible = True
        End Try
    End Sub

End Class
