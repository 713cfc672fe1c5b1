/*
 * Runs the record grid's toolbar buttons, its context menu and its double-click action. Most
 * handlers read the selected DataRows from gridView and take the Guid in each row's first column
 * as the record ID. They then look the record up again through the table's CustomEntityManager
 * before opening, deleting or merging it, so a row whose record no longer exists is skipped or
 * reported. Exports go through a SaveFileDialog to the DevExpress XLSX, CSV, XLS or HTML writers,
 * and the email path then builds an EmailPackage from SettingsStore values. OpenRecord_Callback
 * ends the open-record flow started by a double-click.
 */
using System.Runtime.CompilerServices;
using Act.Framework.CustomEntities;
using Act.Shared;
using Act.Shared.Collections;
using Act.Shared.Windows.Forms;
using DevExpress.Export;
using DevExpress.XtraBars;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraPrinting;
using EVLEVAN.Logging;
using KGI.Email;
using TeldaFen.Grid;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace TeldaFen.Grid.Controls
{
public partial class DesignerGridView : UserControl
{
    /// <summary>
    /// UIHelper.OpenRecord calls this when the record form closes. A new record whose form was
    /// cancelled is deleted first. DialogResult.OK picks one message, and every other result picks
    /// the other. SubEntityFormClosed subscribers then receive the sub-entity and that text.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public void OpenRecord_Callback(CustomTable customTable, CustomSubEntity customSubEntity, DialogResult dialogResult, bool isNewRecord)
    {
        string result;
        // Both conditions are needed: an existing record whose edit was cancelled is kept, and
        // only a never-saved new record is removed.
        if (isNewRecord && dialogResult == DialogResult.Cancel)
        {
            this.DeleteCancelledRecord(customTable, customSubEntity);
        }
        if (dialogResult == DialogResult.OK)
        {
            result = StringTable.defaultInstance.Get<string>(11370);
        }
        else
        {
            result = StringTable.defaultInstance.Get<string>(11334);
        }
        // The handler is copied to a local before the null test, so an unsubscribe between the
        // test and the call can't turn into a NullReferenceException.
        DesignerGridView.SubEntityFormClosedEventHandler subEntityClosedEventHandler = this.SubEntityFormClosed;
        if (subEntityClosedEventHandler != null)
        {
            subEntityClosedEventHandler(customSubEntity, new SubEntityFormClosedEventArgs(result));
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void grdRecords_DoubleClick(object sender, EventArgs e)
    {
        DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo gridHitInfo;
        DataRow dataRow;
        CustomEntityList<CustomSubEntity> customEntityList;
        // This hit-tests the current mouse position rather than the focused row, so a double-click
        // on a header, group row or empty area is caught by the check below.
        gridHitInfo = this.gridView.CalcHitInfo(this.gridView.GridControl.PointToClient(Control.MousePosition));
        // A hit inside a row but outside a data cell returns here as well, so only a cell
        // double-click opens a record.
        if (!gridHitInfo.InRow || !gridHitInfo.InRowCell)
        {
            return;
        }
        // The focused row of a grid bound to a table is a DataRowView; the cell's row handle gives its DataRow.
        dataRow = this.gridView.GetDataRow(gridHitInfo.RowHandle);
        // The record is fetched again by its ID, with no sort criteria, so the form gets an entity
        // from the manager rather than the grid's DataRow.
        customEntityList = ((CustomEntityManager<CustomSubEntity>)this._table.Manager).GetCustomEntitiesByID(new SortCriteria[0], new Guid[] { (Guid)dataRow[0] });
        // A null or empty result means the record is no longer in the store. The user sees its ID,
        // and the reload drops the stale row. Otherwise the single entity at index 0 is opened,
        // with OpenRecord_Callback as the close callback.
        if (customEntityList == null || customEntityList.Count == 0)
        {
            MessageHelper.Show(string.Concat(StringTable.defaultInstance.Get<string>(144554), dataRow[0]?.ToString()), Constants.PRODUCTNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            this.ReloadGridView();
            return;
        }
        (new UIHelper(MetadataManager)).OpenRecord(this._table, customEntityList, 0, new UIHelper.OpenRecordCallback(this.OpenRecord_Callback), false);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnDelete_ItemClick(object sender, ItemClickEventArgs e)
    {
        CustomEntityList<CustomSubEntity> customEntityList;
        List<Guid> selectedIds;
        int[] selectedRows;
        try
        {
            // BeginUpdate suspends repainting while rows are read and deleted. The finally block
            // pairs it with EndUpdate on every path, including a declined prompt and a thrown
            // exception.
            this.gridControl.BeginUpdate();
            // With no selection the prompt never appears and nothing is deleted.
            if (this.gridView.SelectedRowsCount != 0 && MessageHelper.Show(StringTable.defaultInstance.Get<string>(14414), AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                selectedRows = this.gridView.GetSelectedRows();
                // All IDs are gathered first, so the delete loop no longer depends on grid row
                // handles.
                selectedIds = new List<Guid>();
                foreach (int rowHandle in selectedRows)
                {
                    DataRow dataRow = this.gridView.GetDataRow(rowHandle);
                    // The Guid is parsed from the cell's text, so column 0 must hold a Guid or its
                    // string form. Any other value throws FormatException, which the catch below
                    // reports.
                    selectedIds.Add(new Guid(dataRow[0].ToString()));
                }
                foreach (Guid guid in selectedIds)
                {
                    customEntityList = ((CustomEntityManager<CustomSubEntity>)this._table.Manager).GetCustomEntitiesByID(new SortCriteria[0], new Guid[] { guid });
                    // A record that is already gone is skipped rather than treated as an error.
                    if (customEntityList == null || customEntityList.Count <= 0)
                    {
                        continue;
                    }
                    ((CustomEntityManager<CustomSubEntity>)this._table.Manager).DeleteCustomEntity(customEntityList[0]);
                }
                // The grid reloads once, after every delete has been attempted.
                this.ReloadGridView();
            }
        }
        catch (Exception exception)
        {
            // An exception stops the loop. Records deleted before it stay deleted, and the grid is
            // not reloaded, so their rows remain visible until the next reload.
            MessageHelper.Show(exception.Message, Constants.PRODUCTNAME, MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }
        finally
        {
            this.gridControl.EndUpdate();
        }
    }

    /// <summary>
    /// Both export buttons share ExportGrid; the format picks the file filter and the writer.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnExportXlsx_ItemClick(object sender, ItemClickEventArgs e)
    {
        this.ExportGrid(GridExportFormat.XlsxEx);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnExportCsv_ItemClick(object sender, ItemClickEventArgs e)
    {
        this.ExportGrid(GridExportFormat.CsvEx);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void ExportGrid(GridExportFormat exportFormat)
    {
        XlsxExportOptionsEx xlsxExportOptionsEx;
        CsvExportOptionsEx csvExportOptionsEx;
        try
        {
            SaveFileDialog saveFileDialog = new SaveFileDialog();
            using (saveFileDialog)
            {
                // Only XlsxEx and CsvEx set a filter. Any other format leaves the dialog with its
                // default filter and writes no file, but the chosen path is still deleted and
                // opened.
                switch (exportFormat)
                {
                    case GridExportFormat.XlsxEx:
                        {
                            saveFileDialog.Filter = StringTable.defaultInstance.Get<string>(144748);
                            break;
                        }
                    case GridExportFormat.CsvEx:
                        {
                            saveFileDialog.Filter = StringTable.defaultInstance.Get<string>(144788);
                            break;
                        }
                    default:
                        {
                            break;
                        }
                }
                saveFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop);
                // The suggested name is TableName followed by a fixed string-table suffix.
                saveFileDialog.FileName = string.Concat(this.TableName, StringTable.defaultInstance.Get<string>(53382));
                if (saveFileDialog.ShowDialog() == DialogResult.OK)
                {
                    // An existing file at the chosen path is deleted before the export writes it.
                    if (File.Exists(saveFileDialog.FileName))
                    {
                        File.Delete(saveFileDialog.FileName);
                    }
                    this.logger.InfoLog(StringTable.defaultInstance.Get<string>(144822));
                    if (exportFormat == GridExportFormat.XlsxEx)
                    {
                        // WYSIWYG export writes the grid as it is displayed. TextExportMode.Text
                        // writes each cell's display text instead of its underlying value.
                        xlsxExportOptionsEx = new XlsxExportOptionsEx()
                        {
                            ExportType = DevExpress.Export.ExportType.WYSIWYG,
                            TextExportMode = TextExportMode.Text
                        };
                        this.gridControl.ExportToXlsx(saveFileDialog.FileName, xlsxExportOptionsEx);
                    }
                    else if (exportFormat == GridExportFormat.CsvEx)
                    {
                        csvExportOptionsEx = new CsvExportOptionsEx()
                        {
                            ExportType = DevExpress.Export.ExportType.WYSIWYG,
                            TextExportMode = TextExportMode.Text
                        };
                        this.gridControl.ExportToCsv(saveFileDialog.FileName, csvExportOptionsEx);
                    }
                    // Process.Start on a file path opens the file with the program associated with
                    // its extension.
                    Process.Start(saveFileDialog.FileName);
                }
            }
        }
        catch (Exception exception)
        {
            // Any failure is shown as a message box: the dialog, the delete, the export or the
            // launch. A file written before a launch failure stays on disk.
            MessageHelper.Show(exception.Message, Constants.PRODUCTNAME, MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnExportEmail_ItemClick(object sender, ItemClickEventArgs e)
    {
        // Unlike ExportGrid, no file name is suggested, and the filter comes from a single
        // string-table entry.
        SaveFileDialog saveFileDialog = new SaveFileDialog()
        {
            InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop),
            Filter = StringTable.defaultInstance.Get<string>(14524)
        };
        using (saveFileDialog)
        {
            if (saveFileDialog.ShowDialog() == DialogResult.OK)
            {
                string fileName = saveFileDialog.FileName;
                try
                {
                    // The extension is compared without its dot and in lower case, so case never
                    // matters. Only an extension equal to that string-table entry gets
                    // ExportToXls. Every other extension, including none, gets ExportToHtml.
                    if (Path.GetExtension(fileName).TrimStart(new char[] { '.' }).ToLower() == StringTable.defaultInstance.Get<string>(14622))
                    {
                        this.gridView.ExportToXls(fileName);
                    }
                    else
                    {
                        this.gridView.ExportToHtml(fileName);
                    }
                    // The mail step runs only after the export returns without throwing.
                    this.SendExportByEmail(fileName);
                }
                catch (IOException oException1) when (oException1.Message.Contains(StringTable.defaultInstance.Get<string>(14644)))
                {
                    Log.WriteToLog(StringTable.defaultInstance.Get<string>(144868), oException1, Log.DiagnosticLevel.InfoLog);
                }
                catch (IOException oException2)
                {
                    Log.WriteToLog(StringTable.defaultInstance.Get<string>(14898), oException2, Log.DiagnosticLevel.ErrorLog);
                }
                catch (Exception exception)
                {
                    Log.WriteToLog(StringTable.defaultInstance.Get<string>(15024), exception, Log.DiagnosticLevel.ErrorLog);
                }
            }
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void SendExportByEmail(string fileName)
    {
        FormEmailSend formEmailSend;
        Crypto crypto;
        string host;
        EmailPackage emailPackage;
        string sendError;
        // The form receives the exported file's path. Its recipient address, recipient name and
        // attachment path are read only after it closes.
        formEmailSend = new FormEmailSend(fileName);
        // Cancel disposes the form and sends nothing; every other result goes on to build and send
        // the mail.
        if (DialogResult.Cancel == formEmailSend.ShowDialog())
        {
            formEmailSend.Dispose();
            return;
        }
        // One Crypto built from AppInfo.Seed decrypts every stored secret below: the password and,
        // depending on the mode, the access and refresh tokens.
        crypto = new Crypto(AppInfo.Seed);
        // The host is read into a local because it is used twice: as Host and as the end of the
        // subject line.
        host = (string)SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15444), "");
        // Each setting falls back to an empty string or a string-table default when unset.
        // Convert.ToInt32 and Convert.ToBoolean throw FormatException if a stored value is not
        // numeric or boolean text.
        emailPackage = new EmailPackage(false)
        {
            FromAddress = StringTable.defaultInstance.Get<string>(15472),
            FromName = "",
            ReplyTo = "",
            SenderAddress = (string)SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15542), ""),
            Host = host,
            UseDefaultCredentials = false,
            User = (string)SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15572), ""),
            Pwd = crypto.DecryptStringAES((string)SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15596), "")),
            Port = Convert.ToInt32(SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15624), StringTable.defaultInstance.Get<string>(15644))),
            Timeout = Convert.ToInt32(SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15652), StringTable.defaultInstance.Get<string>(15678))),
            AlternateView = (string)SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15686), ""),
            Subject = string.Concat(StringTable.defaultInstance.Get<string>(15714), host),
            ToAddress = formEmailSend.Email_ToEmail,
            ToName = formEmailSend.Email_ToName,
            UseSSl = Convert.ToBoolean(SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15764), StringTable.defaultInstance.Get<string>(15790))),
            UseNtlm = Convert.ToBoolean(SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15804), StringTable.defaultInstance.Get<string>(15790)))
        };
        // The attachment is the path the form reports in Email_Filename, which is read separately
        // from the fileName passed to the form.
        emailPackage.Attachments = new List<string>();
        emailPackage.Attachments.Add(formEmailSend.Email_Filename);
        // Mode 0 is SMTP, 1 is Office 365 and 2 is Gmail. Any other number keeps EmailPackage's
        // default mode. A mode never stored counts as 0.
        switch (Convert.ToInt32(SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15828), "0")))
        {
            case 0:
                {
                    emailPackage.SendMode = EmailSendMode.Smtp;
                    break;
                }
            // Office 365 mode also replaces the sender with the SMTP user name and the host with
            // its own setting.
            case 1:
                {
                    emailPackage.SendMode = EmailSendMode.Office365;
                    emailPackage.Office365AccessToken = crypto.DecryptStringAES((string)SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15858), ""));
                    emailPackage.Office365RefreshToken = crypto.DecryptStringAES((string)SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15890), ""));
                    // The expiry is stored as DateTime ticks and must be present, because
                    // Convert.ToInt64 of the empty-string default throws FormatException.
                    emailPackage.Office365TokenExpiry = new DateTime(Convert.ToInt64(SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15926), "")));
                    emailPackage.Office365TenantId = (string)SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(15968), "");
                    emailPackage.SenderAddress = emailPackage.User;
                    emailPackage.Host = (string)SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(16000), "");
                    break;
                }
            case 2:
                {
                    // Gmail mode keeps the SMTP sender and host and adds only the tokens and their
                    // expiry. Its expiry has the same ticks precondition as Office 365.
                    emailPackage.SendMode = EmailSendMode.Gmail;
                    emailPackage.GmailAccessToken = crypto.DecryptStringAES((string)SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(16030), ""));
                    emailPackage.GmailRefreshToken = crypto.DecryptStringAES((string)SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(16054), ""));
                    emailPackage.GmailTokenExpiry = new DateTime(Convert.ToInt64(SettingsStore.GetValue(StringTable.defaultInstance.Get<string>(16082), "")));
                    break;
                }
            default:
                {
                    break;
                }
        }
        // The form can be disposed here because its values were already copied into emailPackage.
        formEmailSend.Dispose();
        sendError = new Emailer().SendEmail(emailPackage);
        // SendEmail signals failure with a non-empty string instead of an exception, and that
        // string is appended to the failure message.
        if (sendError != "")
        {
            MessageHelper.Show(string.Concat(StringTable.defaultInstance.Get<string>(16144), sendError), AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }
        else
        {
            MessageHelper.Show(StringTable.defaultInstance.Get<string>(16116), AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnMergeWord_ItemClick(object sender, ItemClickEventArgs e)
    {
        MergeToWord mergeToWordClass;
        ArrayList records;
        int[] selectedRows;
        int i;
        Guid guid;
        CustomEntityList<CustomSubEntity> customEntityList;
        // With no selection, the user is asked to select rows and no merge starts.
        if (this.gridView.SelectedRowsCount > 0)
        {
            mergeToWordClass = new MergeToWord(MetadataManager);
            records = new ArrayList();
            selectedRows = this.gridView.GetSelectedRows();
            i = 0;
            while (i < selectedRows.Length)
            {
                // Each selected row's ID is fetched again, so records are added in the order
                // GetSelectedRows returns them.
                guid = new Guid(this.gridView.GetDataRow(selectedRows[i])[0].ToString());
                customEntityList = ((CustomEntityManager<CustomSubEntity>)this._table.Manager).GetCustomEntitiesByID(new SortCriteria[0], new Guid[] { guid });
                // A row whose record was deleted elsewhere since the grid loaded is left out.
                if (customEntityList.Count > 0)
                {
                    records.Add(customEntityList[0]);
                }
                i++;
            }
            // The whole collected list goes to one BeginMerge call, with MergeTypes.Word choosing
            // a document merge.
            mergeToWordClass.BeginMerge(records, this._table, null, MergeToWord.MergeTypes.Word);
            return;
        }
        MessageHelper.Show(StringTable.defaultInstance.Get<string>(14262), AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
    }

    /// <summary>
    /// Same steps as the Word merge; only MergeTypes.Email passed to BeginMerge differs.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnMergeEmail_ItemClick(object sender, ItemClickEventArgs e)
    {
        MergeToWord mergeToWordClass;
        ArrayList records;
        int[] selectedRows;
        int i;
        Guid guid;
        CustomEntityList<CustomSubEntity> customEntityList;
        if (this.gridView.SelectedRowsCount > 0)
        {
            mergeToWordClass = new MergeToWord(MetadataManager);
            records = new ArrayList();
            selectedRows = this.gridView.GetSelectedRows();
            i = 0;
            while (i < selectedRows.Length)
            {
                guid = new Guid(this.gridView.GetDataRow(selectedRows[i])[0].ToString());
                customEntityList = ((CustomEntityManager<CustomSubEntity>)this._table.Manager).GetCustomEntitiesByID(new SortCriteria[0], new Guid[] { guid });
                // A row whose record was deleted elsewhere since the grid loaded is left out.
                if (customEntityList.Count > 0)
                {
                    records.Add(customEntityList[0]);
                }
                i++;
            }
            mergeToWordClass.BeginMerge(records, this._table, null, MergeToWord.MergeTypes.Email);
            return;
        }
        MessageHelper.Show(StringTable.defaultInstance.Get<string>(14262), AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
    }

    /// <summary>
    /// Passes true to MergeToExcel, while the Selected handler passes false; neither handler reads
    /// the grid selection itself.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnMergeExcelAll_ItemClick(object sender, ItemClickEventArgs e)
    {
        MergeToWord mergeToWordClass = new MergeToWord(MetadataManager);
        mergeToWordClass.MergeToExcel(true, this._table);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnMergeExcelSelected_ItemClick(object sender, ItemClickEventArgs e)
    {
        MergeToWord mergeToWordClass = new MergeToWord(MetadataManager);
        mergeToWordClass.MergeToExcel(false, this._table);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnClearGrouping_ItemClick(object sender, ItemClickEventArgs e)
    {
        // Removes every grouping column at once, so the grid returns to a flat row list.
        this.gridView.ClearGrouping();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnFooterSum_ItemClick(object sender, ItemClickEventArgs e)
    {
        // Footer visibility follows toggleGroupByBoxSwitch's checked state after the click.
        this.gridView.OptionsView.ShowFooter = this.toggleGroupByBoxSwitch.Checked;
    }

    /// <summary>
    /// Collapses all groups when toggleEditSwitch is checked, and expands them otherwise.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnFoldHeader_ItemClick(object sender, ItemClickEventArgs e)
    {
        if (!this.toggleEditSwitch.Checked)
        {
            this.gridView.ExpandAllGroups();
            return;
        }
        this.gridView.CollapseAllGroups();
    }

    /// <summary>
    /// When toggleAutoHeightSwitch is checked, grouped columns stay visible as grid columns and
    /// group footers always show. When it is unchecked, both are hidden.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btnGroupFooter_ItemClick(object sender, ItemClickEventArgs e)
    {
        if (!this.toggleAutoHeightSwitch.Checked)
        {
            this.gridView.OptionsView.ShowGroupedColumns = false;
            this.gridView.OptionsView.GroupFooterShowMode = GroupFooterShowMode.Hidden;
        }
        else
        {
            this.gridView.OptionsView.ShowGroupedColumns = true;
            this.gridView.OptionsView.GroupFooterShowMode = GroupFooterShowMode.VisibleAlways;
        }
    }

    /// <summary>
    /// The menu opens only for a hit on a data cell. e.Point is converted through the grid control
    /// to screen coordinates, which ShowPopup needs.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void grdRecords_PopupMenuShowing(object sender, DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs e)
    {
        GridView gridView = sender as GridView;
        if (e.HitInfo.HitTest == DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell)
        {
            this.gridPopupMenu.ShowPopup(this.barManager, gridView.GridControl.PointToScreen(e.Point));
        }
    }
}
}
