/*
 * Builds the grid's columns from saved column preferences, fetches rows through the lookup engine,
 * and restores and saves the view's layout in a file. ReloadGridView drives the sequence. It
 * checks visibility, parent and license, and starts the lookup engine on first use. It restores
 * the layout unless columns were just chosen, then rebuilds columns with LoadGridColumns, which
 * resolves each preference through FindColumnInformationByGridType. It looks up rows for the whole
 * table or for the current record, sets DataSource and binds, then saves the layout. The column
 * dialog and the record-creating toolbar handler both finish by calling ReloadGridView, and the
 * _columnsChosen flag set by the dialog affects just the next reload.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;

using Infragistics.Win.UltraWinGrid;


using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Grid;

using KQC.Logging;

using TeldaFen.Grid.Settings;
using TeldaFen.Grid.Enums;
using TeldaFen.Grid.Forms;

using TeldaFen.Core.Lookups;
using TeldaFen.Helpers;
using DevExpress.XtraBars;
using DevExpress.XtraGrid;
using Infragistics.Shared;
using Act.Framework;
using Act.Framework.Entities;
using Act.Framework.MutableEntities;
using Act.Framework.Database;
using Act.Framework.CustomEntities;
using Act.Framework.ComponentModel.Core;
using Act.UI;
using System.ComponentModel;

namespace TeldaFen.Grid.Controls
{
    public partial class DesignerGridView : UserControl
    {
        #region Methods
        /// <summary>
        /// Gets the column information in regards 
        /// to whether the field is on the Companies, Groups, or Opportunities table of the database
        /// </summary>
        private MutableEntityFieldDescriptor FindColumnInformationByGridType(CustomizeColumnsObject c, string column)
        {
            // The column argument is used as a custom table name. Any record type, Contact and
            // Company included, throws when no custom table has that name, before the record type
            // is examined.
            List<MutableEntityFieldDescriptor> fields = null;
            CustomTable table = _tableManager.CustomTables.Where((x) => x.Name == column).FirstOrDefault();
            if (table == null)
                throw new Exception("Unable to find table '" + column);
            // The record type chooses which field list is searched: the custom table's own fields
            // or the shared contact, group, company or opportunity lists. The record type must be
            // one of these five, or fields stays null.
            if (c.RecordType == CRecordType.CustomTable)
            {
                fields = table.CustomFields;
            }
            else if (c.RecordType == CRecordType.Contact)
            {
                fields = this._tableManager.ContactFields;
            }
            else if (c.RecordType == CRecordType.Group)
            {
                fields = this._tableManager.GroupFields;
            }
            else if (c.RecordType == CRecordType.Company)
            {
                fields = this._tableManager.CompanyFields;
            }
            else if (c.RecordType == CRecordType.Opporunity)
            {
                fields = this._tableManager.OpportunityFields;
            }
            // Returns null when no field in the chosen list has the preference's FieldName;
            // LoadGridColumns then skips that preference.
            return fields.Where((x) => x.Name == c.FieldName).FirstOrDefault();
        }
        /// <summary>
        /// Adds the columns chosen in the preferences to the grid view
        /// and sets their editors by the type of the field
        /// </summary>
        public void LoadGridColumns(GridColumnPreferences c, GridView e, string tableName)
        {
            // Returns without changes when there is no table name or no preferences, so existing
            // columns stay in place.
            logger.Debug("Loading grid columns for table: " + tableName);
            if (string.IsNullOrEmpty(tableName))
                return;
            if (c == null)
                return;
            // Columns and the relationship map are both replaced, so nothing from an earlier load
            // survives a reload.
            e.Columns.Clear();
            this.RelationshipsDictionary = new Dictionary<string, Relationship>();
            foreach (CustomizeColumnsObject x in c.Columns)
            {
                MutableEntityFieldDescriptor col = FindColumnInformationByGridType(x, tableName);
                if (col == null)
                    continue;

                // The grid field name is the database column name with spaces removed, so "Due
                // Date" becomes "DueDate". Three built-in fields without a column name get fixed
                // names, and any other such field keeps an empty field name.
                string sFieldName = "";
                if (col.ColumnName != null)
                    sFieldName = col.ColumnName.Replace(" ", "");
                else if (col.Name == "Create Date")
                    sFieldName = "CreateDate";
                else if (col.Name == "Edit Date")
                    sFieldName = "EditDate";
                else if (col.Name == "Record Creator")
                    sFieldName = "RecordCreator";

                // The column Name joins record type, table name and field name, so a Contact field
                // "Total" on table "Orders" is named "Contact.Orders.Total".
                int index = e.Columns.Add(new DevExpress.XtraGrid.Columns.GridColumn
                {
                    Caption = col.Title,
                    FieldName = sFieldName.Trim(),
                    Visible = true,
                    Name = x.RecordType.ToString() + "." + col.TableName + "." + col.Name
                });

                // Columns whose field name is a relationship's reference name are kept so the
                // related record can be found by field name. A second such column with the same
                // field name maps to the same relationship.
                Relationship r = _table.Relationships.Where((q) => q.ReferenceName == sFieldName).FirstOrDefault();
                if (r != null)
                    this.RelationshipsDictionary[sFieldName.Trim()] = r;

                // Memo, Boolean and Currency fields get their own editors; every other data type
                // keeps the grid's default editor.
                if (col.DataType == FieldDataType.Memo)
                {
                    // Memo cells are read-only and wrapped.
                    RepositoryItemMemoEdit txt = new RepositoryItemMemoEdit();
                    txt.WordWrap = true;
                    txt.ReadOnly = true;
                    e.Columns[index].ColumnEdit = txt;
                    e.Columns[index].AppearanceCell.Options.UseTextOptions = true;
                    e.Columns[index].AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap;
                    // With RowAutoHeight the memo row grows to show all wrapped text. Without it
                    // the cell is one unwrapped line ending in an ellipsis.
                    if (c == null || c.RowAutoHeight)
                    {
                        e.Columns[index].AppearanceCell.TextOptions.Trimming = DevExpress.Utils.Trimming.None;
                        txt.AutoHeight = true;
                    }
                    else
                    {
                        e.Columns[index].AppearanceCell.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter;
                        txt.AutoHeight = false;
                        txt.WordWrap = false;
                        txt.LinesCount = 1;
                    }
                }
                else if (col.DataType == FieldDataType.Boolean)
                {
                    e.Columns[index].ColumnEdit = new RepositoryItemCheckEdit();
                    RepositoryItemCheckEdit chk = e.Columns[index].ColumnEdit as RepositoryItemCheckEdit;
                    if (chk == null)
                        continue;
                    // Check boxes map the stored strings "1" and "0" to checked and unchecked.
                    chk.ValueChecked = "1";
                    chk.ValueUnchecked = "0";
                }
                else if (col.DataType == FieldDataType.Currency)
                {
                    // The numeric mask "c2" shows currency with two decimals, used as the display
                    // format as well, and the cells are right-aligned.
                    RepositoryItemTextEdit txtNumber = new RepositoryItemTextEdit();
                    txtNumber.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
                    txtNumber.Mask.EditMask = "c2";
                    txtNumber.Mask.UseMaskAsDisplayFormat = true;
                    e.Columns[index].ColumnEdit = txtNumber;
                    e.Columns[index].AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
                    e.Columns[index].AppearanceCell.Options.UseTextOptions = true;
                }
            }
        }
        /// <summary>
        /// Reloads the columns and the records of the grid
        /// </summary>
        public void ReloadGridView()
        {
            // The toolbar buttons are updated before the visibility, parent and license checks, so
            // they change even when no data is loaded.
            DataSet ds = null;
            // Applies AllowAdd/AllowDelete set after Init (as the layout grid sets them).
            SetMainToolBarButtonStatus();
            if (!this.Visible)
                return;
            if (this.Parent == null)
                return;
            // Without a valid license the error is logged and the grid's columns and data are left
            // as they were.
            if (!DesignerLicense.Current.IsValid)
            {
                logger.Log("The grid could not be loaded because no valid license was found.", KQC.Logging.LogLevel.Error);
                return;
            }
            ds = null;
            gridView.OptionsView.ColumnAutoWidth = true;
            this.Refresh();
            // Every path after BeginUpdate reaches exactly one EndUpdate: the early return for a
            // missing document calls it itself, and the others call it after binding, including
            // when the catch block runs.
            gridControl.BeginUpdate();
            try
            {
                // The lookups read the database over the Act! OLE DB connection: both are opened on first use.
                if (ActHelper.Instance.LookupEngine == null)
                {
                    // The framework and the lookup engine are set up once and shared through
                    // ActHelper.Instance; later reloads reuse the same engine.
                    ActHelper.Instance.Initialize(MetadataManager.ActFwk);
                    ActHelper.Instance.InitializeLookupEngine(MetadataManager.ATM, _tableManager);
                }
                _lookupEngine = ActHelper.Instance.LookupEngine;
                // The saved layout is restored only when this reload did not come from the column
                // dialog.
                if (!_columnsChosen)
                    LoadLayout();
                if (GridType == GridLinkType.Tab || GridType == default(GridLinkType))
                {
                    // With no open document outside the list view there is no current record to
                    // filter by: the grid keeps its rows and leaves update mode.
                    if (_act != null && _act.ActiveDocument == null && _act.CurrentScreen.ToString() != "ListView")
                    {
                        gridControl.EndUpdate();
                        _columnsChosen = false;
                        return;
                    }
                }
                // Preferences are read again on each reload for the current table name and replace
                // _columnPreferences.
                _columnPreferences = GetColumnPreferences(TableName);
                LoadGridColumns(_columnPreferences, gridView, TableName);
                if (GridType == GridLinkType.List)
                {
                    // A list grid loads every record of the table. A tab grid loads only records
                    // linked to the current contact, company, group or opportunity, and none when
                    // there is no current one.
                    ds = _lookupEngine.LookupAllRecords(TableName, _columnPreferences.Columns);
                }
                else if (GridType == GridLinkType.Tab || GridType == default(GridLinkType))
                {
                    if (_recordType == RecordType.Contact)
                    {
                        // Without an application window a contact grid uses the current user's own
                        // contact record.
                        if (_act == null)
                            ds = _lookupEngine.LookupRecordsForEntity(TableName, _columnPreferences?.Columns, MetadataManager.ActUI.ActFramework.CurrentUser.Contact);
                        else if (_act.ApplicationState.CurrentContact != null)
                            ds = _lookupEngine.LookupRecordsForEntity(TableName, _columnPreferences.Columns, _act.ApplicationState.CurrentContact);
                        else
                            ds = null;
                    }
                    else if (_recordType == RecordType.Company)
                    {
                        // Without an application window there is no current company, group or
                        // opportunity, so those grids load no rows.
                        if (_act != null && _act.ApplicationState.CurrentCompany != null)
                            ds = _lookupEngine.LookupRecordsForEntity(TableName, _columnPreferences.Columns, _act.ApplicationState.CurrentCompany);
                        else
                            ds = null;
                    }
                    else if (_recordType == RecordType.Group)
                    {
                        if (_act != null && _act.ApplicationState.CurrentGroup != null)
                            ds = _lookupEngine.LookupRecordsForEntity(TableName, _columnPreferences.Columns, _act.ApplicationState.CurrentGroup);
                        else
                            ds = null;
                    }
                    else if (_recordType == RecordType.Opportunity)
                    {
                        if (_act != null && _act.ApplicationState.CurrentOpportunity != null)
                            ds = _lookupEngine.LookupRecordsForEntity(TableName, _columnPreferences.Columns, _act.ApplicationState.CurrentOpportunity);
                        else
                            ds = null;
                    }
                }
            }
            catch (Exception ex)
            {
                // On any failure the data is cleared, the full exception is logged and its message
                // shown; binding and layout saving still follow.
                ds = null;
                logger.Log("Error Grid View Reload Method:" + ex.ToString(), KQC.Logging.LogLevel.Error);
                MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            // Only the first table of the result set is used.
            if (ds == null)
                DataSource = null;
            else
                DataSource = ds.Tables[0];
            // The layout is saved after binding so the file records the rebuilt columns. The flag
            // is cleared so the next ordinary reload restores the layout again.
            LoadGridView();
            SaveLayout();
            gridControl.EndUpdate();
            _columnsChosen = false;
            Application.DoEvents();
        }
        private void LoadGridView()
        {
            // The grid control is bound to _prefDataTable rather than directly to the looked-up
            // table.
            gridControl.DataSource = _prefDataTable;
        }
        /// <summary>
        /// Opens a window that lets users select the columns 
        /// they wish to see in the grid
        /// </summary>
        private void SelectColumns_Clicked(object sender, ItemClickEventArgs e)
        {
            // The dialog opens with the current columns and row height setting, defaulting to
            // automatic row height when no preferences exist.
            using (CustomizeColumnsForm frm = new CustomizeColumnsForm(_tableManager, _table))
            {
                frm.TableName = this.TableName;
                frm.lstColumns = _columnPreferences?.Columns;
                frm.RowAutoHeight = _columnPreferences?.RowAutoHeight ?? true;

                if (frm.ShowDialog() == DialogResult.OK)
                {
                    // On OK the choice is saved per table name, grid type and current user name.
                    // Then the flag is set and the grid reloads without restoring the old layout.
                    if (_columnPreferences == null) _columnPreferences = new GridColumnPreferences();
                    _columnPreferences.Columns = frm.lstColumns;
                    _columnPreferences.RowAutoHeight = frm.RowAutoHeight;
                    new ColumnSettingsManager(TableName, GridType, MetadataManager.ActUI.ActFramework.CurrentUserName).SaveConfig(_columnPreferences);
                    _columnsChosen = true;

                    this.ReloadGridView();
                }
            }
        }
        /// <summary>
        /// Restores the saved layout of the grid
        /// </summary>
        private void LoadLayout()
        {
            try
            {
                // On restore, column options are not all stored, unlike in SaveLayout. A missing
                // layout file is first created empty, and any error is only logged.
                DevExpress.Utils.OptionsLayoutGrid _options = new DevExpress.Utils.OptionsLayoutGrid();
                _options.Columns.StoreAllOptions = false;
                _options.StoreDataSettings = true;
                _options.StoreAppearance = true;
                _options.StoreAllOptions = true;
                if (!File.Exists(configFilepath))
                    File.Create(configFilepath).Dispose();
                gridView.RestoreLayoutFromXml(configFilepath, _options);
            }
            catch (Exception ex) { logger.Log(ex.Message, KQC.Logging.LogLevel.Error); }
        }
        /// <summary>
        /// Saves the layout of the grid and sets the toggle buttons
        /// to the options of the grid
        /// </summary>
        private void SaveLayout()
        {
            try
            {
                DevExpress.Utils.OptionsLayoutGrid _options = new DevExpress.Utils.OptionsLayoutGrid();
                // All column and view options, data settings and appearance are written to the
                // layout file on each reload.
                _options.Columns.StoreAllOptions = true;
                _options.StoreDataSettings = true;
                _options.StoreAppearance = true;
                _options.StoreAllOptions = true;
                gridView.SaveLayoutToXml(configFilepath, _options);
                // The three toggle switches are set from the view's group panel, find panel and
                // auto filter row state, in that order.
                toggleGroupByBoxSwitch.Checked = gridView.OptionsView.ShowGroupPanel;
                toggleEditSwitch.Checked = gridView.IsFindPanelVisible;
                toggleAutoHeightSwitch.Checked = gridView.OptionsView.ShowAutoFilterRow;
            }
            catch (Exception ex) { logger.Log(ex.Message, KQC.Logging.LogLevel.Error); }
        }
        private void OpenGroupFromBar(object sender, ItemClickEventArgs e)
        {
            // The toolbar handler always opens the new record after creating it.
            OpenGroupFromBar(true);
        }
        /// <summary>
        /// Creates a linked record and reloads the grid
        /// </summary>
        /// <param name="openWorkspace">If true the new record is opened as well</param>
        /// <returns>The new record, or null if it could not be created</returns>
        private CustomSubEntity OpenGroupFromBar(bool openWorkspace)
        {
            CustomEntityList<CustomSubEntity> entities;
            try
            {
                // The new record is created for this grid's table, linked through the grid's
                // relationship to the parent record.
                CustomSubEntity returnEntity = (CustomSubEntity)OpenWorkspaceOrDocument(_table, this.Relationship, ParentTableName, ParentRecord);
                if (openWorkspace)
                {
                    // The new record is fetched again by its ID as a one-item list, so OpenRecord
                    // can open it at index 0 and report back through OpenRecord_Callback.
                    entities = ((CustomEntityManager<CustomSubEntity>)_table.Manager).GetCustomEntitiesByID(null, new Guid[] { returnEntity.ID });
                    new UIHelper(MetadataManager).OpenRecord(_table, entities, 0, new UIHelper.OpenRecordCallback(OpenRecord_Callback), true);
                }
                // The reload shows the new row.
                ReloadGridView();
                return returnEntity;
            }
            catch (Exception ex)
            {
                // Errors are logged and null is returned, and in that case the grid is not
                // reloaded.
                Log.WriteToLog("Error in accessing data: OpenGroupFromBar:", ex, Log.DiagnosticLevel.ErrorLog);
            }
            return null;
        }

        #endregion

    }
}
