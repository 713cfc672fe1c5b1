/*
 * Merges a Word document with record data. It opens a template, either from the given path or from
 * a file dialog, and refuses documents that contain add-in merge fields. For .dotx templates it
 * turns document-variable placeholders into merge fields, then fills marked "repeating tables"
 * with rows from related records. The record values are written to a temporary .xlsx data source,
 * which is attached to the document, and the merge goes either to a new document or to e-mail. The
 * steps share state through fields: dataSourceTable names the sheet the SELECT reads, and
 * mergeRecords holds the records that SaveToHistory walks.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using Excel = Microsoft.Office.Interop.Excel;
using Word = Microsoft.Office.Interop.Word;

using Act.Framework;
using Act.Framework.Companies;
using Act.Framework.Contacts;
using Act.Framework.CustomEntities;
using Act.Framework.Entities;
using Act.Framework.Groups;
using Act.Framework.Histories;
using Act.Framework.MutableEntities;
using Act.Framework.Opportunities;
using Act.Framework.SupplementalFiles;
using Act.Framework.Users;
using Act.Shared.Collections;
namespace TeldaFen.Grid
{
    public partial class MergeToWordClass
    {
        #region Attributes

        /// <summary>
        /// Gives access to the framework objects used here: the workgroup path for templates,
        /// histories, the current user and entity metadata. It is read through the MetadataManager
        /// property.
        /// </summary>
        private MetaDataManager metaDataManager;
        /// <summary>
        /// Set only by the ArrayList overload of MergeToWord. SaveToHistory records nothing while
        /// it is null, and casts each item to CustomSubEntity.
        /// </summary>
        private System.Collections.ArrayList mergeRecords; // ArrayList of MutableEntity objects
        /// <summary>
        /// Incremented once for every cell that WriteEntityListValues writes, blank cells included.
        /// </summary>
        private int writtenValueCount;
        /// <summary>
        /// Sheet name placed into the SELECT passed to OpenDataSource, in the form "[name$]". The
        /// constructor starts it as an empty string.
        /// </summary>
        private string dataSourceTable;
        /// <summary>
        /// When false, CloseEmailForm marks the normal template saved and closes emailForm with an
        /// OK result. When true, that method leaves the form open.
        /// </summary>
        private bool keepEmailFormOpen;
        /// <summary>
        /// The form closed by CloseEmailForm. It must be assigned before that method runs with
        /// keepEmailFormOpen false.
        /// </summary>
        private Form emailForm;

        /// <summary>
        /// Imports the Win32 PostMessage through its ANSI entry point, with the window handle and
        /// both message parameters passed as plain ints.
        /// </summary>
        [DllImport("user32", EntryPoint = "PostMessageA")]
        private static extern int PostMessage(int hWnd, int msg, int wParam, int lParam);

        #endregion Attributes

        #region Constructors

        /// <summary>
        /// The manager passed in is the only source of the workgroup path, history creation and
        /// entity lookup used by the merge methods.
        /// </summary>
        public MergeToWordClass(MetaDataManager MDM)
        {
            dataSourceTable = "";
            // InitializeMerge runs before this constructor assigns metaDataManager, so at that
            // point the field has not yet been set here.
            InitializeMerge(this);
            this.metaDataManager = MDM;
        }

        #endregion Constructors

        #region Properties

        /// <summary>
        /// Private read-only accessor over metaDataManager. All framework calls in this class go
        /// through it.
        /// </summary>
        private MetaDataManager MetadataManager
        {
            get
            {
                return metaDataManager;
            }
        }

        #endregion Properties

        #region Methods

        // Public Methods

        /// <summary>
        /// Merges the document out to word, or sends it out as email!
        /// </summary>
        /// <param name="sender">The single record that the document is being mailed out from</param>
        /// <param name="entity">The Entity the document is being mailed out from</param>
        /// <param name="mailMergeDocument">The document that will be mailmerged</param>
        /// <param name="type">E-Mail or Word/Fax</param>
        public void MergeToWord(MutableEntity sender, ACTEntity entity, string mailMergeDocument, MergeTypes type)
        {
            // Delegates with an empty mergedTemplateToUpdate. On the Word path that makes the flag
            // passed to MailMergeBody false.
            MergeToWord(sender, entity, mailMergeDocument, "", type);
        }
        /// <summary>
        /// Merges the single record sender. It opens the template, fills repeating tables from that
        /// one record, builds a one-row data source, attaches it, and runs the Word or e-mail merge
        /// through MailMergeBody. Each failing stage logs the error, makes Word visible and
        /// returns, so Word is left open for the user rather than quit. Only cancelling the e-mail
        /// dialog closes Word.
        /// </summary>
        public void MergeToWord(MutableEntity sender, ACTEntity entity, string mailMergeDocument, string mergedTemplateToUpdate, MergeTypes type)
        {
            Word.Application oWord = null;
            Word.Document oDoc = null;
            OpenFileDialog dlg = null;
            object oMissing = Type.Missing, oFalse = false;
            // The dialog is created even when a path is supplied. Its FileName then stays empty,
            // which the check below relies on.
            dlg = new OpenFileDialog();
            dlg.Filter = "Word Documents (*.do*)|*.do*";
            // Starts browsing in the workgroup's Documents\Templates folder.
            dlg.InitialDirectory = MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path + "\\Documents\\Templates\\";
            try
            {
                // The || short-circuits, so the dialog is shown only when no document path was
                // given. Cancelling it skips the whole merge and goes straight to the finally
                // block.
                if (!String.IsNullOrEmpty(mailMergeDocument) || dlg.ShowDialog() == DialogResult.OK)
                {
                    Globals.set_ShowUpdatingForm("Please wait the document is being generated", true);
                    // Creates the COM object for this class id and casts it to Word.Application.
                    // If creation fails, the outer catch tests the exception message to tell the
                    // user Word is missing.
                    oWord = (Word.Application)Activator.CreateInstance(Marshal.GetTypeFromCLSID(new Guid("008FD891-0000-0000-C000-000000000046")));
                    // FileName is non-empty only after the dialog was shown and accepted, so a
                    // path passed in by the caller is kept otherwise.
                    if (!String.IsNullOrEmpty(dlg.FileName))
                    {
                        mailMergeDocument = dlg.FileName;
                    }
                    try
                    {
                        object templateFile = mailMergeDocument;
                        // Every optional Open argument is Type.Missing, so Word applies its own
                        // defaults for read-only, format and the like.
                        oDoc = oWord.Documents.Open(ref templateFile,
                            ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing,
                            ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing,
                            ref oMissing, ref oMissing, ref oMissing);
                        // A document with add-in merge fields is rejected before any data source
                        // exists. It is closed without saving, Word is quit, and the method
                        // returns.
                        if (HasAddinMergeFields(oDoc))
                        {
                            // Hides the waiting form first so the message box is not covered by
                            // it.
                            Globals.ShowUpdatingForm = false;
                            MessageBox.Show("Only documents based on dotx templates can be merged to Word in this edition of Norreren", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            oDoc.Close(ref oFalse, ref oMissing, ref oMissing);
                            oWord.Quit(ref oFalse, ref oMissing, ref oMissing);
                            return;
                        }
                        // The comparison is exact and case-sensitive. Only a ".dotx" extension
                        // triggers conversion; any other extension, including ".DOTX", keeps its
                        // fields as they are.
                        if (Path.GetExtension(mailMergeDocument) == ".dotx")
                        {
                            // Passing false suppresses the notice that variables will be
                            // converted.
                            ConvertDocumentVariables(oDoc, false);
                        }
                    }
                    catch (System.Exception ex)
                    {
                        // The trailing arguments ask the log call for its extra handling. Word is
                        // then shown with whatever did open instead of being closed.
                        Log.WriteToLog("--Error opening mail merge document.--", ex, Log.DiagnosticLevel.ErrorLog, 0, true);
                        ShowWord(oWord, oDoc);
                        return;
                    }
                    // Repeating tables are filled in the document itself, before the data source
                    // is attached, using sender as the parent record.
                    FillRepeatingTables(oDoc, entity, sender);
                    // GetTempFileName creates an empty .tmp file, which is deleted, and this path
                    // is a different name built from it. The .xlsx exists only once
                    // BuildMergeDataSource has written it.
                    string tempFile = System.IO.Path.GetTempFileName();
                    // Deleting the .tmp file leaves only its name in use. The data source gets a
                    // new name with ".xlsx" appended to the full temp path.
                    System.IO.File.Delete(tempFile);
                    string dataSourceFile = tempFile + ".xlsx";
                    Log.WriteToLog("Merging to " + dataSourceFile, Log.DiagnosticLevel.InfoLog);
                    try
                    {
                        // Wrapping sender in a one-element list lets the same builder serve both
                        // overloads.
                        var records = new ArrayList();
                        records.Add(sender);
                        // Given Word and the document so it can match data-source columns to the
                        // fields in the document. If it throws, the merge stops here.
                        BuildMergeDataSource(dataSourceFile, records, entity, oWord, oDoc);
                    }
                    catch (System.Exception ex)
                    {
                        Log.WriteToLog("--Error performing mail merge source--\n" + dataSourceFile, ex, Log.DiagnosticLevel.ErrorLog, 0, true);
                        ShowWord(oWord, oDoc);
                        return;
                    }
                    try
                    {
                        // For example, a dataSourceTable of "Sheet1" gives "SELECT * FROM
                        // [Sheet1$]", the form used to address a worksheet by name.
                        object sqlStatement = "SELECT * FROM [" + dataSourceTable + "$]";
                        // Attaches the workbook as the merge data source. Only the path and the
                        // SQL statement are supplied; every other argument is left missing.
                        oDoc.MailMerge.OpenDataSource(dataSourceFile, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, sqlStatement, oMissing, oMissing, oMissing);
                    }
                    catch (System.Exception ex)
                    {
                        Log.WriteToLog("--Error opening mail merge source--\n" + dataSourceFile, ex, Log.DiagnosticLevel.ErrorLog, 0, true);
                        ShowWord(oWord, oDoc);
                        return;
                    }
                    // The Word path produces form letters in a new document. MailMergeBody is told
                    // to update a merged template only when its name is non-empty.
                    if (type == MergeTypes.Word)
                    {
                        oDoc.MailMerge.MainDocumentType = Word.WdMailMergeMainDocType.wdFormLetters;
                        oDoc.MailMerge.Destination = Word.WdMailMergeDestination.wdSendToNewDocument;
                        MailMergeBody(oWord, oDoc, dataSourceFile, mergedTemplateToUpdate, (!String.IsNullOrEmpty(mergedTemplateToUpdate)));
                    }
                    else
                    {
                        // The waiting form is hidden before the modal e-mail dialog so the user
                        // can work with it.
                        Globals.set_ShowUpdatingForm("Please wait the document is being generated", false);
                        oDoc.MailMerge.MainDocumentType = Word.WdMailMergeMainDocType.wdEMail;
                        oDoc.MailMerge.Destination = Word.WdMailMergeDestination.wdSendToEmail;
                        // The popup receives the document. The merge reads its EmailField and
                        // Subject only after an OK result.
                        WordEmailPopup wordEmailForm = new WordEmailPopup(oDoc);
                        wordEmailForm.TopMost = true;
                        wordEmailForm.StartPosition = FormStartPosition.CenterScreen;
                        // EmailField names the data-source column Word uses as each message's
                        // recipient address.
                        if (wordEmailForm.ShowDialog() == DialogResult.OK)
                        {
                            oDoc.MailMerge.MailAddressFieldName = wordEmailForm.EmailField;
                            oDoc.MailMerge.MailSubject = wordEmailForm.Subject;
                            // The e-mail path always passes true, whether or not a merged template
                            // name was given.
                            MailMergeBody(oWord, oDoc, dataSourceFile, mergedTemplateToUpdate, true);
                        }
                        else
                        {
                            // On cancel the document is closed without saving. The normal template
                            // is marked saved so Quit does not prompt about it, and both
                            // references are dropped.
                            object doNotSave = false;
                            oDoc.Close(ref doNotSave, ref oMissing, ref oMissing);
                            oWord.NormalTemplate.Saved = true;
                            oWord.Quit(ref oMissing, ref oMissing, ref oMissing);
                            oDoc = null;
                            oWord = null;
                        }

                        // Disposed on both the OK and cancel branches.
                        wordEmailForm.Dispose();
                    }
                }
            }
            catch (System.Exception ex)
            {
                Globals.set_ShowUpdatingForm("Please wait the document is being generated", false);
                // Detected only by this exact message text. Any other failure is logged instead of
                // shown.
                if (ex.Message == "ActiveX component can't create object")
                {
                    MessageBox.Show("Microsoft Word is not installed on this system. Please install Microsoft Word 2007 (or greater) to use this feature.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    Log.WriteToLog("--Error Using Word Object--", ex, Log.DiagnosticLevel.ErrorLog);
                }
                // In this overload Word is left running and made visible rather than quit.
                if (oWord != null)
                {
                    oWord.Visible = true;
                }
            }
            finally
            {
                // Runs after every early return as well, so the waiting form never stays on
                // screen.
                Globals.set_ShowUpdatingForm("Please wait the document is being generated", false);
            }
            dlg.Dispose();
        }
        /// <summary>
        /// Merges a list of records. The list is stored in mergeRecords for SaveToHistory.
        /// Repeating tables are filled only when there is exactly one record. This overload checks
        /// for a "Merge cancelled" failure and for a data source that was never written, closing
        /// Word in both cases. Unlike the single-record overload, an unexpected failure closes Word
        /// instead of showing it.
        /// </summary>
        public void MergeToWord(ArrayList mergeFrom, CustomTable ent, string mailMergeDocument, MergeTypes type)
        {
            Word.Application oWord = null;
            Word.Document oDoc = null;
            OpenFileDialog dlg = null;
            object oMissing = Type.Missing, oFalse = false;
            // Stored before anything can fail, so mergeRecords reflects this call even when the
            // merge stops early.
            this.mergeRecords = mergeFrom;
            dlg = new OpenFileDialog();
            dlg.Filter = "Word Documents (*.do*)|*.do*";
            dlg.InitialDirectory = MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path + "\\Documents\\Templates\\";
            try
            {
                if (!String.IsNullOrEmpty(mailMergeDocument) || dlg.ShowDialog() == DialogResult.OK)
                {
                    Globals.set_ShowUpdatingForm("Please wait the document is being generated", true);
                    oWord = (Word.Application)Activator.CreateInstance(Marshal.GetTypeFromCLSID(new Guid("008FD891-0000-0000-C000-000000000046")));
                    if (!String.IsNullOrEmpty(dlg.FileName))
                    {
                        mailMergeDocument = dlg.FileName;
                    }
                    try
                    {
                        object templateFile = mailMergeDocument;
                        oDoc = oWord.Documents.Open(ref templateFile,
                            ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing,
                            ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing,
                            ref oMissing, ref oMissing, ref oMissing);
                        if (HasAddinMergeFields(oDoc))
                        {
                            Globals.ShowUpdatingForm = false;
                            MessageBox.Show("Only documents based on dotx templates can be merged to Word in this edition of Norreren", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            oDoc.Close(ref oFalse, ref oMissing, ref oMissing);
                            oWord.Quit(ref oFalse, ref oMissing, ref oMissing);
                            return;
                        }

                        if (Path.GetExtension(mailMergeDocument) == ".dotx")
                        {
                            ConvertDocumentVariables(oDoc, false);
                        }
                    }
                    catch (System.Exception ex)
                    {
                        Log.WriteToLog("--Error opening mail merge document.--", ex, Log.DiagnosticLevel.ErrorLog, 0, true);
                        ShowWord(oWord, oDoc);
                        return;
                    }
                    // Repeating tables need one parent record. With zero or several records they
                    // are left unfilled, and mergeFrom[0] is never touched when the list is empty.
                    if (mergeFrom.Count == 1)
                    {
                        FillRepeatingTables(oDoc, ent, (MutableEntity)mergeFrom[0]);
                    }
                    else if (HasMergeTables(oDoc))
                    {
                        MessageBox.Show("No records to merge.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                    String tempFile = System.IO.Path.GetTempFileName();
                    System.IO.File.Delete(tempFile);
                    String dataSourceFile = tempFile + ".xlsx";
                    Log.WriteToLog("Merging to " + dataSourceFile, Log.DiagnosticLevel.InfoLog);
                    try
                    {
                        // The whole list is passed, so the data source gets one row per record.
                        BuildMergeDataSource(dataSourceFile, mergeFrom, ent, oWord, oDoc);
                    }
                    catch (System.Exception ex)
                    {
                        // Cancellation inside the builder is signalled by this exception message.
                        // It is not logged; Word is closed without saving and the method returns.
                        if (ex.Message == "Merge cancelled")
                        {
                            MessageBox.Show("The mail merge was cancelled.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            object doNotSave = false;
                            oDoc.Close(ref doNotSave, ref oMissing, ref oMissing);
                            oWord.NormalTemplate.Saved = true;
                            oWord.Quit(ref oMissing, ref oMissing, ref oMissing);
                            oDoc = null;
                            oWord = null;
                            return;
                        }
                        Log.WriteToLog("--Error performing mail merge source--\n" + dataSourceFile, ex, Log.DiagnosticLevel.ErrorLog, 0, true);
                        ShowWord(oWord, oDoc);
                        return;
                    }
                    try
                    {
                        // The builder can return without writing the workbook. In that case the
                        // user is told and Word is closed instead of opening a missing source.
                        if (!File.Exists(dataSourceFile))
                        {
                            MessageBox.Show("The merge data could not be created.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            object doNotSave = false;
                            oDoc.Close(ref doNotSave, ref oMissing, ref oMissing);
                            oWord.NormalTemplate.Saved = true;
                            oWord.Quit(ref oMissing, ref oMissing, ref oMissing);
                            oDoc = null;
                            oWord = null;
                            return;
                        }
                        object sqlStatement = "SELECT * FROM [" + dataSourceTable + "$]";
                        oDoc.MailMerge.OpenDataSource(dataSourceFile, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, sqlStatement, oMissing, oMissing, oMissing);
                    }
                    catch (System.Exception ex)
                    {
                        Log.WriteToLog("--Error opening mail merge source--\n" + dataSourceFile, ex, Log.DiagnosticLevel.ErrorLog, 0, true);
                        ShowWord(oWord, oDoc);
                        return;
                    }
                    if (type == MergeTypes.Word)
                    {
                        oDoc.MailMerge.MainDocumentType = Word.WdMailMergeMainDocType.wdFormLetters;
                        oDoc.MailMerge.Destination = Word.WdMailMergeDestination.wdSendToNewDocument;
                        // Always an empty template name and false here, so no merged template is
                        // updated from this overload.
                        MailMergeBody(oWord, oDoc, dataSourceFile, "", false);
                    }
                    else
                    {
                        Globals.set_ShowUpdatingForm("Please wait the document is being generated", false);
                        oDoc.MailMerge.MainDocumentType = Word.WdMailMergeMainDocType.wdEMail;
                        oDoc.MailMerge.Destination = Word.WdMailMergeDestination.wdSendToEmail;
                        WordEmailPopup wordEmailForm = new WordEmailPopup(oDoc);
                        wordEmailForm.TopMost = true;
                        wordEmailForm.StartPosition = FormStartPosition.CenterScreen;
                        if (wordEmailForm.ShowDialog() == DialogResult.OK)
                        {
                            oDoc.MailMerge.MailAddressFieldName = wordEmailForm.EmailField;
                            oDoc.MailMerge.MailSubject = wordEmailForm.Subject;
                            // E-mail merges always pass true for the flag, as in the single-record
                            // overload.
                            MailMergeBody(oWord, oDoc, dataSourceFile, "", true);
                        }
                        else
                        {
                            object doNotSave = false;
                            oDoc.Close(ref doNotSave, ref oMissing, ref oMissing);
                            oWord.NormalTemplate.Saved = true;
                            oWord.Quit(ref oMissing, ref oMissing, ref oMissing);
                            oDoc = null;
                            oWord = null;
                        }
                        wordEmailForm.Dispose();
                    }
                }
            }
            catch (System.Exception ex)
            {
                Globals.set_ShowUpdatingForm("Please wait the document is being generated", false);
                if (ex.Message == "ActiveX component can't create object")
                {
                    MessageBox.Show("Microsoft Word is not installed on this system. Please install Microsoft Word 2007 (or greater) to use this feature.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    Log.WriteToLog("--Error Using Word Object--", ex, Log.DiagnosticLevel.ErrorLog);
                }
                if (oWord != null)
                {
                    // Closing and quitting are attempted together. Any error while doing so is
                    // ignored, so the original failure remains the one that was logged.
                    try
                    {
                        object doNotSave = false;
                        oDoc.Close(ref doNotSave, ref oMissing, ref oMissing);
                        oWord.NormalTemplate.Saved = true;
                        oWord.Quit(ref oMissing, ref oMissing, ref oMissing);
                        oDoc = null;
                        oWord = null;
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            finally
            {
                Globals.set_ShowUpdatingForm("Please wait the document is being generated", false);
            }
            dlg.Dispose();
        }

        // Private Methods

        private void CheckWordVersion(Word.Document source, Word.Document target)
        {
            string version = target.Application.Version;
        }

        private void SaveToHistory(
                          Word.Document oDoc,
                          ref bool successfulMerge,
                          ref bool ServerUserIsUsed)
        {
            this.SaveToHistory(oDoc, ref ServerUserIsUsed);
        }

        /// <summary>
        /// Records the merged document as history against each merged record. It runs only when the
        /// registry flag is set and a record list exists. The user picks a file name, the document
        /// is saved under the temp folder, and each record gets its own attachment and history
        /// entry, linked to the record's contacts, companies, groups and opportunities. Any failure
        /// is logged and never rethrown.
        /// </summary>
        private void SaveToHistory(Word.Document oDoc, ref bool ServerUserIsUsed)
        {
            try
            {
                // Reads the "Licensing"/"EmployerEdition" value under the current user's registry
                // hive, defaulting to "False". The null check keeps the single-record overload,
                // which never sets mergeRecords, from recording history.
                if (Parser.GetBoolValue(RegistryEx.GetRegistryHKCU("Licensing", "EmployerEdition", "False")) && mergeRecords != null)
                {
                    MailMergeRecordHistoryForm historyMailForm = new MailMergeRecordHistoryForm();
                    // Nothing is saved unless the dialog returns OK and the user also asked for
                    // history to be recorded.
                    if (historyMailForm.ShowDialog() == DialogResult.OK && historyMailForm.RecordHistory)
                    {
                        String fileName = historyMailForm.Filename;
                        // GetTempPath returns a path ending in a separator, so plain concatenation
                        // forms a full file path.
                        String saveFileName = System.IO.Path.GetTempPath() + fileName;
                        try
                        {
                            object saveFileNameObject = saveFileName;
                            object oMissing = Type.Missing;
                            oDoc.SaveAs(ref saveFileNameObject, ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing,
                                        ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing, ref oMissing);
                        }
                        catch (System.Exception ex)
                        {
                            // The wrapped exception reaches the outer catch, so it is logged and
                            // no history is recorded.
                            throw new System.Exception("Failed to save merged template to Server", ex);
                        }
                        // Cleared so that an empty value after the search means no saved file was
                        // found.
                        saveFileName = "";
                        // SaveAs can add an extension, so the temp folder is searched for a file
                        // whose name without extension equals the chosen name. The first match in
                        // enumeration order is used.
                        foreach (string name in System.IO.Directory.GetFiles(System.IO.Path.GetTempPath()))
                        {
                            if ((System.IO.Path.GetFileNameWithoutExtension(name) ?? "") == (fileName ?? ""))
                            {
                                saveFileName = name;
                                break;
                            }
                        }
                        if (!String.IsNullOrEmpty(saveFileName))
                        {
                            // The history type is looked up once by the key "mm" and shared by
                            // every entry.
                            HistoryType historyType = MetadataManager.ActFwk.Histories.GetHistoryType("mm");
                            Globals.set_ShowUpdatingForm("Please wait while the history is being recorded", true);
                            foreach (object record in mergeRecords)
                            {
                                // Every item must be a CustomSubEntity. Any other type throws at
                                // this cast, which ends the loop through the outer catch.
                                var tmpCSE = (CustomSubEntity)record;
                                // A separate attachment is created from the same saved file for
                                // each record.
                                Attachment attach =
                                    (Attachment)
                                    MetadataManager.ActFwk.SupplementalFileManager.CreateAttachment(AttachmentMate.File, saveFileName, fileName, false);
                                History history = null;
                                try
                                {
                                    history = (History)MetadataManager.ActFwk.Histories.CreateHistory();
                                    history.HistoryType = historyType;
                                    history.Regarding = historyMailForm.Regarding;
                                    history.Attachment = attach;
                                    history.StartTime = DateTime.Now;
                                    history.EndTime = DateTime.Now;
                                    history.ManageUserID = MetadataManager.ActFwk.CurrentUser.ID;
                                    history.CreateUserID = MetadataManager.ActFwk.CurrentUser.ID;
                                }
                                catch (InvalidOperationException) { }
                                // Update is called after each non-empty list is attached. A record
                                // with no linked contacts, companies, groups or opportunities
                                // never has its history updated.
                                if (history != null)
                                {
                                    ContactList ctl = tmpCSE.GetContacts(null) as ContactList;
                                    if (ctl != null && ctl.Count > 0)
                                    {
                                        history.ContactList = ctl;
                                        history.Update();
                                    }
                                    CompanyList cpl = tmpCSE.GetCompanies(null) as CompanyList;
                                    if ((cpl != null) && (cpl.Count > 0))
                                    {
                                        history.CompanyList = cpl;
                                        history.Update();
                                    }
                                    GroupList gpl = tmpCSE.GetGroups(null) as GroupList;
                                    if ((gpl != null) && (gpl.Count > 0))
                                    {
                                        history.GroupList = gpl;
                                        history.Update();
                                    }
                                    OpportunityList opl = tmpCSE.GetOpportunities(null) as OpportunityList;
                                    if ((opl != null) && (opl.Count > 0))
                                    {
                                        history.OpportunityList = opl;
                                        history.Update();
                                    }
                                }
                            }
                            // Hidden only after every record has been processed.
                            Globals.set_ShowUpdatingForm("Please wait while the history is being recorded", false);
                        }
                    }
                    historyMailForm.Dispose();
                }
            }
            catch (Exception ex)
            {
                // The waiting form is hidden here too, because an exception can escape while it is
                // still shown.
                Globals.set_ShowUpdatingForm("Please wait while the history is being recorded", false);
                Log.WriteToLog("There was a problem recording the merge history", ex, Log.DiagnosticLevel.ErrorLog);
            }
        }

        /// <summary>
        /// Makes the Word application visible so the user can see or close what was opened. It does
        /// nothing when c is null.
        /// </summary>
        private void ShowWord(Word.Application c, Word.Document e)
        {
            if (c != null)
            {
                c.Visible = true;
            }
        }

        /// <summary>
        /// True when any table with more than one column has "&lt;[merge]&gt;" in row 1, column 2,
        /// matched case-insensitively. A table where Cell cannot address that position throws, and
        /// that table is skipped.
        /// </summary>
        private bool HasMergeTables(Word.Document document)
        {
            foreach (Word.Table table in document.Tables)
            {
                try
                {
                    if (table.Columns.Count > 1 && table.Cell(1, 2).Range.Text.ToLower().Contains("<[merge]>"))
                    {
                        return true;
                    }
                }
                catch (Exception)
                {
                }
            }
            return false;
        }

        /// <summary>
        /// Fills marked tables with rows from records related to c. A table is marked when row 1,
        /// column 1 contains "&lt;[merge]&gt;". The related source is named between the first and
        /// last "|" of that cell. Each header cell is parsed for a field name and tokens, the
        /// header text is rewritten, and matching related records are written one per row starting
        /// at row 2.
        /// </summary>
        private void FillRepeatingTables(Word.Document mailMergeDocument, ACTEntity e, MutableEntity c)
        {
            string curValue = null;

            foreach (Word.Table table in mailMergeDocument.Tables)
            {
                Word.Cell t1 = null;
                try { t1 = table.Cell(1, 2); } catch (Exception) { }
                // t1 is non-null only when cell (1,2) exists. That check guards tables with a
                // single column or irregular cells before row 1 is read.
                if (t1 != null && table.Columns.Count > 1 && table.Cell(1, 1).Range.Text.ToLower().Contains("<[merge]>")) // Find merge column
                {
                    string fieldName = table.Cell(1, 1).Range.Text;
                    int startIndex = fieldName.IndexOf("|") + 1;
                    // For example, "<[merge]>|Items|Price" gives "items". The cell needs at least
                    // two "|". With fewer, the length is negative, and the exception reaches the
                    // caller's outer catch.
                    string relationshipName = fieldName.Substring(startIndex, fieldName.LastIndexOf("|") - startIndex).ToLower();

                    Relationship relationship = null;
                    // Relationships are matched by the child table's display name, lowercased.
                    // When none matches, relationship stays null and the name is tried as an
                    // entity below.
                    foreach (Relationship rel in e.Relationships)
                    {
                        if (((ACTEntity)rel.ChildTable).DisplayName.ToLower() == relationshipName) // Find relationship
                        {
                            relationship = rel;

                            break;
                        }
                    }

                    // sort fields, read from the column headers
                    string headerField = "";
                    string footerField = "";

                    ArrayList repeatingFields = new ArrayList();
                    // columnCount is captured once, but columns can be deleted inside the loop.
                    // The live check below stops the loop once columnPos passes the shrinking
                    // count.
                    for (int columnPos = 1, columnCount = table.Columns.Count; columnPos <= columnCount; columnPos++)
                    {
                        if (columnPos > table.Columns.Count)
                        {
                            break;
                        }
                        bool isHeaderField = false;
                        string headerText = "";

                        string cellText = table.Cell(1, columnPos).Range.Text;
                        // Takes the text after the last "|". When there is none, LastIndexOf gives
                        // -1, so the whole cell text is used. Header and footer tokens are removed
                        // first.
                        string findText = cellText.Substring(cellText.ToLower().LastIndexOf("|") + 1).Replace("<[header]>", "").Replace("<[footer]>", "");

                        // custom column caption
                        if (findText.Contains("="))
                        {
                            // For example, "Price=Unit price" sets the caption to "Unit price" and
                            // the field name to "Price".
                            headerText = findText.Substring(findText.IndexOf("=") + 1);
                            findText = findText.Substring(0, findText.IndexOf("="));
                        }

                        // is header field?
                        if (findText.Contains("<[H]>"))
                        {
                            // A column marked "<[H]>" is deleted instead of being matched to a
                            // field.
                            findText = findText.Replace("<[H]>", "");
                            isHeaderField = true;
                        }

                        // first sort field
                        if (findText.Contains("<[S]>"))
                        {
                            findText = findText.Replace("<[S]>", "");
                            // headerField becomes the first sort field and footerField the second.
                            // Both feed the child-record queries below.
                            headerField = findText;
                        }

                        // second sort field
                        if (findText.Contains("<[F]>"))
                        {
                            findText = findText.Replace("<[F]>", "");
                            footerField = findText;
                        }

                        // Without an "=" caption, the header shows the cleaned field name.
                        if (String.IsNullOrEmpty(headerText))
                        {
                            headerText = findText;
                        }

                        bool fieldFound = false;

                        if (!isHeaderField)
                        {
                            if (relationship != null)
                            {
                                // Related-entity fields are skipped. The first field whose display
                                // name exactly equals findText (case-sensitive) is used.
                                foreach (FieldClass fieldClass in ((ACTEntity)relationship.ChildTable).FieldDescriptors)
                                {
                                    if (fieldClass.IsRelatedEntityField)
                                    {
                                        continue;
                                    }
                                    if ((fieldClass.DisplayName ?? "") == (findText ?? ""))
                                    {
                                        repeatingFields.Add(fieldClass);
                                        fieldFound = true;
                                        break;
                                    }
                                }
                            }
                            else if (MetadataManager.ATM.get_ACTEntity(relationshipName) != null)
                            {
                                foreach (FieldClass fieldClass in ((ACTEntity)MetadataManager.ATM.get_ACTEntity(relationshipName)).FieldDescriptors)
                                {
                                    if (fieldClass.IsRelatedEntityField)
                                    {
                                        continue;
                                    }
                                    if ((fieldClass.DisplayName ?? "") == (findText ?? ""))
                                    {
                                        repeatingFields.Add(fieldClass);
                                        fieldFound = true;
                                        break;
                                    }
                                }
                            }
                            else
                            {
                                MessageBox.Show("The column header '" + relationshipName + "' does not exist on the server.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                return;
                            }

                            // A null entry is added for an unmatched field, so each
                            // repeatingFields index still lines up with its column position.
                            if (!fieldFound)
                            {
                                repeatingFields.Add(null);
                            }
                            table.Cell(1, columnPos).Range.Text = headerText;
                        }
                        else
                        {
                            // Deleting shifts the later columns left. Decrementing makes the loop
                            // revisit this position: with four columns and column 2 marked
                            // "<[H]>", the next pass reads the former column 3 at position 2.
                            table.Columns[columnPos].Delete();

                            columnPos--;
                        }
                    }

                    // Row 1 holds the headers, so data starts at row 2.
                    int rowCount = 2;
                    object relatedItems = null;
                    if (relationship != null)
                    {
                        // No sort field, one sort field, or both. footerField is used only when
                        // headerField is also set.
                        if (String.IsNullOrEmpty(headerField))
                        {
                            relatedItems = relationship.GetChildRecords(((Entity)c).ID.ToString());
                        }
                        else if (String.IsNullOrEmpty(footerField))
                        {
                            relatedItems = relationship.GetChildRecords(((Entity)c).ID.ToString(), headerField);
                        }
                        else
                        {
                            relatedItems = relationship.GetChildRecords(((Entity)c).ID.ToString(), headerField, footerField);
                        }
                    }
                    else
                    {
                        SortCriteria[] sortCriteria = null;
                        if (!String.IsNullOrEmpty(headerField))
                        {
                            // This path sorts only by the first sort field, ascending, resolved by
                            // display name on the entity. The second sort field is not applied
                            // here.
                            sortCriteria = new SortCriteria[] { new SortCriteria((PropertyDescriptor)((ACTEntity)MetadataManager.ATM.get_ACTEntity(relationshipName)).get_FieldDescriptor(headerField).FieldDescriptor, ListSortDirection.Ascending) };
                        }

                        // Relationship names are compared in lowercase. Any pairing not listed
                        // leaves relatedItems null, so the table keeps only its rewritten header
                        // row.
                        switch (e.EntityType)
                        {
                            case EntityTypes.Opportunity:
                                switch (relationshipName)
                                {
                                    case "tcontact":
                                        {
                                            relatedItems = ((Opportunity)c).GetContacts(sortCriteria);
                                            break;
                                        }
                                    case "tcompany":
                                        {
                                            relatedItems = ((Opportunity)c).GetCompanies(sortCriteria);
                                            break;
                                        }
                                    case "tgroup":
                                        {
                                            relatedItems = ((Opportunity)c).GetGroups(sortCriteria);
                                            break;
                                        }
                                }
                                break;
                            case EntityTypes.Contact:
                                switch (relationshipName)
                                {
                                    case "tcompany":
                                        {
                                            relatedItems = MetadataManager.ActFwk.Companies.GetCompaniesByID(sortCriteria, new System.Guid[] { ((Contact)c).CompanyID });
                                            break;
                                        }
                                    case "tgroup":
                                        {
                                            relatedItems = MetadataManager.ActFwk.Groups.GetGroupsByStaticContact((Contact)c, sortCriteria);
                                            break;
                                        }
                                    case "topportunity":
                                        {
                                            relatedItems = ((Contact)c).GetOpportunities(sortCriteria, null);
                                            break;
                                        }
                                }
                                break;
                            case EntityTypes.Company:
                                switch (relationshipName)
                                {
                                    case "tcontact":
                                        {
                                            relatedItems = ((Company)c).GetContacts(sortCriteria);
                                            break;
                                        }
                                    case "topportunity":
                                        {
                                            relatedItems = ((Company)c).GetOpportunities(sortCriteria);
                                            break;
                                        }
                                }
                                break;
                            case EntityTypes.Group:
                                switch (relationshipName)
                                {
                                    case "tcontact":
                                        {
                                            relatedItems = ((Group)c).GetContacts(sortCriteria);
                                            break;
                                        }
                                    case "topportunity":
                                        {
                                            relatedItems = ((Group)c).GetOpportunities(sortCriteria);
                                            break;
                                        }
                                }
                                break;
                        }
                    }
                    if (relatedItems != null)
                    {
                        foreach (MutableEntity el in (IEnumerable)relatedItems)
                        {
                            // A row is added while rowCount - 1 is below the item count. For
                            // example, with three items: 1<3 adds a row, 2<3 adds another, and 3<3
                            // does not. Rows 2 to 4 are then filled, assuming one data row already
                            // existed.
                            if (Parser.GetBoolValue(rowCount - 1 < ((CustomEntityList<CustomSubEntity>)relatedItems).Count))
                            {
                                object missing = Type.Missing;
                                table.Rows.Add(ref missing);
                            }
                            int column = 1;
                            foreach (FieldClass fieldClass in repeatingFields)
                            {
                                // A null entry leaves its cell untouched, but column still
                                // advances so later values land under their own headers.
                                if (fieldClass != null)
                                {
                                    curValue = getValueFromMutableEntity(fieldClass, el, false);
                                    if (String.IsNullOrEmpty(curValue))
                                    {
                                        curValue = "";
                                    }
                                    table.Cell(rowCount, column).Range.Text = curValue;
                                }

                                column++; // next cell this row
                            }

                            rowCount++;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Turns a field's value into display text based on its type. Currency and numbers go
        /// through the format helpers, and date/time values are parsed with the current culture and
        /// reformatted to the short patterns. Anything unparseable becomes an empty string. In the
        /// default case, asText adds a leading apostrophe, which Excel treats as a marker to keep
        /// the entry as text.
        /// </summary>
        private string getValueFromMutableEntity(FieldClass field, MutableEntity entity, bool asText)
        {
            // Formatting through "{0}" yields an empty string for a null value.
            String displayValue = String.Format("{0}", field.GetValue(entity));
            if (displayValue == null)
            {
                displayValue = "";
            }
            switch (field.ACTFieldType)
            {
                case FieldDataTypes.Currency:
                    return FormatCurrency(field, displayValue);

                case FieldDataTypes.Number:
                case FieldDataTypes.Decimal:
                    return FormatNumber(field, displayValue);

                case FieldDataTypes.DateTime:
                    {
                        DateTime dateTime;
                        if (DateTime.TryParse(displayValue, out dateTime))
                        {
                            return dateTime.ToShortDateString() + " " + dateTime.ToShortTimeString();
                        }
                        return "";
                    }

                case FieldDataTypes.Date:
                    {
                        DateTime date;
                        if (DateTime.TryParse(displayValue, out date))
                        {
                            return date.ToShortDateString();
                        }
                        return "";
                    }

                case FieldDataTypes.Time:
                    {
                        DateTime time;
                        if (DateTime.TryParse(displayValue, out time))
                        {
                            return time.ToShortTimeString();
                        }
                        return "";
                    }

                default:
                    {
                        string prefix = asText ? "'" : "";
                        return String.Format("{0}", prefix + displayValue);
                    }
            }
        }

        /// <summary>
        /// Returns "" unless the value passes both the numeric check and decimal.TryParse. For the
        /// current culture's positive currency patterns 0 to 3 it returns the "{0:C}" currency text
        /// of Parser.GetDecimal(value). Any other pattern value returns the input unchanged.
        /// </summary>
        private string FormatCurrency(FieldClass field, string value)
        {
            decimal number;
            if (!Parser.IsNumeric(value))
            {
                return "";
            }
            if (!decimal.TryParse(value, out number))
            {
                return "";
            }
            NumberFormatInfo format = NumberFormatInfo.CurrentInfo;
            switch (format.CurrencyPositivePattern)
            {
                case 0:
                case 1:
                case 2:
                case 3:
                    return String.Format("{0:C}", Parser.GetDecimal(value));
                default:
                    return value;
            }
        }

        /// <summary>
        /// Returns "" for non-numeric input. Otherwise it returns the parsed decimal in general
        /// format. For example, "1,200.50" under a culture using "," for grouping parses to 1200.50
        /// and prints as "1200.50", because decimal keeps its scale.
        /// </summary>
        private string FormatNumber(FieldClass field, string value)
        {
            decimal number = 0;
            if (!Parser.IsNumeric(value))
            {
                return "";
            }
            if (!decimal.TryParse(value, out number))
            {
                return "";
            }
            return String.Format("{0}", number);
        }

        /// <summary>
        /// Writes one data-source row for a related list, using only the list's first entity. Each
        /// field's column key is the prefix plus its display name with spaces and "-" turned into
        /// "_" and "." and "?" removed. For example, prefix "Contact_" with "E-mail Address?" gives
        /// "Contact_E_mail_Address". Fields whose key is not in columns are skipped. Errors are
        /// logged, and the remaining fields of that call are not written.
        /// </summary>
        private void WriteEntityListValues(Dictionary<string, ValuePos> columns, string prefix, Excel.Worksheet sheet, MutableEntity record, int row, EntityList list, List<FieldClass> fields)
        {
            try
            {
                if (list != null && list.Count > 0)
                {
                    Entity first = list.GetEntity(0);
                    foreach (FieldClass field in fields)
                    {
                        string key = prefix + field.DisplayName.Replace(" ", "_").Replace(".", "").Replace("-", "_").Replace("?", "");
                        if (columns.ContainsKey(key))
                        {
                            object value = getValueFromMutableEntity(field, first, true);
                            if (value == null)
                            {
                                value = "";
                            }
                            ((dynamic)sheet.Cells[row, columns[key].Pos]).NumberFormat = "@";
                            sheet.Cells[row, columns[key].Pos] = value;
                            writtenValueCount++;
                        }
                    }
                }
                else
                {
                    // With an empty or null list, each mapped column still receives an empty
                    // string so the row has a cell for it.
                    foreach (FieldClass field in fields)
                    {
                        string key = prefix + field.DisplayName.Replace(" ", "_").Replace(".", "").Replace("-", "_").Replace("?", "");
                        if (columns.ContainsKey(key))
                        {
                            sheet.Cells[row, columns[key].Pos] = "";
                            writtenValueCount++;
                        }
                    }
                }
            }
            catch (System.Exception ex)
            {
                Log.WriteToLog("Error writing merge values", ex, Log.DiagnosticLevel.ErrorLog);
            }
        }

        /// <summary>
        /// Same row writer as WriteEntityListValues, but it takes the first element of an
        /// ArrayList, cast to Entity. Values are written without first setting the cell's number
        /// format. valueCount is a by-value int, so its increments stay inside this method.
        /// </summary>
        private void WriteRecordListValues(Dictionary<string, ValuePos> columns, string prefix, Excel.Worksheet sheet, MutableEntity record, int row, int valueCount, ArrayList records, List<FieldClass> fields)
        {
            try
            {
                if (records != null && records.Count > 0)
                {
                    Entity first = (Entity)records[0];
                    foreach (FieldClass field in fields)
                    {
                        string key = prefix + field.DisplayName.Replace(" ", "_").Replace(".", "").Replace("-", "_").Replace("?", "");
                        if (columns.ContainsKey(key))
                        {
                            object value = getValueFromMutableEntity(field, first, true);
                            if (value == null)
                            {
                                value = "";
                            }
                            sheet.Cells[row, columns[key].Pos] = value;
                            valueCount++;
                        }
                    }
                }
                else
                {
                    foreach (FieldClass field in fields)
                    {
                        string key = prefix + field.DisplayName.Replace(" ", "_");
                        if (columns.ContainsKey(key))
                        {
                            sheet.Cells[row, columns[key].Pos] = "";
                            valueCount++;
                        }
                    }
                }
            }
            catch (System.Exception ex)
            {
                Log.WriteToLog("Error writing merge values", ex, Log.DiagnosticLevel.ErrorLog);
            }
        }

        /// <summary>
        /// Prepares a .dotx template's fields. If the document already has merge fields, their
        /// codes are normalized the same way as data-source keys, by removing "." and "?" and
        /// turning "-" into "_", and the method returns. Otherwise each DOCVARIABLE field whose
        /// result shows a «name» placeholder is replaced by a merge field of the cleaned name at
        /// the same place.
        /// </summary>
        private void ConvertDocumentVariables(Word.Document document, bool notifyUser)
        {
            if (document.MailMerge.Fields.Count != 0)
            {
                foreach (Word.MailMergeField mergeField in document.MailMerge.Fields)
                {
                    // Spaces are kept here because they separate parts of the field code.
                    mergeField.Code.Text = mergeField.Code.Text.Replace(".", "").Replace("-", "_").Replace("?", "");
                }
                return;
            }
            if (notifyUser)
            {
                MessageBox.Show("The document variables will be converted to merge fields.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            foreach (Word.MailMergeField mergeField in document.MailMerge.Fields)
            {
                mergeField.Code.Delete();
            }
            Hashtable variableRanges = new Hashtable();
            // Walks the fields from last to first, so deleting one does not shift the indexes of
            // those still to be visited.
            for (int fieldIndex = document.Fields.Count; fieldIndex >= 1; fieldIndex--)
            {
                Word.Field field = document.Fields[fieldIndex];
                if (field.Type != Word.WdFieldType.wdFieldDocVariable)
                {
                    continue;
                }
                if (!field.Result.Text.Contains("«"))
                {
                    continue;
                }
                string fieldName = field.Result.Text;
                Word.Range result = field.Result;
                int start = result.Start;
                int end = result.End;
                // For example, a result of «First Name» becomes "First_Name", matching the column
                // key built for a "First Name" field.
                fieldName = fieldName.Replace("«", "").Replace("»", "").Replace("\"", "").Replace("\r", "").Replace("\n", "").Replace(" ", "_").Replace(".", "").Replace("-", "_").Replace("?", "");
                object rangeStart = start;
                object rangeEnd = end;
                // The range is taken before the field is deleted, marking where the new merge
                // field will go. It is stored as the Hashtable key, with the name as its value.
                Word.Range range = document.Range(ref rangeStart, ref rangeEnd);
                variableRanges.Add(range, fieldName);
                field.Result.Delete();
                field.Delete();
            }
            foreach (Word.Range range in variableRanges.Keys)
            {
                // Merge fields are added only after all deletions, at the ranges recorded above.
                // Hashtable enumeration order is not defined, so fields may be added in any order.
                document.MailMerge.Fields.Add(range, variableRanges[range].ToString());
            }
        }

        /// <summary>
        /// Closes emailForm with an OK result and sets closed to true, unless keepEmailFormOpen is
        /// set. Marking the normal template saved keeps Word from prompting to save it.
        /// </summary>
        private void CloseEmailForm(Word.Document document, ref bool closed)
        {
            if (!keepEmailFormOpen)
            {
                document.Application.NormalTemplate.Saved = true;
                emailForm.DialogResult = DialogResult.OK;
                emailForm.Close();
                closed = true;
            }
        }

        /// <summary>
        /// True when any field is an add-in field whose data contains "MERGE", matched
        /// case-sensitively. MergeToWord refuses such documents.
        /// </summary>
        private bool HasAddinMergeFields(Word.Document document)
        {
            foreach (Word.Field field in document.Fields)
            {
                if (field.Type == Word.WdFieldType.wdFieldAddin && field.Data.Contains("MERGE"))
                {
                    return true;
                }
            }
            return false;
        }

        #endregion Methods

        /// <summary>
        /// MergeToWord checks only for Word. Every other value, including any undeclared number,
        /// takes the e-mail path.
        /// </summary>
        public enum MergeTypes : int
        {
            Word = 0,
            Email = 1,
        }
    }
}
