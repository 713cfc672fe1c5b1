using System;
using System.Windows.Forms;
using System.ComponentModel;
using Act.Framework.MutableEntities;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Base;


namespace TeldaFen.Grid
{
    public partial class LookupForm : Form
    {
        private MetaDataManager metadataManager;

        /// <summary>
        /// This stays null until OK or a double-click picks a row.
        /// </summary>
        private object selectedItem;
        //This is needed so that when someone loads a lookup form from within another lookup form they can use the original relationship used so they 
        //know where to look into the onscreen grid to get the expected ChildTable
        private Relationship relationship;

        private object childRecord;
        private object parentRecord;
        private CSEDataGrid.ShowTypes showType;
        /// <summary>
        /// This is fixed at construction, while showType can change on each reload. Only a
        /// CustomTable start shows the checkbox panel.
        /// </summary>
        private CSEDataGrid.ShowTypes startingShowType;
        private string filter;

        //Props
        private MetaDataManager MetadataManager
        {
            get { return this.metadataManager; }
        }
        /// <summary>
        /// This property allows you to set the filter for the lookup form
        /// </summary>
        public string Filter
        {
            get { return this.filter; }
            set { this.filter = value; }
        }
        /// <summary>
        /// In the case where you need to open the lookup form from another scope then the relationship is lost. This property makes sure it is not
        /// lost and because of that you can figure out what column you need maximize ouput of info. In this instance a relationship can not be null
        /// </summary>
        public Relationship Relationship
        {
            get { return this.relationship; }
        }

        public object ChildRecord
        {
            get { return this.childRecord; }
        }

        public object ParentRecord
        {
            get { return this.parentRecord; }
            // Set this before the form is shown, since it is only read on load. It must be a
            // MutableEntity or null.
            set { this.parentRecord = value; }
        }

        public object SelectedItem
        {
            get { return this.selectedItem; }
        }

        /// <summary>
        /// This property allows you to get the actual value of what type of show option the grid is set to.
        /// </summary>
        public CSEDataGrid.ShowTypes ShowType
        {
            // After load this is ParentRecords unless a CustomTable start with a relationship has
            // the box ticked.
            get { return this.showType; }
        }

        internal Button btnOK
        {
            get { return this._btnOK; }
            set
            {
                // The handler is detached from the old button before the swap, so no button ends
                // up with it twice. The designer wires the field directly and does not go through
                // this setter.
                if (this._btnOK != null)
                    this._btnOK.Click -= new EventHandler(this.btnOK_Click);
                {
                    this._btnOK = value;
                    if (this._btnOK != null)
                        this._btnOK.Click += new EventHandler(this.btnOK_Click);
                }
            }
        }

        internal CSEDataGrid grdLookup
        {
            get { return this._grdLookup; }
            set
            {
                if (this._grdLookup != null)
                    this._grdLookup.CellDoubleClick -= new CSEDataGrid.CellDoubleClickEventHandler(this.grdLookup_CellDoubleClick);
                {
                    this._grdLookup = value;
                    if (this._grdLookup != null)
                        this._grdLookup.CellDoubleClick += new CSEDataGrid.CellDoubleClickEventHandler(this.grdLookup_CellDoubleClick);
                }
            }
        }

        internal CheckBox chkShowAllRecords
        {
            get { return this._chkShowAllRecords; }
            set
            {
                if (this._chkShowAllRecords != null)
                    this._chkShowAllRecords.CheckedChanged -= new EventHandler(this.chkShowAllRecords_CheckedChanged);
                {
                    this._chkShowAllRecords = value;
                    if (this._chkShowAllRecords != null)
                        this._chkShowAllRecords.CheckedChanged += new EventHandler(this.chkShowAllRecords_CheckedChanged);
                }
            }
        }

        /// <summary>
        /// This constructor should be used in instances where you need the relationship and parent record information. In instances where you open up a lookup
        /// form from another lookup form this is needed to get the column index in which to start retrieving the childRecord from
        /// </summary>
        /// <param name="metadataManager">Meta data manager used on the form where the lookup form is being opened from</param>
        /// <param name="relationship">The relationship used for the child table on the form you're opening... need it for 2 scenarios
        /// 1. to know where to look once you navigate into another grid and you need to know the parent information on that one
        /// 2. You need to know what relationship was used to get the child information in the grid you're currently in to display the info 
        /// in the first column of the generic lookup forms</param>
        /// <param name="childRecord">The record you're trying to get the child information of</param>
        /// <param name="showType">Either CustomTable or Parent Records</param>
        public LookupForm(MetaDataManager metadataManager, Relationship relationship, object childRecord, CSEDataGrid.ShowTypes showType)
        {
            this.InitializeComponent();

            this.metadataManager = metadataManager;
            // The grid needs the manager before the load handler calls UpdateGrid.
            this.grdLookup.MetadataManager = metadataManager;
            this.btnOK.Name = "btnOK";
            this.grdLookup.Name = "grdLookup";
            this.chkShowAllRecords.Name = "chkShowAllRecords";
            this.relationship = relationship;
            this.childRecord = childRecord;

            this.showType = showType;
            this.startingShowType = showType;
        }

