/*
 * Hosts a dialog for viewing and changing metadata through a navigation tree on the left and a
 * single editor panel on the right. On load it checks the database and the user's role, then
 * builds the tree from the custom tables held by the metadata manager. Selecting a node disposes
 * the current panel and creates a new one in pnlContents according to the node's key. Panels
 * report back through ActionOccured, which can rebuild the tree or select a node, and selecting a
 * node goes back through the same selection handler. Pressing OK saves the metadata to its file.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using DataStreams;
using Act.UI.GroupCompanyPicker;
using Act.UI.PickList;
using TeldaFen.Grid.Layout;
using Infragistics;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.UltraWinGrid;

namespace TeldaFen.Grid
{
    public partial class EntityManager : BaseDialog
    {
        #region Private variables
        private MetaDataManager metadataManager;
        private bool userAdmin = false;
        
        /// <summary>
        /// Only read and written through CurrentDesigner in this class; the panel actually shown is
        /// tracked as the single child of pnlContents.
        /// </summary>
        private BaseEntityManagerPanel currentDesigner = null;
        /// <summary>
        /// Owns the image list and binding sources created with it; Dispose releases them as a
        /// group.
        /// </summary>
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.BindingSource dtMetaConstantsBindingSource;
        internal System.Windows.Forms.TreeView treeView;
        internal System.Windows.Forms.BindingSource dtCustomTableBindingSource;
        internal System.Windows.Forms.BindingSource dtMetaLayoutsBindingSource;
        internal System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn4;
        internal System.Windows.Forms.MenuStrip mnuMenu;
        internal System.Windows.Forms.ToolStripMenuItem fileToolStripMenuItem;
        internal System.Windows.Forms.DataGridViewTextBoxColumn Name;
        internal System.Windows.Forms.DataGridViewTextBoxColumn Expression;
        internal System.Windows.Forms.DataGridViewTextBoxColumn modifiedBy;
        internal System.Windows.Forms.DataGridViewTextBoxColumn dateModified;
        internal System.Windows.Forms.DataGridViewTextBoxColumn createdBy;
        internal System.Windows.Forms.DataGridViewTextBoxColumn dateCreated;
        internal System.Windows.Forms.DataGridViewTextBoxColumn XMLData;
        internal System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn11;
        internal System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn12;
        internal System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn13;
        internal System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn14;
        private System.Windows.Forms.Button _btnAbout;
        internal System.Windows.Forms.DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn2;
        internal System.Windows.Forms.DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn3;
        internal System.Windows.Forms.DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn5;
        internal System.Windows.Forms.DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn6;
        internal System.Windows.Forms.DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn7;
        internal System.Windows.Forms.DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn8;
        internal System.Windows.Forms.DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn9;
        internal System.Windows.Forms.BindingSource dtCustomGridButtonBindingSource;
        internal System.Windows.Forms.Panel pnlContents;
        internal System.Windows.Forms.ImageList imageList;
        private Infragistics.Win.UltraWinTree.UltraTree _treeNav;
        private System.Windows.Forms.ToolStripMenuItem _mnuExportToExcel;
        #endregion

        #region Properties
        private MetaDataManager MetadataManager
        {
            get { return metadataManager; }
        }
        public BaseEntityManagerPanel CurrentDesigner
        {
            get { return currentDesigner; }
            set { currentDesigner = value; }
        }

        /// <summary>
        /// Replacing the button through this property moves the Click subscription to the new
        /// instance, so the old button stops calling btnAbout_Click and the new one is not
        /// subscribed twice.
        /// </summary>
        internal System.Windows.Forms.Button btnAbout
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get { return _btnAbout; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_btnAbout != null)
                    _btnAbout.Click -= btnAbout_Click;
                _btnAbout = value;
                if (_btnAbout != null)
                    _btnAbout.Click += btnAbout_Click;
            }
        }

        /// <summary>
        /// As with btnAbout, swapping the tree here moves both AfterSelect and MouseUp to the new
        /// instance; InitializeComponent sets the field directly and wires the handlers itself.
        /// </summary>
        internal Infragistics.Win.UltraWinTree.UltraTree treeNav
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get { return _treeNav; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_treeNav != null)
                {
                    _treeNav.AfterSelect -= tvNav_AfterSelect;
                    _treeNav.MouseUp -= tvNav_MouseUp;
                }
                _treeNav = value;
                if (_treeNav != null)
                {
                    _treeNav.AfterSelect += tvNav_AfterSelect;
                    _treeNav.MouseUp += tvNav_MouseUp;
                }
            }
        }

        internal System.Windows.Forms.ToolStripMenuItem mnuExportToExcel
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get { return _mnuExportToExcel; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_mnuExportToExcel != null)
                    _mnuExportToExcel.Click -= mnuExportToExcel_Click;
                _mnuExportToExcel = value;
                if (_mnuExportToExcel != null)
                    _mnuExportToExcel.Click += mnuExportToExcel_Click;
            }
        }

        /// <summary>
        /// A subscriber database ends the dialog straight away, before any role check. An
        /// administrator or manager gets the tree, and the return skips the refusal message.
        /// Selecting the root raises AfterSelect, which shows the Home panel.
        /// </summary>
        private void EntityManager_Load(object sender, EventArgs e)
        {
            if (MetadataManager.ActFwk.ActDatabase.IsSubscriber)
            {
                MessageBox.Show("The Entity Manager cannot be used on a subscriber database.", AppInfo.AppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                this.Close();
                return;
            }
            if (this.MetadataManager.IsUserAdministrator || this.MetadataManager.IsUserManager)
            {
                LoadTreeNav();
                treeNav.Nodes["tblsNode"].Selected = true;
                return;
            }
            MessageBox.Show("You must be an administrator or manager to use the Entity Manager.", AppInfo.AppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            this.Close();
        }

        /// <summary>
        /// Clears and rebuilds the whole tree, so any selection is lost and callers must select
        /// again. Keys matter more than text: the root is "tblsNode", folders are "Table",
        /// "Screens", "Calculations" and "Scripts", and each table node is keyed DisplayName +
        /// "_TableNode" with its CustomTable in Tag. Only table nodes carry a Tag.
        /// </summary>
        private void LoadTreeNav()
        {
            UltraTreeNode homeNode;
            UltraTreeNode tblsNode;

            treeNav.Nodes.Clear();
            homeNode = treeNav.Nodes.Add("tblsNode");
            homeNode.LeftImages.Add(TeldaFen.Grid.Properties.Resources.Home);
            tblsNode = homeNode.Nodes.Add("Table");
            tblsNode.LeftImages.Add(TeldaFen.Grid.Properties.Resources.Folder);
            homeNode.Nodes.Add("Screens").LeftImages.Add(TeldaFen.Grid.Properties.Resources.Folder);
            foreach (CustomTable customtable in ((CustomTableManager)this.MetadataManager.CTM).CustomTables)
            {
                // Example: a table displayed as "Orders" gets the key "Orders_TableNode" and the
                // text "Orders". designer_ActionOccured later rebuilds that key to find the node.
                UltraTreeNode newNode = tblsNode.Nodes.Add(customtable.DisplayName + "_TableNode");
                newNode.Text = customtable.DisplayName;
                newNode.Tag = customtable;
            }
            homeNode.Nodes.Add("Calculations").LeftImages.Add(TeldaFen.Grid.Properties.Resources.Calculator);
            homeNode.Nodes.Add("Scripts").LeftImages.Add(TeldaFen.Grid.Properties.Resources.Script);
            homeNode.Expanded = true;
            tblsNode.Expanded = true;
        }

        private void EntityManager_Closed(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Builds the panel for the chosen node. The key checks are case-sensitive substring tests
        /// run in order, and the first match wins. "Orders_TableNode" contains "Table", so it
        /// reaches the Tables branch, as does the "Table" folder itself.
        /// </summary>
        private void tvNav_AfterSelect(object sender, Infragistics.Win.UltraWinTree.SelectEventArgs e)
        {
            UltraTreeNode selectedNode;
            Tables tableManager;
            DesignCalculation Calculations;
            if (e.NewSelections.Count <= 0)
                return;
            selectedNode = e.NewSelections[0];
            // pnlContents holds at most one child, always a panel added below. The handler is
            // removed before disposal so the form keeps no subscription to a dead panel.
            if (pnlContents.Controls.Count > 0)
            {
                ((BaseEntityManagerPanel)pnlContents.Controls[0]).ActionOccured -= designer_ActionOccured;
                pnlContents.Controls[0].Dispose();
            }
            pnlContents.Controls.Clear();

            // Checked first because the root key must not fall through to the later tests.
            if (selectedNode.Key.Contains("tblsNode"))
            {
                Home homePanel = new Home(MetadataManager);
                homePanel.Dock = DockStyle.Fill;
                pnlContents.Controls.Add(homePanel);
                homePanel.ActionOccured += designer_ActionOccured;
                return;
            }

            if (selectedNode.Key.Contains("Table"))
            {
                tableManager = new Tables(MetadataManager);
                // For the "Table" folder, Tag is null, so the cast yields a null CustomTable. A
                // table node passes its own table.
                tableManager.CustomTable = (CustomTable)selectedNode.Tag;
                tableManager.Dock = DockStyle.Fill;
                pnlContents.Controls.Add(tableManager);
                tableManager.ActionOccured += designer_ActionOccured;
                return;
            }

            if (selectedNode.Key.Contains("Screens"))
            {
                Screens screens = new Screens(MetadataManager);
                // Folder nodes other than table nodes have no Tag, so Screens and
                // DesignCalculation both receive a null CustomTable here.
                screens.CustomTable = (CustomTable)selectedNode.Tag;
                screens.Dock = DockStyle.Fill;
                pnlContents.Controls.Add(screens);
                screens.ActionOccured += designer_ActionOccured;
                return;
            }

            if (selectedNode.Key.Contains("Calculations"))
            {
                Calculations = new DesignCalculation(MetadataManager);
                Calculations.CustomTable = (CustomTable)selectedNode.Tag;
                Calculations.Dock = DockStyle.Fill;
                pnlContents.Controls.Add(Calculations);
                Calculations.ActionOccured += designer_ActionOccured;
                // Called only after the panel is docked, added and subscribed.
                Calculations.UpdateCalculations();
                return;
            }

            if (selectedNode.Key.Contains("Scripts"))
            {
                ManageScripts scriptsNode = new ManageScripts(MetadataManager);
                scriptsNode.Dock = DockStyle.Fill;
                pnlContents.Controls.Add(scriptsNode);
                scriptsNode.ActionOccured += designer_ActionOccured;
                scriptsNode.UpdateScripts();
            }
        }

        /// <summary>
        /// The base handler runs first, then the metadata is written back to its own file with the
        /// "EditVersion" argument.
        /// </summary>
        protected override void btnOK_Click(object sender, EventArgs e)
        {
            base.btnOK_Click(sender, e);
            MetadataManager.Save(MetadataManager.MetadataFile, "EditVersion");
        }

        private void btnAbout_Click(object sender, EventArgs e)
        {
            // Shown modally, so Dispose runs only after the box closes.
            AboutBox box = new AboutBox(MetadataManager);
            box.AppEntryAssembly = System.Reflection.Assembly.GetAssembly(typeof(EntityManager));
            box.AppTitle = Constants.PRODUCTNAME;
            box.ShowDialog(this);
            box.Dispose();
        }

        /// <summary>
        /// Handles requests raised by whichever panel is currently shown.
        /// </summary>
        private void designer_ActionOccured(object sender, BaseEntityManagerPanel.ActionOccuredEventArgs e)
        {
            switch (e.Action)
            {
                case BaseEntityManagerPanel.ActionOccuredEventArgs.Actions.TableCreated:
                    {
                        // The rebuild drops every node, so the new table is found again by its
                        // rebuilt key. Selecting it raises AfterSelect, which replaces the panel
                        // that raised this event.
                        LoadTreeNav();
                        if (e.CustomTable == null)
                            break;
                        UltraTreeNode tableNode = treeNav.Nodes["tblsNode"].Nodes["Table"].Nodes[e.CustomTable.DisplayName + "_TableNode"];
                        if (tableNode == null)
                            break;
                        tableNode.Expanded = true;
                        tableNode.Selected = true;
                        break;
                    }
                case BaseEntityManagerPanel.ActionOccuredEventArgs.Actions.GoToNode:
                    {
                        // Args[0] is a node key. It is first looked up among the root's direct
                        // children (the folders), then among the table nodes under "Table".
                        if (e.Args.Length == 0)
                            break;
                        try
                        {
                            // Whether the lookup throws or returns null, the failure ends in the
                            // catch and the second path is tried. If both fail, the request is
                            // dropped without notice.
                            treeNav.Nodes["tblsNode"].Nodes[e.Args[0]].Selected = true;
                        }
                        catch
                        {
                            try
                            {
                                treeNav.Nodes["tblsNode"].Nodes["Table"].Nodes[e.Args[0]].Selected = true;
                            }
                            catch (Exception)
                            {
                            }
                        }
                        break;
                    }
            }
        }

        private void deleteTableMenu(object sender, EventArgs e)
        {
            // Relies on tvNav_MouseUp having selected the right-clicked table node before the menu
            // opened. The Tag of that node is its CustomTable.
            CustomTable table = (CustomTable)treeNav.SelectedNodes[0].Tag;
            if (table == null)
                return;
            if ((MessageBox.Show("Do you want to delete the table '" + table.DisplayName + "'?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes))
                return;
            if ((MessageBox.Show("Are you sure you want to delete the table?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes))
                return;
            // The updating flag is set and the form disabled for the delete and the tree rebuild,
            // then both are restored in reverse order.
            Globals.ShowUpdatingForm = true;
            this.Enabled = false;
            ((CustomTableManager)this.MetadataManager.CTM).DeleteTable(table.Name);
            LoadTreeNav();
            this.Enabled = true;
            Globals.ShowUpdatingForm = false;
        }

        /// <summary>
        /// Only right-clicks on a node do anything. Each branch selects the node first, which
        /// raises AfterSelect and loads its panel, and this also makes the node SelectedNodes[0]
        /// for deleteTableMenu.
        /// </summary>
        private void tvNav_MouseUp(object sender, MouseEventArgs e)
        {
            UltraTreeNode Node;
            if (e.Button != System.Windows.Forms.MouseButtons.Right)
                return;
            Node = treeNav.GetNodeFromPoint(e.X, e.Y);
            if (Node == null)
                return;
            // Matches the "Table" folder and excludes table nodes, whose keys also contain
            // "Table". The menu shown here has no items.
            if (Node.Key.Contains("Table") && !Node.Key.Contains("TableNode"))
            {
                treeNav.SelectedNodes.Clear();
                Node.Selected = true;
                new ContextMenu().Show(treeNav, e.Location);
                return;
            }
            if (Node.Key.Contains("TableNode"))
            {
                treeNav.SelectedNodes.Clear();
                Node.Selected = true;
                ContextMenu cp = new ContextMenu();
                cp.MenuItems.Add("Delete Table", new System.EventHandler(this.deleteTableMenu));
                cp.Show(treeNav, e.Location);
            }
        }

        /// <summary>
        /// Disposes the components container only when called from Dispose() rather than from a
        /// finalizer, then lets the base dialog release its own controls.
        /// </summary>
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }


        #endregion


    }
}
