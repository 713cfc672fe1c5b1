' Merges one license record, one buyer record, data linked to the license and the current user's
' own contact into a Word mail-merge template. MergeToWord picks and opens the template in Word,
' refuses Act! templates and converts old .adt ones. CreateMailMergeDataFile then writes a
' temporary Excel workbook with a header row of the merge field names the document uses and one
' row of text values. Word merges from that workbook to a new document or to email, and
' FinishMerge closes the template and deletes the workbook. Every column name is a prefix, two
' underscores, then the display name with spaces made underscores and hyphens dropped.
Imports System.Collections.Generic
Imports Act.Framework
Imports System.Text.RegularExpressions
Imports Act.Shared
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports word = Microsoft.Office.Interop.Word
Imports excel = Microsoft.Office.Interop.Excel
Imports Act.Framework.Entities
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports Act.Shared.Collections
Imports System.Windows.Forms
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities

''' <summary>
''' Each MergeToWord call starts its own Word instance and CreateMailMergeDataFile its own Excel
''' instance; the only other instance state is the two fields read by WordDocBeforeClose.
''' </summary>
Public Class LLMergeToWord
    ''' <summary>
    ''' Word leaves the merged document open in a visible Word; Email sends each merged record as a
    ''' message and then quits Word.
    ''' </summary>
    Public Enum MergeTypes
        Word
        Email
    End Enum

    ''' <summary>
    ''' Supplies the feature check, the workgroup template folder and every framework lookup the
    ''' merge makes.
    ''' </summary>
    Private _MetadataManager As MetaDataManager
    ''' <summary>
    ''' Windows WM_QUIT message, posted to Excel's window after Quit as an extra push to end the
    ''' Excel process.
    ''' </summary>
    Private Const WM_QUIT As Integer = &H12
    ''' <summary>
    ''' Read only by WordDocBeforeClose: while False, closing the Word document is cancelled.
    ''' </summary>
    Private WordOkToClose As Boolean
    ''' <summary>
    ''' Form closed with OK by WordDocBeforeClose when the user tries to close the Word document.
    ''' </summary>
    Dim FieldList As Form

    Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Public Sub New(ByVal MetadataManager As MetaDataManager)
        _MetadataManager = MetadataManager
    End Sub

    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    ''' <summary>
    ''' Runs the whole merge. A non-empty TemplateName skips the file dialog; otherwise the dialog
    ''' must return OK or nothing happens. Failures are logged and leave Word visible rather than
    ''' quitting it, and the Finally turns the updating display off on every exit path.
    ''' </summary>
    Public Sub MergeToWord(ByVal LicenseCSEs As CustomSubEntity, ByVal BuyerCSEs As CustomSubEntity, ByVal LicenseTable As CustomTable, ByVal BuyerTable As CustomTable, ByVal TemplateName As String, ByVal MergeType As MergeTypes)
        If Not MetadataManager.ContainsFeature(Globals.Features.MergeToWord) Then
            FeatureNotAvailable()
            Exit Sub
        End If
        Dim app As word.Application = Nothing
        Dim doc As word.Document = Nothing
        Dim dlg As New OpenFileDialog
        ' Offers both .adtd templates and the older .adt format, which is converted after opening.
        dlg.Filter = "{(*.adtd; *.adt)}|*.adtd;*.adt"
        dlg.InitialDirectory = MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path & "\Templates"
        Try
            ' OrElse short-circuits, so the dialog appears only when no template name was passed
            ' in, and dlg.FileName then stays empty below.
            If String.IsNullOrEmpty(TemplateName) = False OrElse dlg.ShowDialog = DialogResult.OK Then

                Dim TempFile As String

                ShowUpdatingForm("Creating Document") = True

                app = New word.Application

                'Since we allow the designer to select the template name in this function, get it back in case it changed.
                If String.IsNullOrEmpty(dlg.FileName) = False Then
                    TemplateName = dlg.FileName
                End If

                'Open the Word document
                Try
                    doc = app.Documents.Open(TemplateName)
                    ' Checked before any conversion, so an Act! template is closed untouched and
                    ' Word is quit without saving.
                    If IsACTTemplate(doc) Then
                        ShowUpdatingForm = False
                        MsgBox("This template was created as an Act! template, not as a TeldaFen template and cannot be used.  You must create your template using Designer.", MsgBoxStyle.Information)
                        doc.Close(SaveChanges:=False)
                        app.Quit(SaveChanges:=False)
                        Exit Sub
                    End If

                    'If this is an older template file, we need to make sure we're dealing with hot field values.
                    If IO.Path.GetExtension(TemplateName) = ".adt" Then
                        ' The conversion happens only in the open copy; the merge paths below
                        ' close the template with SaveChanges False.
                        UpdateOldTemplate(doc, False)
                    End If
                Catch ex As Exception
                    Log.WriteToLog("There was a problem opening the template file.", ex, Log.DiagnosticLevel.ErrorLog, 0, True)
                    HandleMergeError(app, doc)
                    Exit Sub
                End Try

                'Create a temporary file to use as the data source
                TempFile = IO.Path.GetTempFileName
                IO.File.Delete(TempFile)
                TempFile &= ".xls"
                Log.WriteToLog("Creating temporary data file: " & TempFile, Log.DiagnosticLevel.InfoLog)
                Try
                    ' Writes the header row and the single data row; on failure Word is left
                    ' visible for the user.
                    CreateMailMergeDataFile(TempFile, LicenseCSEs, BuyerCSEs, LicenseTable, BuyerTable, app, doc)
                Catch ex As Exception
                    Log.WriteToLog("There was a problem creating the temporary data file: " & TempFile, ex, Log.DiagnosticLevel.ErrorLog, 0, True)
                    HandleMergeError(app, doc)
                    Exit Sub
                End Try

                'Set the data source
                Try
                    ' Word reads the workbook through a query on Sheet4$; CreateMailMergeDataFile
                    ' names its header-and-data range Sheet4. The temp file is deleted on failure
                    ' here because no merge will run.
                    doc.MailMerge.OpenDataSource(Name:=TempFile, Connection:="Sheet4$", SQLStatement:="SELECT * FROM `Sheet4$`")
                Catch ex As Exception
                    Log.WriteToLog("There was a problem loading the temporary data file: " & TempFile, ex, Log.DiagnosticLevel.ErrorLog, 0, True)
                    HandleMergeError(app, doc)
                    DeleteTempFile(TempFile)
                    Exit Sub
                End Try

                ' Both branches set the document type and destination before FinishMerge executes
                ' the merge.
                If MergeType = MergeTypes.Word Then
                    'Word
                    doc.MailMerge.MainDocumentType = word.WdMailMergeMainDocType.wdFormLetters
                    doc.MailMerge.Destination = word.WdMailMergeDestination.wdSendToNewDocument

                    FinishMerge(app, doc, TempFile, False)
                Else
                    'Email
                    ShowUpdatingForm("Creating Document") = False
                    doc.MailMerge.MainDocumentType = word.WdMailMergeMainDocType.wdEMail
                    doc.MailMerge.Destination = word.WdMailMergeDestination.wdSendToEmail

                    ' The popup supplies the merge field holding each recipient's address and the
                    ' subject line; Cancel ends the merge without sending and quits Word.
                    Dim EmailPopup As New WordEmailPopup(doc)
                    EmailPopup.TopMost = True
                    EmailPopup.StartPosition = FormStartPosition.CenterScreen
                    If EmailPopup.ShowDialog() = DialogResult.OK Then
                        doc.MailMerge.MailAddressFieldName = EmailPopup.EmailField
                        doc.MailMerge.MailSubject = EmailPopup.Subject

                        FinishMerge(app, doc, TempFile, True)
                    Else
                        doc.Close(SaveChanges:=False)
                        DeleteTempFile(TempFile)
                        ' Marking Normal as saved stops Word prompting to save it when it quits.
                        app.NormalTemplate.Saved = True
                        app.Quit()
                        doc = Nothing
                        app = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            ShowUpdatingForm("Creating Document") = False
            ' The empty-data case is recognised by comparing the exception message with Word's
            ' text exactly, so any other wording or language falls through to the log branch.
            If ex.Message = "Word could not merge the main document with the data source because the data records were empty or no data records matched your query options." Then
                MsgBox("There was no data to merge.  At least one field that will be merged must be filled in.", MsgBoxStyle.Information)
            Else
                Log.WriteToLog("There was an error performing the merge", ex, Log.DiagnosticLevel.ErrorLog)
            End If
            If app IsNot Nothing Then app.Visible = True
        Finally
            ShowUpdatingForm("Creating Document") = False
        End Try
    End Sub

    ''' <summary>
    ''' Executes the merge and cleans up. The template is closed without saving, so the converted
    ''' template never overwrites the file on disk. If the temp workbook cannot be deleted, Word is
    ''' made visible and left running; otherwise Word quits for email or shows the new merged
    ''' document for Word output.
    ''' </summary>
    Private Sub FinishMerge(ByVal exc As word.Application, ByVal doc As word.Document, ByVal TempFile As String, ByVal CloseWord As Boolean)
        doc.MailMerge.Execute(False)
        doc.Close(SaveChanges:=False)

        If Not DeleteTempFile(TempFile) Then
            HandleMergeError(exc, doc)
            Exit Sub
        End If
        If CloseWord = True Then
            exc.Quit()
        Else
            exc.Visible = True
            exc.Activate()
            ' Normal is flagged as saved so the user is not asked about it when closing Word
            ' later.
            exc.NormalTemplate.Saved = True
        End If
        ' Clearing these only drops the local references.
        doc = Nothing
        exc = Nothing
    End Sub

    ''' <summary>
    ''' Makes Word visible so the user can see and close whatever was left open after a failure.
    ''' </summary>
    Private Sub HandleMergeError(ByVal exc As word.Application, ByVal doc As word.Document)
        If exc IsNot Nothing Then exc.Visible = True
    End Sub

    ''' <summary>
    ''' Logs a warning and returns False instead of throwing, so callers can decide whether to stop.
    ''' </summary>
    Private Function DeleteTempFile(ByVal TempFile As String) As Boolean
        Try
            System.IO.File.Delete(TempFile)
            Return True
        Catch ex As Exception
            Log.WriteToLog("Could not delete the temporary data file: " & TempFile, Log.DiagnosticLevel.WarningLog, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when any table has at least two columns and its second header cell mentions designer.,
    ''' the same layout CreateSubTables fills.
    ''' </summary>
    Private Function ShouldCreateSubTables(ByVal doc As Microsoft.Office.Interop.Word.Document) As Boolean
        For Each tbl As Microsoft.Office.Interop.Word.Table In doc.Tables
            If tbl.Columns.Count > 1 AndAlso tbl.Cell(1, 2).Range.Text.ToLower.Contains("designer.") Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Fills each Word table laid out as shown below with one row per child record of Entity in the
    ''' matching relationship of PrimaryTable. Every header cell names a child field by its text
    ''' after the last dot, and the headers are rewritten to those bare field names.
    ''' </summary>
    Private Sub CreateSubTables(ByVal doc As Microsoft.Office.Interop.Word.Document, ByVal PrimaryTable As CustomTable, ByVal Entity As CustomSubEntity)
        'Basically, this looks for tables with layout like this in the word doc:
        '------------------------------------------
        '|Rel Table Label, Designer.Rel.Fld1    |
        '------------------------------------------
        'Where Designer.Rel.Fld1 is a reference to Fld1 in a relationship with Rel that's a child of PrimaryTable
        Dim Cell As Microsoft.Office.Interop.Word.Cell
        For Each tbl As Microsoft.Office.Interop.Word.Table In doc.Tables
            Cell = Nothing
            Try
                Cell = tbl.Cell(1, 2)
            Catch ex As Exception
                'Do nothing, there's no second column and we'll check for null below
            End Try
            If Cell IsNot Nothing AndAlso tbl.Columns.Count > 1 AndAlso tbl.Cell(1, 2).Range.Text.ToLower.Contains("designer.") Then
                Dim TableName As String = tbl.Cell(1, 2).Range.Text
                ' Takes the text between the first and last dot: "Designer.Rel.Fld1" plus the
                ' end-of-cell marker gives "rel", which is compared case-insensitively with the
                ' child table display names.
                Dim idx As Integer = TableName.IndexOf(".") + 1
                Dim DisplayName As String = TableName.Substring(idx, TableName.LastIndexOf(".") - idx).ToLower
                Dim rel As Relationship = Nothing
                For Each r As Relationship In PrimaryTable.Relationships
                    If r.ChildTable.DisplayName.ToLower = DisplayName Then
                        rel = r
                        Exit For
                    End If
                Next
                If rel IsNot Nothing Then
                    Dim cols As ArrayList = New ArrayList
                    For i As Integer = 1 To tbl.Columns.Count
                        Dim Text As String = tbl.Cell(1, i).Range.Text
                        ' Keeps the text after the last dot and removes Word's end-of-cell
                        ' characters (carriage return and Chr(7)); a header without a dot keeps
                        ' its whole text because LastIndexOf gives -1.
                        Dim ChildFieldName As String = Text.Substring(Text.ToLower.LastIndexOf(".") + 1).Replace(Chr(&H7), "").Replace(vbCr, "")
                        Dim found As Boolean = False
                        For Each fld As Field In rel.ChildTable.FieldDescriptors
                            If Not fld.IsRelatedEntityField Then
                                ' Matching here is case-sensitive and skips related-entity fields.
                                If fld.DisplayName = ChildFieldName Then
                                    cols.Add(fld)
                                    found = True
                                    Exit For
                                End If
                            End If
                        Next
                        If found = False Then
                            ' A Nothing placeholder keeps cols aligned with the Word columns so
                            ' later values land under the right header; such columns stay blank in
                            ' the data rows.
                            cols.Add(Nothing)
                        End If
                        tbl.Cell(1, i).Range.Text = ChildFieldName
                    Next
                    ' Row 1 is the header, so data starts at row 2.
                    Dim RowCount As Integer = 2
                    Dim rc As CustomEntityList(Of CustomSubEntity) = rel.GetChildRecords(Entity.ID.ToString)
                    If rc IsNot Nothing Then
                        For Each table As CustomSubEntity In rc
                            ' A row is added for every record but the last: with 3 records, rows
                            ' are added at RowCount 2 and 3 but not 4, so a table that starts with
                            ' a header and one empty row ends with exactly 3 data rows.
                            If RowCount - 1 < rc.Count Then
                                tbl.Rows.Add()
                            End If
                            Dim ColCount As Integer = 1
                            For Each f As Field In cols
                                If f IsNot Nothing Then
                                    Dim val As String = f.GetValue(table)
                                    If f.ACTFieldType = MetaDataManager.FieldDataTypes.Currency Then
                                        val = FormatCurrency(f, val)
                                    End If
                                    ' Cells get the same formatting as the merge data file, so
                                    ' currency, dates and times look the same in both.
                                    tbl.Cell(RowCount, ColCount).Range.Text = GetWordFormattedValue(f, table)
                                End If
                                ColCount += 1
                            Next
                            RowCount += 1
                        Next
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads a field as text and reshapes it by field type: currency goes through FormatCurrency,
    ''' while dates and times are parsed in the current culture and written back in short format.
    ''' Text that does not parse becomes empty, and other types are returned unchanged.
    ''' </summary>
    Private Function GetWordFormattedValue(ByVal Field As Field, ByVal Entity As MutableEntity) As String
        Dim val As String = Field.GetValue(Entity)
        Select Case Field.ACTFieldType
            Case MetaDataManager.FieldDataTypes.Currency
                val = FormatCurrency(Field, val)
            Case MetaDataManager.FieldDataTypes.Date
                Dim dt As Date
                If Date.TryParse(val, dt) = False Then
                    val = ""
                Else
                    val = dt.ToShortDateString
                End If
            Case MetaDataManager.FieldDataTypes.DateTime
                Dim dt As Date
                If Date.TryParse(val, dt) = False Then
                    val = ""
                Else
                    val = dt.ToShortDateString & " " & dt.ToShortTimeString
                End If
            Case MetaDataManager.FieldDataTypes.Time
                Dim dt As Date
                If Date.TryParse(val, dt) = False Then
                    val = ""
                Else
                    val = dt.ToShortTimeString
                End If
        End Select
        Return val
    End Function

    ''' <summary>
    ''' Builds a VB Format pattern from the current culture's currency symbol position and the
    ''' field's decimal places. "#,##0." has 6 characters, so PadRight(6 + PrecisionRight) appends
    ''' exactly PrecisionRight zeros: with 2 decimals, pattern 0 and "$", "1234.5" becomes
    ''' "$1,234.50". Patterns 0 to 3 put the symbol before, after, before with a space and after
    ''' with a space; any other pattern returns the value unformatted.
    ''' </summary>
    Private Function FormatCurrency(ByVal Field As Field, ByVal Value As String) As String
        Dim Nfi As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.CurrentInfo
        ' An empty Value is returned as it is. CDec raises an exception when Value is not numeric.
        If String.IsNullOrEmpty(Value) Then
            Return Value
        End If
        If Nfi.CurrencyPositivePattern = 0 Then
            Return Format(CDec(Value), Nfi.CurrencySymbol & "#,##0.".PadRight(6 + Field.PrecisionRight, "0"c))
        ElseIf Nfi.CurrencyPositivePattern = 1 Then
            Return Format(CDec(Value), "#,##0.".PadRight(6 + Field.PrecisionRight, "0"c) & Nfi.CurrencySymbol)
        ElseIf Nfi.CurrencyPositivePattern = 2 Then
            ' The leading space makes this prefix 7 characters, hence 7 + PrecisionRight.
            Return Format(CDec(Value), Nfi.CurrencySymbol & " #,##0.".PadRight(7 + Field.PrecisionRight, "0"c))
        ElseIf Nfi.CurrencyPositivePattern = 3 Then
            Return Format(CDec(Value), "#,##0.".PadRight(6 + Field.PrecisionRight, "0"c) & " " & Nfi.CurrencySymbol)
        Else
            Return Value
        End If
    End Function

    ''' <summary>
    ''' Create the temporary data file we'll use for the mail merge
    ''' </summary>
    ''' <returns>Returns True if the file contains data</returns>
    Private Function CreateMailMergeDataFile(ByVal FileName As String, ByVal LicenseCSEs As CustomSubEntity, ByVal BuyerCSEs As CustomSubEntity, ByVal LicenseTable As CustomTable, ByVal BuyerTable As CustomTable, ByVal WordApp As word.Application, ByVal ParentDocument As word._Document) As Boolean
        'Set up a temporary excel file to store the data.  We're going to do this because parsing thorugh a word document is very slow.  Note that you still have to use word to generate correct results.  Excel is open though while we're doing this.

        'Setup excel
        Dim exc As New excel.Application
        ' Any failure quits this Excel instance and rethrows, so MergeToWord's handler logs it and
        ' leaves Word visible.
        Try
        Dim wb As excel.Workbook = exc.Workbooks.Add
        Dim ws As excel.Worksheet = wb.Worksheets.Add()

        'Get information about all of the requested fields.
        'Collect all merge fields in the document
        Dim FieldNames As New ArrayList
        ' Merge field codes read like " MERGEFIELD License__Fee "; stripping the keyword and
        ' trimming leaves the bare name that decides which columns exist.
        For Each field As Microsoft.Office.Interop.Word.MailMergeField In ParentDocument.MailMerge.Fields
            FieldNames.Add(Trim(field.Code.Text.Replace("MERGEFIELD ", "")))
        Next
        'fill in the headers for the excel sheet using the merge field names
        Dim column As Integer = 1
        For Each field As Field In LicenseTable.FieldDescriptors
            Dim Name As String
            If Not field.IsRelatedEntityField Then
                ' A display name "Fee - Amount" first becomes "Fee_-_Amount", then loses the
                ' hyphen, giving License__Fee__Amount.
                Name = "License__" & field.DisplayName.Replace(" ", "_").Replace("-", "")
            Else
                ' Related-entity fields are prefixed with the relationship's child table field
                ' name instead of License.
                Name = CType(field.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.ChildTableFieldName & "__" & field.DisplayName
                Name = Name.Replace(" ", "_").Replace("-", "")
            End If

            ' Fields the template does not merge get no column, and column does not advance for
            ' them.
            If FieldNames.Contains(Name) Then
                ws.Cells(1, column).Value = Name
                column += 1
            End If
        Next
        For Each field As Field In BuyerTable.FieldDescriptors
            Dim Name As String
            If Not field.IsRelatedEntityField Then
                Name = "Buyer__" & field.DisplayName.Replace(" ", "_").Replace("-", "")
            Else
                Name = CType(field.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.ChildTableFieldName & "__" & field.DisplayName
                Name = Name.Replace(" ", "_").Replace("-", "")
            End If

            If FieldNames.Contains(Name) Then
                ws.Cells(1, column).Value = Name
                column += 1
            End If
        Next
        ' My__ and Contact__ headers come from the same contact descriptors; their values come
        ' from the ATM descriptor lists, which must yield the matching names in the same order for
        ' the columns to line up.
        For Each field As ContactFieldDescriptor In MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors
            Dim Name As String = "My__" & CType(field, DBFieldDescriptor).DisplayName.Replace(" ", "_").Replace("-", "")
            If FieldNames.Contains(Name) Then
                ws.Cells(1, column).Value = Name
                column += 1
            End If
        Next
        For Each field As ContactFieldDescriptor In MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors
            Dim Name As String = "Contact__" & CType(field, DBFieldDescriptor).DisplayName.Replace(" ", "_").Replace("-", "")
            If FieldNames.Contains(Name) Then
                ws.Cells(1, column).Value = Name
                column += 1
            End If
        Next
        For Each field As CompanyFieldDescriptor In MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors
            Dim Name As String = "Company__" & CType(field, DBFieldDescriptor).DisplayName.Replace(" ", "_").Replace("-", "")
            If FieldNames.Contains(Name) Then
                ws.Cells(1, column).Value = Name
                column += 1
            End If
        Next
        For Each field As GroupFieldDescriptor In MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors
            Dim Name As String = "Group__" & CType(field, DBFieldDescriptor).DisplayName.Replace(" ", "_").Replace("-", "")
            If FieldNames.Contains(Name) Then
                ws.Cells(1, column).Value = Name
                column += 1
            End If
        Next
        For Each field As DBFieldDescriptor In MetadataManager.ActFwk.Opportunities.GetFieldDescriptors
            Dim Name As String = "Opportunity__" & field.DisplayName.Replace(" ", "_").Replace("-", "")
            If FieldNames.Contains(Name) Then
                ws.Cells(1, column).Value = Name
                column += 1
            End If
        Next
        ' Row 2 holds the single merge record; column restarts at 1 for the data pass.
        Dim RowCount As Integer = 2
        column = 1
        Dim AllBuyerData As New ArrayList

        For Each field As Field In LicenseTable.FieldDescriptors
            Dim Name As String
            If Not field.IsRelatedEntityField Then
                Name = "License__" & field.DisplayName.Replace(" ", "_").Replace("-", "")
            Else
                Name = CType(field.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.ChildTableFieldName & "__" & field.DisplayName
                Name = Name.Replace(" ", "_").Replace("-", "")
            End If
            If FieldNames.Contains(Name) Then
                Dim Value As Object
                ' Text format stops Excel turning the already formatted dates and currency back
                ' into numbers or dates.
                ws.Cells(RowCount, column).NumberFormat = "@"
                Value = GetWordFormattedValue(field, LicenseCSEs)
                If Value IsNot Nothing Then
                    ws.Cells(RowCount, column).Value = Value.ToString
                Else
                    ws.Cells(RowCount, column).Value = ""
                End If
                column += 1
            End If
        Next

        For Each field As Field In BuyerTable.FieldDescriptors
            Dim Name As String
            If Not field.IsRelatedEntityField Then
                Name = "Buyer__" & field.DisplayName.Replace(" ", "_").Replace("-", "")
            Else
                Name = CType(field.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.ChildTableFieldName & "__" & field.DisplayName
                Name = Name.Replace(" ", "_").Replace("-", "")
            End If
            If FieldNames.Contains(Name) Then
                Dim Value As Object
                ws.Cells(RowCount, column).NumberFormat = "@"
                Value = GetWordFormattedValue(field, BuyerCSEs)
                If Value IsNot Nothing Then
                    ws.Cells(RowCount, column).Value = Value.ToString
                Else
                    ws.Cells(RowCount, column).Value = ""
                End If
                column += 1
            End If
        Next
        ' Each FillData call continues from column and advances it by the number of its matched
        ' names, keeping the data aligned with the headers.
        Dim me_ As Contact = MetadataManager.ActFwk.CurrentUser.Contact
        ' The current user's own contact fills the My__ fields.
        FillData(FieldNames, "My__", ws, LicenseCSEs, RowCount, column, MetadataManager.ActFwk.Contacts.GetContactAsContactList(me_), MetadataManager.ATM(MetaDataManager.EntityTypes.Contact).FieldDescriptors)
        ' For the license's linked contacts, companies, groups and opportunities, only the first
        ' entity in each list is merged.
        FillData(FieldNames, "Contact__", ws, LicenseCSEs, RowCount, column, LicenseCSEs.GetContacts(Nothing), MetadataManager.ATM(MetaDataManager.EntityTypes.Contact).FieldDescriptors)
        FillData(FieldNames, "Company__", ws, LicenseCSEs, RowCount, column, LicenseCSEs.GetCompanies(Nothing), MetadataManager.ATM(MetaDataManager.EntityTypes.Company).FieldDescriptors)
        FillData(FieldNames, "Group__", ws, LicenseCSEs, RowCount, column, LicenseCSEs.GetGroups(Nothing), MetadataManager.ATM(MetaDataManager.EntityTypes.Group).FieldDescriptors)
        FillData(FieldNames, "Opportunity__", ws, LicenseCSEs, RowCount, column, LicenseCSEs.GetOpportunities(Nothing), MetadataManager.ATM(MetaDataManager.EntityTypes.Opportunity).FieldDescriptors)
        ' A column above 1 means at least one header was written; the range from A1 through row 2
        ' of the last used column is named Sheet4. With no matched fields nothing is named and the
        ' function returns False.
        If column > 1 Then
            ws.Range(ws.Cells(1, 1), ws.Cells(2, column - 1)).Name = "Sheet4"
            CreateMailMergeDataFile = True
        Else
            CreateMailMergeDataFile = False
        End If

        'Prevent a prompt to save the file
        exc.DisplayAlerts = False
        'Save the file and exit
        wb.SaveAs(FileName)
        ' SaveAs has already written the file, so the workbook is closed without saving again.
        wb.Close(False)
        Catch
            ' Alerts are turned off before Quit so Excel does not ask to save the half-built
            ' workbook.
            exc.DisplayAlerts = False
            exc.Quit()
            Throw
        End Try
        exc.Quit()
        'A little extra guarantee for terminating the excel process that we created.
        PostMessage(exc.Hwnd, WM_QUIT, 0, 0)
    End Function

    ''' <summary>
    ''' Writes one prefix group into RowCount starting at column Count, advancing Count once per
    ''' matched name and using only the first entity of the list. If an exception occurs, Count is
    ''' reset as if every column had been written, so the next group still starts under its own
    ''' headers. For example, starting at 5 with 3 matched names and a failure after the first,
    ''' Count ends at 8.
    ''' </summary>
    Private Sub FillData(ByVal FieldNames As ArrayList, ByVal Prefix As String, ByVal ws As excel.Worksheet, ByVal CSE As CustomSubEntity, ByRef RowCount As Integer, ByRef Count As Integer, ByVal Entities As EntityList, ByVal FDs As List(Of Field))
        Dim StartCount As Integer = Count
        Try
            If Entities IsNot Nothing AndAlso Entities.Count > 0 Then
                Dim Entity As Entity = Entities.GetEntity(0)
                For Each field As Field In FDs
                    Dim Name As String = Prefix & field.DisplayName.Replace(" ", "_").Replace("-", "")
                    If FieldNames.Contains(Name) Then
                        ws.Cells(RowCount, Count).NumberFormat = "@"
                        Dim Value As Object = GetWordFormattedValue(field, Entity)
                        If Value Is Nothing Then
                            Value = ""
                        End If
                        ws.Cells(RowCount, Count).Value = Value
                        Count += 1
                    End If
                Next
            Else
                ' Blanks still take their columns so later groups keep their alignment.
                For Each field As Field In FDs
                    Dim Name As String = Prefix & field.DisplayName.Replace(" ", "_").Replace("-", "")
                    If FieldNames.Contains(Name) Then
                        ws.Cells(RowCount, Count).Value = ""
                        Count += 1
                    End If
                Next
            End If
        Catch ex As Exception
            Log.WriteToLog("Error merging data", ex, Log.DiagnosticLevel.ErrorLog)
            Count = StartCount
            For Each field As Field In FDs
                If FieldNames.Contains(Prefix & field.DisplayName.Replace(" ", "_").Replace("-", "")) Then
                    Count += 1
                End If
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Do some fixes to old templates
    ''' </summary>
    Private Sub UpdateOldTemplate(ByVal doc As Microsoft.Office.Interop.Word.Document, ByVal ShowNotice As Boolean)
        'If this is an old template, tell the user that the template will be changed.
        If doc.MailMerge.Fields.Count = 0 Then
            If ShowNotice Then
                MsgBox("This template is currently saved in an old format.  When you save it, older versions of TeldaFen will not be able to use this template anymore.  If you do not want to continue, then close without saving.", MsgBoxStyle.Information)
            End If
            'Remove old merge fields
            For Each fld As Microsoft.Office.Interop.Word.MailMergeField In doc.MailMerge.Fields
                fld.Code.Delete()
            Next

            'Keep a list of all fields that were created
            Dim FieldNames As New Hashtable
            ' Walked from the end, so deleting a field does not skip the one after it.
            For FieldIndex As Integer = doc.Fields.Count To 1 Step -1
                Dim Field As Microsoft.Office.Interop.Word.Field = doc.Fields(FieldIndex)
                If Field.Type = Microsoft.Office.Interop.Word.WdFieldType.wdFieldDocVariable Then
                    ' DocVariable results containing a colon are the old hot fields: "«License:Fee
                    ' Amount»" becomes License__Fee_Amount through the replacements below, the
                    ' same name CreateMailMergeDataFile gives that column.
                    If Field.Result.Text.Contains(":") Then
                        'In this pass, remove the old "hot fields" and reformat the text so that we create fields instead of hot fields
                        Dim FieldName As String = Field.Result.Text.ToString

                        'Get the text information.  We have to do this before deleting the field.
                        Dim Start As Integer = Field.Result.Start
                        Dim [End] As Integer = Field.Result.End

                        FieldName = FieldName.Replace(":", "__").Replace("«", "").Replace("»", "").Replace("[", "").Replace("]", "").Replace(" ", "_").Replace("-", "")

                        'Add it to the list.
                        FieldNames.Add(doc.Range(Start, [End]), FieldName)

                        'Remove the old field properties
                        Field.Result.Delete()
                        ' Both the result text and the field are removed; the Range stored in
                        ' FieldNames was created beforehand and marks where the merge field goes.
                        Field.Delete()
                    End If
                End If
            Next
            'Add the merge fields
            If FieldNames.Count > 0 Then
                ' Merge fields are added only after the scan, so inserting them cannot disturb the
                ' backward walk over doc.Fields; each Range key carries its own position, so
                ' Hashtable order does not matter.
                For Each r As Microsoft.Office.Interop.Word.Range In FieldNames.Keys
                    doc.MailMerge.Fields.Add(r, CType(FieldNames.Item(r), String))
                Next
            End If
        Else
            'Remove all special characters that can screw up the merge
            For Each fld As Microsoft.Office.Interop.Word.MailMergeField In doc.MailMerge.Fields
                ' Hyphens come out of the field codes because column names in the data file drop
                ' them too, so the names still match.
                fld.Code.Text = fld.Code.Text.Replace("-", "")
            Next
        End If
    End Sub

    ''' <summary>
    ''' Has the shape of Word's DocumentBeforeClose handler. While WordOkToClose is False, the close
    ''' is cancelled and FieldList is closed with OK instead.
    ''' </summary>
    Private Sub WordDocBeforeClose(ByVal Doc As Microsoft.Office.Interop.Word.Document, ByRef Cancel As Boolean)
        'When we're done with the document value, don't let them close, set the normal template to saved so they won't get prompted to save it
        If WordOkToClose = False Then
            Doc.Application.NormalTemplate.Saved = True
            FieldList.DialogResult = DialogResult.OK
            FieldList.Close()
            Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Scans every field code; the first one containing [ACTFIELD] marks the document as an Act!
    ''' template.
    ''' </summary>
    Private Function IsACTTemplate(ByVal doc As Microsoft.Office.Interop.Word.Document) As Boolean
        'Don't let a user use an Act! template in designer since sometimes the templates come with scripts and designer cannot convert the script so
        'it will create an invalid template. If designer gets the script functionality someday, then we can loosen this up a little.
        For Each Field As Microsoft.Office.Interop.Word.Field In doc.Fields
            If Field.Code.Text.Contains("[ACTFIELD]") Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