        /// <summary>
        /// This constructor only affects the show type. If ShowType is Parent Records then this is what you'll use
        /// so when the grid on the form automatically loads it will load Parent Records rather than custom table
        /// </summary>
        /// <param name="metadataManager">Meta data manager used on the form where the lookup form is being opened from</param>
        /// <param name="showType">This can either be CustomTable or ParentRecords (dictates what grid loads first)</param>
        public LookupForm(MetaDataManager metadataManager, CSEDataGrid.ShowTypes showType)
        {
            this.InitializeComponent();

            this.metadataManager = metadataManager;
            this.grdLookup.MetadataManager = metadataManager;
            this.btnOK.Name = "btnOK";
            this.grdLookup.Name = "grdLookup";
            this.chkShowAllRecords.Name = "chkShowAllRecords";

            this.showType = showType;
            this.startingShowType = showType;
        }

        /// <summary>
        /// This also runs on every checkbox change. It decides from startingShowType, not showType,
        /// so each rerun starts from what the caller asked for. Unticking therefore goes back to
        /// parent records.
        /// </summary>
        private void LookupForm_Load(object sender, EventArgs e)
        {
            this.grdLookup.Relationship = this.Relationship;
            // Both records go through a MutableEntity cast. Null passes, but any other type throws
            // InvalidCastException when the form loads.
            this.grdLookup.ChildRecord = (MutableEntity)this.ChildRecord;
            this.grdLookup.ParentRecord = (MutableEntity)this.ParentRecord;

            if (this.startingShowType == CSEDataGrid.ShowTypes.CustomTable)
            {
                this.pnlTop.Visible = true;
                //default is to show parent records
                this.showType = CSEDataGrid.ShowTypes.ParentRecords;
                // The whole table is the relationship's parent table, so with the two-argument
                // constructor (no relationship) ticking the box keeps the parent records.
                if (this.chkShowAllRecords.Checked && this.Relationship != null)
                {
                    this.showType = CSEDataGrid.ShowTypes.CustomTable;
                    // This needs the ParentTable to be a CustomTable.
                    this.grdLookup.CustomTable = (CustomTable)this.Relationship.ParentTable;
                }
            }
            else
            {
                this.pnlTop.Visible = false;
            }

            // All grid settings have to be in place before UpdateGrid, since that is what reloads
            // the rows.
            this.grdLookup.ShowType = this.ShowType;
            this.grdLookup.ShowDeleteButton = false;
            this.grdLookup.ShowAddButton = false;

            this.grdLookup.UpdateGrid();

        }

        private void chkShowAllRecords_CheckedChanged(object sender, EventArgs e)
        {
            // This passes null sender and args on purpose; LookupForm_Load reads neither.
            this.LookupForm_Load(null, null);
        }


        private void btnOK_Click(object sender, System.EventArgs e)
        {
            // The button's DialogResult is OK, so the form closes after this runs. With no
            // selected row, SelectedItem keeps whatever it held before, null on a first pick. The
            // focused row is taken, not the selected rows.
            if (this.grdLookup.gridViewCSE.SelectedRowsCount > 0)
                this.selectedItem = this.grdLookup.gridViewCSE.GetFocusedRow();
        }

        private void grdLookup_CellDoubleClick(object sender, CellDoubleClickEventArgs e)
        {
            if (this.grdLookup.gridViewCSE.SelectedRowsCount > 0)
            {
                this.selectedItem = this.grdLookup.gridViewCSE.GetFocusedRow();
                e.DoNotOpen = true;

                // This lets the caller tell a double-click pick from Cancel, which returns
                // DialogResult.Cancel.
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
            else
            {
                MessageBox.Show("You must select one row before closing this form. There is a specific row with a small black box next to it please click on that one, if you don't see it then select the first row in the gird.", "Error", MessageBoxButtons.OK);
            }

        }
    }

}
