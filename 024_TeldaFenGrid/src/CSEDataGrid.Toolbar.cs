/*
 * Toolbar and record actions for the CSE grid control: reading the selection, adding, deleting,
 * choosing columns, Excel export, and Word or email merges. Most handlers read the selected row
 * handles from gridViewCSE and turn them into row objects with GetRow before passing them to a
 * merge, delete or open helper. Handlers that change records or columns finish with UpdateGrid so
 * the view is rebuilt. PopulateGrid chooses the shared columns and groups fields from ShowType,
 * Relationship and CustomTable, then copies the column fields into the descriptor list of the
 * entity list it is given. Column lists are stored on the Relationship or CustomTable objects, so
 * changes made here stay on those objects.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Act.Framework;
using Act.Framework.ComponentModel;
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;
using Act.Shared;
using Act.Shared.Collections;
using Act.Shared.ComponentModel;
using Act.Shared.ComponentModel.Extensions;
using Act.Shared.Diagnostics;
using Act.UI;
using Act.UI.Core;
using Act.UI.Core.Extensions;
using BuildCoderUtilities.Lic;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Grid;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using KGI.Email;
using KQC.Logging;

namespace TeldaFen.Grid
{
    /// <summary>
    /// Shows CSE records in a grid control.
    /// Offers actions to add, delete, export, email and merge the selected records.
    /// </summary>
    public partial class CSEDataGrid : UserControl
    {
        #region Properties

        [Category("_Grid Options")]
        public bool ShowDeleteButton
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return showDeleteButton; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // Visibility always follows the value. Enabled is only ever set to false here,
                // when a MetadataManager exists and is not primary. A null or primary manager
                // leaves Enabled as it was, so a disabled state from an earlier call stays in
                // place.
                showDeleteButton = value;
                afj.Visible = value;
                if (MetadataManager == null || MetadataManager.IsPrimary) return;
                afj.Enabled = false;
            }
        }

        #endregion


        #region Methods

        [MethodImpl(MethodImplOptions.NoInlining)]
        public List<MutableEntity> GetSelectedRowValues()
        {
            // With nothing selected, the caller gets an empty list, never null.
            var selectedRows = new List<MutableEntity>();

            // Init the return list.

            if (gridViewCSE.SelectedRowsCount > 0)
            {
                // Row handles come back in the order GetSelectedRows reports them, and the result
                // list keeps that order. Each row object is cast straight to MutableEntity, so a
                // row of any other type throws InvalidCastException.
                var rows = gridViewCSE.GetSelectedRows();
                for (var i = 0; i < rows.Length; i++)
                {
                    var obj = gridViewCSE.GetRow(rows[i]);
                    selectedRows.Add((MutableEntity)obj);
                }
            }

            // Return the list.
            return selectedRows;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public List<UltraGridRow> GetAllRows()
        {
            // Every call shows an error dialog and returns null, so callers must handle a null
            // result.
            MessageBox.Show(
                "This method is not applicable in the new version. Instead use GetAllRowVaues().",
                AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error);

            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public List<MutableEntity> GetAllRowValues()
        {
            // Like GetAllRows, this only shows a message and returns null. The message points
            // callers to the view's DataSource as a CustomEntityList instead.
            MessageBox.Show(
                "This method is not applicable in the new version. Use: gridViewCSE.DataSource as CustomEntityList<CustomSubEntity>;",
                AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error);

            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void EmailWord_Click(object sender, EventArgs e)
        {
            // A merge needs at least one selected row. Without one, the user gets a warning and no
            // merge object is created.
            if (gridViewCSE.SelectedRowsCount <= 0)
            {
                MessageBox.Show("Please make a selection to email from.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            MergeToWordClass mtwEmail = new MergeToWordClass(MetadataManager);
            // Selected row objects go into an untyped ArrayList in selection order, which is the
            // form DoMerge takes.
            var EntityList = new ArrayList();
            var selectedRows = gridViewCSE.GetSelectedRows();
            for (var i = 0; i < selectedRows.Length; i++)
                EntityList.Add(gridViewCSE.GetRow(selectedRows[i]));

            // Identical to btnMergeToWord_Click except for the merge type passed here.
            DoMerge(mtwEmail, EntityList, PrimaryTable, null, MergeToWordClass.MergeTypes.Email);
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdateBtn_Click(object sender, EventArgs e)
        {
            UpdateGrid();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddNewBtn_Click(object sender, EventArgs e)
        {
            // Writes an info log entry first, then creates the record with openRecord set to true,
            // so it opens straight after creation.
            Log.Write("RefreshGridButton", Log.DiagnosticLevel.InfoLog);
            AddNew(true);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DeleteBtn_Click(object sender, EventArgs e)
        {
            // Returns silently with no selection. Deleting also needs an explicit Yes in the
            // confirmation dialog.
            if (gridViewCSE.SelectedRowsCount <= 0)
                return;

            if (MessageBox.Show("Are you sure you wish to delete the selected entity, or selected record(s)?",
                    AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                return;

            var selectedRowHandles = gridViewCSE.GetSelectedRows();

            // Walks the captured handles from last to first. Handles whose GetRow result is null
            // are skipped. The grid is refreshed only once, after every deletion has been
            // attempted.
            for (var i = selectedRowHandles.Length - 1; i > -1; i--)
            {
                var entity = gridViewCSE.GetRow(selectedRowHandles[i]);
                if (entity == null) continue;
                CSEDataGridHelpers.DeleteRow(PrimaryTable, (CustomSubEntity)entity);
            }

            UpdateGrid();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void tbAdd_Click(object sender, EventArgs e)
        {
            List<GridColumn> gridColumns = null;
            CustomTable table = null;
            SelectColumns frm;

            // Which column list is edited depends on ShowType. ResultSet and CustomTable both edit
            // CustomTable.GridColumns.
            if (ShowType == ShowTypes.ChildRecords)
            {
                gridColumns = Relationship.ChildGridColumns;
                table = (CustomTable)Relationship.ChildTable;
            }
            else if (ShowType == ShowTypes.ParentRecords)
            {
                gridColumns = Relationship.ParentGridColumns;
                table = (CustomTable)Relationship.ParentTable;
            }
            else if (ShowType == ShowTypes.ResultSet)
            {
                gridColumns = CustomTable.GridColumns;
                table = CustomTable;
            }
            else if (ShowType == ShowTypes.CustomTable)
            {
                gridColumns = CustomTable.GridColumns;
                table = CustomTable;
            }

            frm = new SelectColumns();
            frm.SetListsFromTable(table);
            // The dialog is given the live column list and the table whose fields it offers.
            frm.SelectedFields = gridColumns;

            if (frm.ShowDialog(this) == DialogResult.OK)
            {
                // Set the grid columns from the user selection.
                gridColumns.Clear();
                // The list is cleared and refilled in place rather than replaced. This keeps the
                // object held by Relationship or CustomTable, which is what UpdateGrid later
                // reads. Cancelling leaves the list unchanged.
                foreach (var column in frm.SelectedFields)
                    gridColumns.Add(column);
                UpdateGrid();
            }

            // The dialog is disposed on both the OK and the cancel path.
            frm.Dispose();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnExport_Click(object sender, EventArgs e)
        {
            var saveDialog = new SaveFileDialog();
            // The save dialog starts on the desktop. When the user cancels, it is disposed and
            // nothing is exported.
            saveDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop);
            saveDialog.Title = "Export Grid Data";
            if (saveDialog.ShowDialog() != DialogResult.OK)
            {
                saveDialog.Dispose();
                return;
            }

            try //Export contents to Excel file
            {
                var filePath = saveDialog.FileName;
                saveDialog.Dispose();

                // Only an exact "xls" extension, in any case, picks the older format. For example,
                // "Report.XLS" becomes "xls" and gets ExportToXls, while "data.csv" or a name with
                // no extension becomes "csv" or "" and is written as xlsx.
                var extension = Path.GetExtension(filePath).Replace(".", "").ToLower();

                if (extension == "xls")
                    gridViewCSE.ExportToXls(filePath);
                else
                    gridViewCSE.ExportToXlsx(filePath);

                // After a successful export, the file is opened with whatever program the shell
                // associates with it.
                System.Diagnostics.Process.Start(filePath);
            }
            catch (IOException ex)
            {
                // A locked target file is recognised by the start of the exception message text
                // and is logged at info level. Any other IO failure is logged as an error. No
                // exception leaves this handler.
                if (ex.Message.ToLower().StartsWith("the process cannot access the file"))
                    Log.Write(
                            "You can't export to the currently open file. Please detach it from excel so that the export can be done.",
                        ex, Log.DiagnosticLevel.InfoLog);
                else
                    Log.Write("There was a problem exporting the contents of this grid.", ex,
                        Log.DiagnosticLevel.ErrorLog);
            }
            catch (Exception ex)
            {
                Log.Write("There was a problem exporting the contents of this grid.", ex,
                    Log.DiagnosticLevel.ErrorLog);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnSaveAs_Click(object sender, EventArgs e)
        {
            var saveDialog = new SaveFileDialog();
            saveDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop);
            saveDialog.Title = "Export Grid Data";
            if (saveDialog.ShowDialog() != DialogResult.OK)
            {
                saveDialog.Dispose();
                return;
            }

            // Unlike btnExport_Click, the dialog is disposed before the try block. After
            // exporting, this handler reports status through ShowExportStatus instead of opening
            // the file.
            var filePath = saveDialog.FileName;
            saveDialog.Dispose();

            try //Export contents to Excel file
            {
                var extension = Path.GetExtension(filePath).Replace(".", "").ToLower();

                if (extension == "xls")
                    gridViewCSE.ExportToXls(filePath);
                else
                    gridViewCSE.ExportToXlsx(filePath);

                ShowExportStatus(filePath);
            }
            catch (IOException ex)
            {
                if (ex.Message.ToLower().StartsWith("the process cannot access the file"))
                    Log.Write(
                            "You can't export to the currently open file. Please detach it from excel so that the export can be done.",
                        ex, Log.DiagnosticLevel.InfoLog);
                else
                    Log.Write("There was a problem exporting the contents of this grid.", ex,
                        Log.DiagnosticLevel.ErrorLog);
            }
            catch (Exception ex)
            {
                Log.Write("There was a problem exporting the contents of this grid.", ex,
                    Log.DiagnosticLevel.ErrorLog);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnMergeToWord_Click(object sender, EventArgs e)
        {
            // Same selection check and warning text as the email merge. This handler only differs
            // in passing MergeTypes.Word.
            if (gridViewCSE.SelectedRowsCount <= 0)
            {
                MessageBox.Show("Please make a selection to email from.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            var MTWord = new MergeToWordClass(MetadataManager);
            var EntityList = new ArrayList();
            var selectedRows = gridViewCSE.GetSelectedRows();

            for (var i = 0; i < selectedRows.Length; i++)
            {
                EntityList.Add(gridViewCSE.GetRow(selectedRows[i]));
            }

            DoMerge(MTWord, EntityList, PrimaryTable, null, MergeToWordClass.MergeTypes.Word);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SendEmail_Click(object sender, EventArgs e)
        {
            // Sends no selection. ExecuteTemplate gets a new merge object, PrimaryTable, and a
            // flag set to true for email or false for print.
            ExecuteTemplate(new MergeToWordClass(MetadataManager), bMergeToEmail: true, CustomTable: PrimaryTable);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void PrintBtn_Click(object sender, EventArgs e)
        {
            ExecuteTemplate(new MergeToWordClass(MetadataManager), bMergeToEmail: false, CustomTable: PrimaryTable);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void PopulateGrid(CustomEntityList<CustomSubEntity> mg)
        {
            bool chkForContactIDField, chkForCompanyIDField, chkForGroupIDField;
            CustomTable ct = null;
            if (ShowType == ShowTypes.ChildRecords)
            {
                // For relationship views, the columns, groups and table all come from the
                // relationship side that matches ShowType.
                columns = Relationship.ChildGridColumns;
                ct = Relationship.ChildTable;
                groups = Relationship.ChildGridGroups;
            }
            else if (ShowType == ShowTypes.ParentRecords)
            {
                columns = Relationship.ParentGridColumns;
                ct = (CustomTable)Relationship.ParentTable;
                groups = Relationship.ParentGridGroups;
            }
            else if (ShowType == ShowTypes.ResultSet)
            {
                // With no saved columns, a result set gets default columns built from its field
                // descriptors. Fields whose name contains a date-like run are skipped, such as
                // four digits, a slash or dash, one or two digits, another separator and one or
                // two digits. Building stops once DEFAULTNUMBERCOLUMNSINGRID columns are taken.
                // The list is saved back to CustomTable.GridColumns so later calls reuse it.
                if (CustomTable.GridColumns == null || CustomTable.GridColumns.Count == 0)
                {
                    columns = new List<GridColumn>();
                    var numberColumns = 0;
                    for (var i = 0; i <= CustomTable.FieldDescriptors.Count - 1; i++)
                    {
                        var dateRegex = new Regex(@"\d{4}[/-]\d{1,2}[/-]\d{1,2}");
                        if (dateRegex.IsMatch(CustomTable.FieldDescriptors[i].Name)) continue;
                        var fc = new GridColumn(CustomTable.FieldDescriptors[i]);
                        columns.Add(fc);
                        numberColumns++;
                        if (numberColumns >= Constants.DEFAULTNUMBERCOLUMNSINGRID) break;
                    }

                    CustomTable.GridColumns = columns;
                }
                else
                {
                    columns = CustomTable.GridColumns;
                }

                groups = CustomTable.GridGroups;
            }
            else if (ShowType == ShowTypes.CustomTable)
            {
                ct = CustomTable;
                // A custom table with no saved columns gets one column per entry of
                // GetDefaultFieldList. This list is saved on the table too.
                if (CustomTable.GridColumns == null || CustomTable.GridColumns.Count == 0)
                {
                    columns = new List<GridColumn>();
                    foreach (var fd in CustomTable.GetDefaultFieldList())
                    {
                        var fc = new GridColumn(fd);
                        columns.Add(fc);
                    }

                    CustomTable.GridColumns = columns;
                }
                else
                {
                    columns = CustomTable.GridColumns;
                }

                groups = CustomTable.GridGroups;
            }

            // Last fallback: the first fields of ct, at indices 0 through Math.Min(5, count - 1).
            // That gives six columns for a table with ten fields, or all three for a table with
            // three.
            if (columns == null || columns.Count == 0)
            {
                columns = new List<GridColumn>();
                for (var i = 0; i <= Math.Min(5, ct.FieldDescriptors.Count - 1); i++)
                {
                    var fc = new GridColumn(ct.FieldDescriptors[i]);
                    columns.Add(fc);
                }
            }

            chkForContactIDField = false;
            chkForCompanyIDField = false;
            chkForGroupIDField = false;
            // Columns with a null Field are left out. The type checks use exact type equality, so
            // a subclass of a contact, company or group descriptor does not set its flag.
            foreach (GridColumn fc in columns)
            {
                if (fc.Field != null)
                {
                    mg.FieldDescriptors.Add(fc.Field);
                    if (fc.Field.FieldDescriptor.GetType() == typeof(CustomEntityContactFieldDescriptor))
                        chkForContactIDField = true;
                    else if (fc.Field.FieldDescriptor.GetType() == typeof(CustomEntityCompanyFieldDescriptor))
                        chkForCompanyIDField = true;
                    else if (fc.Field.FieldDescriptor.GetType() == typeof(CustomEntityGroupFieldDescriptor))
                        chkForGroupIDField = true;
                }
            }

            // Link fields are only added for ParentRecords and CustomTable views that have a
            // Relationship. Every other case returns here.
            if (ShowType != ShowTypes.ParentRecords && ShowType != ShowTypes.CustomTable) return;
            if (Relationship == null) return;

            // When the parent table allows contact, company or group links and no chosen column
            // already covers that kind, the matching Regarding ID field is appended. This way the
            // entity list always carries those link fields.
            if (((CustomTable)Relationship.ParentTable).AllowedLinkToContact && chkForContactIDField == false)
            {
                var fc1 = new GridColumn(Relationship.ParentTable.get_FieldDescriptor("Regarding_Contact_ID"));
                mg.FieldDescriptors.Add(fc1.Field);
            }

            if (((CustomTable)Relationship.ParentTable).AllowedLinkToCompany && chkForCompanyIDField == false)
            {
                var fc2 = new GridColumn(Relationship.ParentTable.get_FieldDescriptor("Regarding_Company_ID"));
                mg.FieldDescriptors.Add(fc2.Field);
            }

            if (((CustomTable)Relationship.ParentTable).AllowedLinkToGroup && chkForGroupIDField == false)
            {
                var fc3 = new GridColumn(Relationship.ParentTable.get_FieldDescriptor("Regarding_Group_ID"));
                mg.FieldDescriptors.Add(fc3.Field);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ClearGrid()
        {
            // Clears the text of afw and detaches the data source. The refresh makes the grid show
            // no rows, and the grid is left visible.
            afw.Text = "";
            gridControlCSE.DataSource = null;
            gridControlCSE.RefreshDataSource();
            gridControlCSE.Visible = true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private CustomSubEntity AddNew(bool openRecord)
        {
            try
            {
                // The new row is created through CSEDataGridHelpers, using the parent table name,
                // parent record and relationship when it belongs under a parent.
                var NewRow = (CustomSubEntity)CSEDataGridHelpers.NewRow(PrimaryTable,
                        Relationship, ParentTableName, ParentRecord);

                if (openRecord)
                {
                    // To open the record, it is fetched again by its new ID as a one-item list,
                    // which is the form OpenRecord takes. OpenRecord starts at index 0 and reports
                    // back through OpenRecord_Callback.
                    var newRecords = ((CustomEntityManager<CustomSubEntity>)PrimaryTable.Manager)
                        .GetCustomEntitiesByID((SortCriteria[])null, new[] { NewRow.ID });
                    new UIHelper(MetadataManager).OpenRecord(PrimaryTable,
                        newRecords,
                        0, OpenRecord_Callback, true);
                }

                // The grid is refreshed whether or not the record was opened.
                UpdateGrid();
                return NewRow;
            }
            catch (Exception ex)
            {
                // Any failure during creation, opening or refresh is logged and gives a null
                // result, so callers must check for null.
                Log.Write("There was a problem creating a new record.", ex, Log.DiagnosticLevel.ErrorLog);
                return null;
            }
        }

        #endregion
    }
}
