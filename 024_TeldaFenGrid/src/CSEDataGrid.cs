/*
 * Hosts the records of a custom table in a DevExpress grid inside a WinForms user control, with a
 * toolbar, a right-click menu and Excel export through the Infragistics exporter. The constructor
 * builds the designer controls, styles them, prepares the grid view and menu items, and wires the
 * hyperlink and export cell handlers. Assigning CustomTable or Relationship runs the reload
 * sequence of SetupColumns, SetupLayout, SetupSecurity and LoadData, in that order. Relationship
 * reloads against PrimaryTable, which depends on ShowType, so ShowType needs to be set first.
 * MetadataManager can disable the Add button when the current user lacks create and edit
 * permission.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.ComponentModel;
using Act.Framework.ComponentModel;
using Act.Framework.Features;
using Act.Framework.MutableEntities;
using Act.Framework.CustomEntities;
using Infragistics.Excel;
using Infragistics.Win.UltraWinGrid.ExcelExport;

namespace TeldaFen.Grid
{
    public partial class CSEDataGrid : UserControl
    {
        /// <summary>
        /// Backing field for CustomTable; the getter fills it from PrimaryTable while it is still
        /// null.
        /// </summary>
        private CustomTable customTable;
        private MetaDataManager metadataManager;
        private Relationship relationship;
        private MutableEntity parentRecord;
        private MutableEntity childRecord;
        private CustomEntityList<CustomSubEntity> customEntityList;
        private string gridState;
        private List<GridColumn> columns;
        private List<GridColumn> groups;
        private ShowTypes showType;
        private UltraScreenForm screenForm;
        /// <summary>
        /// Starts as an empty list in the constructor.
        /// </summary>
        private List<int> rowIds;
        /// <summary>
        /// Both button flags default to true in the constructor; ShowAddButton keeps this one in
        /// step with the Add button's visibility.
        /// </summary>
        private bool showAddButton;
        private bool showDeleteButton;
        /// <summary>
        /// Starts as an empty string in the constructor.
        /// </summary>
        private string filter;
        private int currentRow;
        private System.Threading.Thread loadThread;
        private UltraGridExcelExporter excelExporter;
        private DevExpress.Utils.Menu.DXMenuItem[] contextMenuItems;
        private DevExpress.Utils.Menu.DXMenuItem menuItem1;
        private DevExpress.Utils.Menu.DXMenuItem menuItem2;
        private DevExpress.Utils.Menu.DXMenuItem menuItem3;
        private DevExpress.Utils.Menu.DXMenuItem menuItem4;
        private DevExpress.Utils.Menu.DXMenuItem menuItem5;
        private DevExpress.Utils.Menu.DXMenuItem menuItem6;
        private DevExpress.Utils.Menu.DXMenuItem menuItem7;
        private DevExpress.Utils.Menu.DXMenuItem menuItem8;
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.ToolStrip toolStripMain;
        private System.Windows.Forms.ToolStripButton toolStripButton1;
        private System.Windows.Forms.ToolStripButton buttonAdd;
        private System.Windows.Forms.ToolStripButton toolStripButton3;
        private System.Windows.Forms.ToolStripButton toolStripButton4;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem2;
        internal System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem3;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem4;
        private System.Windows.Forms.ToolStripButton toolStripButton5;
        internal System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        internal System.Windows.Forms.ToolStripButton toolStripButton6;
        internal System.Windows.Forms.Panel panelHeader;
        internal System.Windows.Forms.Label labelHeader;
        private System.Windows.Forms.PictureBox pictureBoxHeader;
        private System.Windows.Forms.Label labelTitle;
        public DevExpress.XtraGrid.GridControl gridControlCSE;
        public DevExpress.XtraGrid.Views.Grid.GridView gridViewCSE;
        private DevExpress.XtraBars.BarManager barManager;
        private DevExpress.XtraBars.BarDockControl barDockControlTop;
        private DevExpress.XtraBars.BarDockControl barDockControlBottom;
        private DevExpress.XtraBars.BarDockControl barDockControlLeft;
        private DevExpress.XtraBars.BarDockControl barDockControlRight;
        private DevExpress.XtraBars.PopupMenu popupMenu;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip;
        private DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit repositoryItemHyperLinkEdit;
        public System.Windows.Forms.ToolStripButton buttonSelectColumns;
        public System.Windows.Forms.ToolStripButton buttonExportToExcel;
        public System.Windows.Forms.ToolStripSplitButton buttonMergeToWord;
        public System.Windows.Forms.ToolStripButton buttonPrint;
        public System.Windows.Forms.ToolStripButton buttonGroup;
        private System.Windows.Forms.Label labelMessage;

        #region Event Handles

        public event BeforeGridUpdateEventHandler BeforeGridUpdate;

        public event CellDoubleClickEventHandler CellDoubleClick;

        public event SubEntityFormClosedEventHandler SubEntityFormClosed;

        #endregion Event Handles

        public CSEDataGrid()
        {
            // The designer controls must exist before any later step, because the styling, menu
            // and grid setup calls all reach into them.
            this.InitializeComponent();
            this.rowIds = new List<int>();
            this.showAddButton = true;
            this.showDeleteButton = true;
            this.filter = "";
            this.ApplyStyles(this);
            InitializeRightClickMenu();
            // The grid starts with no data source; rows are bound only once a table or
            // relationship is assigned.
            gridControlCSE.DataSource = null;
            this.SetupGridView();
            this.InitializeMenuItems();
            repositoryItemHyperLinkEdit.Click += new System.EventHandler(this.HyperLinkEdit_Click);
            this.excelExporter = new UltraGridExcelExporter();
            // Both exporter handlers restyle each worksheet cell as it is written, so the exported
            // sheet does not keep the grid's borders.
            this.excelExporter.CellExported += new Infragistics.Win.UltraWinGrid.ExcelExport.CellExportedEventHandler(this.ExcelExporter_CellExported);
            this.excelExporter.HeaderCellExported += new Infragistics.Win.UltraWinGrid.ExcelExport.HeaderCellExportedEventHandler(this.ExcelExporter_HeaderCellExported);
            new DevExpress.XtraGrid.Design.XViewsPrinting(gridControlCSE);
        }

        /// <summary>
        /// Builds eight context menu items, each with its own click handler and a caption looked up
        /// by GetString, and stores them in contextMenuItems in creation order.
        /// </summary>
        private void InitializeMenuItems()
        {
            this.menuItem1 = new DevExpress.Utils.Menu.DXMenuItem(GetString(13952), new System.EventHandler(this.MenuItem1_Click));
            this.menuItem2 = new DevExpress.Utils.Menu.DXMenuItem(GetString(13982), new System.EventHandler(this.MenuItem2_Click));
            this.menuItem3 = new DevExpress.Utils.Menu.DXMenuItem(GetString(14012), new System.EventHandler(this.MenuItem3_Click));
            this.menuItem4 = new DevExpress.Utils.Menu.DXMenuItem(GetString(14038), new System.EventHandler(this.MenuItem4_Click));
            this.menuItem5 = new DevExpress.Utils.Menu.DXMenuItem(GetString(14076), new System.EventHandler(this.MenuItem5_Click));
            this.menuItem6 = new DevExpress.Utils.Menu.DXMenuItem(GetString(14114), new System.EventHandler(this.MenuItem6_Click));
            this.menuItem7 = new DevExpress.Utils.Menu.DXMenuItem(GetString(14126), new System.EventHandler(this.MenuItem7_Click));
            this.menuItem8 = new DevExpress.Utils.Menu.DXMenuItem(GetString(14140), new System.EventHandler(this.MenuItem8_Click));
            this.contextMenuItems = new DevExpress.Utils.Menu.DXMenuItem[] {
            this.menuItem1,
            this.menuItem2,
            this.menuItem3,
            this.menuItem4,
            this.menuItem5,
            this.menuItem6,
            this.menuItem7,
            this.menuItem8};
        }

        /// <summary>
        /// Runs once per exported header cell and clears all four borders of the matching worksheet
        /// cell, found by the event's current row and column index.
        /// </summary>
        private void ExcelExporter_HeaderCellExported(object sender, HeaderCellExportedEventArgs e)
        {
            e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[e.CurrentColumnIndex].CellFormat.TopBorderStyle = CellBorderLineStyle.None;
            e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[e.CurrentColumnIndex].CellFormat.BottomBorderStyle = CellBorderLineStyle.None;
            e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[e.CurrentColumnIndex].CellFormat.LeftBorderStyle = CellBorderLineStyle.None;
            e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[e.CurrentColumnIndex].CellFormat.RightBorderStyle = CellBorderLineStyle.None;
        }

        /// <summary>
        /// Runs once per exported data cell, sets its fill foreground to white and clears its
        /// bottom, left and right borders.
        /// </summary>
        private void ExcelExporter_CellExported(object sender, CellExportedEventArgs e)
        {
            e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[e.CurrentColumnIndex].CellFormat.FillPatternForegroundColor = Color.White;
            e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[e.CurrentColumnIndex].CellFormat.BottomBorderStyle = CellBorderLineStyle.None;
            e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[e.CurrentColumnIndex].CellFormat.LeftBorderStyle = CellBorderLineStyle.None;
            e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[e.CurrentColumnIndex].CellFormat.RightBorderStyle = CellBorderLineStyle.None;
        }

        #region Properties

        /// <summary>
        /// Reading falls back to PrimaryTable while the field is null and stores the result, so
        /// once the getter returns a table, later changes to ShowType or Relationship do not change
        /// what it returns until a new value is assigned.
        /// </summary>
        public CustomTable CustomTable
        {
            get
            {
                if (this.customTable == null)
                {
                    this.customTable = this.PrimaryTable;
                }
                return this.customTable;
            }
            set
            {
                this.customTable = value;
                if (this.CustomTable != null)
                {
                    // A non-null table goes through the full reload, in the same order the
                    // Relationship setter uses.
                    this.SetupColumns(value);
                    this.SetupLayout(value);
                    this.SetupSecurity(value);
                    this.LoadData(value);
                }
            }
        }

        public MutableEntity ParentRecord
        {
            get
            {
                return this.parentRecord;
            }
            set
            {
                this.parentRecord = value;
            }
        }

        /// <summary>
        /// Setting a relationship relabels the Add button and, when PrimaryTable resolves to a
        /// table, reloads the grid against it.
        /// </summary>
        public virtual Relationship Relationship
        {
            get
            {
                return this.relationship;
            }
            set
            {
                this.relationship = value;
                if (this.Relationship != null)
                {
                    // The button caption is a looked-up prefix followed by the child table's
                    // display name.
                    buttonAdd.Text = GetString(14184) + this.Relationship.ChildTable.DisplayName;
                    // When PrimaryTable is null, for example ShowType is ResultSet and no table
                    // has been assigned, only the caption changes and no data is loaded.
                    if (this.PrimaryTable != null)
                    {
                        this.SetupColumns(this.PrimaryTable);
                        this.SetupLayout(this.PrimaryTable);
                        this.SetupSecurity(this.PrimaryTable);
                        this.LoadData(this.PrimaryTable);
                    }
                }
            }
        }

        public MutableEntity ChildRecord
        {
            get
            {
                return this.childRecord;
            }
            set
            {
                this.childRecord = value;
            }
        }

        /// <summary>
        /// Null when no relationship is set, so PrimaryTable also yields null in ChildRecords mode
        /// until one is assigned.
        /// </summary>
        private CustomTable ChildTable
        {
            get
            {
                if (this.Relationship != null)
                    return this.Relationship.ChildTable;
                return null;
            }
        }

        public CustomEntityList<CustomSubEntity> CustomEntityList
        {
            get
            {
                return this.customEntityList;
            }
            set
            {
                this.customEntityList = value;
            }
        }

        /// <summary>
        /// Assigning a manager checks the current user's create and edit permission on contacts and
        /// disables the Add button if it is missing; this setter never re-enables the button.
        /// </summary>
        public MetaDataManager MetadataManager
        {
            get
            {
                return this.metadataManager;
            }
            set
            {
                this.metadataManager = value;
                if (this.MetadataManager != null && !this.MetadataManager.ActFramework.CurrentUser.Permissions.HasPermission(FeatureManager.Contact_CreateEdit))
                {
                    buttonAdd.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Returns an empty string, not null, when no relationship is set.
        /// </summary>
        public string ParentTableName
        {
            get
            {
                if (this.Relationship != null)
                    return this.Relationship.ParentTableName;
                return "";
            }
        }

        /// <summary>
        /// Picks the table the grid shows from ShowType: the relationship's child table for
        /// ChildRecords, its parent table for ParentRecords, and the assigned table for ResultSet
        /// and CustomTable. Any other mode, or ParentRecords without a relationship, gives null.
        /// </summary>
        public CustomTable PrimaryTable
        {
            get
            {
                if (ShowType == ShowTypes.ChildRecords)
                {
                    return this.ChildTable;
                }
                if (ShowType == ShowTypes.ParentRecords)
                {
                    if (this.Relationship != null)
                    {
                        return this.Relationship.ParentTable;
                    }
                }
                else if ((ShowType == ShowTypes.ResultSet) || (ShowType == ShowTypes.CustomTable))
                {
                    // Reads the field rather than the CustomTable property, because that getter
                    // calls PrimaryTable and going through it here would recurse forever.
                    return this.customTable;
                }

                return null;
            }
        }

        [Category("Norreren Designer"), Browsable(false)]
        public ShowTypes ShowType
        {
            get
            {
                return this.showType;
            }
            // Only the Select Columns button is updated here; the grid is not reloaded, so a mode
            // change takes effect at the next CustomTable or Relationship assignment.
            set
            {
                this.showType = value;
                // ChildRecords, ParentRecords, ResultSet and CustomTable enable Select Columns;
                // any other mode disables it.
                if (ShowType == ShowTypes.ChildRecords)
                {
                    buttonSelectColumns.Enabled = true;
                }
                else if ((ShowType == ShowTypes.ParentRecords) || (ShowType == ShowTypes.ResultSet) || (ShowType == ShowTypes.CustomTable))
                {
                    buttonSelectColumns.Enabled = true;
                }
                else
                {
                    buttonSelectColumns.Enabled = false;
                }
            }
        }

        [Category("_Grid Options")]
        public bool ShowAddButton
        {
            get
            {
                return this.showAddButton;
            }
            // Controls only visibility; the button's Enabled state is managed separately by the
            // MetadataManager setter.
            set
            {
                this.showAddButton = value;
                buttonAdd.Visible = value;
            }
        }

        #endregion Properties
    }
}
