using System;
using System.ComponentModel;
using Infragistics.Win.UltraWinTree;

namespace TeldaFen.Grid
{
    public partial class EntityManager
    {

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.TreeNode treeNode1 = new System.Windows.Forms.TreeNode("Tables");
            System.Windows.Forms.TreeNode treeNode2 = new System.Windows.Forms.TreeNode("Constants");
            System.Windows.Forms.TreeNode treeNode3 = new System.Windows.Forms.TreeNode("Screens");
            System.Windows.Forms.TreeNode treeNode4 = new System.Windows.Forms.TreeNode("Menus");
            System.Windows.Forms.TreeNode treeNode5 = new System.Windows.Forms.TreeNode("Calculations");
            System.Windows.Forms.TreeNode treeNode = new System.Windows.Forms.TreeNode("All Meta-Data", new System.Windows.Forms.TreeNode[] { treeNode1, treeNode2, treeNode3, treeNode4, treeNode5 });
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(EntityManager));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            Infragistics.Win.UltraWinTree.UltraTreeNode ultraTreeNode1 = new Infragistics.Win.UltraWinTree.UltraTreeNode();
            Infragistics.Win.UltraWinTree.UltraTreeNode ultraTreeNode2 = new Infragistics.Win.UltraWinTree.UltraTreeNode();
            this.treeView = new System.Windows.Forms.TreeView();
            this.imageList = new System.Windows.Forms.ImageList(this.components);
            this.dtCustomTableBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.dtMetaLayoutsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.dtMetaConstantsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.pnlContents = new System.Windows.Forms.Panel();
            this.dtCustomGridButtonBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.mnuMenu = new System.Windows.Forms.MenuStrip();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this._mnuExportToExcel = new System.Windows.Forms.ToolStripMenuItem();
            this._btnAbout = new System.Windows.Forms.Button();
            this.dataGridViewCheckBoxColumn2 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewCheckBoxColumn3 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewCheckBoxColumn5 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewCheckBoxColumn6 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewCheckBoxColumn7 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.Name = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Expression = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.modifiedBy = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dateModified = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.createdBy = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dateCreated = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.XMLData = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn11 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewCheckBoxColumn8 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewCheckBoxColumn9 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewTextBoxColumn12 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn13 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn14 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._treeNav = new Infragistics.Win.UltraWinTree.UltraTree();
            this.pnlFooter.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dtCustomTableBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtMetaLayoutsBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtMetaConstantsBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtCustomGridButtonBindingSource)).BeginInit();
            this.mnuMenu.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this._treeNav)).BeginInit();
            this.SuspendLayout();
            // 
            // treeNav
            //
            this._treeNav.Dock = System.Windows.Forms.DockStyle.Left;
            this._treeNav.ExpansionIndicatorImageCollapsed = ((System.Drawing.Image)(Properties.Resources.TreeCollapsed));
            this._treeNav.ExpansionIndicatorImageCollapsedHotTracked = ((System.Drawing.Image)(Properties.Resources.TreeCollapsedHot));
            this._treeNav.ExpansionIndicatorImageExpanded = ((System.Drawing.Image)(Properties.Resources.TreeExpanded));
            this._treeNav.ExpansionIndicatorImageExpandedHotTracked = ((System.Drawing.Image)(Properties.Resources.TreeExpandedHot));
            this._treeNav.FullRowSelect = true;
            this._treeNav.HideSelection = false;
            this._treeNav.ImageTransparentColor = System.Drawing.Color.Transparent;
            this._treeNav.Location = new System.Drawing.Point(0, 60);
            this._treeNav.Name = "treeNav";
            this._treeNav.NodeConnectorColor = System.Drawing.SystemColors.ControlDark;
            this._treeNav.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.Dotted;
            ultraTreeNode2.LeftImages.Add(resources.GetObject("ultraTreeNode2.LeftImages"));
            ultraTreeNode2.RightImages.Add(resources.GetObject("ultraTreeNode2.RightImages"));
            ultraTreeNode2.Text = "All Meta-Data";
            ultraTreeNode1.Nodes.AddRange(new Infragistics.Win.UltraWinTree.UltraTreeNode[] {
            ultraTreeNode2});
            ultraTreeNode1.Text = "All Meta-Data";
            this._treeNav.Nodes.AddRange(new Infragistics.Win.UltraWinTree.UltraTreeNode[] {
            ultraTreeNode1});
            this._treeNav.Size = new System.Drawing.Size(152, 638);
            this._treeNav.TabIndex = 16;
            this._treeNav.AfterSelect += new Infragistics.Win.UltraWinTree.AfterNodeSelectEventHandler(tvNav_AfterSelect);
            this._treeNav.MouseUp += new System.Windows.Forms.MouseEventHandler(tvNav_MouseUp);
            // 
            // imageList
            // 
            this.imageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList.ImageStream")));
            this.imageList.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList.Images.SetKeyName(0, "LockClosed.png");
            this.imageList.Images.SetKeyName(1, "Open_16x16.png");
            this.imageList.Images.SetKeyName(2, "MenuIcon.png");
            this.imageList.Images.SetKeyName(3, "Variable.png");
            this.imageList.Images.SetKeyName(4, "LayoutEditor_16x16.png");
            this.imageList.Images.SetKeyName(5, "Repository.png");
            this.imageList.Images.SetKeyName(6, "Form_16x16.png");
            this.imageList.Images.SetKeyName(7, "Table_16x16.png");
            this.imageList.Images.SetKeyName(8, "SelectAll_16x16.png");
            // 
            // mnuMenu
            // 
            this.mnuMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fileToolStripMenuItem});
            this.mnuMenu.Location = new System.Drawing.Point(0, 36);
            this.mnuMenu.Name = "mnuMenu";
            this.mnuMenu.Size = new System.Drawing.Size(894, 24);
            this.mnuMenu.TabIndex = 15;
            this.mnuMenu.Text = "mnuMenu";
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this._mnuExportToExcel});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.Size = new System.Drawing.Size(37, 20);
            this.fileToolStripMenuItem.Text = "File";
            this.fileToolStripMenuItem.Visible = false;
            // 
            // mnuExportToExcel
            // 
            this._mnuExportToExcel.Name = "mnuExportToExcel";
            this._mnuExportToExcel.Size = new System.Drawing.Size(203, 22);
            this._mnuExportToExcel.Text = "Export to Excel";
            this._mnuExportToExcel.Visible = false;
            this._mnuExportToExcel.Click += new System.EventHandler(this.mnuExportToExcel_Click);
            // 
            // pnlContents
            // 
            this.pnlContents.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlContents.Location = new System.Drawing.Point(152, 60);
            this.pnlContents.Name = "pnlContents";
            this.pnlContents.Size = new System.Drawing.Size(742, 638);
            this.pnlContents.TabIndex = 12;
            // 
            // dtCustomTableBindingSource
            // 
            this.dtCustomTableBindingSource.DataMember = "Menus";
            this.dtCustomTableBindingSource.DataSource = typeof(MetaDataManager);
            // 
            // dtMetaLayoutsBindingSource
            // 
            this.dtMetaLayoutsBindingSource.DataMember = "Layouts";
            this.dtMetaLayoutsBindingSource.DataSource = typeof(TeldaFen.Grid.Layout.LayoutManager);
            // 
            // dtMetaConstantsBindingSource
            // 
            this.dtMetaConstantsBindingSource.DataMember = "Constants";
            this.dtMetaConstantsBindingSource.DataSource = typeof(CustomTable);
            // 
            // dtCustomGridButtonBindingSource
            // 
            this.dtCustomGridButtonBindingSource.AllowNew = false;
            this.dtCustomGridButtonBindingSource.DataMember = "Calculations";
            this.dtCustomGridButtonBindingSource.DataSource = typeof(MetaDataManager);
            // 
            // pnlFooter
            // 
            this.pnlFooter.Controls.Add(this._btnAbout);
            this.pnlFooter.Location = new System.Drawing.Point(0, 698);
            this.pnlFooter.Size = new System.Drawing.Size(894, 31);
            this.pnlFooter.Controls.SetChildIndex(this._btnAbout, 0);
            // 
            // treeView
            // 
            this.treeView.FullRowSelect = true;
            this.treeView.HideSelection = false;
            this.treeView.ImageIndex = 0;
            this.treeView.ImageList = this.imageList;
            this.treeView.Location = new System.Drawing.Point(0, 60);
            this.treeView.Name = "treeView";
            treeNode1.Name = "tblsNode";
            treeNode1.Text = "Tables";
            treeNode2.Name = "constantsNode";
            treeNode2.Text = "Constants";
            treeNode3.Name = "screensNode";
            treeNode3.Text = "Screens";
            treeNode4.Name = "menusNode";
            treeNode4.Text = "Menus";
            treeNode5.Name = "calculationsNode";
            treeNode5.Text = "Calculations";
            treeNode.Name = "rootNode";
            treeNode.Text = "All Meta-Data";
            this.treeView.Nodes.AddRange(new System.Windows.Forms.TreeNode[] { treeNode });
            this.treeView.SelectedImageIndex = 0;
            this.treeView.Size = new System.Drawing.Size(152, 88);
            this.treeView.TabIndex = 6;
            this.treeView.Visible = false;
            // 
            // btnAbout
            // 
            this._btnAbout.Location = new System.Drawing.Point(4, 3);
            this._btnAbout.Name = "btnAbout";
            this._btnAbout.Size = new System.Drawing.Size(75, 23);
            this._btnAbout.TabIndex = 3;
            this._btnAbout.Text = "About";
            this._btnAbout.UseVisualStyleBackColor = true;
            this._btnAbout.Click += new System.EventHandler(this.btnAbout_Click);
            // 
            // Name
            // 
            this.Name.DataPropertyName = "Name";
            this.Name.HeaderText = "Name";
            this.Name.Name = "Name";
            this.Name.Width = 150;
            // 
            // Expression
            // 
            this.Expression.DataPropertyName = "Value";
            this.Expression.HeaderText = "Value";
            this.Expression.Name = "Expression";
            this.Expression.ReadOnly = true;
            this.Expression.Width = 250;
            // 
            // dataGridViewCheckBoxColumn2
            // 
            this.dataGridViewCheckBoxColumn2.DataPropertyName = "Required";
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
            dataGridViewCellStyle1.NullValue = false;
            this.dataGridViewCheckBoxColumn2.DefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridViewCheckBoxColumn2.HeaderText = "Required";
            this.dataGridViewCheckBoxColumn2.Name = "Required";
            this.dataGridViewCheckBoxColumn2.ReadOnly = true;
            this.dataGridViewCheckBoxColumn2.Width = 90;
            // 
            // dataGridViewCheckBoxColumn3
            // 
            this.dataGridViewCheckBoxColumn3.DataPropertyName = "pk";
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
            dataGridViewCellStyle2.NullValue = false;
            this.dataGridViewCheckBoxColumn3.DefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridViewCheckBoxColumn3.HeaderText = "PK";
            this.dataGridViewCheckBoxColumn3.Name = "pk";
            this.dataGridViewCheckBoxColumn3.ReadOnly = true;
            // 
            // modifiedBy
            // 
            this.modifiedBy.DataPropertyName = "Name";
            this.modifiedBy.HeaderText = "Name";
            this.modifiedBy.Name = "modifiedBy";
            this.modifiedBy.ReadOnly = true;
            this.modifiedBy.Width = 5;
            // 
            // dateModified
            // 
            this.dateModified.DataPropertyName = "DateModified";
            this.dateModified.HeaderText = "DateModified";
            this.dateModified.Name = "dateModified";
            this.dateModified.ReadOnly = true;
            // 
            // createdBy
            // 
            this.createdBy.DataPropertyName = "Name";
            this.createdBy.HeaderText = "Name";
            this.createdBy.Name = "createdBy";
            this.createdBy.ReadOnly = true;
            this.createdBy.Width = 250;
            // 
            // dateCreated
            // 
            this.dateCreated.DataPropertyName = "DateCreated";
            this.dateCreated.HeaderText = "DateCreated";
            this.dateCreated.Name = "dateCreated";
            this.dateCreated.ReadOnly = true;
            this.dateCreated.Width = 150;
            // 
            // XMLData
            // 
            this.XMLData.DataPropertyName = "Name";
            this.XMLData.HeaderText = "Name";
            this.XMLData.Name = "XMLData";
            this.XMLData.ReadOnly = true;
            this.XMLData.Width = 120;
            // 
            // dataGridViewTextBoxColumn11
            // 
            this.dataGridViewTextBoxColumn11.DataPropertyName = "ModifiedBy";
            this.dataGridViewTextBoxColumn11.HeaderText = "ModifiedBy";
            this.dataGridViewTextBoxColumn11.Name = "modifiedBy";
            this.dataGridViewTextBoxColumn11.ReadOnly = true;
            this.dataGridViewTextBoxColumn11.Width = 5;
            // 
            // dataGridViewTextBoxColumn12
            // 
            this.dataGridViewTextBoxColumn12.DataPropertyName = "DateCreated";
            this.dataGridViewTextBoxColumn12.HeaderText = "DateCreated";
            this.dataGridViewTextBoxColumn12.Name = "dateCreated";
            this.dataGridViewTextBoxColumn12.ReadOnly = true;
            // 
            // dataGridViewTextBoxColumn13
            // 
            this.dataGridViewTextBoxColumn13.DataPropertyName = "DateModified";
            this.dataGridViewTextBoxColumn13.HeaderText = "DateModified";
            this.dataGridViewTextBoxColumn13.Name = "dateModified";
            this.dataGridViewTextBoxColumn13.ReadOnly = true;
            this.dataGridViewTextBoxColumn13.Width = 120;
            // 
            // dataGridViewTextBoxColumn14
            // 
            this.dataGridViewTextBoxColumn14.DataPropertyName = "XMLData";
            this.dataGridViewTextBoxColumn14.HeaderText = "XMLData";
            this.dataGridViewTextBoxColumn14.Name = "XMLData";
            this.dataGridViewTextBoxColumn14.ReadOnly = true;
            this.dataGridViewTextBoxColumn14.Width = 150;
            // 
            // dataGridViewCheckBoxColumn5
            // 
            this.dataGridViewCheckBoxColumn5.DataPropertyName = "Ownsqlite3_stmt";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
            dataGridViewCellStyle3.NullValue = false;
            this.dataGridViewCheckBoxColumn5.DefaultCellStyle = dataGridViewCellStyle3;
            this.dataGridViewCheckBoxColumn5.HeaderText = "Ownsqlite3_stmt";
            this.dataGridViewCheckBoxColumn5.Name = "Ownsqlite3_stmt";
            this.dataGridViewCheckBoxColumn5.ReadOnly = true;
            this.dataGridViewCheckBoxColumn5.Width = 90;
            // 
            // dataGridViewCheckBoxColumn6
            // 
            this.dataGridViewCheckBoxColumn6.DataPropertyName = "MQE";
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
            dataGridViewCellStyle4.NullValue = false;
            this.dataGridViewCheckBoxColumn6.DefaultCellStyle = dataGridViewCellStyle4;
            this.dataGridViewCheckBoxColumn6.HeaderText = "MQE";
            this.dataGridViewCheckBoxColumn6.Name = "MQE";
            this.dataGridViewCheckBoxColumn6.ReadOnly = true;
            // 
            // dataGridViewCheckBoxColumn7
            // 
            this.dataGridViewCheckBoxColumn7.DataPropertyName = "AllowNull";
            dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
            dataGridViewCellStyle5.NullValue = false;
            this.dataGridViewCheckBoxColumn7.DefaultCellStyle = dataGridViewCellStyle5;
            this.dataGridViewCheckBoxColumn7.HeaderText = "AllowNull";
            this.dataGridViewCheckBoxColumn7.Name = "AllowNull";
            this.dataGridViewCheckBoxColumn7.ReadOnly = true;
            // 
            // dataGridViewCheckBoxColumn8
            // 
            this.dataGridViewCheckBoxColumn8.DataPropertyName = "Unique";
            this.dataGridViewCheckBoxColumn8.HeaderText = "Unique";
            this.dataGridViewCheckBoxColumn8.Name = "Unique";
            this.dataGridViewCheckBoxColumn8.ReadOnly = true;
            this.dataGridViewCheckBoxColumn8.Width = 65;
            // 
            // dataGridViewCheckBoxColumn9
            // 
            this.dataGridViewCheckBoxColumn9.DataPropertyName = "Autonumber";
            this.dataGridViewCheckBoxColumn9.HeaderText = "Autonumber";
            this.dataGridViewCheckBoxColumn9.Name = "Autonumber";
            this.dataGridViewCheckBoxColumn9.ReadOnly = true;
            this.dataGridViewCheckBoxColumn9.Width = 65;
            // 
            // EntityManager
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0F, 13.0F);
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(894, 729);
            this.ControlBox = false;
            this.Controls.Add(this.pnlContents);
            this.Controls.Add(this._treeNav);
            this.Controls.Add(this.treeView);
            this.Controls.Add(this.mnuMenu);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MainMenuStrip = this.mnuMenu;
            this.MaximizeBox = false;
            base.Name = "EntityManager";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Entity Manager";
            this.Title = "Entity Manager";
            this.TitleColor = System.Drawing.Color.DarkGray;
            this.TitleFontColor = System.Drawing.Color.White;
            this.Closed += new System.EventHandler(this.EntityManager_Closed);
            this.Load += new System.EventHandler(this.EntityManager_Load);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.mnuMenu, 0);
            this.Controls.SetChildIndex(this.treeView, 0);
            this.Controls.SetChildIndex(this._treeNav, 0);
            this.Controls.SetChildIndex(this.pnlContents, 0);
            this.pnlFooter.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dtCustomTableBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtMetaLayoutsBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtMetaConstantsBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtCustomGridButtonBindingSource)).EndInit();
            this.mnuMenu.ResumeLayout(false);
            this.mnuMenu.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this._treeNav)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
