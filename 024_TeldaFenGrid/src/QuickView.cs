/*
 * A dialog lists the metadata manager's custom tables in a grid and lets the user toggle their
 * formatting flags. Double-clicking a cell toggles one row; double-clicking a header toggles every
 * table. Double-clicking a Layout cell opens a screen designer for that row. OK and Cancel run the
 * same teardown sequence, passing the matching dialog result. Unless Cancel was pressed, closing
 * runs a check on the custom tables first.
 */
using Act.UI;
using Act.UI.Core;
using System;
using System.Diagnostics;
using System.Windows.Forms;
using Act.Data.ActDb;
using Infragistics.Excel;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using Microsoft.Data.ConnectionUI;
using TeldaFen.Grid.Layout;

namespace TeldaFen.Grid
{
    public partial class QuickView : BaseDialog
    {
        #region Classfields
        /// <summary>
        /// Supplies the custom tables that every handler reads. It is exposed read-only through
        /// MetadataManager.
        /// </summary>
        private MetaDataManager _MetadataManager;
        /// <summary>
        /// Only the Cancel handler sets this. The closing handler reads it to skip the custom-table
        /// check.
        /// </summary>
        private bool _Canceled;
        private System.ComponentModel.IContainer components;
        private UltraGrid _grdData;
        internal BindingSource customTablesBindingSource;
        #endregion
        private MetaDataManager MetadataManager
        {
            get { return this._MetadataManager; }
        }
        #region ClassEvents
        /// <summary>
        /// Starts a copy drag of the grid's selected rows when the file dialog confirms. The cancel
        /// arguments are left untouched, so the dialog's confirmation goes through.
        /// </summary>
        private void ChooseFile_OpenFileDialog_FileOk(object sender, System.ComponentModel.CancelEventArgs e)
        {
            this.grdData.DoDragDrop(this.grdData.Selected.Rows, DragDropEffects.Copy);
        }
        private void ChooseFile_Load(object sender, EventArgs e)
        {
            this.ShowCancelButton = true;
            // Builds the grid from the current custom tables after the Cancel button has been
            // enabled.
            this.Grid_FormatAsTableMapping_Based_On(grdData, this.MetadataManager.CustomTableManager.CustomTables);
        }
        private void ChooseFile_FormClosing(object sender, EventArgs e)
        {
            if (!this._Canceled)
            {
                // The query result is computed first and handed to the check together with the
                // manager and the message text.
                this.dbOperations_PopulatesFrom_CustomTables_Should_BeGreater_Than_ZeroRecords(this.MetadataManager, this.dbOperations_ExecuteQuery_CustomTable_Tstus(this.MetadataManager), "Please create valid tables before updating to metadata!");
            }
        }
        protected override void btnOK_Click(object sender, EventArgs e)
        {
            base.btnOK_Click(sender, e);
            // Runs after the base OK handling and before the result is passed on. The flush and
            // navigator calls follow in the same order as for Cancel.
            this.QuickView_PopulatesStatus_Report_Memory(new EventArgs());
            this.UltraOpenWith(this, DialogResult.OK);
            this.FlushEntities(this);
            this.ClosedFormNavigator(this);
        }
        protected override void btnCancel_Click(object sender, EventArgs e)
        {
            // Set before the base handler runs, so any closing triggered from there already sees
            // the dialog as canceled.
            this._Canceled = true;
            base.btnCancel_Click(sender, e);
            this.UltraOpenWith(this, DialogResult.Cancel);
            this.FlushEntities(this);
            this.ClosedFormNavigator(this);
        }
        private void TableDesign_DoubleClickCell(object sender, DoubleClickCellEventArgs e)
        {
            // One value, the negation of the row's pre-mapped state, is written to all five flags.
            // For example, if the row is pre-mapped, every flag becomes false. The grid is then
            // refreshed.
            if (this.ExecuteOperator(e.Cell) == 1)
            {
                var retVal = (CustomTable)e.Cell.Row.ListObject;
                var value = !this.isPreMapped(retVal);
                this.FormatPreMapped(retVal, value);
                this.FormatMapped(retVal, value);
                this.FormatOptional(retVal, value);
                this.FormatLowerCase(retVal, value);
                this.FormatCustomTable(retVal, value);
                this.Grid_Apply_Formatting(this.grdData);
            }
            // This check is separate from the one above, so both can act on the same cell.
            if (this.GetCellCaption(e.Cell) == "Layout")
            {
                var screen = (Layout.Screen)e.Cell.Row.ListObject;
                if (screen == null)
                {
                    return;
                }
                var designer = this.CreateScreenDesigner(screen);
                // The designer opens modally, owned by this dialog, with Permission switched off.
                designer.IsOpened = true;
                designer.Permission = false;
                designer.ShowDialog(this);
            }
        }
        private void TableDesign_DoubleClickHeader(object sender, DoubleClickHeaderEventArgs e)
        {
            if (e.Header.Column == null)
            {
                return;
            }
            // A column without a tag is treated as empty and matches none of the format names, so
            // only the grid refresh below runs.
            // With no custom tables there is nothing to toggle, so the format name is left empty.
            var formatName = this.MetadataManager.CustomTableManager.CustomTables.Count == 0 ? "" : (string)(this.GetColumnTag(e.Header.Column) ?? "");
            // Each header branch reads table 0's flag, inverts it and writes the result to every
            // table. Mixed states therefore become uniform: if table 0 is mapped and table 1 is
            // not, JustMapped leaves both unmapped. An empty list never reaches the index, because
            // the format name stays empty.
            if (formatName == "PreFormatted")
            {
                var value = !this.isPreMapped(this.MetadataManager.CustomTableManager.CustomTables[0]);
                foreach (var item in this.MetadataManager.CustomTableManager.CustomTables)
                {
                    this.FormatPreMapped(item, value);
                }
            }
            else if (formatName == "JustMapped")
            {
                var value = !this.isMapped(this.MetadataManager.CustomTableManager.CustomTables[0]);
                foreach (var item in this.MetadataManager.CustomTableManager.CustomTables)
                {
                    this.FormatMapped(item, value);
                }
            }
            else if (formatName == "ExcludeNullable")
            {
                var value = !this.isOptional(this.MetadataManager.CustomTableManager.CustomTables[0]);
                foreach (var item in this.MetadataManager.CustomTableManager.CustomTables)
                {
                    this.FormatOptional(item, value);
                }
            }
            else if (formatName == "Uppercase")
            {
                var value = !this.isUpperCase(this.MetadataManager.CustomTableManager.CustomTables[0]);
                foreach (var item in this.MetadataManager.CustomTableManager.CustomTables)
                {
                    this.FormatUpperCase(item, value);
                }
            }
            else if (formatName == "ApplyFormat")
            {
                var value = !this.isApplyFormat(this.MetadataManager.CustomTableManager.CustomTables[0]);
                foreach (var item in this.MetadataManager.CustomTableManager.CustomTables)
                {
                    this.FormatCustomTable(item, value);
                }
            }
            else if (formatName == "Lowercase")
            {
                var value = !this.isLowerCase(this.MetadataManager.CustomTableManager.CustomTables[0]);
                foreach (var item in this.MetadataManager.CustomTableManager.CustomTables)
                {
                    this.FormatLowerCase(item, value);
                }
            }
            // Runs for every header that has a column, even when its tag matched no format name.
            this.Grid_Apply_Formatting(this.grdData);
        }
        #endregion ClassEvents
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // Owned components are released only on an explicit dispose, not during finalization.
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
