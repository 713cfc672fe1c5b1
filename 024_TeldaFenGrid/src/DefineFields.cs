/*
 * Shows a dialog for editing the metadata's tables and fields. A combo box lists the custom
 * tables, plus the built-in entities when Ctrl is held during a refresh, and a grid shows the
 * selected table's fields. DefineFields_Load locks the database for administration and suspends
 * schema change notifications. DefineFields_Closing resumes the notifications and unlocks the
 * database. Unless cancelled, it also refreshes the schema, and DefineFields_Closed then saves the
 * metadata. Selecting a table recomputes the grid and the link states from that table's
 * permissions; the link handlers open child dialogs that share one metadata manager, then reload
 * tables or fields.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Act.Framework;
using Infragistics.Win.UltraWinGrid;
using TeldaFen.Grid.Scripting;

namespace TeldaFen.Grid
{
    public class DefineFields : BaseDialog
    {
        #region "Properties"

        /// <summary>
        /// Supplies the framework, the custom and built-in table managers and the script manager.
        /// It is passed to every child dialog opened from this form.
        /// </summary>
        private MetaDataManager metadataManager;

        private MetaDataManager MetadataManager
        {
            get { return metadataManager; }
        }

        /// <summary>
        /// Holds the full descriptor list of the table last loaded by RefreshFields, including the
        /// related-entity fields that the grid leaves out.
        /// </summary>
        private List<FieldClass> fields;

        private List<FieldClass> Fields
        {
            get { return fields; }
            set { fields = value; }
        }

        /// <summary>
        /// The getter casts the selected item, so it returns null when nothing is selected. The
        /// setter picks the first item whose DisplayName equals value's, comparing null names as
        /// empty strings. With no match the selection stays unchanged, and value must not be null.
        /// </summary>
        public ACTEntity ACTEntity
        {
            get
            {
                return (ACTEntity)this.cboTable.SelectedItem;
            }
            set
            {
                foreach (object table in this.cboTable.Items)
                {
                    if ((((ACTEntity)table).DisplayName ?? "") == (value.DisplayName ?? ""))
                    {
                        this.cboTable.SelectedItem = table;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// The getter compares the exact runtime type, so it returns null for built-in entities and
        /// any other type; it needs an item selected because it calls GetType on it. The setter
        /// matches like the ACTEntity setter but skips items whose type name is ACTTable.
        /// </summary>
        public CustomTable CustomTable
        {
            get
            {
                if (this.cboTable.SelectedItem.GetType() == typeof(CustomTable))
                    return (CustomTable)this.cboTable.SelectedItem;
                else
                    return null;
            }
            set
            {
                foreach (object table in this.cboTable.Items)
                {
                    if (table.GetType().Name == "ACTTable")
                        continue;

                    if ((((ACTEntity)table).DisplayName ?? "") == (value.DisplayName ?? ""))
                    {
                        this.cboTable.SelectedItem = table;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Returns the bound FieldClass of the first selected grid row, or null when no row is
        /// selected. The grid is set to single-row selection, so index 0 is the whole selection.
        /// </summary>
        private FieldClass Field
        {
            get
            {
                if (this.grdFields.Selected.Rows.Count > 0)
                    return (FieldClass)this.grdFields.Selected.Rows[0].ListObject;
                else
                    return null;
            }
        }

        /// <summary>
        /// Set only by btnCancel_Click. DefineFields_Closing and DefineFields_Closed read it to
        /// skip the schema refresh, the metadata save and the closed event.
        /// </summary>
        public new bool isCancel;
        private IContainer components;
        internal Panel pnlLeft;
        private ComboBox _cboTable;
        private UltraGrid _grdFields;
        private LinkLabel _lnkFieldSecurity;
        private LinkLabel _lnkDeleteField;
        private LinkLabel _lnkAddField;
        internal Panel pnlFields;
        internal Label lblTableName;
        internal Label lblTableStatus;
        internal Label lblTable;
        internal Label lblFields;
        internal Panel pnlTables;
        internal Label lblTables;
        private LinkLabel _lnkAddTable;
        private LinkLabel _lnkDeleteTable;
        private LinkLabel _lnkEditTable;
        internal ToolTip toolTip;
        private LinkLabel _lnkEditField;
        private LinkLabel _lnkDesignScreens;
        private LinkLabel _lnkDefineRelationships;
        internal Panel pnlSchema;
        private LinkLabel _lnkExportSchema;
        internal Label lblSchema;
        private LinkLabel _lnkImportSchema;
        private LinkLabel _lnkExitFieldScript;
        internal FlowLayoutPanel flpTables;
        private LinkLabel _lnkTabsViews;
        internal FlowLayoutPanel flpFields;
        private LinkLabel _lnkLockTable;
        #endregion

        #region "Methods and Events"

        /// <summary>
        /// Pairs with DefineFields_Closing: the database lock and the suspended schema
        /// notifications taken here last for the whole session and are released only there. Without
        /// an activated license, the add-table and schema import/export links are disabled.
        /// </summary>
        private void DefineFields_Load(object sender, EventArgs e)
        {
            Globals.OnEntityManagerOpening(this, new EventArgs());

            if (!TeldaFen.Licensing.QLicenseManager.Instance.IsLicenseActivated())
            {
                this.lnkAddTable.Enabled = false;
                this.lnkImportSchema.Enabled = false;
                this.lnkExportSchema.Enabled = false;
            }

            MetadataManager.ActFwk.Database.LockDatabase(DatabaseLockReason.Administration);
            MetadataManager.ActFwk.Fields.SuspendSchemaChangeNotification();
        }

        /// <summary>
        /// Sets isCancel before the base handler and Close run, so the Closing and Closed handlers
        /// already see the cancel state and take the discard path. Dispose follows directly after
        /// Close.
        /// </summary>
        protected override void btnCancel_Click(object sender, EventArgs e)
        {
            this.isCancel = true;

            base.btnCancel_Click(sender, e);

            this.DialogResult = DialogResult.Cancel;
            this.Close();
            this.Dispose();
        }

        /// <summary>
        /// Runs after DefineFields_Closing, once the lock is released and the schema refreshed. A
        /// save failure is logged unless its stack trace mentions PrepareMetaData, and is swallowed
        /// either way. The closed event is still raised after a failure, but never after a cancel.
        /// </summary>
        private void DefineFields_Closed(object sender, EventArgs e)
        {
            if (this.isCancel)
                return;

            try
            {
                MetadataManager.Save(MetadataManager.MetadataFile, "Designer");
            }
            catch (Exception ex)
            {
                if (!ex.StackTrace.Contains("PrepareMetaData"))
                    Log.WriteToLog("Could persist metadata.", ex, Log.DiagnosticLevel.ErrorLog);
            }
            Globals.OnEntityManagerClosed(this, new EventArgs());
        }

        /// <summary>
        /// Undoes what DefineFields_Load set up. Resuming sits in try and unlocking in finally, so
        /// the database is unlocked even if resuming the notifications throws; the cancel path
        /// stops there.
        /// </summary>
        private void DefineFields_Closing(object sender, CancelEventArgs e)
        {
            if (this.isCancel)
            {
                try
                {
                    MetadataManager.ActFwk.Fields.ResumeSchemaChangeNotification();
                }
                finally
                {
                    MetadataManager.ActFwk.Database.UnlockDatabase();
                }
                return;
            }

            // Shows the updating indicator across resume, unlock and schema refresh. It is cleared
            // after the catch, so it is reset when any of those steps fails too.
            Globals.ShowUpdatingForm = true;
            try
            {
                try
                {
                    MetadataManager.ActFwk.Fields.ResumeSchemaChangeNotification();
                }
                finally
                {
                    MetadataManager.ActFwk.Database.UnlockDatabase();
                }
                // The schema is refreshed only after notifications resume and the lock is
                // released. Each custom table's field lists and related fields are then rebuilt
                // from it. An exception from the inner finally still lands in the outer catch.
                MetadataManager.ActFwk.Fields.RefreshSchema(true);
                foreach (CustomTable table in ((CustomTableManager)MetadataManager.CTM).CustomTables)
                {
                    table.RefreshFieldsLists(false);
                    table.RefreshRelatedFields();
                }
            }
            catch (Exception ex)
            {
                if (!ex.StackTrace.Contains("PrepareMetaData"))
                    Log.WriteToLog("Could persist metadata.", ex, Log.DiagnosticLevel.ErrorLog);
            }
            Globals.ShowUpdatingForm = false;
        }

        /// <summary>
        /// Rebuilds the combo box from the table managers. Setting index 0 raises
        /// SelectedIndexChanged, which reloads the grid and the link states for that first item.
        /// </summary>
        private void RefreshTables()
        {
            this.cboTable.DisplayMember = "DisplayName";

            this.cboTable.Items.Clear();

            // Show all tables, including the built-in ones
            if (ModifierKeys == Keys.Control)
            {
                // The Control key must be the only modifier held at the moment RefreshTables runs.
                // Built-in entities are added first, but the combo box is sorted, so insertion
                // order does not decide the display order.
                foreach (ACTEntity entity in ((ACTTableManager)MetadataManager.ATM).ACTMainEntities)
                {
                    this.cboTable.Items.Add(entity);
                }
            }

            foreach (CustomTable table in ((CustomTableManager)MetadataManager.CTM).CustomTables)
            {
                this.cboTable.Items.Add(table);
            }

            // With no tables, no selection change arrives to clear the grid, so it is unbound
            // explicitly here.
            if (this.cboTable.Items.Count > 0)
            {
                this.cboTable.SelectedIndex = 0;
            }
            else
            {
                this.grdFields.DataSource = null;
                this.grdFields.DataBind();
            }

            // These run after any selection handling triggered above, so the three field links end
            // disabled until a later row selection change turns them on again.
            this.lnkDeleteField.Enabled = false;
            this.lnkEditField.Enabled = false;
            this.lnkFieldSecurity.Enabled = false;
        }

        /// <summary>
        /// Creates a band of 44 columns, Column01 to Column44, and hides all except indices 5, 7, 8
        /// and 9. The first ten columns take their visible position from positions, and the rest
        /// keep their own index. Index 8 (Column09) gets 1, index 9 gets 2, index 5 gets 3 and
        /// index 7 gets 4, so the visible order is Column09, Column10, Column06, Column08.
        /// </summary>
        private void BuildGrid()
        {
            UltraGridBand band = new UltraGridBand("Tbl", -1);

            int[] positions = { 0, 5, 6, 7, 8, 3, 9, 4, 1, 2 };
            UltraGridColumn[] columns = new UltraGridColumn[44];
            for (int i = 0; i < columns.Length; i++)
            {
                columns[i] = new UltraGridColumn("Column" + (i + 1).ToString("00"));
                columns[i].Header.VisiblePosition = i < positions.Length ? positions[i] : i;
                if (i != 5 && i != 7 && i != 8 && i != 9)
                    columns[i].Hidden = true;
            }

            columns[5].Width = 147;
            columns[5].Header.Caption = "Column 6";

            columns[7].Width = 200;
            columns[7].Header.Caption = "Column 8";

            columns[8].Width = 134;
            columns[8].Header.Caption = "Column 9";
            // RefreshFields sorts by this key, so it must stay equal to the name that index 8
            // produces.
            columns[8].Key = "Column09";

            columns[9].Header.Caption = "Column 10";

            band.Columns.AddRange(columns);
            // The band goes into the layout's band serializer before data binding; RefreshFields
            // calls BuildGrid on every table change.
            grdFields.DisplayLayout.BandsSerializer.Add(band);
        }

        /// <summary>
        /// With no selection, disables every field and table link and returns without touching the
        /// grid.
        /// </summary>
        private void RefreshFields()
        {
            if (this.cboTable.SelectedIndex <= -1)
            {
                this.lnkAddField.Enabled = false;
                this.lnkEditField.Enabled = false;
                this.lnkDeleteField.Enabled = false;
                this.lnkFieldSecurity.Enabled = false;
                this.lnkEditTable.Enabled = false;
                this.lnkDeleteTable.Enabled = false;
                return;
            }

            // Runs before binding so that the Column09 sort at the end finds its column.
            BuildGrid();

            // Built-in entities (CustomTable null) are always listed. A custom table needs
            // ViewEntity permission; without it the grid is bound to an empty list rather than
            // left unbound.
            if (this.CustomTable == null || this.CustomTable.CanI(EntityPermissions.ViewEntity))
            {
                Fields = ((ACTEntity)this.cboTable.SelectedItem).FieldDescriptors;

                // The grid gets a new list without related-entity fields, while Fields keeps the
                // full descriptor list.
                List<FieldClass> weedFields = new List<FieldClass>();
                foreach (FieldClass field in this.Fields)
                {
                    if (!field.IsRelatedEntityField)
                        weedFields.Add(field);
                }
                grdFields.DataSource = weedFields;
            }
            else
            {
                grdFields.DataSource = new List<FieldClass>();
            }
            grdFields.DataBind();

            // Sorts ascending by Column09 without grouping, after binding so the sort applies to
            // the new rows.
            grdFields.DisplayLayout.Bands[0].SortedColumns.Add(grdFields.DisplayLayout.Bands[0].Columns["Column09"], false, false);
        }

        /// <summary>
        /// Also called directly with null arguments after the relationship and lock dialogs, to
        /// recompute the grid and link states for the current item.
        /// </summary>
        private void cboTable_SelectedIndexChanged(object sender, EventArgs e)
        {
            RefreshFields();

            if (this.cboTable.SelectedItem == null)
                return;

            // The Exit Field Script link is enabled only for these four display names, compared
            // exactly. A null name counts as empty and disables the link.
            string tableName = ((ACTEntity)this.cboTable.SelectedItem).DisplayName ?? "";
            if (tableName == "Table1" || tableName == "Table2" || tableName == "Table3" || tableName == "Table4")
                this.lnkExitFieldScript.Enabled = true;
            else
                this.lnkExitFieldScript.Enabled = false;

            // The default for Add Field is any item whose type name is not ACTTable. For custom
            // tables, the permission check below replaces this value.
            this.lnkAddField.Enabled = this.cboTable.SelectedItem.GetType().Name != "ACTTable";

            this.lblTableStatus.Text = "";

            // For built-in entities this block is skipped, so the table, field-edit and
            // relationship links keep their previous state.
            if (this.CustomTable != null)
            {
                this.lnkAddField.Enabled = this.CustomTable.CanI(EntityPermissions.CreateField);
                this.lnkEditField.Enabled = this.CustomTable.CanI(EntityPermissions.EditField);
                this.lnkDeleteField.Enabled = this.CustomTable.CanI(EntityPermissions.DeleteField);
                this.lnkEditTable.Enabled = this.CustomTable.CanI(EntityPermissions.EditTable);
                this.lnkDeleteTable.Enabled = this.CustomTable.CanI(EntityPermissions.DeleteTable);
                this.lnkDefineRelationships.Enabled = this.CustomTable.CanI(EntityPermissions.EditRelationship);
            }

            // Preselects the first row so that Field has a current row to return.
            if (this.grdFields.Rows.Count > 0)
                this.grdFields.Rows[0].Selected = true;

            if (this.cboTable.SelectedItem.GetType().Name == "ACTTable")
                return;

            // Any item whose type name is not ACTTable is cast to CustomTable here. A disabled
            // table shows its reason in the status label, which was cleared above.
            CustomTable oCustomTable = (CustomTable)this.ACTEntity;
            if (oCustomTable.IsDisabled)
                this.lblTableStatus.Text = "This table is disabled: " + oCustomTable.DisabledReason;
        }

        /// <summary>
        /// The field links stay off when no row is selected, the row has no underlying Field, or
        /// the row is a relationship. For built-in entities the method returns without changing the
        /// links. Field security follows the EditField permission, not a permission of its own.
        /// </summary>
        private void grdFields_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
        {
            if (this.Field == null || this.Field.Field == null || this.Field.Relationship != null)
            {
                this.lnkEditField.Enabled = false;
                this.lnkDeleteField.Enabled = false;
                this.lnkFieldSecurity.Enabled = false;
                return;
            }

            if (this.CustomTable == null)
                return;

            this.lnkEditField.Enabled = this.CustomTable.CanI(EntityPermissions.EditField);
            this.lnkDeleteField.Enabled = this.CustomTable.CanI(EntityPermissions.DeleteField);
            this.lnkFieldSecurity.Enabled = this.CustomTable.CanI(EntityPermissions.EditField);
        }

        /// <summary>
        /// Reads only form state and never its arguments, which lets lnkEditField_LinkClicked call
        /// it with nulls. Editing needs a custom table with EditField permission and a selected row
        /// backed by a Field, and is refused for Activity and Opportunity fields.
        /// </summary>
        private void grdFields_DoubleClickRow(object sender, DoubleClickRowEventArgs e)
        {
            if (this.CustomTable == null || !this.CustomTable.CanI(EntityPermissions.EditField))
                return;

            if (this.Field == null || this.Field.Field == null)
                return;

            if (this.Field.ACTFieldType == FieldDataTypes.Activity || this.Field.ACTFieldType == FieldDataTypes.Opportunity)
                return;

            FieldWizard frm = new FieldWizard(MetadataManager);
            if (this.cboTable.SelectedItem.GetType() == typeof(CustomTable))
            {
                frm.CustomTable = (CustomTable)this.cboTable.SelectedItem;
                frm.Field = (FieldClass)grdFields.Selected.Rows[0].ListObject;
                frm.ShowDialog(this);
                // Rebinds the grid's existing data source instead of calling RefreshFields, so the
                // descriptor list is not reloaded from the table.
                grdFields.DataBind();
            }
            frm.Dispose();
        }

        /// <summary>
        /// Casts the selection to CustomTable, relying on the link being enabled only for items
        /// whose type name is not ACTTable. RefreshFields runs whatever the wizard returns, so a
        /// new field shows once the descriptors reload.
        /// </summary>
        private void lnkAddField_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            FieldWizard frm = new FieldWizard(MetadataManager);
            frm.CustomTable = (CustomTable)this.cboTable.SelectedItem;
            frm.ShowDialog(this);
            RefreshFields();
            frm.Dispose();
        }

        private void lnkDeleteField_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Relies on Field being non-null, which holds because the delete link is enabled only
            // after grdFields_AfterSelectChange finds a row with a Field.
            if (MessageBox.Show("Are you sure you want to delete this field?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                return;

            Globals.ShowUpdatingForm = true;
            // Deletes through the field's own CustomTable, not through the combo box selection,
            // and then reloads the grid.
            this.Field.CustomTable.DeleteField(Field);
            RefreshFields();
            Globals.ShowUpdatingForm = false;
        }

        /// <summary>
        /// Checks the grid selection itself instead of using Field. The dialog receives the
        /// underlying Field, not the FieldClass row.
        /// </summary>
        private void lnkFieldSecurity_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            if (grdFields.Selected.Rows.Count <= 0 || grdFields.Selected.Rows[0].ListObject == null)
                return;

            FieldClass field = (FieldClass)grdFields.Selected.Rows[0].ListObject;
            if (field.Field == null)
                return;

            var frmSecurity = new FieldSecurity(MetadataManager);
            frmSecurity.Field = field.Field;
            frmSecurity.ShowDialog(this);
            frmSecurity.Dispose();
        }

        private void lnkExitFieldScript_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            if (grdFields.Selected.Rows.Count <= 0 || grdFields.Selected.Rows[0].ListObject == null)
                return;

            FieldClass field = (FieldClass)grdFields.Selected.Rows[0].ListObject;
            var frmEditor = new ScriptEditor(MetadataManager);

            // An existing script on the row is opened as it is. Otherwise a new ExitField script
            // bound to the row is registered with the script manager before the editor opens, not
            // after it closes.
            if (field.Script != null)
            {
                frmEditor.Script = field.Script;
            }
            else
            {
                Script script = new Script(MetadataManager);
                script.Field = field;
                script.TriggerEvent = ScriptManager.Events.ExitField;
                MetadataManager.ScriptManager.AddScript(script);
                frmEditor.Script = script;
            }

            frmEditor.ShowDialog(this);
            frmEditor.Dispose();
        }

        /// <summary>
        /// RefreshTables runs only on OK. It selects the first item again, so the earlier selection
        /// is not kept.
        /// </summary>
        private void lnkAddTable_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            var frm = new TableWizard(this.MetadataManager);
            if (frm.ShowDialog(this) == DialogResult.OK)
                RefreshTables();
            frm.Dispose();
        }

        /// <summary>
        /// Acts only on custom tables and asks twice; either No aborts. The form is disabled during
        /// the delete to block input. The table is removed by Name, while the prompt shows
        /// DisplayName.
        /// </summary>
        private void lnkDeleteTable_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            CustomTable oTable = null;
            if (this.ACTEntity is CustomTable)
                oTable = (CustomTable)this.ACTEntity;
            if (oTable == null)
                return;

            if (MessageBox.Show("Are you sure you want to delete the '" + oTable.DisplayName + "' table and all of its data?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                return;

            if (MessageBox.Show("The table and its data cannot be restored. Do you want to continue?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                return;

            Globals.ShowUpdatingForm = true;
            this.Enabled = false;
            ((CustomTableManager)MetadataManager.CTM).DeleteTable(oTable.Name);
            this.RefreshTables();
            this.Enabled = true;
            Globals.ShowUpdatingForm = false;
        }

        /// <summary>
        /// Uses the same OK-only refresh as lnkAddTable_LinkClicked, with the wizard preloaded with
        /// the selected custom table.
        /// </summary>
        private void lnkEditTable_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            if (!(this.ACTEntity is CustomTable))
                return;
            var frm = new TableWizard(MetadataManager);
            frm.CustomTable = (CustomTable)this.ACTEntity;
            if (frm.ShowDialog(this) == DialogResult.OK)
                this.RefreshTables();
            frm.Dispose();
        }

        /// <summary>
        /// Reuses the double-click path, so both ways of editing share its permission and
        /// field-type checks.
        /// </summary>
        private void lnkEditField_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            this.grdFields_DoubleClickRow(null, null);
        }

        private void lnkDesignScreens_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Closing this form with isCancel false leads to DefineFields_Closing and
            // DefineFields_Closed, which release the lock and save the metadata. DoEvents lets
            // pending messages be processed before the screen designer opens.
            this.Visible = false;
            this.Close();
            Application.DoEvents();

            var oScreens = new DefineScreens(this.MetadataManager);
            // The selection is read after Close. A table is preset only when the selected item is
            // exactly a CustomTable.
            if (this.cboTable.SelectedItem != null && this.cboTable.SelectedItem.GetType() == typeof(CustomTable))
                oScreens.SetTable(((CustomTable)this.cboTable.SelectedItem).Name);
            oScreens.ShowDialog();
            oScreens.Dispose();
        }

        private void lnkDefineRelationships_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            var oRels = new DefineRelationships(this.MetadataManager);
            // Sets the table only for a CustomTable, as lnkDesignScreens_LinkClicked does.
            if (this.cboTable.SelectedItem != null && this.cboTable.SelectedItem.GetType() == typeof(CustomTable))
                oRels.SetTable(((CustomTable)this.cboTable.SelectedItem).Name);
            oRels.ShowDialog(this);
            // Re-runs the selection handler so the grid and link states reflect what the
            // relationships dialog changed.
            this.cboTable_SelectedIndexChanged(null, null);
            oRels.Dispose();
        }

        private void lnkImportSchema_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Reloads the table list after the import, which selects the first table again.
            new UIHelper(MetadataManager).ImportSchema();
            this.RefreshTables();
        }

        private void lnkExportSchema_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Receives only the metadata manager, not the selected table.
            var frmExport = new ExportSchema(MetadataManager);
            frmExport.ShowDialog(this);
            frmExport.Dispose();
        }

        private void lnkTabsViews_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Like the export dialog, it is given the metadata manager but not the selected table.
            var frmQuickView = new QuickView(MetadataManager);
            frmQuickView.ShowDialog(this);
            frmQuickView.Dispose();
        }

        private void lnkLockTable_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            var frmLock = new LockItem();
            // Treats the selected entity as an ILockableItem. On OK the selection handler runs
            // again, so the links and status label reflect the new state.
            frmLock.Item = (ILockableItem)this.ACTEntity;
            if (frmLock.ShowDialog() == DialogResult.OK)
                this.cboTable_SelectedIndexChanged(null, null);
            frmLock.Dispose();
        }

        #endregion

        #region "Designer"

        /// <summary>
        /// Disposes the designer container, which owns the tooltip, before the base disposal.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the controls and attaches their handlers through the underscore fields directly,
        /// so the wrapping properties below play no part in this first wiring. The field links,
        /// Edit Table and Delete Table start disabled, and the combo box is sorted.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DefineFields));
            this.pnlLeft = new Panel();
            this.pnlSchema = new Panel();
            this._lnkExportSchema = new LinkLabel();
            this.lblSchema = new Label();
            this._lnkImportSchema = new LinkLabel();
            this._lnkLockTable = new LinkLabel();
            this.pnlTables = new Panel();
            this.flpTables = new FlowLayoutPanel();
            this._lnkAddTable = new LinkLabel();
            this._lnkEditTable = new LinkLabel();
            this._lnkDeleteTable = new LinkLabel();
            this._lnkTabsViews = new LinkLabel();
            this._lnkDefineRelationships = new LinkLabel();
            this.lblTables = new Label();
            this.pnlFields = new Panel();
            this.flpFields = new FlowLayoutPanel();
            this._lnkAddField = new LinkLabel();
            this._lnkEditField = new LinkLabel();
            this._lnkDeleteField = new LinkLabel();
            this._lnkFieldSecurity = new LinkLabel();
            this._lnkExitFieldScript = new LinkLabel();
            this.lblFields = new Label();
            this._cboTable = new ComboBox();
            this._grdFields = new UltraGrid();
            this.lblTableName = new Label();
            this.lblTableStatus = new Label();
            this.lblTable = new Label();
            this.toolTip = new ToolTip(this.components);
            this._lnkDesignScreens = new LinkLabel();
            this.pnlLeft.SuspendLayout();
            this.pnlSchema.SuspendLayout();
            this.pnlTables.SuspendLayout();
            this.flpTables.SuspendLayout();
            this.pnlFields.SuspendLayout();
            this.flpFields.SuspendLayout();
            ((ISupportInitialize)(this._grdFields)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new Point(0, 520);
            this.pnlFooter.Size = new Size(915, 31);
            // 
            // pnlLeft
            // 
            this.pnlLeft.BackColor = Color.FromArgb(129, 164, 213);
            this.pnlLeft.Controls.Add(this.pnlSchema);
            this.pnlLeft.Controls.Add(this.pnlTables);
            this.pnlLeft.Controls.Add(this.pnlFields);
            this.pnlLeft.Dock = DockStyle.Left;
            this.pnlLeft.Location = new Point(0, 36);
            this.pnlLeft.Name = "pnlLeft";
            this.pnlLeft.Size = new Size(158, 484);
            this.pnlLeft.TabIndex = 2;
            // 
            // pnlSchema
            // 
            this.pnlSchema.BackColor = Color.FromArgb(213, 228, 242);
            this.pnlSchema.Controls.Add(this._lnkExportSchema);
            this.pnlSchema.Controls.Add(this.lblSchema);
            this.pnlSchema.Controls.Add(this._lnkImportSchema);
            this.pnlSchema.Controls.Add(this._lnkLockTable);
            this.pnlSchema.Location = new Point(3, 331);
            this.pnlSchema.Name = "pnlSchema";
            this.pnlSchema.Size = new Size(152, 79);
            this.pnlSchema.TabIndex = 2;
            // 
            // lnkExportSchema
            // 
            this._lnkExportSchema.AutoSize = true;
            this._lnkExportSchema.Location = new Point(3, 40);
            this._lnkExportSchema.Name = "lnkExportSchema";
            this._lnkExportSchema.Size = new Size(79, 13);
            this._lnkExportSchema.TabIndex = 4;
            this._lnkExportSchema.TabStop = true;
            this._lnkExportSchema.Text = "Export Schema";
            this.toolTip.SetToolTip(this._lnkExportSchema, "Export the table definitions to a file");
            this._lnkExportSchema.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkExportSchema_LinkClicked);
            // 
            // lblSchema
            // 
            this.lblSchema.BackColor = Color.FromArgb(161, 187, 215);
            this.lblSchema.Dock = DockStyle.Top;
            this.lblSchema.Font = new Font("Tahoma", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lblSchema.Location = new Point(0, 0);
            this.lblSchema.Name = "lblSchema";
            this.lblSchema.Size = new Size(152, 17);
            this.lblSchema.TabIndex = 3;
            this.lblSchema.Text = "Schema";
            this.lblSchema.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // lnkImportSchema
            // 
            this._lnkImportSchema.AutoSize = true;
            this._lnkImportSchema.Location = new Point(3, 20);
            this._lnkImportSchema.Name = "lnkImportSchema";
            this._lnkImportSchema.Size = new Size(79, 13);
            this._lnkImportSchema.TabIndex = 0;
            this._lnkImportSchema.TabStop = true;
            this._lnkImportSchema.Text = "Import Schema";
            this.toolTip.SetToolTip(this._lnkImportSchema, "Import table definitions from a file");
            this._lnkImportSchema.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkImportSchema_LinkClicked);
            // 
            // lnkLockTable
            // 
            this._lnkLockTable.AutoSize = true;
            this._lnkLockTable.Location = new Point(3, 59);
            this._lnkLockTable.Margin = new Padding(3, 4, 3, 4);
            this._lnkLockTable.Name = "lnkLockTable";
            this._lnkLockTable.Size = new Size(57, 13);
            this._lnkLockTable.TabIndex = 6;
            this._lnkLockTable.TabStop = true;
            this._lnkLockTable.Text = "Lock Table";
            this._lnkLockTable.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkLockTable_LinkClicked);
            // 
            // pnlTables
            // 
            this.pnlTables.BackColor = Color.FromArgb(213, 228, 242);
            this.pnlTables.Controls.Add(this.flpTables);
            this.pnlTables.Controls.Add(this.lblTables);
            this.pnlTables.Location = new Point(3, 172);
            this.pnlTables.Name = "pnlTables";
            this.pnlTables.Size = new Size(152, 153);
            this.pnlTables.TabIndex = 1;
            // 
            // flpTables
            // 
            this.flpTables.Controls.Add(this._lnkAddTable);
            this.flpTables.Controls.Add(this._lnkEditTable);
            this.flpTables.Controls.Add(this._lnkDeleteTable);
            this.flpTables.Controls.Add(this._lnkTabsViews);
            this.flpTables.Controls.Add(this._lnkDefineRelationships);
            this.flpTables.Dock = DockStyle.Fill;
            this.flpTables.FlowDirection = FlowDirection.TopDown;
            this.flpTables.Location = new Point(0, 17);
            this.flpTables.Name = "flpTables";
            this.flpTables.Size = new Size(152, 136);
            this.flpTables.TabIndex = 7;
            // 
            // lnkAddTable
            // 
            this._lnkAddTable.AutoSize = true;
            this._lnkAddTable.Location = new Point(3, 4);
            this._lnkAddTable.Margin = new Padding(3, 4, 3, 4);
            this._lnkAddTable.Name = "lnkAddTable";
            this._lnkAddTable.Size = new Size(55, 13);
            this._lnkAddTable.TabIndex = 0;
            this._lnkAddTable.TabStop = true;
            this._lnkAddTable.Text = "Add Table";
            this.toolTip.SetToolTip(this._lnkAddTable, "Create a new table");
            this._lnkAddTable.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkAddTable_LinkClicked);
            // 
            // lnkEditTable
            // 
            this._lnkEditTable.AutoSize = true;
            this._lnkEditTable.Enabled = false;
            this._lnkEditTable.Location = new Point(3, 25);
            this._lnkEditTable.Margin = new Padding(3, 4, 3, 4);
            this._lnkEditTable.Name = "lnkEditTable";
            this._lnkEditTable.Size = new Size(54, 13);
            this._lnkEditTable.TabIndex = 4;
            this._lnkEditTable.TabStop = true;
            this._lnkEditTable.Text = "Edit Table";
            this.toolTip.SetToolTip(this._lnkEditTable, "Edit the selected table");
            this._lnkEditTable.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkEditTable_LinkClicked);
            // 
            // lnkDeleteTable
            // 
            this._lnkDeleteTable.AutoSize = true;
            this._lnkDeleteTable.Enabled = false;
            this._lnkDeleteTable.Location = new Point(3, 46);
            this._lnkDeleteTable.Margin = new Padding(3, 4, 3, 4);
            this._lnkDeleteTable.Name = "lnkDeleteTable";
            this._lnkDeleteTable.Size = new Size(67, 13);
            this._lnkDeleteTable.TabIndex = 1;
            this._lnkDeleteTable.TabStop = true;
            this._lnkDeleteTable.Text = "Delete Table";
            this.toolTip.SetToolTip(this._lnkDeleteTable, "Applies to the selected table");
            this._lnkDeleteTable.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkDeleteTable_LinkClicked);
            // 
            // lnkTabsViews
            // 
            this._lnkTabsViews.AutoSize = true;
            this._lnkTabsViews.Location = new Point(3, 67);
            this._lnkTabsViews.Margin = new Padding(3, 4, 3, 4);
            this._lnkTabsViews.Name = "lnkTabsViews";
            this._lnkTabsViews.Size = new Size(70, 13);
            this._lnkTabsViews.TabIndex = 6;
            this._lnkTabsViews.TabStop = true;
            this._lnkTabsViews.Text = "Tabs and Views";
            this.toolTip.SetToolTip(this._lnkTabsViews, "Applies to the selected table");
            this._lnkTabsViews.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkTabsViews_LinkClicked);
            // 
            // lnkDefineRelationships
            // 
            this._lnkDefineRelationships.AutoSize = true;
            this._lnkDefineRelationships.Location = new Point(3, 88);
            this._lnkDefineRelationships.Margin = new Padding(3, 4, 3, 4);
            this._lnkDefineRelationships.Name = "lnkDefineRelationships";
            this._lnkDefineRelationships.Size = new Size(104, 13);
            this._lnkDefineRelationships.TabIndex = 5;
            this._lnkDefineRelationships.TabStop = true;
            this._lnkDefineRelationships.Text = "Define Relationships";
            this._lnkDefineRelationships.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkDefineRelationships_LinkClicked);
            // 
            // lblTables
            // 
            this.lblTables.BackColor = Color.FromArgb(161, 187, 215);
            this.lblTables.Dock = DockStyle.Top;
            this.lblTables.Font = new Font("Tahoma", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lblTables.Location = new Point(0, 0);
            this.lblTables.Name = "lblTables";
            this.lblTables.Size = new Size(152, 17);
            this.lblTables.TabIndex = 3;
            this.lblTables.Text = "Tables";
            this.lblTables.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // pnlFields
            // 
            this.pnlFields.BackColor = Color.FromArgb(213, 228, 242);
            this.pnlFields.Controls.Add(this.flpFields);
            this.pnlFields.Controls.Add(this.lblFields);
            this.pnlFields.Location = new Point(3, 6);
            this.pnlFields.Name = "pnlFields";
            this.pnlFields.Size = new Size(152, 160);
            this.pnlFields.TabIndex = 0;
            // 
            // flpFields
            // 
            this.flpFields.Controls.Add(this._lnkAddField);
            this.flpFields.Controls.Add(this._lnkEditField);
            this.flpFields.Controls.Add(this._lnkDeleteField);
            this.flpFields.Controls.Add(this._lnkFieldSecurity);
            this.flpFields.Controls.Add(this._lnkExitFieldScript);
            this.flpFields.Dock = DockStyle.Fill;
            this.flpFields.FlowDirection = FlowDirection.TopDown;
            this.flpFields.Location = new Point(0, 22);
            this.flpFields.Name = "flpFields";
            this.flpFields.Size = new Size(152, 138);
            this.flpFields.TabIndex = 6;
            // 
            // lnkAddField
            // 
            this._lnkAddField.AutoSize = true;
            this._lnkAddField.Enabled = false;
            this._lnkAddField.Location = new Point(3, 4);
            this._lnkAddField.Margin = new Padding(3, 4, 3, 4);
            this._lnkAddField.Name = "lnkAddField";
            this._lnkAddField.Size = new Size(51, 13);
            this._lnkAddField.TabIndex = 0;
            this._lnkAddField.TabStop = true;
            this._lnkAddField.Text = "Add Field";
            this._lnkAddField.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkAddField_LinkClicked);
            // 
            // lnkEditField
            // 
            this._lnkEditField.AutoSize = true;
            this._lnkEditField.Enabled = false;
            this._lnkEditField.Location = new Point(3, 25);
            this._lnkEditField.Margin = new Padding(3, 4, 3, 4);
            this._lnkEditField.Name = "lnkEditField";
            this._lnkEditField.Size = new Size(50, 13);
            this._lnkEditField.TabIndex = 4;
            this._lnkEditField.TabStop = true;
            this._lnkEditField.Text = "Edit Field";
            this._lnkEditField.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkEditField_LinkClicked);
            // 
            // lnkDeleteField
            // 
            this._lnkDeleteField.AutoSize = true;
            this._lnkDeleteField.Enabled = false;
            this._lnkDeleteField.Location = new Point(3, 46);
            this._lnkDeleteField.Margin = new Padding(3, 4, 3, 4);
            this._lnkDeleteField.Name = "lnkDeleteField";
            this._lnkDeleteField.Size = new Size(63, 13);
            this._lnkDeleteField.TabIndex = 1;
            this._lnkDeleteField.TabStop = true;
            this._lnkDeleteField.Text = "Delete Field";
            this._lnkDeleteField.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkDeleteField_LinkClicked);
            // 
            // lnkFieldSecurity
            // 
            this._lnkFieldSecurity.AutoSize = true;
            this._lnkFieldSecurity.Enabled = false;
            this._lnkFieldSecurity.Location = new Point(3, 67);
            this._lnkFieldSecurity.Margin = new Padding(3, 4, 3, 4);
            this._lnkFieldSecurity.Name = "lnkFieldSecurity";
            this._lnkFieldSecurity.Size = new Size(71, 13);
            this._lnkFieldSecurity.TabIndex = 2;
            this._lnkFieldSecurity.TabStop = true;
            this._lnkFieldSecurity.Text = "Field Security";
            this._lnkFieldSecurity.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkFieldSecurity_LinkClicked);
            // 
            // lnkExitFieldScript
            // 
            this._lnkExitFieldScript.Enabled = false;
            this._lnkExitFieldScript.Location = new Point(3, 88);
            this._lnkExitFieldScript.Margin = new Padding(3, 4, 3, 4);
            this._lnkExitFieldScript.Name = "lnkExitFieldScript";
            this._lnkExitFieldScript.Size = new Size(88, 13);
            this._lnkExitFieldScript.TabIndex = 5;
            this._lnkExitFieldScript.TabStop = true;
            this._lnkExitFieldScript.Text = "Exit Field Script";
            this._lnkExitFieldScript.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkExitFieldScript_LinkClicked);
            // 
            // lblFields
            // 
            this.lblFields.BackColor = Color.FromArgb(161, 187, 215);
            this.lblFields.Dock = DockStyle.Top;
            this.lblFields.Font = new Font("Tahoma", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lblFields.Location = new Point(0, 0);
            this.lblFields.Name = "lblFields";
            this.lblFields.Size = new Size(152, 22);
            this.lblFields.TabIndex = 3;
            this.lblFields.Text = "Fields";
            this.lblFields.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // cboTable
            // 
            this._cboTable.DropDownStyle = ComboBoxStyle.DropDownList;
            this._cboTable.FormattingEnabled = true;
            this._cboTable.Location = new Point(167, 120);
            this._cboTable.Name = "cboTable";
            this._cboTable.Size = new Size(255, 21);
            this._cboTable.Sorted = true;
            this._cboTable.TabIndex = 0;
            this._cboTable.SelectedIndexChanged += new EventHandler(this.cboTable_SelectedIndexChanged);
            // 
            // grdFields
            // 
            this._grdFields.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            appearance1.BackColor = Color.White;
            this._grdFields.DisplayLayout.Appearance = appearance1;
            this._grdFields.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this._grdFields.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            this._grdFields.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None;
            this._grdFields.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None;
            this._grdFields.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect;
            this._grdFields.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.SortSingle;
            this._grdFields.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this._grdFields.DisplayLayout.Override.RowSizing = RowSizing.Fixed;
            this._grdFields.DisplayLayout.Override.SelectTypeRow = SelectType.Single;
            this._grdFields.DisplayLayout.ScrollBounds = ScrollBounds.ScrollToLastItem;
            this._grdFields.DisplayLayout.ScrollStyle = ScrollStyle.Immediate;
            this._grdFields.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this._grdFields.Location = new Point(167, 149);
            this._grdFields.Name = "grdFields";
            this._grdFields.Size = new Size(737, 360);
            this._grdFields.SyncWithCurrencyManager = false;
            this._grdFields.TabIndex = 1;
            this._grdFields.Text = "Fields";
            this._grdFields.AfterSelectChange += new AfterSelectChangeEventHandler(this.grdFields_AfterSelectChange);
            this._grdFields.DoubleClickRow += new DoubleClickRowEventHandler(this.grdFields_DoubleClickRow);
            // 
            // lblTableName
            // 
            this.lblTableName.AutoSize = true;
            this.lblTableName.Font = new Font("Tahoma", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lblTableName.ForeColor = Color.FromArgb(96, 153, 255);
            this.lblTableName.Location = new Point(163, 51);
            this.lblTableName.Name = "lblTableName";
            this.lblTableName.Size = new Size(227, 20);
            this.lblTableName.TabIndex = 6;
            this.lblTableName.Text = "Table Fields";
            // 
            // lblTableStatus
            // 
            this.lblTableStatus.AutoSize = true;
            this.lblTableStatus.Location = new Point(164, 71);
            this.lblTableStatus.Name = "lblTableStatus";
            this.lblTableStatus.Size = new Size(313, 13);
            this.lblTableStatus.TabIndex = 7;
            this.lblTableStatus.Text = "Select a table to view its fields.";
            // 
            // lblTable
            // 
            this.lblTable.AutoSize = true;
            this.lblTable.Location = new Point(164, 104);
            this.lblTable.Name = "lblTable";
            this.lblTable.Size = new Size(78, 13);
            this.lblTable.TabIndex = 8;
            this.lblTable.Text = "Select a table:";
            // 
            // lnkDesignScreens
            // 
            this._lnkDesignScreens.AutoSize = true;
            this._lnkDesignScreens.Location = new Point(428, 123);
            this._lnkDesignScreens.Name = "lnkDesignScreens";
            this._lnkDesignScreens.Size = new Size(80, 13);
            this._lnkDesignScreens.TabIndex = 10;
            this._lnkDesignScreens.TabStop = true;
            this._lnkDesignScreens.Text = "Design Screens";
            this._lnkDesignScreens.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lnkDesignScreens_LinkClicked);
            // 
            // DefineFields
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.ClientSize = new Size(915, 551);
            this.ControlBox = false;
            this.Controls.Add(this._lnkDesignScreens);
            this.Controls.Add(this._cboTable);
            this.Controls.Add(this.lblTable);
            this.Controls.Add(this.lblTableStatus);
            this.Controls.Add(this.lblTableName);
            this.Controls.Add(this._grdFields);
            this.Controls.Add(this.pnlLeft);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.IconOptions.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "DefineFields";
            this.ShowOKButton = true;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Define Fields";
            this.Title = "Define Fields";
            this.Closing += new CancelEventHandler(this.DefineFields_Closing);
            this.Closed += new EventHandler(this.DefineFields_Closed);
            this.Load += new EventHandler(this.DefineFields_Load);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.pnlLeft, 0);
            this.Controls.SetChildIndex(this._grdFields, 0);
            this.Controls.SetChildIndex(this.lblTableName, 0);
            this.Controls.SetChildIndex(this.lblTableStatus, 0);
            this.Controls.SetChildIndex(this.lblTable, 0);
            this.Controls.SetChildIndex(this._cboTable, 0);
            this.Controls.SetChildIndex(this._lnkDesignScreens, 0);
            this.pnlLeft.ResumeLayout(false);
            this.pnlSchema.ResumeLayout(false);
            this.pnlSchema.PerformLayout();
            this.pnlTables.ResumeLayout(false);
            this.flpTables.ResumeLayout(false);
            this.flpTables.PerformLayout();
            this.pnlFields.ResumeLayout(false);
            this.flpFields.ResumeLayout(false);
            this.flpFields.PerformLayout();
            ((ISupportInitialize)(this._grdFields)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Each control property swaps event subscriptions in its setter. Handlers are removed from
        /// the old control and added to the new one, so assigning a replacement keeps one
        /// subscription per event. Synchronized makes both accessors lock on this instance.
        /// </summary>
        internal ComboBox cboTable
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _cboTable;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_cboTable != null)
                    _cboTable.SelectedIndexChanged -= cboTable_SelectedIndexChanged;
                _cboTable = value;
                if (_cboTable != null)
                    _cboTable.SelectedIndexChanged += cboTable_SelectedIndexChanged;
            }
        }

        /// <summary>
        /// The grid setter moves the selection-change and double-click handlers together, so
        /// Field-dependent link updates and editing follow the grid.
        /// </summary>
        internal UltraGrid grdFields
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _grdFields;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_grdFields != null)
                {
                    _grdFields.AfterSelectChange -= grdFields_AfterSelectChange;
                    _grdFields.DoubleClickRow -= grdFields_DoubleClickRow;
                }
                _grdFields = value;
                if (_grdFields != null)
                {
                    _grdFields.AfterSelectChange += grdFields_AfterSelectChange;
                    _grdFields.DoubleClickRow += grdFields_DoubleClickRow;
                }
            }
        }

        internal LinkLabel lnkFieldSecurity
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkFieldSecurity;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkFieldSecurity != null)
                    _lnkFieldSecurity.LinkClicked -= lnkFieldSecurity_LinkClicked;
                _lnkFieldSecurity = value;
                if (_lnkFieldSecurity != null)
                    _lnkFieldSecurity.LinkClicked += lnkFieldSecurity_LinkClicked;
            }
        }

        internal LinkLabel lnkDeleteField
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkDeleteField;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkDeleteField != null)
                    _lnkDeleteField.LinkClicked -= lnkDeleteField_LinkClicked;
                _lnkDeleteField = value;
                if (_lnkDeleteField != null)
                    _lnkDeleteField.LinkClicked += lnkDeleteField_LinkClicked;
            }
        }

        internal LinkLabel lnkAddField
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkAddField;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkAddField != null)
                    _lnkAddField.LinkClicked -= lnkAddField_LinkClicked;
                _lnkAddField = value;
                if (_lnkAddField != null)
                    _lnkAddField.LinkClicked += lnkAddField_LinkClicked;
            }
        }

        internal LinkLabel lnkAddTable
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkAddTable;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkAddTable != null)
                    _lnkAddTable.LinkClicked -= lnkAddTable_LinkClicked;
                _lnkAddTable = value;
                if (_lnkAddTable != null)
                    _lnkAddTable.LinkClicked += lnkAddTable_LinkClicked;
            }
        }

        internal LinkLabel lnkDeleteTable
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkDeleteTable;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkDeleteTable != null)
                    _lnkDeleteTable.LinkClicked -= lnkDeleteTable_LinkClicked;
                _lnkDeleteTable = value;
                if (_lnkDeleteTable != null)
                    _lnkDeleteTable.LinkClicked += lnkDeleteTable_LinkClicked;
            }
        }

        internal LinkLabel lnkEditTable
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkEditTable;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkEditTable != null)
                    _lnkEditTable.LinkClicked -= lnkEditTable_LinkClicked;
                _lnkEditTable = value;
                if (_lnkEditTable != null)
                    _lnkEditTable.LinkClicked += lnkEditTable_LinkClicked;
            }
        }

        /// <summary>
        /// Replacing this link moves the handler that forwards to grdFields_DoubleClickRow.
        /// </summary>
        internal LinkLabel lnkEditField
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkEditField;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkEditField != null)
                    _lnkEditField.LinkClicked -= lnkEditField_LinkClicked;
                _lnkEditField = value;
                if (_lnkEditField != null)
                    _lnkEditField.LinkClicked += lnkEditField_LinkClicked;
            }
        }

        /// <summary>
        /// Replacing this link moves the handler that closes this form before opening the screen
        /// designer.
        /// </summary>
        internal LinkLabel lnkDesignScreens
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkDesignScreens;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkDesignScreens != null)
                    _lnkDesignScreens.LinkClicked -= lnkDesignScreens_LinkClicked;
                _lnkDesignScreens = value;
                if (_lnkDesignScreens != null)
                    _lnkDesignScreens.LinkClicked += lnkDesignScreens_LinkClicked;
            }
        }

        internal LinkLabel lnkDefineRelationships
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkDefineRelationships;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkDefineRelationships != null)
                    _lnkDefineRelationships.LinkClicked -= lnkDefineRelationships_LinkClicked;
                _lnkDefineRelationships = value;
                if (_lnkDefineRelationships != null)
                    _lnkDefineRelationships.LinkClicked += lnkDefineRelationships_LinkClicked;
            }
        }

        internal LinkLabel lnkExportSchema
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkExportSchema;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkExportSchema != null)
                    _lnkExportSchema.LinkClicked -= lnkExportSchema_LinkClicked;
                _lnkExportSchema = value;
                if (_lnkExportSchema != null)
                    _lnkExportSchema.LinkClicked += lnkExportSchema_LinkClicked;
            }
        }

        internal LinkLabel lnkImportSchema
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkImportSchema;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkImportSchema != null)
                    _lnkImportSchema.LinkClicked -= lnkImportSchema_LinkClicked;
                _lnkImportSchema = value;
                if (_lnkImportSchema != null)
                    _lnkImportSchema.LinkClicked += lnkImportSchema_LinkClicked;
            }
        }

        /// <summary>
        /// Its enabled state is set by cboTable_SelectedIndexChanged, not by row selection, so a
        /// replacement link starts with whatever state it was given.
        /// </summary>
        internal LinkLabel lnkExitFieldScript
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkExitFieldScript;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkExitFieldScript != null)
                    _lnkExitFieldScript.LinkClicked -= lnkExitFieldScript_LinkClicked;
                _lnkExitFieldScript = value;
                if (_lnkExitFieldScript != null)
                    _lnkExitFieldScript.LinkClicked += lnkExitFieldScript_LinkClicked;
            }
        }

        internal LinkLabel lnkTabsViews
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkTabsViews;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkTabsViews != null)
                    _lnkTabsViews.LinkClicked -= lnkTabsViews_LinkClicked;
                _lnkTabsViews = value;
                if (_lnkTabsViews != null)
                    _lnkTabsViews.LinkClicked += lnkTabsViews_LinkClicked;
            }
        }

        /// <summary>
        /// Uses the same swap pattern for the lock dialog handler, the last of the wrapped
        /// controls.
        /// </summary>
        internal LinkLabel lnkLockTable
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            get
            {
                return _lnkLockTable;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkLockTable != null)
                    _lnkLockTable.LinkClicked -= lnkLockTable_LinkClicked;
                _lnkLockTable = value;
                if (_lnkLockTable != null)
                    _lnkLockTable.LinkClicked += lnkLockTable_LinkClicked;
            }
        }

        #endregion
    }
}
