/*
 * Hosts one DesignerGridView as a Windows Forms tab page, bound to a custom table looked up by
 * name in the metadata manager's table list. Setting Relationship switches the grid to tab mode
 * and renames the tab from the relationship's screen name. UpdateGrid asks the grid to reload its
 * view.
 */
using Infragistics.Win;
using System;
using System.Linq;
using System.Windows.Forms;
using Act.Framework;
using TeldaFen.Grid;
using TeldaFen.Grid.Controls;
using TeldaFen.Grid.Enums;

namespace TeldaFen.Grid
{
    public class ACTTabPage : TabPage
    {
        private MetaDataManager metadataManager;
        private readonly GridLinkType linkType;
        private readonly RecordType parentRecordType;
        private DesignerGridView _childGrid;
        public RecordType ParentRecordType;
        private bool _load = true;
        private CustomTable _selectedCustomTable;

        private Act.UI.ActApplication actApplication = Act.UI.ActApplication.Instance;

        public ACTTabPage(string tableName, MetaDataManager metadataManager, GridLinkType linkType, RecordType parentRecordType = default(RecordType))
        {
            this.metadataManager = metadataManager;
            this.linkType = linkType;
            this.parentRecordType = parentRecordType;
            // Names are compared after uppercasing both sides, so "contacts" matches "Contacts",
            // and the first match wins.
            this._selectedCustomTable = ((CustomTableManager)this.metadataManager.CTM).CustomTables.FirstOrDefault(x => x.Name.ToUpper() == tableName.ToUpper());
            this._childGrid = new DesignerGridView(this._selectedCustomTable, this.metadataManager, linkType, parentRecordType);
            this._childGrid.TableName = tableName;

            // Fill docking makes the grid take the whole tab area.
            this._childGrid.Dock = DockStyle.Fill;
            this.Controls.Add(this._childGrid);
            this.Text = this._selectedCustomTable.DisplayName;
        }

        public Relationship Relationship
        {
            get => (Relationship)this._childGrid.Relationship;
            set
            {
                // The grid's type is set to Tab before the relationship is handed over.
                this._childGrid.GridType = GridLinkType.Tab;
                this._childGrid.Relationship = value;
                // Text and Name are read back through the getter, so they reflect the relationship
                // the grid now holds.
                this.Text = this.Relationship.ScreenName;
                // Spaces are stripped for the control name, e.g. "Sales Orders" becomes
                // "SalesOrders".
                this.Name = this.Relationship.ScreenName.Replace(" ", "");
            }
        }

        private MetaDataManager MetadataManager => this.metadataManager;

        protected override void Dispose(bool disposing)
        {
            // The tab is disposed first; the grid is then disposed only if not already, and any
            // exception from it is swallowed.
            base.Dispose(disposing);
            if ((this._childGrid != null))
            {
                if (!(this._childGrid.IsDisposed))
                {
                    try
                    {
                        this._childGrid.Dispose();
                    }
                    catch
                    {
                    }
                }
            }
        }

        /// <summary>
        /// Starts true and is only stored here.
        /// </summary>
        public bool Load
        {
            get { return this._load; }
            set { this._load = value; }
        }


        public void UpdateGrid()
        {
            this._childGrid.ReloadGridView();
        }
    }
}
