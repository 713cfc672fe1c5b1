/*
 * A panel that lists the metadata manager's relationship calculations in a grid and lets the user
 * add or delete them with an editor of combo boxes below the grid. UpdateCalculations rebinds the
 * grid, fills the relationship combo with relationships that have both tables, then runs the
 * selection handler to sync the editor. A selected row shows that calculation read-only, and no
 * selection unlocks a blank editor for a new one. Choosing a relationship fills the result, child
 * field and operation combos. Saving derives a name, rejects duplicates, adds through
 * MetadataManager and rebinds the grid the same way.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Act.Data;
using TeldaFen.Core.DataSources;
using TeldaFen.Grid.Properties;
using BindingSource = System.Windows.Forms.BindingSource;

namespace TeldaFen.Grid
{
    public class DesignCalculation : BaseEntityManagerPanel
    {
        #region Properties

        /// <summary>
        /// Each control property's setter detaches the handler from the old control before
        /// attaching it to the new one, so a swapped control never keeps a handler that points back
        /// at this panel; the other control properties below follow the same pattern.
        /// </summary>
        internal DataGridView grdRelCalculations
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._grdRelCalculations;
            }
            [System.Diagnostics.DebuggerStepThrough]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if ((this._grdRelCalculations != null))
                {
                    this._grdRelCalculations.SelectionChanged -= this.grdRelCalculations_SelectionChanged;
                }
                this._grdRelCalculations = value;
                if ((this._grdRelCalculations != null))
                {
                    this._grdRelCalculations.SelectionChanged += this.grdRelCalculations_SelectionChanged;
                }
            }
        }


        internal ComboBox cboCalcOperation
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._cboCalcOperation;
            }
            [System.Diagnostics.DebuggerStepThrough]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if ((this._cboCalcOperation != null))
                {
                    this._cboCalcOperation.SelectedIndexChanged -= this.cboCalcOperation_SelectedIndexChanged;
                }
                this._cboCalcOperation = value;
                if ((this._cboCalcOperation != null))
                {
                    this._cboCalcOperation.SelectedIndexChanged += this.cboCalcOperation_SelectedIndexChanged;
                }
            }
        }

        internal ComboBox cboCalcRelationship
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._cboCalcRelationship;
            }
            [System.Diagnostics.DebuggerStepThrough]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if ((this._cboCalcRelationship != null))
                {
                    this._cboCalcRelationship.SelectedIndexChanged -= this.cboCalcRelationship_SelectedIndexChanged;
                }
                this._cboCalcRelationship = value;
                if ((this._cboCalcRelationship != null))
                {
                    this._cboCalcRelationship.SelectedIndexChanged += this.cboCalcRelationship_SelectedIndexChanged;
                }
            }
        }

        internal Button btnSaveRelCalculation
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._btnSaveRelCalculation;
            }
            [System.Diagnostics.DebuggerStepThrough]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if ((this._btnSaveRelCalculation != null))
                {
                    this._btnSaveRelCalculation.Click -= this.SaveCalculation_Click;
                }
                this._btnSaveRelCalculation = value;
                if ((this._btnSaveRelCalculation != null))
                {
                    this._btnSaveRelCalculation.Click += this.SaveCalculation_Click;
                }
            }
        }

        /// <summary>
        /// Both this link and btnSaveRelCalculation are wired to SaveCalculation_Click, so they
        /// behave identically.
        /// </summary>
        internal LinkLabel lnkSaveCalculation
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._lnkSaveCalculation;
            }
            [System.Diagnostics.DebuggerStepThrough]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if ((this._lnkSaveCalculation != null))
                {
                    this._lnkSaveCalculation.Click -= this.SaveCalculation_Click;
                }
                this._lnkSaveCalculation = value;
                if ((this._lnkSaveCalculation != null))
                {
                    this._lnkSaveCalculation.Click += this.SaveCalculation_Click;
                }
            }
        }


        internal LinkLabel lnkNewCalc
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._lnkNewCalc;
            }
            [System.Diagnostics.DebuggerStepThrough]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if ((this._lnkNewCalc != null))
                {
                    this._lnkNewCalc.Click -= this.lnkNewCalc_Click;
                }
                this._lnkNewCalc = value;
                if ((this._lnkNewCalc != null))
                {
                    this._lnkNewCalc.Click += this.lnkNewCalc_Click;
                }
            }
        }

        internal LinkLabel lnkDeleteCalculation
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._lnkDeleteCalculation;
            }
            [System.Diagnostics.DebuggerStepThrough]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if ((this._lnkDeleteCalculation != null))
                {
                    this._lnkDeleteCalculation.Click -= this.lnkDeleteCalculation_Click;
                }
                this._lnkDeleteCalculation = value;
                if ((this._lnkDeleteCalculation != null))
                {
                    this._lnkDeleteCalculation.Click += this.lnkDeleteCalculation_Click;
                }
            }
        }



        /// <summary>
        /// Returns the first selected row's bound item cast to Calculation, or null when no row is
        /// selected. The grid is full-row select with MultiSelect off, so there is at most one such
        /// row. Callers treat null as "creating a new calculation".
        /// </summary>
        private Calculation RelationshipCalculation
        {
            [System.Diagnostics.DebuggerStepThrough]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                if (this.grdRelCalculations.SelectedRows.Count > 0)
                {
                    return (Calculation)this.grdRelCalculations.SelectedRows[0].DataBoundItem;
                }
                return null;
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Reloads the grid and the relationship choices and must run after the manager's lists
        /// change.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void UpdateCalculations()
        {
            // Clearing DataSource before assigning the list makes the grid rebind even when
            // Calculations returns the same list object as before.
            this.grdRelCalculations.DataSource = null;
            this.grdRelCalculations.DataSource = this.MetadataManager.Calculations;
            this.cboCalcRelationship.DisplayMember = "DisplayName";
            // The relationship combo is filled through Items, not DataSource, and shows
            // DisplayName. Only relationships with both a parent and a child table are offered,
            // because the field combos are filled from both sides.
            this.cboCalcRelationship.Items.Clear();
            this.cboCalcRelationship.Items.AddRange(this.MetadataManager.Relationships.FindAll(this.HasParentAndChildTable).ToArray());
            // Passing null for sender and args is fine because the handler reads only the grid,
            // and it brings the editor in line with whatever row the rebind left selected.
            this.grdRelCalculations_SelectionChanged(null, null);
        }

        /// <summary>
        /// Disposal of the designer container sits in try so base.Dispose still runs if it throws.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && this.components != null)
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Builds the layout: an explorer bar whose "Actions" group holds the new, delete and save
        /// links and whose "Calculations" group holds a split container, with the grid on top and
        /// the editor below. Handlers are attached to the backing fields directly. The grid uses
        /// five columns bound by DataPropertyName with AutoGenerateColumns off, and its cells are
        /// edited only by code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup2 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            this.upCalcAdd = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this._lnkSaveCalculation = new System.Windows.Forms.LinkLabel();
            this._lnkSaveCalculation.Click += this.SaveCalculation_Click;
            this._lnkNewCalc = new System.Windows.Forms.LinkLabel();
            this._lnkNewCalc.Click += this.lnkNewCalc_Click;
            this._lnkDeleteCalculation = new System.Windows.Forms.LinkLabel();
            this._lnkDeleteCalculation.Click += this.lnkDeleteCalculation_Click;
            this.upCalcList = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this._grdRelCalculations = new System.Windows.Forms.DataGridView();
            this._grdRelCalculations.SelectionChanged += this.grdRelCalculations_SelectionChanged;
            this.colName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colRelationship = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colResultField = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colChildField = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colOperation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.metaDataManagerBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this._cboCalcOperation = new System.Windows.Forms.ComboBox();
            this._cboCalcOperation.SelectedIndexChanged += this.cboCalcOperation_SelectedIndexChanged;
            this.cboCalcField = new System.Windows.Forms.ComboBox();
            this.cboCalcResult = new System.Windows.Forms.ComboBox();
            this.lblCalcOperation = new System.Windows.Forms.Label();
            this.lblCalcField = new System.Windows.Forms.Label();
            this.lblCalcResult = new System.Windows.Forms.Label();
            this.lblCalcRelationship = new System.Windows.Forms.Label();
            this._cboCalcRelationship = new System.Windows.Forms.ComboBox();
            this._cboCalcRelationship.SelectedIndexChanged += this.cboCalcRelationship_SelectedIndexChanged;
            this._btnSaveRelCalculation = new System.Windows.Forms.Button();
            this._btnSaveRelCalculation.Click += this.SaveCalculation_Click;
            this.UltraExplorerBar1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.upCalcAdd.SuspendLayout();
            this.upCalcList.SuspendLayout();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this._grdRelCalculations)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.metaDataManagerBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.UltraExplorerBar1)).BeginInit();
            this.UltraExplorerBar1.SuspendLayout();
            this.SuspendLayout();
            // 
            // upCalcAdd
            // 
            this.upCalcAdd.AutoSize = true;
            this.upCalcAdd.Controls.Add(this._lnkSaveCalculation);
            this.upCalcAdd.Controls.Add(this._lnkNewCalc);
            this.upCalcAdd.Controls.Add(this._lnkDeleteCalculation);
            this.upCalcAdd.Location = new System.Drawing.Point(28, 47);
            this.upCalcAdd.Name = "upCalcAdd";
            this.upCalcAdd.Size = new System.Drawing.Size(800, 23);
            this.upCalcAdd.TabIndex = 0;
            // 
            // lnkSaveCalculation
            // 
            this._lnkSaveCalculation.Image = Resources.Save;
            this._lnkSaveCalculation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this._lnkSaveCalculation.Location = new System.Drawing.Point(265, 0);
            this._lnkSaveCalculation.Name = "lnkSaveCalculation";
            this._lnkSaveCalculation.Size = new System.Drawing.Size(108, 23);
            this._lnkSaveCalculation.TabIndex = 45;
            this._lnkSaveCalculation.TabStop = true;
            this._lnkSaveCalculation.Text = "Save Calculation";
            this._lnkSaveCalculation.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lnkNewCalc
            // 
            this._lnkNewCalc.Image = Resources.Add;
            this._lnkNewCalc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this._lnkNewCalc.Location = new System.Drawing.Point(3, 0);
            this._lnkNewCalc.Name = "lnkNewCalc";
            this._lnkNewCalc.Size = new System.Drawing.Size(137, 23);
            this._lnkNewCalc.TabIndex = 43;
            this._lnkNewCalc.TabStop = true;
            this._lnkNewCalc.Text = "New Calculation";
            this._lnkNewCalc.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lnkDeleteCalculation
            // 
            this._lnkDeleteCalculation.Image = Resources.Delete;
            this._lnkDeleteCalculation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this._lnkDeleteCalculation.Location = new System.Drawing.Point(146, 0);
            this._lnkDeleteCalculation.Name = "lnkDeleteCalculation";
            this._lnkDeleteCalculation.Size = new System.Drawing.Size(113, 23);
            this._lnkDeleteCalculation.TabIndex = 44;
            this._lnkDeleteCalculation.TabStop = true;
            this._lnkDeleteCalculation.Text = "Delete Calculation";
            this._lnkDeleteCalculation.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // upCalcList
            // 
            this.upCalcList.AutoSize = true;
            this.upCalcList.Controls.Add(this.splitContainer1);
            this.upCalcList.Location = new System.Drawing.Point(28, 127);
            this.upCalcList.Name = "upCalcList";
            this.upCalcList.Size = new System.Drawing.Size(800, 375);
            this.upCalcList.TabIndex = 1;
            // 
            // splitContainer1
            // 
            this.splitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this._grdRelCalculations);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this._cboCalcOperation);
            this.splitContainer1.Panel2.Controls.Add(this.cboCalcField);
            this.splitContainer1.Panel2.Controls.Add(this.cboCalcResult);
            this.splitContainer1.Panel2.Controls.Add(this.lblCalcOperation);
            this.splitContainer1.Panel2.Controls.Add(this.lblCalcField);
            this.splitContainer1.Panel2.Controls.Add(this.lblCalcResult);
            this.splitContainer1.Panel2.Controls.Add(this.lblCalcRelationship);
            this.splitContainer1.Panel2.Controls.Add(this._cboCalcRelationship);
            this.splitContainer1.Panel2.Controls.Add(this._btnSaveRelCalculation);
            this.splitContainer1.Size = new System.Drawing.Size(800, 375);
            this.splitContainer1.SplitterDistance = 221;
            this.splitContainer1.TabIndex = 12;
            // 
            // grdRelCalculations
            // 
            this._grdRelCalculations.AllowUserToResizeRows = false;
            this._grdRelCalculations.AutoGenerateColumns = false;
            this._grdRelCalculations.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this._grdRelCalculations.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this._grdRelCalculations.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this._grdRelCalculations.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colName,
            this.colRelationship,
            this.colResultField,
            this.colChildField,
            this.colOperation});
            this._grdRelCalculations.DataSource = this.metaDataManagerBindingSource;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this._grdRelCalculations.DefaultCellStyle = dataGridViewCellStyle2;
            this._grdRelCalculations.Dock = System.Windows.Forms.DockStyle.Fill;
            this._grdRelCalculations.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this._grdRelCalculations.Location = new System.Drawing.Point(0, 0);
            this._grdRelCalculations.MultiSelect = false;
            this._grdRelCalculations.Name = "grdRelCalculations";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this._grdRelCalculations.RowHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this._grdRelCalculations.RowHeadersVisible = false;
            this._grdRelCalculations.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this._grdRelCalculations.Size = new System.Drawing.Size(796, 217);
            this._grdRelCalculations.TabIndex = 0;
            // 
            // colName
            // 
            this.colName.DataPropertyName = "Name";
            this.colName.HeaderText = "Name";
            this.colName.Name = "colName";
            this.colName.Width = 180;
            // 
            // colRelationship
            // 
            this.colRelationship.DataPropertyName = "Relationship";
            this.colRelationship.HeaderText = "Relationship";
            this.colRelationship.Name = "colRelationship";
            this.colRelationship.ReadOnly = true;
            this.colRelationship.Width = 180;
            // 
            // colResultField
            // 
            this.colResultField.DataPropertyName = "ResultField";
            this.colResultField.HeaderText = "ResultField";
            this.colResultField.Name = "colResultField";
            this.colResultField.ReadOnly = true;
            // 
            // colChildField
            // 
            this.colChildField.DataPropertyName = "ChildField";
            this.colChildField.HeaderText = "ChildField";
            this.colChildField.Name = "colChildField";
            this.colChildField.ReadOnly = true;
            // 
            // colOperation
            // 
            this.colOperation.DataPropertyName = "Operation";
            this.colOperation.HeaderText = "Operation";
            this.colOperation.Name = "colOperation";
            // 
            // metaDataManagerBindingSource
            // 
            this.metaDataManagerBindingSource.AllowNew = false;
            this.metaDataManagerBindingSource.DataMember = "Calculations";
            this.metaDataManagerBindingSource.DataSource = typeof(MetaDataManager);
            // 
            // cboCalcOperation
            // 
            this._cboCalcOperation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._cboCalcOperation.FormattingEnabled = true;
            this._cboCalcOperation.Location = new System.Drawing.Point(96, 65);
            this._cboCalcOperation.Name = "cboCalcOperation";
            this._cboCalcOperation.Size = new System.Drawing.Size(182, 21);
            this._cboCalcOperation.TabIndex = 9;
            // 
            // cboCalcField
            // 
            this.cboCalcField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboCalcField.FormattingEnabled = true;
            this.cboCalcField.Location = new System.Drawing.Point(96, 92);
            this.cboCalcField.Name = "cboCalcField";
            this.cboCalcField.Size = new System.Drawing.Size(182, 21);
            this.cboCalcField.TabIndex = 8;
            // 
            // cboCalcResult
            // 
            this.cboCalcResult.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboCalcResult.FormattingEnabled = true;
            this.cboCalcResult.Location = new System.Drawing.Point(96, 38);
            this.cboCalcResult.Name = "cboCalcResult";
            this.cboCalcResult.Size = new System.Drawing.Size(182, 21);
            this.cboCalcResult.TabIndex = 7;
            // 
            // lblCalcOperation
            // 
            this.lblCalcOperation.AutoSize = true;
            this.lblCalcOperation.Location = new System.Drawing.Point(19, 68);
            this.lblCalcOperation.Name = "lblCalcOperation";
            this.lblCalcOperation.Size = new System.Drawing.Size(53, 13);
            this.lblCalcOperation.TabIndex = 6;
            this.lblCalcOperation.Text = "Operation";
            // 
            // lblCalcField
            // 
            this.lblCalcField.AutoSize = true;
            this.lblCalcField.Location = new System.Drawing.Point(19, 95);
            this.lblCalcField.Name = "lblCalcField";
            this.lblCalcField.Size = new System.Drawing.Size(55, 13);
            this.lblCalcField.TabIndex = 5;
            this.lblCalcField.Text = "Child Field";
            // 
            // lblCalcResult
            // 
            this.lblCalcResult.AutoSize = true;
            this.lblCalcResult.Location = new System.Drawing.Point(19, 41);
            this.lblCalcResult.Name = "lblCalcResult";
            this.lblCalcResult.Size = new System.Drawing.Size(62, 13);
            this.lblCalcResult.TabIndex = 4;
            this.lblCalcResult.Text = "Result Field";
            // 
            // lblCalcRelationship
            // 
            this.lblCalcRelationship.AutoSize = true;
            this.lblCalcRelationship.Location = new System.Drawing.Point(19, 13);
            this.lblCalcRelationship.Name = "lblCalcRelationship";
            this.lblCalcRelationship.Size = new System.Drawing.Size(65, 13);
            this.lblCalcRelationship.TabIndex = 3;
            this.lblCalcRelationship.Text = "Relationship";
            // 
            // cboCalcRelationship
            // 
            this._cboCalcRelationship.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._cboCalcRelationship.FormattingEnabled = true;
            this._cboCalcRelationship.Location = new System.Drawing.Point(96, 10);
            this._cboCalcRelationship.Name = "cboCalcRelationship";
            this._cboCalcRelationship.Size = new System.Drawing.Size(182, 21);
            this._cboCalcRelationship.TabIndex = 2;
            // 
            // btnSaveRelCalculation
            // 
            this._btnSaveRelCalculation.Location = new System.Drawing.Point(285, 8);
            this._btnSaveRelCalculation.Name = "btnSaveRelCalculation";
            this._btnSaveRelCalculation.Size = new System.Drawing.Size(75, 23);
            this._btnSaveRelCalculation.TabIndex = 1;
            this._btnSaveRelCalculation.Text = "Save";
            this._btnSaveRelCalculation.UseVisualStyleBackColor = true;
            // 
            // UltraExplorerBar1
            // 
            appearance1.BackColor = System.Drawing.Color.White;
            appearance1.BackColor2 = System.Drawing.Color.White;
            this.UltraExplorerBar1.Appearance = appearance1;
            this.UltraExplorerBar1.Controls.Add(this.upCalcAdd);
            this.UltraExplorerBar1.Controls.Add(this.upCalcList);
            this.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup1.Container = this.upCalcAdd;
            appearance2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(234)))), ((int)(((byte)(234)))), ((int)(((byte)(234)))));
            ultraExplorerBarGroup1.Settings.AppearancesSmall.ActiveAppearance = appearance2;
            appearance3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(234)))), ((int)(((byte)(234)))), ((int)(((byte)(234)))));
            ultraExplorerBarGroup1.Settings.AppearancesSmall.Appearance = appearance3;
            appearance4.BackColor = System.Drawing.Color.Gainsboro;
            appearance4.BackColor2 = System.Drawing.Color.LightGray;
            appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            ultraExplorerBarGroup1.Settings.AppearancesSmall.HeaderAppearance = appearance4;
            ultraExplorerBarGroup1.Settings.ContainerHeight = 23;
            ultraExplorerBarGroup1.Text = "Actions";
            ultraExplorerBarGroup2.Container = this.upCalcList;
            appearance5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(234)))), ((int)(((byte)(234)))), ((int)(((byte)(234)))));
            ultraExplorerBarGroup2.Settings.AppearancesSmall.ActiveAppearance = appearance5;
            appearance6.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(234)))), ((int)(((byte)(234)))), ((int)(((byte)(234)))));
            ultraExplorerBarGroup2.Settings.AppearancesSmall.Appearance = appearance6;
            appearance7.BackColor = System.Drawing.Color.Gainsboro;
            appearance7.BackColor2 = System.Drawing.Color.LightGray;
            appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            ultraExplorerBarGroup2.Settings.AppearancesSmall.HeaderAppearance = appearance7;
            ultraExplorerBarGroup2.Settings.ContainerHeight = 375;
            ultraExplorerBarGroup2.Text = "Calculations";
            this.UltraExplorerBar1.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup1,
            ultraExplorerBarGroup2});
            this.UltraExplorerBar1.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.UltraExplorerBar1.Location = new System.Drawing.Point(0, 0);
            this.UltraExplorerBar1.Name = "UltraExplorerBar1";
            this.UltraExplorerBar1.Size = new System.Drawing.Size(849, 554);
            this.UltraExplorerBar1.TabIndex = 13;
            this.UltraExplorerBar1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // DesignCalculation
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(234)))), ((int)(((byte)(234)))), ((int)(((byte)(234)))));
            this.Controls.Add(this.UltraExplorerBar1);
            this.Name = "DesignCalculation";
            this.Size = new System.Drawing.Size(849, 554);
            this.upCalcAdd.ResumeLayout(false);
            this.upCalcList.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this._grdRelCalculations)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.metaDataManagerBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.UltraExplorerBar1)).EndInit();
            this.UltraExplorerBar1.ResumeLayout(false);
            this.UltraExplorerBar1.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        #region EventHandlers

        /// <summary>
        /// Switches the editor between two modes. With no row selected, all editor controls are
        /// enabled and blanked for entering a new calculation. With a row selected, they are
        /// disabled and show that row's values, so an existing calculation cannot be edited here,
        /// only deleted and re-created.
        /// </summary>
        [
         System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void grdRelCalculations_SelectionChanged(object sender, EventArgs e)
        {
            if (this.grdRelCalculations.SelectedRows.Count == 0)
            {
                this.cboCalcRelationship.Enabled = true;
                this.cboCalcResult.Enabled = true;
                this.cboCalcField.Enabled = true;
                this.cboCalcOperation.Enabled = true;
                this.btnSaveRelCalculation.Enabled = true;
                // Nulling the relationship first can fire its SelectedIndexChanged, which clears
                // the data sources of the other three combos.
                this.cboCalcRelationship.SelectedItem = null;
                this.cboCalcResult.SelectedItem = null;
                this.cboCalcField.SelectedItem = null;
                this.cboCalcOperation.SelectedItem = null;
                return;
            }
            // Save is disabled here, and SaveCalculation_Click also returns early while a row is
            // selected.
            this.cboCalcRelationship.Enabled = false;
            this.cboCalcResult.Enabled = false;
            this.cboCalcField.Enabled = false;
            this.cboCalcOperation.Enabled = false;
            this.btnSaveRelCalculation.Enabled = false;
            // The relationship must be set first: its SelectedIndexChanged refills the result,
            // field and operation combos, and the three selections below can only match items once
            // those lists exist.
            this.cboCalcRelationship.SelectedItem = this.RelationshipCalculation.Relationship;
            this.cboCalcResult.SelectedItem = this.RelationshipCalculation.ResultField;
            this.cboCalcField.SelectedItem = this.RelationshipCalculation.ChildField;
            this.cboCalcOperation.SelectedItem = this.RelationshipCalculation.Operation;

        }

        /// <summary>
        /// A null selection or a relationship without a parent table clears the three dependent
        /// combos. Otherwise result fields come from the parent table, child fields from the child
        /// table, and operations from every value of Calculation.Operations.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void cboCalcRelationship_SelectedIndexChanged(object sender, EventArgs e)
        {
            if ((this.cboCalcRelationship.SelectedItem == null) || (((Relationship)this.cboCalcRelationship.SelectedItem).ParentTable == null))
            {
                this.cboCalcResult.DataSource = null;
                this.cboCalcField.DataSource = null;
                this.cboCalcOperation.DataSource = null;
            }
            else
            {
                // Both field lists are filtered with IsNumericField, so only numeric fields can be
                // chosen. ChildTable is not null-checked here because the combo's items were
                // already filtered by HasParentAndChildTable.
                this.cboCalcResult.DataSource = ((ACTEntity)((Relationship)this.cboCalcRelationship.SelectedItem).ParentTable).FieldDescriptors.FindAll(this.IsNumericField);
                this.cboCalcField.DataSource = ((ACTEntity)((Relationship)this.cboCalcRelationship.SelectedItem).ChildTable).FieldDescriptors.FindAll(this.IsNumericField);
                this.cboCalcOperation.DataSource = System.Enum.GetValues(typeof(Calculation.Operations));
            }

        }

        /// <summary>
        /// FindAll predicate: true only for Number, Decimal and Currency field types; any other
        /// type returns false and is left out of the field combos.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool IsNumericField(FieldClass field)
        {
            if ((field.ACTFieldType == FieldDataTypes.Number))
            {
                return true;
            }
            if ((field.ACTFieldType == FieldDataTypes.Decimal))
            {
                return true;
            }
            if ((field.ACTFieldType == FieldDataTypes.Currency))
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Predicate used by UpdateCalculations: a relationship qualifies only when neither table
        /// is null.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool HasParentAndChildTable(Relationship relationship)
        {
            if ((relationship.ParentTable == null) || (relationship.ChildTable == null))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// When a row was selected, clearing the selection raises SelectionChanged, which unlocks
        /// and blanks the editor for a new entry.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void lnkNewCalc_Click(object sender, EventArgs e)
        {
            grdRelCalculations.ClearSelection();
        }

        /// <summary>
        /// Nothing changes unless the user answers Yes. The current row's calculation is then
        /// removed through the manager, and the grid is rebound and resynced the same way as in
        /// UpdateCalculations.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void lnkDeleteCalculation_Click(object sender, EventArgs e)
        {
            if ((MessageBox.Show(Resources.CalculationDeleteConfirm, AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes))
            {
                this.MetadataManager.DeleteCalculation(this.RelationshipCalculation);
                this.grdRelCalculations.DataSource = null;
                this.grdRelCalculations.DataSource = this.MetadataManager.Calculations;
                this.grdRelCalculations_SelectionChanged(null, null);
            }

        }

        /// <summary>
        /// Only creates calculations, never updates them: it returns at once when a row is
        /// selected. The name depends on the operation, and the new calculation is rejected if
        /// another calculation already has the same name.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SaveCalculation_Click(object sender, EventArgs e)
        {
            if (this.RelationshipCalculation != null)
            {
                return;
            }
            string name = "";
            // The operation is read as an integer from the combo's selected item so that value 0
            // can be tested directly.
            Calculation.Operations operation = (Calculation.Operations)Parser.GetIntValue(this.cboCalcOperation.SelectedItem);
            if (((int)operation) == 0)
            {
                // Operation value 0 joins both field names around StateGenerated with spaces.
                // Example: result "Total" and child field "Amount" give "Total " + StateGenerated
                // + " Amount".
                name = ((FieldClass)this.cboCalcResult.SelectedItem).DisplayName
                       + (" " + Resources.StateGenerated + " ")
                       + ((FieldClass)this.cboCalcField.SelectedItem).DisplayName;
            }
            else if (operation == Calculation.Operations.CountChildRecords)
            {
                // CountChildRecords uses only the result field name plus a postfix, so the child
                // field is not part of the name.
                name = ((FieldClass)this.cboCalcResult.SelectedItem).DisplayName + Resources.RelationshipCalculationChildrenPostfix;
            }
            // Any operation other than value 0 or CountChildRecords leaves name empty and ends
            // here with a prompt.
            if (string.IsNullOrEmpty(name))
            {
                MessageBox.Show("Please select a calculation operation.");
                return;
            }
            // The operation passed here is a direct cast of the combo item, the same selection
            // that was parsed above.
            Calculation calculation = new Calculation(this.MetadataManager, name, (Relationship)this.cboCalcRelationship.SelectedItem, (FieldClass)this.cboCalcResult.SelectedItem, (FieldClass)this.cboCalcField.SelectedItem, (Calculation.Operations)this.cboCalcOperation.SelectedItem);

            // Names are compared with case-sensitive string equality, and null counts as empty.
            // Example: an existing "Total children" does not block a new "Total Children".
            foreach (Calculation existing in this.MetadataManager.Calculations)
            {
                if ((calculation.Name ?? "") == (existing.Name ?? ""))
                {
                    MessageBox.Show(Resources.StateGeneratedNotUnique);
                    return;
                }
            }

            // After adding, the grid is rebound and the editor is resynced, so the new row appears
            // and the editor follows whatever selection the rebind leaves.
            this.MetadataManager.AddCalculation(calculation);
            this.grdRelCalculations.DataSource = null;
            this.grdRelCalculations.DataSource = this.MetadataManager.Calculations;
            this.grdRelCalculations_SelectionChanged(null, null);


        }

        /// <summary>
        /// Ignored while a row is selected, because that editor is read-only. Operation value 0
        /// enables the child field combo and CountChildRecords disables it, since counting needs no
        /// child field. Any other value leaves the combo as it was.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void cboCalcOperation_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.grdRelCalculations.SelectedRows.Count != 0)
            {
                return;
            }
            Calculation.Operations operation = (Calculation.Operations)Parser.GetIntValue(this.cboCalcOperation.SelectedItem);
            if (((int)operation) == 0)
            {
                this.cboCalcField.Enabled = true;
            }
            else
            {
                if ((operation == Calculation.Operations.CountChildRecords))
                {
                    this.cboCalcField.Enabled = false;
                }
            }

        }

        #endregion

        #region Controls

        /// <summary>
        /// Designer container released in Dispose. The binding source below is created inside it.
        /// </summary>
        private System.ComponentModel.IContainer components;

        internal SplitContainer splitContainer1;

        /// <summary>
        /// Bound at design time to the MetaDataManager type with member "Calculations" and AllowNew
        /// off. UpdateCalculations later replaces the grid's DataSource with the live Calculations
        /// list.
        /// </summary>
        internal BindingSource metaDataManagerBindingSource;

        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar UltraExplorerBar1;

        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl upCalcAdd;

        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl upCalcList;

        /// <summary>
        /// Backing field of grdRelCalculations. Assigning through that property keeps
        /// SelectionChanged attached to the current grid.
        /// </summary>
        private DataGridView _grdRelCalculations;

        internal DataGridViewTextBoxColumn colName;

        internal DataGridViewTextBoxColumn colRelationship;

        internal DataGridViewTextBoxColumn colResultField;

        internal DataGridViewTextBoxColumn colChildField;

        internal DataGridViewTextBoxColumn colOperation;

        /// <summary>
        /// This backing field and the other underscored ones below are reached through the internal
        /// properties above, which move each control's event handler when the control is replaced.
        /// </summary>
        private ComboBox _cboCalcOperation;

        /// <summary>
        /// Filled by cboCalcRelationship_SelectedIndexChanged with the child table's numeric
        /// fields. Its enabled state depends on the grid selection and the chosen operation.
        /// </summary>
        internal ComboBox cboCalcField;

        /// <summary>
        /// Filled with the parent table's numeric fields. Its display name begins every derived
        /// calculation name.
        /// </summary>
        internal ComboBox cboCalcResult;

        internal Label lblCalcOperation;

        internal Label lblCalcField;

        internal Label lblCalcResult;

        internal Label lblCalcRelationship;

        private ComboBox _cboCalcRelationship;

        private Button _btnSaveRelCalculation;

        private LinkLabel _lnkSaveCalculation;

        private LinkLabel _lnkNewCalc;

        private LinkLabel _lnkDeleteCalculation;

        #endregion
    }
}
