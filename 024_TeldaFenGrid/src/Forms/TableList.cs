/*
 * Hosts one grid view, docked to fill the form, that shows a custom table; the form acts as both a
 * view and a plugin. Showing the view reloads the grid, and the view's display name is the table's
 * display name. The remaining view and plugin members do nothing.
 */
using System;
using System.Windows.Forms;
using Act.Framework;
using Act.UI;
using Act.UI.Core;
using TeldaFen.Grid.Controls;
using TeldaFen.Grid.Enums;

namespace TeldaFen.Grid.Forms
{
    public partial class TableList : Form, IView, IPlugin
    {
        private DesignerGridView gridView;
        private readonly CustomTable customTable;
        private readonly MetaDataManager metaDataManager;

        public CustomTable CustomTable => customTable;
        public MetaDataManager MetadataManager => metaDataManager;

        public TableList(MetaDataManager metaDataManager, CustomTable customTable)
        {
            InitializeComponent();
            this.customTable = customTable;
            this.metaDataManager = metaDataManager;

            // Must come after the fields are assigned, because the grid is built from CustomTable
            // and MetadataManager, which read those fields.
            InitializeGridView();
        }

        private void FormLoadHandler(object sender, EventArgs e)
        {
        }

        private void InitializeGridView()
        {
            // Built in List mode with the record type left at its default value.
            var _RelationGridviewCtrl = new DesignerGridView(CustomTable, MetadataManager, GridLinkType.List, default(RecordType));
            _RelationGridviewCtrl.Dock = DockStyle.Fill;
            this.Controls.Add(_RelationGridviewCtrl);
            this.gridView = (DesignerGridView)_RelationGridviewCtrl;
        }
        #region Implements IView

        public CommandBar[] GetCommandBarCollection()
        {
            return null;
        }

        public string InterfaceDisplayName()
        {
            return CustomTable.DisplayName;
        }

        public void OnViewActivate()
        {
            gridView.ReloadGridView();
        }

        public void OnViewDeactivate(System.ComponentModel.CancelEventArgs e)
        {
            
        }
        #endregion

        public void Initialize(ViewAgent viewAgent)
        {
            
        }

        public void RefreshView()
        {
            
        }

        public void OnLoad(ActApplication pApplication)
        {

        }

        public void OnUnLoad()
        {

        }

        protected override void Dispose(bool disposing)
        {
            // Only designer-created components are disposed here; the grid, as a child control, is
            // disposed by the base form.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
