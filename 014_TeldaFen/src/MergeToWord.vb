' Runs a Word mail merge of one or more records against a Word template. The merge data goes
' through a temporary Excel workbook. BeginMerge opens the template in a new Word instance and
' rejects templates whose field codes contain "[ACTFIELD]". CreateSubTables fills child-record
' tables directly in the document. CreateMailMergeDataFile then writes a header row and one row
' per record, and names that range "Sheet4" so OpenDataSource can select it. The document is sent
' to a new document or to email; FinishMerge is called for both. For list merges, the records stay
' in CSEs so the print/save handler can write history for each one afterwards.
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports System.ComponentModel
Imports System.Configuration
Imports System.IO

Imports Group = Act.Framework.Groups.Group
Imports Company = Act.Framework.Companies.Company
Imports Opportunity = Act.Framework.Opportunities.Opportunity
Imports Contact = Act.Framework.Contacts.Contact
Imports System

Partial Public Class MergeToWord

    ''' <summary>
    ''' Win32 PostMessage, ANSI entry point. It is used only to post WM_QUIT to the Excel window
    ''' handle after the workbook is closed and Excel has been told to quit.
    ''' </summary>
    <DllImport("user32", EntryPoint:="PostMessageA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Shared Function PostMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function
    ''' <summary>
    ''' Standard Windows WM_QUIT message number, sent through PostMessage as a second request for
    ''' the Excel instance to exit.
    ''' </summary>
    Const WM_QUIT As Int32 = &H12

    ''' <summary>
    ''' Set once by the constructor. It is the source of the feature check, the Act framework
    ''' handle, the workgroup path and the entity and field metadata used throughout.
    ''' </summary>
    Private _MetadataManager As MetaDataManager

    ''' <summary>
    ''' Holds the records of the most recent list merge. The print handler writes one history entry
    ''' per item here and does nothing while it is still Nothing.
    ''' </summary>
    Dim CSEs As ArrayList

    ''' <summary>
    ''' Set by CreateSubTables or by the list overload when a child table can't be filled. Both
    ''' merge paths read it right after the sub-table step to close Word without merging.
    ''' </summary>
    Private SubTablesCancelled As Boolean

#Region " Properites "

    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' The metadata manager must be non-null, because every merge path starts with its feature
    ''' check.
    ''' </summary>
    Sub New(ByVal MetadataManager As MetaDataManager)
        _MetadataManager = MetadataManager
    End Sub

    ''' <summary>
    ''' Single-record merge with no saved-document file name; the file-name slot is passed on as an
    ''' empty string.
    ''' </summary>
    Public Sub BeginMerge(ByVal Record As Act.Framework.MutableEntities.MutableEntity, ByVal Entity As ACTEntity, ByVal TemplateName As String, ByVal MergeType As MergeTypes)
        BeginMerge(Record, Entity, TemplateName, "", MergeType)
    End Sub

    ''' <summary>
    ''' Merges one record. The flow is: feature check, template choice, template validation and
    ''' upgrade, child tables, temporary data file, data source, then the Word or email output. Each
    ''' failing step logs, makes Word visible through HandleMergeError and returns, leaving that
    ''' Word instance open.
    ''' </summary>
    Public Sub BeginMerge(ByVal Record As Act.Framework.MutableEntities.MutableEntity, ByVal Entity As ACTEntity, ByVal TemplateName As String, ByVal SavedDocFileName As String, ByVal MergeType As MergeTypes)

        ' Without the feature, the method returns before any dialog or Word instance is created.
        If Not MetadataManager.ContainsFeature(Globals.Features.MergeToWord) Then
            Globals.FeatureNotAvailable()
            Exit Sub
        End If

        Dim exc As Microsoft.Office.Interop.Word.Application = Nothing
        Dim doc As Microsoft.Office.Interop.Word.Document = Nothing
        ' The dialog is built every time but shown only when no template name was given. Its
        ' FileName stays empty otherwise, so the check after Word starts keeps the caller's name.
        Dim ofd As New OpenFileDialog
        ofd.Filter = "{(*.adtd)}|*.adtd"
        ofd.InitialDirectory = MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path & "\Templates"

        Try
            ' Cancelling the dialog returns at once. Finally still runs and hides the updating
            ' form, which was never shown.
            If String.IsNullOrEmpty(TemplateName) Then
                If ofd.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
            End If

            Globals.ShowUpdatingForm("Creating Document") = True

            exc = New Microsoft.Office.Interop.Word.Application
            ' A template picked in the dialog replaces the empty TemplateName before
            ' Documents.Open.
            If Not String.IsNullOrEmpty(ofd.FileName) Then TemplateName = ofd.FileName

            Try
                doc = exc.Documents.Open(TemplateName)

                ' Templates whose fields carry the "[ACTFIELD]" marker are closed without saving,
                ' and Word quits before anything else happens to them.
                If IsACTTemplate(doc) Then
                    Globals.ShowUpdatingForm = False
                    MsgBox("This template was created as an Act! template, not as a TeldaFen template and cannot be used.  You must create your template using Designer.", MsgBoxStyle.Information)
                    doc.Close(False)
                    exc.Quit(False)
                    Exit Sub
                End If

                ' Only the exact ".adt" extension is upgraded, with the notice turned off.
                ' Templates with other extensions are merged with their fields as they are.
                If Path.GetExtension(TemplateName) = ".adt" Then
                    UpdateOldTemplate(doc, False)
                End If


            Catch ex As Exception
                Log.WriteToLog("There was a problem opening the template file.", ex, Log.DiagnosticLevel.ErrorLog, 0, True)
                HandleMergeError(exc, doc)
                Exit Sub
            End Try


            ''''''FIRST CREATE THE SUBTABLES
            CreateSubTables(doc, Entity, Record)
            ' CreateSubTables sets this flag when a referenced child table can't be found. Closing
            ' without saving discards the partly filled tables.
            If SubTablesCancelled Then
                doc.Close(False)
                ' Marking Normal as saved keeps Word from asking to save its global template while
                ' it quits.
                exc.NormalTemplate.Saved = True
                exc.Quit()
                Exit Sub
            End If

            ' GetTempFileName creates an empty file. It is deleted because only its unique name is
            ' wanted, with ".xls" appended so the workbook is saved under a fresh name.
            Dim tmpName As String = System.IO.Path.GetTempFileName
            Dim xlName As String = tmpName & ".xls"
            IO.File.Delete(tmpName)
            Log.WriteToLog("Creating temporary data file: " & xlName, Log.DiagnosticLevel.InfoLog)
            Try
                ' The data-file builder takes a list, so the single record is wrapped in a
                ' one-item ArrayList. This gives one header row and one data row.
                Dim _a As New ArrayList
                _a.Add(Record)
                CreateMailMergeDataFile(xlName, _a, Entity, exc, doc)
            Catch ex As Exception
                Log.WriteToLog("There was a problem creating the temporary data file: " & xlName, ex, Log.DiagnosticLevel.ErrorLog, 0, True)
                HandleMergeError(exc, doc)
                Exit Sub
            End Try


            Try
                ' "Sheet4" is the range name CreateMailMergeDataFile gives to the header and data
                ' rows. The query reads exactly that block.
                doc.MailMerge.OpenDataSource(xlName, SQLStatement:="SELECT * FROM [Sheet4]")
            Catch ex As Exception
                Log.WriteToLog("There was a problem loading the temporary data file: " & xlName, ex, Log.DiagnosticLevel.ErrorLog, 0, True)
                HandleMergeError(exc, doc)
                Exit Sub
            End Try

            If MergeType = MergeTypes.Word Then ' Word merge
                'Do Word merge
                doc.MailMerge.MainDocumentType = Microsoft.Office.Interop.Word.WdMailMergeMainDocType.wdFormLetters
                doc.MailMerge.Destination = Microsoft.Office.Interop.Word.WdMailMergeDestination.wdSendToNewDocument
                ' The last argument is 1 when a saved-document file name was supplied and 0 when
                ' it is empty. The email branch passes True instead.
                FinishMerge(exc, doc, xlName, SavedDocFileName, (If(String.IsNullOrEmpty(SavedDocFileName), 0, 1)))
            Else ' EMail Merge
                ' The updating form is hidden before the modal email popup so it doesn't cover the
                ' dialog.
                Globals.ShowUpdatingForm("Creating Document") = False
                doc.MailMerge.MainDocumentType = Microsoft.Office.Interop.Word.WdMailMergeMainDocType.wdEMail
                doc.MailMerge.Destination = Microsoft.Office.Interop.Word.WdMailMergeDestination.wdSendToEmail
                Dim _w As New WordEmailPopup(doc)
                _w.TopMost = True
                _w.StartPosition = FormStartPosition.CenterScreen
                ' The popup supplies the merge column that holds the address and the subject line.
                ' Cancelling closes the template unsaved and quits Word.
                If _w.ShowDialog = Windows.Forms.DialogResult.OK Then
                    doc.MailMerge.MailAddressFieldName = _w.EmailField
                    doc.MailMerge.MailSubject = _w.Subject
                    FinishMerge(exc, doc, xlName, SavedDocFileName, True)
                Else
                    doc.Close(False)
                    exc.NormalTemplate.Saved = True
                    exc.Quit()
                    doc = Nothing
                    exc = Nothing
                End If
            End If

        Catch ex As Exception
            Globals.ShowUpdatingForm("Creating Document") = False
            ' Word's no-records error is recognised only by its exact English message text. Any
            ' other wording falls through to the generic log entry.
            If ex.Message = "Word could not merge the main document with the data source because the data records were empty or no data records matched your query options." Then
                MsgBox("There was no data to merge.  At least one field that will be merged must be filled in.", MsgBoxStyle.Information)
            Else
                Log.WriteToLog("There was an error performing the merge", ex, Log.DiagnosticLevel.ErrorLog)
            End If

            ' On an unexpected error, Word is left running and made visible rather than closed.
            If exc IsNot Nothing Then
                exc.Visible = True
            End If

        Finally
            ' Finally also runs on each early Exit Sub inside the Try, so the updating form is
            ' hidden on every path out.
            Globals.ShowUpdatingForm("Creating Document") = False
        End Try
    End Sub

    ''' <summary>
    ''' Merges a list of records of PrimaryTable into one document, one data row per record. It
    ''' differs from the single-record path in three ways: child tables are allowed only for a
    ''' single record, a data file with no merge fields cancels quietly, and on an unexpected error
    ''' Word is closed instead of shown.
    ''' </summary>
    Public Sub BeginMerge(ByVal CSE As ArrayList, ByVal PrimaryTable As CustomTable, ByVal TemplateName As String, ByVal MergeType As MergeTypes)

        If Not MetadataManager.ContainsFeature(Globals.Features.MergeToWord) Then
            Globals.FeatureNotAvailable()
            Exit Sub
        End If

        ' Kept at class level so the before-print handler can write a history entry for each
        ' merged record.
        CSEs = CSE

        Dim exc As Microsoft.Office.Interop.Word.Application = Nothing
        Dim doc As Microsoft.Office.Interop.Word.Document = Nothing

        Dim ofd As New OpenFileDialog
        ofd.Filter = "{(*.adtd)}|*.adtd"
        ofd.InitialDirectory = MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path & "\Templates"

        Try

            If String.IsNullOrEmpty(TemplateName) Then
                If ofd.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
            End If

            Globals.ShowUpdatingForm("Creating Document") = True


            exc = New Microsoft.Office.Interop.Word.Application
            ' A template picked in the dialog replaces the empty TemplateName; a name passed by
            ' the caller is kept.
            If Not String.IsNullOrEmpty(ofd.FileName) Then TemplateName = ofd.FileName

            Try
                doc = exc.Documents.Open(TemplateName)
                If IsACTTemplate(doc) Then
                    Globals.ShowUpdatingForm = False
                    MsgBox("This template was created as an Act! template, not as a TeldaFen template and cannot be used.  You must create your template using Designer.", MsgBoxStyle.Information)
                    doc.Close(False)
                    exc.Quit(False)
                    Exit Sub
                End If

                If Path.GetExtension(TemplateName) = ".adt" Then
                    UpdateOldTemplate(doc, False)
                End If


            Catch ex As Exception
                Log.WriteToLog("There was a problem opening the template file.", ex, Log.DiagnosticLevel.ErrorLog, 0, True)
                HandleMergeError(exc, doc)
                Exit Sub
            End Try


            ''''''FIRST CREATE THE SUBTABLES
            SubTablesCancelled = False
            ' Child tables are filled from one parent record, so they are built only when exactly
            ' one record is merged. For example, two records with a designer sub-table cancel the
            ' merge after the message.
            If CSE.Count = 1 Then
                CreateSubTables(doc, PrimaryTable, CSE(0))
            Else
                ' This only detects a sub-table, using the same cell (1,2) test as
                ' CreateSubTables, without filling anything.
                If ShouldCreateSubTables(doc) Then
                    MsgBox("This document contains a child table.  You cannot merge more than one record when a document template contains a child table.", MsgBoxStyle.Information)
                    SubTablesCancelled = True
                End If

            End If
            If SubTablesCancelled Then
                doc.Close(False)
                exc.NormalTemplate.Saved = True
                exc.Quit()
                Exit Sub
            End If

            ' Same unique-name trick as the single-record path: the created temp file is removed
            ' and its name plus ".xls" is used for the workbook.
            Dim tmpName As String = System.IO.Path.GetTempFileName
            Dim xlName As String = tmpName & ".xls"
            IO.File.Delete(tmpName)
            Log.WriteToLog("Creating temporary data file: " & xlName, Log.DiagnosticLevel.InfoLog)
            Try
                CreateMailMergeDataFile(xlName, CSE, PrimaryTable, exc, doc)
            Catch ex As Exception
                ' CreateMailMergeDataFile throws this exact message when the template has no
                ' MERGEFIELD codes. It is matched by text to show a notice instead of logging an
                ' error.
                If ex.Message = "There are no fields to merge" Then
                    MsgBox("There are no fields in this document to merge.  Cancelling merge", MsgBoxStyle.Information, "Cancel")
                    doc.Close(False)
                    exc.NormalTemplate.Saved = True
                    exc.Quit()
                    doc = Nothing
                    exc = Nothing
                    Exit Sub
                Else
                    Log.WriteToLog("There was a problem creating the temporary data file: " & xlName, ex, Log.DiagnosticLevel.ErrorLog, 0, True)
                    HandleMergeError(exc, doc)
                    Exit Sub
                End If

            End Try

            Try
                ' The workbook must exist before Word opens it. If it is missing, the merge is
                ' cancelled and Word is closed rather than raising an error from OpenDataSource.
                If IO.File.Exists(xlName) Then
                    doc.MailMerge.OpenDataSource(xlName, SQLStatement:="SELECT * FROM [Sheet4]")
                Else
                    MsgBox("The temporary spreadsheet file could not be found.  Cancelling merge.", MsgBoxStyle.Information, "Cancel")
                    doc.Close(False)
                    exc.NormalTemplate.Saved = True
                    exc.Quit()
                    doc = Nothing
                    exc = Nothing
                    Exit Sub
                End If

            Catch ex As Exception
                Log.WriteToLog("There was a problem loading the temporary data file: " & xlName, ex, Log.DiagnosticLevel.ErrorLog, 0, True)
                HandleMergeError(exc, doc)
                Exit Sub
            End Try

            If MergeType = MergeTypes.Word Then ' Word Merge
                'Do Word merge
                doc.MailMerge.MainDocumentType = Microsoft.Office.Interop.Word.WdMailMergeMainDocType.wdFormLetters
                doc.MailMerge.Destination = Microsoft.Office.Interop.Word.WdMailMergeDestination.wdSendToNewDocument
                ' The list merge never passes a saved-document name, so the name is empty and the
                ' flag is False.
                FinishMerge(exc, doc, xlName, "", False)
            Else ' EMail Merge
                Globals.ShowUpdatingForm("Creating Document") = False
                doc.MailMerge.MainDocumentType = Microsoft.Office.Interop.Word.WdMailMergeMainDocType.wdEMail
                doc.MailMerge.Destination = Microsoft.Office.Interop.Word.WdMailMergeDestination.wdSendToEmail
                Dim _w As New WordEmailPopup(doc)
                _w.TopMost = True
                _w.StartPosition = FormStartPosition.CenterScreen
                If _w.ShowDialog = Windows.Forms.DialogResult.OK Then
                    doc.MailMerge.MailAddressFieldName = _w.EmailField
                    doc.MailMerge.MailSubject = _w.Subject
                    FinishMerge(exc, doc, xlName, "", True)
                Else
                    doc.Close(False)
                    exc.NormalTemplate.Saved = True
                    exc.Quit()
                    doc = Nothing
                    exc = Nothing
                End If
            End If
        Catch ex As Exception
            Globals.ShowUpdatingForm("Creating Document") = False
            If ex.Message = "Word could not merge the main document with the data source because the data records were empty or no data records matched your query options." Then
                MsgBox("There was no data to merge.  At least one field that will be merged must be filled in.", MsgBoxStyle.Information)
            Else
                Log.WriteToLog("There was an error performing the merge", ex, Log.DiagnosticLevel.ErrorLog)
            End If

            ' Cleanup is wrapped in its own Try because doc may still be Nothing or Word may
            ' already be gone. Any error there is ignored so the original one stays the one
            ' logged.
            If exc IsNot Nothing Then
                Try
                    doc.Close(False)
                    exc.NormalTemplate.Saved = True
                    exc.Quit()
                    doc = Nothing
                    exc = Nothing
                Catch ex2 As Exception

                End Try
            End If


        Finally
            Globals.ShowUpdatingForm("Creating Document") = False
        End Try
    End Sub

    Private Sub exc_MailMergeAfterMerge(ByVal Doc As Microsoft.Office.Interop.Word.Document, ByVal DocResult As Microsoft.Office.Interop.Word.Document)
        Dim s As String = DocResult.Application.Version

    End Sub

    ''' <summary>
    ''' Has the parameter list of Word's DocumentBeforeSave. It forwards to the print handler, so
    ''' saving and printing prompt the same way for history, and the Cancel flag is shared.
    ''' </summary>
    Private Sub exc_DocumentBeforeSave1(ByVal Doc As Microsoft.Office.Interop.Word.Document, ByRef SaveAsUI As Boolean, ByRef Cancel As Boolean)
        exc_DocumentBeforePrint(Doc, Cancel)
    End Sub

    ''' <summary>
    ''' Records a "Letter Sent" history entry for each record of the last list merge. First it saves
    ''' a copy of the merged document to the temp folder so it can be attached. All errors are
    ''' logged and swallowed, and Cancel is never set, so the print or save always goes ahead.
    ''' </summary>
    Private Sub exc_DocumentBeforePrint(ByVal Doc As Microsoft.Office.Interop.Word.Document, ByRef Cancel As Boolean)

        Try

            ' Nothing is asked when no list merge has run.
            If CSEs IsNot Nothing Then
                ' Prompt to write to contact history
                Dim rhf As New MailMergeRecordHistoryForm
                ' History is written only when the dialog returns OK and the user also ticked the
                ' option to record history.
                If rhf.ShowDialog() = Windows.Forms.DialogResult.OK _
                        AndAlso rhf.RecordHistory Then

                    Dim _f As String = rhf.Filename
                    ' The name from the form is placed directly in the temp folder. SaveAs fails
                    ' if it holds characters that aren't allowed in a path.
                    Dim fn As String = System.IO.Path.GetTempPath & _f
                    Try
                        Doc.SaveAs(fn)
                    Catch ex As Exception
                        ' This exception is logged by the outer Catch, and Cancel is never set,
                        ' so the print or save still proceeds.
                        Throw New Exception("Document could not be saved.", ex)
                    End Try

                    ' The saved file is found again by scanning the temp folder for a matching
                    ' base name, so its real extension is picked up. The first match wins, and if
                    ' none is found no history is written.
                    fn = ""
                    For Each Document As String In System.IO.Directory.GetFiles(IO.Path.GetTempPath)
                        If (IO.Path.GetFileNameWithoutExtension(Document) = _f) Then
                            fn = Document
                            Exit For
                        End If
                    Next

                    If Not String.IsNullOrEmpty(fn) Then

                        ' Add regarding to history
                        Dim ht As Act.Framework.Histories.HistoryType = Me.MetadataManager.ActFwk.Histories.GetHistoryType("Letter Sent")

                        ' One attachment and one history object are created per record, all
                        ' pointing at the same saved file.
                        Globals.ShowUpdatingForm("Recording History") = True

                        For Each CSE As Act.Framework.CustomEntities.CustomSubEntity In CSEs

                            ' The attachment is created before the history. It is still created
                            ' when the history creation below fails.
                            Dim att As Act.Framework.SupplementalFiles.Attachment = Me.MetadataManager.ActFwk.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.LocalFile, fn, _f, False)

                            Dim h As Act.Framework.Histories.History = Nothing
                            ' If CreateHistory throws InvalidOperationException, h stays Nothing
                            ' and this record is skipped. If a later property setter throws, h is
                            ' kept and still updated with the properties set so far.
                            Try
                                h = Me.MetadataManager.ActFwk.Histories.CreateHistory
                                h.HistoryType = ht
                                h.Regarding = rhf.Regarding
                                h.Attachment = att
                                h.StartTime = Now
                                h.EndTime = Now
                                h.ManageUserID = Me.MetadataManager.ActFwk.CurrentUser.ID
                                h.CreateUserID = Me.MetadataManager.ActFwk.CurrentUser.ID

                            Catch ex2 As InvalidOperationException

                            End Try

                            ' The same history is updated once for each non-empty related list:
                            ' contacts, companies, groups and opportunities. A record linked to
                            ' all four gets four Update calls.
                            If h IsNot Nothing Then
                                'write history for contact list
                                Dim _Contacts As Act.Framework.Contacts.ContactList = CSE.GetContacts(Nothing)
                                If _Contacts IsNot Nothing AndAlso _Contacts.Count > 0 Then
                                    h.ContactList = _Contacts
                                    h.Update()
                                End If

                                'write history for company list
                                Dim _Companies As Act.Framework.Companies.CompanyList = CSE.GetCompanies(Nothing)
                                If _Companies IsNot Nothing AndAlso _Companies.Count > 0 Then
                                    h.CompanyList = _Companies
                                    h.Update()
                                End If

                                'write history for group list
                                Dim _Groups As Act.Framework.Groups.GroupList = CSE.GetGroups(Nothing)
                                If _Groups IsNot Nothing AndAlso _Groups.Count > 0 Then
                                    h.GroupList = _Groups
                                    h.Update()
                                End If

                                'write history for opportunity list
                                Dim _Opportunities As Act.Framework.Opportunities.OpportunityList = CSE.GetOpportunities(Nothing)
                                If _Opportunities IsNot Nothing AndAlso _Opportunities.Count > 0 Then
                                    h.OpportunityList = _Opportunities
                                    h.Update()
                                End If

                            End If


                        Next

                        Globals.ShowUpdatingForm("Recording History") = False

                    End If
                End If

            End If
        Catch ex As Exception
            Globals.ShowUpdatingForm("Recording History") = False
            Log.WriteToLog("There was a problem recording the merge history", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the Word instance so the user sees the open template after a failure. Nothing is
    ''' closed, and doc is accepted but not used.
    ''' </summary>
    Private Sub HandleMergeError(ByVal exc As Microsoft.Office.Interop.Word.Application, ByVal doc As Microsoft.Office.Interop.Word.Document)
        If exc IsNot Nothing Then
            exc.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' A Word table counts as a child table when it has more than one column and its cell (1,2)
    ''' text contains "designer." in any case. Tables whose cell can't be read raise, and are
    ''' skipped.
    ''' </summary>
    Private Function ShouldCreateSubTables(ByVal doc As Microsoft.Office.Interop.Word.Document) As Boolean
        For Each t As Microsoft.Office.Interop.Word.Table In doc.Tables
            Try
                If t.Columns.Count > 1 AndAlso t.Cell(1, 2).Range.Text.ToLower.Contains("designer.") Then
                    Return True
                End If
            Catch ex As Exception

            End Try
        Next
        Return False
    End Function

    ''' <summary>
    ''' Fills every designer child table in the document with the related records of Entity. The
    ''' header row holds one marker per column. Columns marked [h] are deleted. Others have their
    ''' header replaced by the field name or else-text and get one data row per related record, with
    ''' Word adding rows as it goes.
    ''' </summary>
    Private Sub CreateSubTables(ByVal doc As Microsoft.Office.Interop.Word.Document, ByVal PrimaryTable As ACTEntity, ByVal Entity As Act.Framework.MutableEntities.MutableEntity)

        Dim Cell As Microsoft.Office.Interop.Word.Cell
        SubTablesCancelled = False

        ' SubTablesCancelled is cleared first so a stale value from an earlier merge can't cancel
        ' this one.
        For Each t As Microsoft.Office.Interop.Word.Table In doc.Tables
            Cell = Nothing
            ' Cell(1,2) raises on tables it can't address, such as one-column tables. The error is
            ' swallowed and Cell stays Nothing, so the table is skipped.
            Try : Cell = t.Cell(1, 2) : Catch ex As Exception : End Try
            If Cell IsNot Nothing Then
                If t.Columns.Count > 1 AndAlso t.Cell(1, 2).Range.Text.ToLower.Contains("designer.") Then 'subtable
                    Dim a As String = t.Cell(1, 2).Range.Text
                    ' The child table name lies between the first and last dots of the cell text.
                    ' For example, "Designer.Contact.Name" gives _i = 9 and the substring
                    ' "contact", lower-cased.
                    Dim _i As Integer = a.IndexOf(".") + 1
                    Dim ChildTable As String = a.Substring(_i, a.LastIndexOf(".") - _i).ToLower
                    Dim _Relationship As Relationship = Nothing

                    'Get relationship if it exists
                    For Each _r As Relationship In PrimaryTable.Relationships
                        ' Relationships are matched by lower-cased display name, so the marker
                        ' text is compared without regard to case.
                        If _r.ChildTable.DisplayName.ToLower = ChildTable Then
                            _Relationship = _r
                            Exit For
                        End If
                    Next

                    Dim SortField As String = ""
                    Dim SortField2 As String = ""
                    ' Holds one field descriptor, or Nothing, per remaining column, in column
                    ' order. Values are later written by position from this list.
                    Dim al As New ArrayList
                    'Now find the fields and descriptors for the table
                    For j As Integer = 1 To t.Columns.Count
                        ' The For upper bound is evaluated only once. After a column is deleted
                        ' the table is narrower, so this check stops the loop instead of
                        ' addressing a column that no longer exists.
                        If j > t.Columns.Count Then Exit For ' I have run into this being an issue in Act 13, so adding this to avoid a program failure
                        Dim HideDuplicates As Boolean = False
                        Dim ElseValue As String = ""
                        Dim _txt As String = t.Cell(1, j).Range.Text
                        ' The field name is the text after the last dot. Word's end-of-cell mark
                        ' (Chr(7)) and carriage return are stripped from it.
                        Dim FieldName As String = _txt.Substring(_txt.ToLower.LastIndexOf(".") + 1).Replace(Chr(7), "").Replace(ControlChars.Cr, "")

                        'Handle else
                        If FieldName.Contains("?") Then
                            ' Text after "?" is kept as the else value and removed before the [h],
                            ' [s] and [s2] markers are looked for. For example, "Name[s]?None"
                            ' gives FieldName "Name" as sort field and else value "None".
                            ElseValue = FieldName.Substring(FieldName.IndexOf("?") + 1)
                            FieldName = FieldName.Substring(0, FieldName.IndexOf("?"))
                        End If


                        'Handle Hide Duplicates
                        If FieldName.Contains("[h]") Then
                            ' A hide marker removes the column entirely further down. It gets no
                            ' entry in al, so the positions stay aligned.
                            FieldName = FieldName.Replace("[h]", "")
                            HideDuplicates = True
                        End If

                        'Handle Sort Fields
                        If FieldName.Contains("[s]") Then
                            ' Only the last column marked [s] counts as the primary sort field.
                            ' The same applies to [s2] below.
                            FieldName = FieldName.Replace("[s]", "")
                            SortField = FieldName
                        End If

                        If FieldName.Contains("[s2]") Then
                            FieldName = FieldName.Replace("[s2]", "")
                            SortField2 = FieldName
                        End If

                        'handle else value
                        If ElseValue = "" Then
                            ' Without an else value, the header cell is rewritten with the bare
                            ' field name, so all markers disappear from the visible header.
                            ElseValue = FieldName
                        End If

                        Dim Match As Boolean = False
                        'Get descriptors
                        If Not HideDuplicates Then
                            ' Field descriptors come from the relationship's child table when one
                            ' was found, and otherwise from the built-in entity of that name.
                            ' Related-entity fields are never matched.
                            If _Relationship IsNot Nothing Then
                                For Each fd As Field In _Relationship.ChildTable.FieldDescriptors
                                    If Not fd.IsRelatedEntityField Then
                                        If fd.DisplayName = FieldName Then
                                            al.Add(fd)
                                            Match = True
                                            Exit For
                                        End If
                                    End If
                                Next
                            Else ' No relationship - Use CSA as subtable
                                ' A child name that is neither a relationship nor a known entity
                                ' cancels the whole merge. Tables already filled stay filled, but
                                ' the caller closes the document without saving.
                                If MetadataManager.ATM.ACTEntity(ChildTable) IsNot Nothing Then
                                    For Each fd As Field In MetadataManager.ATM.ACTEntity(ChildTable).FieldDescriptors
                                        If Not fd.IsRelatedEntityField Then
                                            If fd.DisplayName = FieldName Then
                                                al.Add(fd)
                                                Match = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                Else
                                    MsgBox("We were unable to find a table with the name " & ChildTable & " which was referenced in the merge document.  The merge will now cancel.", MsgBoxStyle.Exclamation)
                                    ' This leaves the remaining tables unprocessed, and the caller
                                    ' then cancels the merge.
                                    SubTablesCancelled = True
                                    Exit Sub
                                End If
                            End If

                            ' A Nothing placeholder keeps later columns at their positions; the
                            ' fill loop leaves that column's data cells blank.
                            If Not Match Then al.Add(Nothing)
                            t.Cell(1, j).Range.Text = ElseValue
                        Else
                            ' Decrementing j makes the next pass read the same index again, which
                            ' now holds the column that shifted left after the delete.
                            t.Columns(j).Delete()
                            j -= 1
                        End If


                    Next


                    'Now the sub table is ready for data - Repeat for each relation
                    Dim RowOffset As Integer = 2


                    ' Late-bound on purpose: it holds either relationship child records or a
                    ' framework entity list. Both are read only through For Each and Count.
                    Dim ldl As Object = Nothing
                    ' Relationship lookups accept zero, one or two sort fields, chosen by which of
                    ' [s] and [s2] were found.
                    If _Relationship IsNot Nothing Then
                        If SortField = "" Then
                            ldl = _Relationship.GetChildRecords(Entity.ID.ToString)
                        Else
                            If SortField2 = "" Then
                                ldl = _Relationship.GetChildRecords(Entity.ID.ToString, SortField)
                            Else
                                ldl = _Relationship.GetChildRecords(Entity.ID.ToString, SortField, SortField2)
                            End If

                        End If
                    Else ' No relationship - Use CSA as subtable
                        ' Without a relationship, only the primary sort field is used, always
                        ' ascending. An [s2] marker has no effect on this path.
                        Dim _s As Act.[Shared].Collections.SortCriteria() = Nothing
                        If SortField <> "" Then
                            _s = New Act.[Shared].Collections.SortCriteria() {New Act.[Shared].Collections.SortCriteria(MetadataManager.ATM.ACTEntity(ChildTable).FieldDescriptor(SortField).FieldDescriptor, System.ComponentModel.ListSortDirection.Ascending)}
                        End If
                        ' Only the parent/child pairs listed here are supported. Any other pair
                        ' leaves ldl Nothing, and the table keeps just its rewritten header.
                        Select Case PrimaryTable.EntityType
                            Case MetaDataManager.EntityTypes.Opportunity
                                Select Case ChildTable
                                    Case "contact" : ldl = DirectCast(Entity, Opportunity).GetContacts(_s)
                                    Case "company" : ldl = DirectCast(Entity, Opportunity).GetCompanies(_s)
                                    Case "group" : ldl = DirectCast(Entity, Opportunity).GetGroups(_s)
                                End Select
                            Case MetaDataManager.EntityTypes.Contact
                                Select Case ChildTable
                                    ' A contact has a single company, so the list is fetched by
                                    ' the contact's own CompanyID.
                                    Case "company" : ldl = MetadataManager.ActFwk.Companies.GetCompaniesByID(_s, New Guid() {DirectCast(Entity, Contact).CompanyID})
                                    Case "group" : ldl = MetadataManager.ActFwk.Groups.GetGroupsByStaticContact(DirectCast(Entity, Contact), _s)
                                    Case "opportunity" : ldl = DirectCast(Entity, Contact).GetOpportunities(_s, Nothing)
                                End Select
                            Case MetaDataManager.EntityTypes.Company
                                Select Case ChildTable
                                    Case "contact" : ldl = DirectCast(Entity, Company).GetContacts(_s)
                                    Case "opportunity" : ldl = DirectCast(Entity, Company).GetOpportunities(_s)
                                End Select
                            Case MetaDataManager.EntityTypes.Group
                                Select Case ChildTable
                                    Case "contact" : ldl = DirectCast(Entity, Group).GetContacts(_s)
                                    Case "opportunity" : ldl = DirectCast(Entity, Group).GetOpportunities(_s)
                                End Select
                        End Select

                    End If

                    ' Data starts on row 2, under the header.
                    If ldl IsNot Nothing Then
                        For Each Record As Act.Framework.MutableEntities.MutableEntity In ldl
                            ' A row is added for every record except the last. With three records,
                            ' rows are added when RowOffset is 2 and 3 but not at 4, so rows 2 to
                            ' 4 are filled while the table grows by two. This relies on the
                            ' template already having a row below the header.
                            If RowOffset - 1 < ldl.Count Then
                                t.Rows.Add()
                            End If
                            Dim _col As Integer = 1
                            ' _col counts every entry in al, including Nothing placeholders, so
                            ' values land under the header of their own field.
                            For Each ald As Field In al

                                If ald IsNot Nothing Then

                                    Dim _val As String = GetWordFormattedValue(ald, Record, False)

                                    If String.IsNullOrEmpty(_val) Then _val = ""

                                    t.Cell(RowOffset, _col).Range.Text = _val


                                End If
                                _col += 1
                            Next
                            RowOffset += 1
                        Next
                    End If

                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Turns a field's raw value into display text. Numbers and currency follow the field's decimal
    ''' places, dates and times use the current culture's short formats, and everything else is
    ''' passed through. The apostrophe option is used when writing spreadsheet cells, and not for
    ''' Word table cells.
    ''' </summary>
    Private Function GetWordFormattedValue(ByVal Field As Field, ByVal Entity As Act.Framework.MutableEntities.MutableEntity, ByVal InsertApostropheBeforeStrings As Boolean) As String
        Dim _val As String = Field.GetValue(Entity)
        If _val Is Nothing Then _val = ""

        ' Date, DateTime and Time values that don't parse in the current culture become an empty
        ' string, not the raw text.
        Select Case Field.ACTFieldType
            Case MetaDataManager.FieldDataTypes.Number, MetaDataManager.FieldDataTypes.Decimal
                _val = FormatNumber(Field, _val)
            Case MetaDataManager.FieldDataTypes.Currency
                _val = FormatCurrency(Field, _val)
            Case MetaDataManager.FieldDataTypes.Date
                Dim dt As Date
                If Not DateTime.TryParse(_val, dt) Then
                    _val = ""
                Else
                    _val = dt.ToShortDateString
                End If
            Case MetaDataManager.FieldDataTypes.DateTime
                Dim dt As Date
                If Not DateTime.TryParse(_val, dt) Then
                    _val = ""
                Else
                    _val = dt.ToShortDateString & " " & dt.ToShortTimeString
                End If
            Case MetaDataManager.FieldDataTypes.Time
                Dim dt As Date
                If Not DateTime.TryParse(_val, dt) Then
                    _val = ""
                Else
                    _val = dt.ToShortTimeString
                End If
            Case Else
                ' With the option set, other field types get a leading apostrophe, Excel's marker
                ' for a value that must stay text.
                _val = String.Format(IIf(InsertApostropheBeforeStrings, "'", "") & "{0}", _val)

        End Select

        Return _val
    End Function

    ''' <summary>
    ''' Builds a format mask from the culture's positive currency pattern and the field's decimal
    ''' places. For example, 1234.5 with 2 decimals, pattern 0 and symbol "$" gives "$#,##0.00" and
    ''' so "$1,234.50". Non-numeric input gives an empty string.
    ''' </summary>
    Private Function FormatCurrency(ByVal Field As Field, ByVal Value As String) As String
        If Not IsNumeric(Value) Then Return ""

        Dim _v As Decimal = 0

        If Decimal.TryParse(Value, _v) Then
            Dim nfi As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.CurrentInfo

            ' Patterns 0 to 3 are symbol-before, symbol-after, symbol-space-before and
            ' space-symbol-after. The space variant pads to 7 because its mask starts with one
            ' extra character.
            If nfi.CurrencyPositivePattern = 0 Then
                Return Format(CDec(Value), nfi.CurrencySymbol & "#,##0.".PadRight(6 + Field.PrecisionRight, "0"))
            ElseIf nfi.CurrencyPositivePattern = 1 Then
                Return Format(CDec(Value), "#,##0.".PadRight(6 + Field.PrecisionRight, "0") & nfi.CurrencySymbol)
            ElseIf nfi.CurrencyPositivePattern = 2 Then
                Return Format(CDec(Value), nfi.CurrencySymbol & " #,##0.".PadRight(7 + Field.PrecisionRight, "0"))
            ElseIf nfi.CurrencyPositivePattern = 3 Then
                Return Format(CDec(Value), "#,##0.".PadRight(6 + Field.PrecisionRight, "0") & " " & nfi.CurrencySymbol)
            Else
                Return Value
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Applies a grouped mask with as many zeros as the field's decimal places. For example, 2
    ''' decimals pads "#,##0." to "#,##0.00", and 1234.5 becomes "1,234.50".
    ''' </summary>
    Private Function FormatNumber(ByVal Field As Field, ByVal Value As String) As String
        If Not IsNumeric(Value) Then Return ""

        Dim _v As Decimal = 0

        If Decimal.TryParse(Value, _v) Then
            Return Format(_v, "#,##0.".PadRight(6 + Field.PrecisionRight, "0"))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Writes the merge data workbook. Row 1 holds one header for each template merge field that
    ''' matches a known field name. The column order is primary table, then My__, Contact__,
    ''' Company__, Group__ and Opportunity__. Each record then gets a row in the same order, and the
    ''' filled block is named "Sheet4". The thread culture is restored and Excel is shut down on
    ''' both success and failure.
    ''' </summary>
    Private Function CreateMailMergeDataFile(ByVal FileName As String, ByVal Records As ArrayList, ByVal Table As ACTEntity, ByVal WordApp As Microsoft.Office.Interop.Word.Application, ByVal ParentDocument As Microsoft.Office.Interop.Word._Document) As Boolean

        'create usculture
        Dim usculture As New System.Globalization.CultureInfo("en-US")
        ' The caller's culture is saved so it can be restored before every exit, including the
        ' throw paths.
        Dim sculture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

        ' When the ForceUSOffice setting in the executable's config is "True", values are
        ' formatted in en-US while the sheet is built, because date and number formatting read the
        ' current culture.
        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location)
        If config.AppSettings.Settings("ForceUSOffice") IsNot Nothing Then
            If config.AppSettings.Settings("ForceUSOffice").Value = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = usculture
            End If
        End If

        Dim EXCL As Microsoft.Office.Interop.Excel.Application = New Excel.Application
        Dim WBK As Excel.Workbook
        Dim WS As Excel.Worksheet
        Dim _MergeFields As New ArrayList
        Dim HasAnyRecords As Boolean

        Try
        ' A new worksheet is added to the new workbook. Only that sheet is filled, and the range
        ' name, not the sheet name, is what Word queries.
        WBK = EXCL.Workbooks.Add
        WS = DirectCast(WBK.Worksheets.Add(), Microsoft.Office.Interop.Excel.Worksheet)

        'determine which fields are in this doc
        For Each mf As Microsoft.Office.Interop.Word.MailMergeField In ParentDocument.MailMerge.Fields
            ' Field codes are reduced to bare names. For example, " MERGEFIELD Primary__Due_Date "
            ' becomes "Primary__Due_Date", the form the header names below are compared with.
            _MergeFields.Add(Trim(mf.Code.Text.Replace("MERGEFIELD ", "")))
        Next

        ' Despite its name, this is the next free column number. It advances once for each header
        ' or value written.
        Dim LeftMostRow As Integer = 1
        'Add headers
        For Each tfd As Field In Table.FieldDescriptors
            Dim TFName As String
            ' Header names apply the same character replacements as the template upgrade. For
            ' example, "Due Date" becomes "Primary__Due_Date". Related-entity fields take their
            ' relationship's child table field name as prefix instead.
            If Not tfd.IsRelatedEntityField Then
                TFName = "Primary__" & tfd.DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
            Else
                TFName = (DirectCast(tfd.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.ChildTableFieldName & "__" & tfd.DisplayName).Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
            End If

            If _MergeFields.Contains(TFName) Then 'add a column to the spreadsheet
                WS.Cells(1, LeftMostRow).Value = TFName
                LeftMostRow += 1
            End If
        Next


        ' A template without any MERGEFIELD codes cancels here. The message text is checked by the
        ' list-merge caller.
        If _MergeFields.Count = 0 Then
            WBK.Close(False)
            EXCL.Quit()

            ' The throw below is inside the Try, so the Catch at the end restores the culture
            ' again and repeats the quit before rethrowing.
            PostMessage(EXCL.Hwnd, WM_QUIT, 0, 0)
            System.Threading.Thread.CurrentThread.CurrentCulture = sculture
            Throw New Exception("There are no fields to merge")
        End If

        'Add user+conatct headers 
        Dim cfd() As Act.Framework.Contacts.ContactFieldDescriptor = MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors
        ' The "My__" columns describe the current user's own contact record and use the contact
        ' field list.
        For i As Integer = 0 To cfd.Length - 1
            Dim fld As Act.Framework.ComponentModel.DBFieldDescriptor = cfd(i)
            Dim _fn As String = "My__" & fld.DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
            If _MergeFields.Contains(_fn) Then
                WS.Cells(1, LeftMostRow).Value = _fn : LeftMostRow += 1
            End If
        Next

        'Add user+conatct headers 
        Dim CntFD() As Act.Framework.Contacts.ContactFieldDescriptor = MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors
        ' The "Contact__" columns also use the contact field list, but with the prefix for the
        ' merged record's contacts.
        For i As Integer = 0 To CntFD.Length - 1
            Dim fld As Act.Framework.ComponentModel.DBFieldDescriptor = CntFD(i)
            Dim _fn As String = "Contact__" & fld.DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
            If _MergeFields.Contains(_fn) Then
                WS.Cells(1, LeftMostRow).Value = _fn : LeftMostRow += 1
            End If
        Next

        'Add company headers
        Dim cof() As Act.Framework.Companies.CompanyFieldDescriptor = MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors
        For i As Integer = 0 To cof.Length - 1
            Dim fld As Act.Framework.ComponentModel.DBFieldDescriptor = cof(i)
            Dim _fn As String = "Company__" & fld.DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
            If _MergeFields.Contains(_fn) Then
                WS.Cells(1, LeftMostRow).Value = _fn : LeftMostRow += 1
            End If
        Next
        'Add group headers
        Dim gfd() As Act.Framework.Groups.GroupFieldDescriptor = MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors
        For i As Integer = 0 To gfd.Length - 1
            Dim fld As Act.Framework.ComponentModel.DBFieldDescriptor = gfd(i)
            Dim _fn As String = "Group__" & fld.DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
            If _MergeFields.Contains(_fn) Then
                WS.Cells(1, LeftMostRow).Value = _fn : LeftMostRow += 1
            End If
        Next

        'Add opportunity headers
        Dim ofd() As Act.Framework.ComponentModel.DBFieldDescriptor = MetadataManager.ActFwk.Opportunities.GetFieldDescriptors
        For i As Integer = 0 To ofd.Length - 1
            Dim fld As Act.Framework.ComponentModel.DBFieldDescriptor = ofd(i)
            Dim _fn As String = "Opportunity__" & fld.DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
            If _MergeFields.Contains(_fn) Then
                WS.Cells(1, LeftMostRow).Value = _fn : LeftMostRow += 1
            End If
        Next

        ' Data rows start under the header at row 2. Each record restarts at column 1 and must
        ' emit its values in exactly the header order, or they shift under the wrong headers.
        Dim topCount As Integer = 2
        For Each CSE As Object In Records

            LeftMostRow = 1
            Dim _al As New ArrayList
            For Each tfd As Field In Table.FieldDescriptors

                Dim TFName As String
                If Not tfd.IsRelatedEntityField Then
                    TFName = "Primary__" & tfd.DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
                Else
                    TFName = (DirectCast(tfd.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.ChildTableFieldName & "__" & tfd.DisplayName).Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
                End If

                If _MergeFields.Contains(TFName) Then 'add a column to the spreadsheet
                    ' Cells are set to text format before writing, so Excel doesn't reinterpret
                    ' values such as leading-zero numbers or dates.
                    WS.Cells(topCount, LeftMostRow).NumberFormat = "@"
                    Dim _v As Object = GetWordFormattedValue(tfd, CSE, True)
                    If _v IsNot Nothing Then
                        WS.Cells(topCount, LeftMostRow).Value = _v.ToString
                    Else
                        WS.Cells(topCount, LeftMostRow).Value = ""
                    End If
                    LeftMostRow += 1
                End If

            Next

            'Get User + Contact info 
            Dim u As Contact = MetadataManager.ActFwk.CurrentUser.Contact
            ' The user's contact is passed as a one-item list, so each row repeats the same My__
            ' values.
            FillData(_MergeFields, "My__", WS, CSE, topCount, LeftMostRow, MetadataManager.ActFwk.Contacts.GetContactAsContactList(u), MetadataManager.ATM(MetaDataManager.EntityTypes.Contact).FieldDescriptors)

            ' Custom-entity records pull related contact, company, group and opportunity values,
            ' using the first entity of each list. The built-in entity types fill their own prefix
            ' from the record itself.
            If Table.EntityType = MetaDataManager.EntityTypes.CustomEntity Then
                FillData(_MergeFields, "Contact__", WS, CSE, topCount, LeftMostRow, CSE.GetContacts(Nothing), MetadataManager.ATM(MetaDataManager.EntityTypes.Contact).FieldDescriptors)
                FillData(_MergeFields, "Company__", WS, CSE, topCount, LeftMostRow, CSE.GetCompanies(Nothing), MetadataManager.ATM(MetaDataManager.EntityTypes.Company).FieldDescriptors)
                FillData(_MergeFields, "Group__", WS, CSE, topCount, LeftMostRow, CSE.GetGroups(Nothing), MetadataManager.ATM(MetaDataManager.EntityTypes.Group).FieldDescriptors)
                FillData(_MergeFields, "Opportunity__", WS, CSE, topCount, LeftMostRow, CSE.GetOpportunities(Nothing), MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity).FieldDescriptors)
            ElseIf Table.EntityType = MetaDataManager.EntityTypes.Contact Then
                FillData2(_MergeFields, "Contact__", WS, CSE, topCount, LeftMostRow, New ArrayList(New Object() {CSE}), MetadataManager.ATM(MetaDataManager.EntityTypes.Contact).FieldDescriptors)
            ElseIf Table.EntityType = MetaDataManager.EntityTypes.Company Then
                FillData2(_MergeFields, "Company__", WS, CSE, topCount, LeftMostRow, New ArrayList(New Object() {CSE}), MetadataManager.ATM(MetaDataManager.EntityTypes.Company).FieldDescriptors)
            ElseIf Table.EntityType = MetaDataManager.EntityTypes.Group Then
                FillData2(_MergeFields, "Group__", WS, CSE, topCount, LeftMostRow, New ArrayList(New Object() {CSE}), MetadataManager.ATM(MetaDataManager.EntityTypes.Group).FieldDescriptors)
            ElseIf Table.EntityType = MetaDataManager.EntityTypes.Opportunity Then
                FillData2(_MergeFields, "Opportunity__", WS, CSE, topCount, LeftMostRow, New ArrayList(New Object() {CSE}), MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity).FieldDescriptors)
            End If

            topCount += 1
        Next

        If LeftMostRow > 1 Then 'some get merged
            ' The named block spans the header plus one row per record. Its width is the column
            ' cursor after the last record, so every record must fill the same number of columns.
            WS.Range(WS.Cells(1, 1), WS.Cells(Records.Count + 1, LeftMostRow - 1)).Name = "Sheet4"
            HasAnyRecords = True
        Else
            HasAnyRecords = False
        End If

        ' Alerts are turned off so that saving over a file or closing doesn't open an Excel prompt
        ' that blocks automation.
        EXCL.DisplayAlerts = False

        ' Saved in the legacy .xls workbook format to match the ".xls" name the callers pass and
        ' open.
        WBK.SaveAs(FileName:=FileName, FileFormat:=Excel.XlFileFormat.xlWorkbookNormal)
        WBK.Close(False)
        EXCL.Quit()
        PostMessage(EXCL.Hwnd, WM_QUIT, 0, 0)
        System.Threading.Thread.CurrentThread.CurrentCulture = sculture
        Return HasAnyRecords
        Catch
            System.Threading.Thread.CurrentThread.CurrentCulture = sculture
            Try
                EXCL.DisplayAlerts = False
                EXCL.Quit()
                PostMessage(EXCL.Hwnd, WM_QUIT, 0, 0)
            Catch
            End Try
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Writes the values of the first entity in Entities for every field whose prefixed name is a
    ''' merge field, in FDs order. Count is passed ByRef so the caller's column cursor moves past
    ''' the columns written. An empty or missing list still advances Count with blank cells, so
    ''' later columns stay under their headers.
    ''' </summary>
    Private Sub FillData(ByVal FieldNames As ArrayList, ByVal Prefix As String, ByVal ws As Excel.Worksheet, ByVal CSE As Act.Framework.MutableEntities.MutableEntity, ByRef RowCount As Integer, ByRef Count As Integer, ByVal Entities As Act.Framework.Entities.EntityList, ByVal FDs As List(Of Field))
        Try
            'filling data for subentity to write into the temp file
            If Entities IsNot Nothing AndAlso Entities.Count > 0 Then
                ' Only the first related entity is merged, even when a record has several.
                Dim ContactRecord As Act.Framework.Entities.Entity = Entities.GetEntity(0)
                For Each fd As Field In FDs
                    Dim TFName As String = Prefix & fd.DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
                    If FieldNames.Contains(TFName) Then
                        Dim _val As Object = GetWordFormattedValue(fd, ContactRecord, True)
                        If _val Is Nothing Then _val = ""

                        ws.Cells(RowCount, Count).NumberFormat = "@"
                        ws.Cells(RowCount, Count).Value = _val
                        Count += 1
                    End If
                Next
            Else
                For Each fd As Field In FDs
                    Dim TFName As String = Prefix & fd.DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
                    If FieldNames.Contains(TFName) Then
                        'For empty subentity, write empty value in each field.  order must be preserved in the temp file
                        ws.Cells(RowCount, Count).Value = ""
                        Count += 1
                    End If
                Next
            End If
        Catch ex As Exception
            Log.WriteToLog("Error merging data", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
    End Sub

    ''' <summary>
    ''' Same as FillData, but for a plain list. The built-in entity merges pass the merged record
    ''' itself as the only item, so the prefixed columns repeat its own values.
    ''' </summary>
    Private Sub FillData2(ByVal FieldNames As ArrayList, ByVal Prefix As String, ByVal ws As Excel.Worksheet, ByVal CSE As Act.Framework.MutableEntities.MutableEntity, ByRef RowCount As Integer, ByRef Count As Integer, ByVal Entities As ArrayList, ByVal FDs As List(Of Field))
        'FOR entity merges, such as the contact folder in designer
        Try
            'filling data for subentity to write into the temp file
            If Entities IsNot Nothing AndAlso Entities.Count > 0 Then
                ' The item is converted implicitly to an Entity. Anything else in the list throws
                ' and is logged below.
                Dim ContactRecord As Act.Framework.Entities.Entity = Entities(0)
                For Each fd As Field In FDs
                    Dim TFName As String = Prefix & fd.DisplayName.Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
                    If FieldNames.Contains(TFName) Then
                        Dim _val As Object = GetWordFormattedValue(fd, ContactRecord, True)
                        If _val Is Nothing Then _val = ""

                        ws.Cells(RowCount, Count).NumberFormat = "@"
                        ws.Cells(RowCount, Count).Value = _val
                        Count += 1
                    End If
                Next
            Else
                For Each fd As Field In FDs
                    Dim TFName As String = Prefix & fd.DisplayName.Replace(" ", "_")
                    If FieldNames.Contains(TFName) Then
                        'For empty subentity, write empty value in each field.  order must be preserved in the temp file
                        ws.Cells(RowCount, Count).Value = ""
                        Count += 1
                    End If
                Next
            End If
        Catch ex As Exception
            Log.WriteToLog("Error merging data", ex, Log.DiagnosticLevel.ErrorLog)
        End Try
    End Sub

    ''' <summary>
    ''' Upgrades a template that has no MERGEFIELD codes. Each DOCVARIABLE field whose result
    ''' contains ":" is replaced by a merge field with a data-file style name at the same place in
    ''' the text. Templates that already have merge fields only get their field names cleaned of
    ''' characters the header builder also removes.
    ''' </summary>
    Private Sub UpdateOldTemplate(ByVal doc As Microsoft.Office.Interop.Word.Document, ByVal ShowNotice As Boolean)
        If doc.MailMerge.Fields.Count = 0 Then 'This is an old style document
            If ShowNotice Then MsgBox("This template is currently saved in an old format.  When you save it, older versions of TeldaFen will not be able to use this template anymore.  If you do not want to continue, then close without saving.", MsgBoxStyle.Information)

            'FIRST, CLEAR EVERYTHING OUT
            For Each mf As Microsoft.Office.Interop.Word.MailMergeField In doc.MailMerge.Fields
                mf.Code.Delete()
            Next

            ' Maps each field's document range to its new merge field name. The ranges are rebuilt
            ' from start and end positions so they still point at the text after the field itself
            ' is deleted.
            Dim TableCells As New Hashtable
            ' Walked from the end, so deleting a field does not skip the one after it.
            For FieldIndex As Integer = doc.Fields.Count To 1 Step -1
                Dim ofie As Microsoft.Office.Interop.Word.Field = doc.Fields(FieldIndex)
                If ofie.Type = Microsoft.Office.Interop.Word.WdFieldType.wdFieldDocVariable Then
                    ' Only results containing ":" are converted; other DOCVARIABLE fields are left
                    ' alone.
                    If ofie.Result.Text.Contains(":") Then
                        Dim _f As String = ofie.Result.Text.ToString
                        Dim ofieRange As Microsoft.Office.Interop.Word.Range = ofie.Result
                        Dim _StartPoint As Integer = ofieRange.Start
                        Dim _EndPoint As Integer = ofieRange.End
                        ' For example, "«Contact:First Name»" becomes "Contact__First Name" after
                        ' replacing the colon and dropping the guillemets, then
                        ' "Contact__First_Name". This is the same form as the Contact__ headers in
                        ' the data file.
                        _f = _f.Replace(":", "__").Replace("«", "").Replace("»", "").Replace("[", "").Replace("]", "").Replace(" ", "_").Replace("-", "").Replace("&", "_").Replace("/", "")
                        ' Hashtable.Add throws if two fields yield an equal key range.
                        TableCells.Add(doc.Range(_StartPoint, _EndPoint), _f)
                        ofie.Result.Delete()
                        ofie.Delete()
                    End If
                End If

            Next

            ' Merge fields are added only after every old field is gone, so the loop above never
            ' meets a field it created itself.
            If TableCells.Count > 0 Then

                'make new mailmerge fields
                For Each _r As Microsoft.Office.Interop.Word.Range In TableCells.Keys
                    doc.MailMerge.Fields.Add(_r, TableCells(_r))
                Next
            End If


        Else
            ' The cleanup removes "-" and "/" and turns "&" into "_" in field codes, so names
            ' match the workbook headers built with the same replacements.
            For Each fld As Microsoft.Office.Interop.Word.MailMergeField In doc.MailMerge.Fields
                fld.Code.Text = fld.Code.Text.Replace("-", "").Replace("&", "_").Replace("/", "")
            Next
        End If
    End Sub

    ''' <summary>
    ''' While this is False, WordDocBeforeClose cancels every close of the document and dismisses
    ''' FieldList instead.
    ''' </summary>
    Private WordOkToClose As Boolean
    Private FieldList As Form

    ''' <summary>
    ''' Has the parameter list of Word's DocumentBeforeClose. Closing the document closes the
    ''' FieldList form with OK and cancels the close. FieldList must be set before this runs.
    ''' </summary>
    Private Sub WordDocBeforeClose(ByVal Doc As Microsoft.Office.Interop.Word.Document, ByRef Cancel As Boolean)
        If Not WordOkToClose Then
            ' Marking Normal as saved suppresses Word's prompt to save its global template.
            Doc.Application.NormalTemplate.Saved = True
            FieldList.DialogResult = DialogResult.OK
            FieldList.Close()
            Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Reports True as soon as any field code in the document contains "[ACTFIELD]". A document
    ''' without fields returns False.
    ''' </summary>
    Private Function IsACTTemplate(ByVal doc As Microsoft.Office.Interop.Word.Document) As Boolean
        For Each f As Microsoft.Office.Interop.Word.Field In doc.Fields
            If f.Code.Text.Contains("[ACTFIELD]") Then Return True
        Next
        Return False
    End Function

#End Region

#Region " Enumerations "

    ''' <summary>
    ''' Word sends the merge as form letters to a new document; Email sends it to email with the
    ''' address column and subject chosen in the popup.
    ''' </summary>
    Enum MergeTypes
        Word
        Email
    End Enum

#End Region


End Class
