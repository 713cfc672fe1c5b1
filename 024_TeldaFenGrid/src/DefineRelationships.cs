/*
 * Lets the user pick a table in a combo box and view, add, edit or delete its relationships
 * through the shared MetaDataManager. Choosing a table rebinds the grid to that table's
 * Relationships list. It then works out which task links are enabled from the table's permissions
 * and the grid selection. Add and edit open a modal RelationshipCreationWizard and rebind the grid
 * once it closes, while delete first checks that no calculation still uses the relationship. When
 * the form closes, the metadata is saved back through the manager.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using Norreren.Licensing;

namespace TeldaFen.Grid
{
    /// <summary>
    /// Modal dialog with a fixed border and no control box, centred on its parent; the footer panel
    /// and OK/Cancel buttons come from BaseDialog.
    /// </summary>
    public class DefineRelationships : BaseDialog
    {
        /// <summary>
        /// Shared metadata store: handlers read tables and calculations from it, delete
        /// relationships through it and save it on close.
        /// </summary>
        private MetaDataManager _MetadataManager;
        /// <summary>
        /// Last list read from the selected table and handed to the grid as its data source.
        /// </summary>
        private List<Relationship> _Relationships;
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Panel pnlSide;
        private System.Windows.Forms.ComboBox _cboTable;
        private Infragistics.Win.UltraWinGrid.UltraGrid _grdRelationships;
        internal System.Windows.Forms.Label lblTitle;
        internal System.Windows.Forms.Label lblDescription;
        internal System.Windows.Forms.Label lblTable;
        internal System.Windows.Forms.Panel pnlTasks;
        internal System.Windows.Forms.Label lblTasks;
        private System.Windows.Forms.LinkLabel _lnkAddRelationship;
        private System.Windows.Forms.LinkLabel _lnkDeleteRelationship;
        private System.Windows.Forms.LinkLabel _lnkEditRelationship;
        internal System.Windows.Forms.BindingSource bsRelationships;

        private MetaDataManager MetadataManager
        {
            get { return _MetadataManager; }
        }

        private List<Relationship> Relationships
        {
            get { return _Relationships; }
            set { _Relationships = value; }
        }

        private void DefineRelationships_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Hooked to the form's Closed event rather than to a button, so the metadata is saved
        /// every time the dialog closes, whether by OK or Cancel.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            MetadataManager.Save(MetadataManager.MetadataFile, Key.Value);
        }

        /// <summary>
        /// Refills the combo with ACT entities first, but only while Control is held at the moment
        /// this runs, then with every custom table. Because the combo is Sorted, index 0 is the
        /// first entry in sorted order, not the first one added. Selecting it raises
        /// SelectedIndexChanged, which loads that table's relationships.
        /// </summary>
        private void BuildTables()
        {
            cboTable.DisplayMember = "Name";
            cboTable.Items.Clear();

            //Only show the ACT entities if the control key is held down
            if (ModifierKeys == Keys.Control)
            {
                foreach (ACTEntity entity in MetadataManager.ATM.ACTEntities)
                {
                    cboTable.Items.Add(entity);
                }
            }

            foreach (CustomTable table in MetadataManager.CTM.CustomTables)
            {
                cboTable.Items.Add(table);
            }
            
            if (cboTable.Items.Count > 0)
            {
                cboTable.SelectedIndex = 0;
            }

        }

        /// <summary>
        /// Rebinds only when a table is selected; with nothing selected the grid keeps what it
        /// showed before. Setting DataSource replaces the designer's bsRelationships binding, and
        /// DataBind makes the grid reread the list so that rows changed by the wizard or by a
        /// delete appear.
        /// </summary>
        private void BuildRelationships()
        {
            if (cboTable.SelectedIndex > -1)
            {
                Relationships = CustomTable.Relationships;
                grdRelationships.DataSource = Relationships;
                grdRelationships.DataBind();
            }
        }

        /// <summary>
        /// The link states are computed after rebinding, so they reflect the grid as it stands for
        /// the newly chosen table.
        /// </summary>
        private void cboTable_SelectedIndexChanged(object sender, EventArgs e)
        {
            BuildRelationships();
            if (CustomTable == null)
            {
                return;
            }
            // Edit and delete need both a selected row and the matching permission; add needs only
            // the create permission.
            lnkDeleteRelationship.Enabled = grdRelationships.Selected.Rows.Count > 0 && CustomTable.CanI(EntityPermissions.DeleteRelationship);
            lnkEditRelationship.Enabled = grdRelationships.Selected.Rows.Count > 0 && CustomTable.CanI(EntityPermissions.EditRelationship);

            lnkAddRelationship.Enabled = CustomTable.CanI(EntityPermissions.CreateRelationship);
        }

        /// <summary>
        /// Casts the combo's current item; null when nothing is selected.
        /// </summary>
        private CustomTable CustomTable
        {
            get { return (CustomTable)cboTable.SelectedItem; }
        }

        /// <summary>
        /// The grid allows only single row selection, so the first selected row is the selection;
        /// returns null when no row is selected.
        /// </summary>
        private Relationship Relationship
        {
            get 
            {
                if (grdRelationships.Selected.Rows.Count > 0)
                {
                    return (Relationship)grdRelationships.Selected.Rows[0].ListObject;
                }
                return null;
            }
        }

        /// <summary>
        /// Applies the same enabling rules as the table change handler whenever the row selection
        /// changes; the add link is left untouched.
        /// </summary>
        private void grdRelationships_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
        {
            if (this.CustomTable == null)
            {
                lnkEditRelationship.Enabled = false;
                lnkDeleteRelationship.Enabled = false;
            }
            else if (grdRelationships.Selected.Rows.Count > 0)
            {
                lnkDeleteRelationship.Enabled = this.CustomTable.CanI(EntityPermissions.DeleteRelationship);
                lnkEditRelationship.Enabled = this.CustomTable.CanI(EntityPermissions.EditRelationship);
            }
            else
            {
                lnkDeleteRelationship.Enabled = false;
                lnkEditRelationship.Enabled = false;
            }
        }

        /// <summary>
        /// Does nothing unless a row and a table are selected and the table grants edit permission.
        /// The wizard is modal, so the grid is rebound only after it closes, and the wizard is
        /// disposed after that. Neither sender nor e is read, which lets the edit link call this
        /// with nulls.
        /// </summary>
        private void grdRelationships_DoubleClickRow(object sender, DoubleClickRowEventArgs e)
        {
            if (this.Relationship == null || this.CustomTable == null || !this.CustomTable.CanI(EntityPermissions.EditRelationship))
            {
                return;
            }

            RelationshipCreationWizard wizard = new RelationshipCreationWizard(MetadataManager);
            wizard.Relationship = this.Relationship;
            wizard.ShowDialog(this);
            BuildRelationships();
            wizard.Dispose();
        }

        /// <summary>
        /// Opens the wizard with no relationship preset, then rebinds. Permission is enforced here
        /// only through the link's Enabled state, which is set from CreateRelationship.
        /// </summary>
        private void lnkAddRelationship_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            RelationshipCreationWizard wizard = new RelationshipCreationWizard(MetadataManager);
            wizard.ShowDialog(this);
            BuildRelationships();
            wizard.Dispose();
        }

        /// <summary>
        /// Asks for confirmation, then refuses to delete a relationship that any calculation still
        /// refers to. Only after both checks does the manager delete it, and the grid is then
        /// rebound.
        /// </summary>
        private void lnkDeleteRelationship_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {

            if (MessageBox.Show(Strings.DeleteRelationshipQuestion, AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
            {
                return;
            }

            foreach (Calculation calc in MetadataManager.Calculations)
            {
                // Uses ==, so a calculation blocks the delete when its Relationship equals the
                // selected one. The first match shows a message and ends the whole operation, so
                // nothing is deleted.
                if (calc.Relationship == Relationship)
                {
                    MessageBox.Show(Strings.RelationshipInUseByCalculation, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return;
                }
            }

            MetadataManager.DeleteRelationship(Relationship);
            BuildRelationships();
        }

        private void lnkEditRelationship_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            grdRelationships_DoubleClickRow(null, null);
        }

        /// <summary>
        /// Selects the first combo item whose Name matches, which raises SelectedIndexChanged and
        /// loads its relationships. A null on either side compares as an empty name, so null and
        /// empty names match each other. With no match the selection stays as it was. The foreach
        /// casts every item to CustomTable.
        /// </summary>
        public void SetTable(string name)
        {
            foreach (CustomTable table in cboTable.Items)
            {
                if ((name ?? "") == (table.Name ?? ""))
                {
                    cboTable.SelectedItem = table;
                    break;
                }
            }
        }

        /// <summary>
        /// Disposes the designer container, which owns bsRelationships, before the base dialog.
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

        /// <summary>
        /// Designer layout. Clicking a cell selects its whole row, only one row can be selected,
        /// and a header click sorts on that single column. The ID, RelationshipType, field-name,
        /// IsExternal, Owner, Description and Tag columns are hidden, as are the RelatedTable and
        /// RelatedField child bands. Handlers are attached here directly to the backing fields.
        /// </summary>
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Relationship", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn1 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ID");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn2 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("PrimaryTable");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn3 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("PrimaryField");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn4 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("RelatedTable");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn5 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("RelatedField");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn6 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Cardinality");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn7 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn8 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("RelationshipType");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn9 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("PrimaryTableName");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn10 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("PrimaryFieldName");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn11 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("RelatedTableName");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn12 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("RelatedFieldName");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn13 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("IsExternal");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn14 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("JoinType");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn15 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Owner");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn16 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("DescriptionText");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn17 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Description");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn18 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Tag");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn19 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Direction");
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand2 = new Infragistics.Win.UltraWinGrid.UltraGridBand("PrimaryTable", 0);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn20 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn21 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ID");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn22 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Caption");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn23 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TableName");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn24 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Type");
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand3 = new Infragistics.Win.UltraWinGrid.UltraGridBand("PrimaryField", 0);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn25 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn26 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ID");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn27 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Caption");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn28 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TableName");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn29 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Type");
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand4 = new Infragistics.Win.UltraWinGrid.UltraGridBand("RelatedTable", 0);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn30 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn31 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ID");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn32 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Caption");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn33 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TableName");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn34 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Type");
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand5 = new Infragistics.Win.UltraWinGrid.UltraGridBand("RelatedField", 0);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn35 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn36 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ID");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn37 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Caption");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn38 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TableName");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn39 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Type");
            this.pnlSide = new System.Windows.Forms.Panel();
            this.pnlTasks = new System.Windows.Forms.Panel();
            this._lnkEditRelationship = new System.Windows.Forms.LinkLabel();
            this.lblTasks = new System.Windows.Forms.Label();
            this._lnkAddRelationship = new System.Windows.Forms.LinkLabel();
            this._lnkDeleteRelationship = new System.Windows.Forms.LinkLabel();
            this._cboTable = new System.Windows.Forms.ComboBox();
            this._grdRelationships = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.bsRelationships = new System.Windows.Forms.BindingSource(this.components);
            this.lblTitle = new System.Windows.Forms.Label();
            this.lblDescription = new System.Windows.Forms.Label();
            this.lblTable = new System.Windows.Forms.Label();
            this.pnlSide.SuspendLayout();
            this.pnlTasks.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this._grdRelationships)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsRelationships)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new System.Drawing.Point(0, 435);
            this.pnlFooter.Size = new System.Drawing.Size(764, 31);
            // 
            // pnlSide
            // 
            this.pnlSide.BackColor = System.Drawing.Color.FromArgb(129, 164, 213);
            this.pnlSide.Controls.Add(this.pnlTasks);
            this.pnlSide.Dock = System.Windows.Forms.DockStyle.Left;
            this.pnlSide.Location = new System.Drawing.Point(0, 36);
            this.pnlSide.Name = "pnlSide";
            this.pnlSide.Size = new System.Drawing.Size(149, 399);
            this.pnlSide.TabIndex = 2;
            // 
            // pnlTasks
            // 
            this.pnlTasks.BackColor = System.Drawing.Color.FromArgb(213, 228, 242);
            this.pnlTasks.Controls.Add(this._lnkEditRelationship);
            this.pnlTasks.Controls.Add(this.lblTasks);
            this.pnlTasks.Controls.Add(this._lnkAddRelationship);
            this.pnlTasks.Controls.Add(this._lnkDeleteRelationship);
            this.pnlTasks.Location = new System.Drawing.Point(5, 6);
            this.pnlTasks.Name = "pnlTasks";
            this.pnlTasks.Size = new System.Drawing.Size(135, 99);
            this.pnlTasks.TabIndex = 1;
            // 
            // lnkEditRelationship
            // 
            this._lnkEditRelationship.AutoSize = true;
            this._lnkEditRelationship.Enabled = false;
            this._lnkEditRelationship.Location = new System.Drawing.Point(3, 48);
            this._lnkEditRelationship.Name = "lnkEditRelationship";
            this._lnkEditRelationship.Size = new System.Drawing.Size(86, 13);
            this._lnkEditRelationship.TabIndex = 4;
            this._lnkEditRelationship.TabStop = true;
            this._lnkEditRelationship.Text = "Edit relationship";
            this._lnkEditRelationship.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkEditRelationship_LinkClicked);
            // 
            // lblTasks
            // 
            this.lblTasks.BackColor = System.Drawing.Color.FromArgb(161, 187, 215);
            this.lblTasks.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblTasks.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTasks.Location = new System.Drawing.Point(0, 0);
            this.lblTasks.Name = "lblTasks";
            this.lblTasks.Size = new System.Drawing.Size(135, 17);
            this.lblTasks.TabIndex = 3;
            this.lblTasks.Text = "Tasks";
            this.lblTasks.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lnkAddRelationship
            // 
            this._lnkAddRelationship.AutoSize = true;
            this._lnkAddRelationship.Location = new System.Drawing.Point(3, 26);
            this._lnkAddRelationship.Name = "lnkAddRelationship";
            this._lnkAddRelationship.Size = new System.Drawing.Size(87, 13);
            this._lnkAddRelationship.TabIndex = 0;
            this._lnkAddRelationship.TabStop = true;
            this._lnkAddRelationship.Text = "Add relationship";
            this._lnkAddRelationship.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkAddRelationship_LinkClicked);
            // 
            // lnkDeleteRelationship
            // 
            this._lnkDeleteRelationship.AutoSize = true;
            this._lnkDeleteRelationship.Enabled = false;
            this._lnkDeleteRelationship.Location = new System.Drawing.Point(3, 71);
            this._lnkDeleteRelationship.Name = "lnkDeleteRelationship";
            this._lnkDeleteRelationship.Size = new System.Drawing.Size(99, 13);
            this._lnkDeleteRelationship.TabIndex = 1;
            this._lnkDeleteRelationship.TabStop = true;
            this._lnkDeleteRelationship.Text = "Delete relationship";
            this._lnkDeleteRelationship.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkDeleteRelationship_LinkClicked);
            // 
            // cboTable
            // 
            this._cboTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._cboTable.FormattingEnabled = true;
            this._cboTable.Location = new System.Drawing.Point(167, 120);
            this._cboTable.Name = "cboTable";
            this._cboTable.Size = new System.Drawing.Size(255, 21);
            this._cboTable.Sorted = true;
            this._cboTable.TabIndex = 0;
            this._cboTable.SelectedIndexChanged += new System.EventHandler(this.cboTable_SelectedIndexChanged);
            // 
            // grdRelationships
            // 
            this._grdRelationships.DataSource = this.bsRelationships;
            appearance1.BackColor = System.Drawing.Color.White;
            this._grdRelationships.DisplayLayout.Appearance = appearance1;
            ultraGridColumn1.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn1.Header.VisiblePosition = 0;
            ultraGridColumn1.Hidden = true;
            ultraGridColumn2.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn2.Header.VisiblePosition = 15;
            ultraGridColumn3.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn3.Header.VisiblePosition = 16;
            ultraGridColumn4.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn4.Header.VisiblePosition = 17;
            ultraGridColumn5.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn5.Header.VisiblePosition = 18;
            ultraGridColumn6.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn6.Header.VisiblePosition = 6;
            ultraGridColumn7.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn7.Header.Caption = "Relationship";
            ultraGridColumn7.Header.VisiblePosition = 1;
            ultraGridColumn8.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn8.Header.VisiblePosition = 8;
            ultraGridColumn8.Hidden = true;
            ultraGridColumn9.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn9.Header.Caption = "Primary Table";
            ultraGridColumn9.Header.VisiblePosition = 2;
            ultraGridColumn10.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn10.Header.VisiblePosition = 3;
            ultraGridColumn10.Hidden = true;
            ultraGridColumn11.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn11.Header.Caption = "Related Table";
            ultraGridColumn11.Header.VisiblePosition = 4;
            ultraGridColumn12.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn12.Header.VisiblePosition = 5;
            ultraGridColumn12.Hidden = true;
            ultraGridColumn13.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn13.Header.VisiblePosition = 7;
            ultraGridColumn13.Hidden = true;
            ultraGridColumn14.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn14.Header.Caption = "Join Type";
            ultraGridColumn14.Header.VisiblePosition = 13;
            ultraGridColumn15.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn15.Header.VisiblePosition = 9;
            ultraGridColumn15.Hidden = true;
            ultraGridColumn16.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn16.Header.Caption = "Description";
            ultraGridColumn16.Header.VisiblePosition = 10;
            ultraGridColumn17.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn17.Header.VisiblePosition = 11;
            ultraGridColumn17.Hidden = true;
            ultraGridColumn18.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn18.Header.VisiblePosition = 12;
            ultraGridColumn18.Hidden = true;
            ultraGridColumn19.Header.VisiblePosition = 14;
            ultraGridBand1.Columns.AddRange(new object[] {
            ultraGridColumn1,
            ultraGridColumn2,
            ultraGridColumn3,
            ultraGridColumn4,
            ultraGridColumn5,
            ultraGridColumn6,
            ultraGridColumn7,
            ultraGridColumn8,
            ultraGridColumn9,
            ultraGridColumn10,
            ultraGridColumn11,
            ultraGridColumn12,
            ultraGridColumn13,
            ultraGridColumn14,
            ultraGridColumn15,
            ultraGridColumn16,
            ultraGridColumn17,
            ultraGridColumn18,
            ultraGridColumn19});
            ultraGridColumn20.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn20.Header.VisiblePosition = 0;
            ultraGridColumn21.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn21.Header.VisiblePosition = 1;
            ultraGridColumn22.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn22.Header.VisiblePosition = 2;
            ultraGridColumn23.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn23.Header.VisiblePosition = 3;
            ultraGridColumn24.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn24.Header.VisiblePosition = 4;
            ultraGridBand2.Columns.AddRange(new object[] {
            ultraGridColumn20,
            ultraGridColumn21,
            ultraGridColumn22,
            ultraGridColumn23,
            ultraGridColumn24});
            ultraGridColumn25.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn25.Header.VisiblePosition = 0;
            ultraGridColumn26.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn26.Header.VisiblePosition = 1;
            ultraGridColumn27.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn27.Header.VisiblePosition = 2;
            ultraGridColumn28.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn28.Header.VisiblePosition = 3;
            ultraGridColumn29.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn29.Header.VisiblePosition = 4;
            ultraGridBand3.Columns.AddRange(new object[] {
            ultraGridColumn25,
            ultraGridColumn26,
            ultraGridColumn27,
            ultraGridColumn28,
            ultraGridColumn29});
            ultraGridColumn30.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn30.Header.VisiblePosition = 0;
            ultraGridColumn31.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn31.Header.VisiblePosition = 1;
            ultraGridColumn32.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn32.Header.VisiblePosition = 2;
            ultraGridColumn33.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn33.Header.VisiblePosition = 3;
            ultraGridColumn34.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn34.Header.VisiblePosition = 4;
            ultraGridBand4.Columns.AddRange(new object[] {
            ultraGridColumn30,
            ultraGridColumn31,
            ultraGridColumn32,
            ultraGridColumn33,
            ultraGridColumn34});
            ultraGridBand4.Hidden = true;
            ultraGridColumn35.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn35.Header.VisiblePosition = 0;
            ultraGridColumn36.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn36.Header.VisiblePosition = 1;
            ultraGridColumn37.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn37.Header.VisiblePosition = 2;
            ultraGridColumn38.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn38.Header.VisiblePosition = 3;
            ultraGridColumn39.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn39.Header.VisiblePosition = 4;
            ultraGridBand5.Columns.AddRange(new object[] {
            ultraGridColumn35,
            ultraGridColumn36,
            ultraGridColumn37,
            ultraGridColumn38,
            ultraGridColumn39});
            ultraGridBand5.Hidden = true;
            this._grdRelationships.DisplayLayout.BandsSerializer.Add(ultraGridBand1);
            this._grdRelationships.DisplayLayout.BandsSerializer.Add(ultraGridBand2);
            this._grdRelationships.DisplayLayout.BandsSerializer.Add(ultraGridBand3);
            this._grdRelationships.DisplayLayout.BandsSerializer.Add(ultraGridBand4);
            this._grdRelationships.DisplayLayout.BandsSerializer.Add(ultraGridBand5);
            this._grdRelationships.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this._grdRelationships.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            this._grdRelationships.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None;
            this._grdRelationships.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None;
            this._grdRelationships.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
            this._grdRelationships.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle;
            this._grdRelationships.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this._grdRelationships.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed;
            this._grdRelationships.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None;
            this._grdRelationships.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
            this._grdRelationships.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this._grdRelationships.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this._grdRelationships.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._grdRelationships.Location = new System.Drawing.Point(167, 149);
            this._grdRelationships.Name = "grdRelationships";
            this._grdRelationships.Size = new System.Drawing.Size(593, 276);
            this._grdRelationships.SyncWithCurrencyManager = false;
            this._grdRelationships.TabIndex = 1;
            this._grdRelationships.Text = "Relationships";
            this._grdRelationships.AfterSelectChange += new Infragistics.Win.UltraWinGrid.AfterSelectChangeEventHandler(this.grdRelationships_AfterSelectChange);
            this._grdRelationships.DoubleClickRow += new Infragistics.Win.UltraWinGrid.DoubleClickRowEventHandler(this.grdRelationships_DoubleClickRow);
            // 
            // bsRelationships
            // 
            this.bsRelationships.DataSource = typeof(List<Relationship>);
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSize = true;
            this.lblTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.ForeColor = System.Drawing.Color.FromArgb(96, 153, 255);
            this.lblTitle.Location = new System.Drawing.Point(163, 51);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(286, 20);
            this.lblTitle.TabIndex = 6;
            this.lblTitle.Text = "Relationships";
            // 
            // lblDescription
            // 
            this.lblDescription.AutoSize = true;
            this.lblDescription.Location = new System.Drawing.Point(164, 71);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(338, 13);
            this.lblDescription.TabIndex = 7;
            this.lblDescription.Text = "Select a table to view, add, edit or delete its relationships.";
            // 
            // lblTable
            // 
            this.lblTable.AutoSize = true;
            this.lblTable.Location = new System.Drawing.Point(164, 104);
            this.lblTable.Name = "lblTable";
            this.lblTable.Size = new System.Drawing.Size(109, 13);
            this.lblTable.TabIndex = 8;
            this.lblTable.Text = "Select a table:";
            // 
            // DefineRelationships
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(764, 466);
            this.ControlBox = false;
            this.Controls.Add(this._cboTable);
            this.Controls.Add(this.lblTable);
            this.Controls.Add(this.lblDescription);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this._grdRelationships);
            this.Controls.Add(this.pnlSide);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "DefineRelationships";
            this.ShowCancelButton = true;
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Define Relationships";
            this.Title = "Define Relationships";
            this.Closed += new System.EventHandler(this.btnClose_Click);
            this.Load += new System.EventHandler(this.DefineRelationships_Load);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.pnlSide, 0);
            this.Controls.SetChildIndex(this._grdRelationships, 0);
            this.Controls.SetChildIndex(this.lblTitle, 0);
            this.Controls.SetChildIndex(this.lblDescription, 0);
            this.Controls.SetChildIndex(this.lblTable, 0);
            this.Controls.SetChildIndex(this._cboTable, 0);
            this.pnlSide.ResumeLayout(false);
            this.pnlTasks.ResumeLayout(false);
            this.pnlTasks.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this._grdRelationships)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsRelationships)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Replacing the control moves its handler from the old instance to the new one, so events
        /// keep reaching this form. The accessors are Synchronized and lock on the form instance.
        /// </summary>
        internal System.Windows.Forms.ComboBox cboTable
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get { return _cboTable; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_cboTable != null)
                {
                    _cboTable.SelectedIndexChanged -= cboTable_SelectedIndexChanged;
                }
                _cboTable = value;
                if (_cboTable != null)
                {
                    _cboTable.SelectedIndexChanged += cboTable_SelectedIndexChanged;
                }
            }
        }

        /// <summary>
        /// Same handler swap for the grid's AfterSelectChange and DoubleClickRow.
        /// </summary>
        internal Infragistics.Win.UltraWinGrid.UltraGrid grdRelationships
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get { return _grdRelationships; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_grdRelationships != null)
                {
                    _grdRelationships.AfterSelectChange -= grdRelationships_AfterSelectChange;
                    _grdRelationships.DoubleClickRow -= grdRelationships_DoubleClickRow;
                }
                _grdRelationships = value;
                if (_grdRelationships != null)
                {
                    _grdRelationships.AfterSelectChange += grdRelationships_AfterSelectChange;
                    _grdRelationships.DoubleClickRow += grdRelationships_DoubleClickRow;
                }
            }
        }

        /// <summary>
        /// Same handler swap for the add link's LinkClicked.
        /// </summary>
        internal System.Windows.Forms.LinkLabel lnkAddRelationship
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get { return _lnkAddRelationship; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkAddRelationship != null)
                {
                    _lnkAddRelationship.LinkClicked -= lnkAddRelationship_LinkClicked;
                }
                _lnkAddRelationship = value;
                if (_lnkAddRelationship != null)
                {
                    _lnkAddRelationship.LinkClicked += lnkAddRelationship_LinkClicked;
                }
            }
        }

        /// <summary>
        /// Same handler swap for the delete link's LinkClicked.
        /// </summary>
        internal System.Windows.Forms.LinkLabel lnkDeleteRelationship
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get { return _lnkDeleteRelationship; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkDeleteRelationship != null)
                {
                    _lnkDeleteRelationship.LinkClicked -= lnkDeleteRelationship_LinkClicked;
                }
                _lnkDeleteRelationship = value;
                if (_lnkDeleteRelationship != null)
                {
                    _lnkDeleteRelationship.LinkClicked += lnkDeleteRelationship_LinkClicked;
                }
            }
        }

        /// <summary>
        /// Same handler swap for the edit link's LinkClicked.
        /// </summary>
        internal System.Windows.Forms.LinkLabel lnkEditRelationship
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get { return _lnkEditRelationship; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_lnkEditRelationship != null)
                {
                    _lnkEditRelationship.LinkClicked -= lnkEditRelationship_LinkClicked;
                }
                _lnkEditRelationship = value;
                if (_lnkEditRelationship != null)
                {
                    _lnkEditRelationship.LinkClicked += lnkEditRelationship_LinkClicked;
                }
            }
        }
    }
}
