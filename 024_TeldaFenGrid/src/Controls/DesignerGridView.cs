/*
 * Hosts a DevExpress grid and toolbar for one Act custom table, with column preferences kept per
 * database, table, record type and grid type. The table constructor records the table and its
 * names, then runs Init, which takes the running Act application, clears the status caption, hides
 * the group panel, enables buttons from the user's role features and works out the preferences
 * file path. After Init, record-type-specific membership events from the application are hooked so
 * that each one reloads the grid. Column preferences come from a saved config, or are built from
 * the table's custom fields when none is saved.
 */
using System;
using System.IO;
using System.Data;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.XtraBars;

using Act.UI;
using Act.UI.Core;
using Act.Framework;
using Act.Framework.MutableEntities;
using Act.Framework.Features;

using KQC.Logging;

using TeldaFen.Core.Lookups;

using TeldaFen.Grid.Settings;
using TeldaFen.Grid.Enums;

using LookupEngine = TeldaFen.Core.Lookups.LookupEngine;

namespace TeldaFen.Grid.Controls
{
    public partial class DesignerGridView : System.Windows.Forms.UserControl
    {
        #region Variable Declaration

        private LookupEngine _lookupEngine = new LookupEngine();

        private Logger logger = new Logger();
        /// <summary>
        /// Assigned only by the table constructor, so it stays null when the parameterless
        /// constructor is used.
        /// </summary>
        private readonly CustomTableManager _tableManager;
        /// <summary>
        /// Chosen by the table constructor, where it defaults to Contact; it picks which
        /// application events are hooked and is part of the preferences file name.
        /// </summary>
        private readonly RecordType _recordType;
        /// <summary>
        /// Assigned as the first step of Init; SetToolBarButtonVisibility, the file naming and
        /// SubscribeToApplicationEvents all read it, so they depend on Init having run.
        /// </summary>
        private ActApplication _act = null;
        private Dictionary<string, Relationship> _relationshipsDictionary;
        private System.Data.DataTable _prefDataTable = null;
        public CustomTable _table = null;
        private GridColumnPreferences _columnPreferences = null;
        /// <summary>
        /// Starts as a full file path under the user's roaming application data folder; Init
        /// rewrites it only when it does not end in .xml, compared case-insensitively.
        /// </summary>
        private string configFilepath = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\\Norreren\\UserInterface\\GridColumnPreferences.xml";
        private bool _printPreviewActivated = false;
        private string _tableName;
        private GridLinkType _gridType;
        private MutableEntity _parentRecord = null;
        private string _parentTableName;
        private Relationship _relationship = null;
        private bool _allowAdd;
        private bool _allowDelete;

        public delegate void SubEntityFormClosedEventHandler(object sender, SubEntityFormClosedEventArgs e);
        public event SubEntityFormClosedEventHandler SubEntityFormClosed;

        private System.ComponentModel.IContainer components = null;
        private DevExpress.XtraGrid.GridControl gridControl;
        private DevExpress.XtraGrid.Views.Grid.GridView gridView;
        private DevExpress.XtraBars.BarManager barManager;
        private DevExpress.XtraBars.Bar mainMenuBar;
        private DevExpress.XtraBars.BarButtonItem refreshButton;
        private DevExpress.XtraBars.BarDockControl barDockControlTop;
        private DevExpress.XtraBars.BarDockControl barDockControlBottom;
        private DevExpress.XtraBars.BarDockControl barDockControlLeft;
        private DevExpress.XtraBars.BarDockControl barDockControlRight;
        private DevExpress.XtraBars.BarButtonItem editButton;
        private DevExpress.XtraBars.BarButtonItem addButton;
        private DevExpress.XtraBars.BarButtonItem deleteButton;
        private DevExpress.XtraEditors.Repository.RepositoryItemTextEdit textEditRepositoryItem;
        private DevExpress.XtraBars.BarSubItem toExcelSubItem;
        private DevExpress.XtraBars.BarButtonItem exportCurrentViewToExcelMenuItem;
        private DevExpress.XtraBars.BarButtonItem exportAllViewsToExcelMenuItem;
        private DevExpress.XtraBars.BarButtonItem exportAllViewsToWorkbookMenuItem;
        private DevExpress.XtraBars.BarSubItem toolsSubItem;
        private DevExpress.XtraBars.BarButtonItem toggleAutoCheckButton;
        private DevExpress.XtraBars.BarButtonItem toggleFilteringButton;
        private DevExpress.XtraBars.BarButtonItem hideColumnsButton;
        private DevExpress.XtraBars.BarButtonItem columnsButton;
        private DevExpress.XtraBars.BarButtonItem exportToButton;
        private DevExpress.XtraBars.BarToggleSwitchItem toggleEditSwitch;
        private DevExpress.XtraBars.BarToggleSwitchItem toggleGroupByBoxSwitch;
        private DevExpress.XtraBars.BarToggleSwitchItem toggleAutoHeightSwitch;
        private DevExpress.XtraBars.PopupMenu gridPopupMenu;
        private DevExpress.XtraBars.BarSubItem columnsPopupSubItem;
        private DevExpress.XtraBars.BarButtonItem columnSearchPopupButton;
        private DevExpress.XtraBars.BarButtonItem columnsPopupButton;
        private DevExpress.XtraBars.BarButtonItem columnSearchPopupButton2;
        private DevExpress.XtraBars.BarButtonItem customizeColumnsPopupButton;
        private DevExpress.XtraBars.BarButtonItem findColumnPopupButton;
        private DevExpress.XtraBars.BarButtonItem webLayoutPopupButton;
        private DevExpress.XtraBars.BarButtonItem hideColumnsPopupButton;
        private DevExpress.XtraBars.BarSubItem tabSubItem;
        private DevExpress.XtraBars.BarButtonItem openTabButton;
        private DevExpress.XtraBars.Bar statusBar;
        private DevExpress.XtraBars.BarStaticItem stateLineStaticItem;
        private DevExpress.XtraBars.BarSubItem actionsSubItem;
        private DevExpress.XtraBars.BarButtonItem toggleAutoCheckActionButton;
        private DevExpress.XtraBars.BarButtonItem toggleFilteringActionButton;
        private DevExpress.XtraBars.BarButtonItem refreshActionButton;
        private DevExpress.XtraBars.BarButtonItem sortGroupButton;
        private DevExpress.XtraBars.BarButtonItem spareButton;

        #endregion

        #region Helper Attributes

        private Dictionary<string, Relationship> RelationshipsDictionary
        {
            get { return _relationshipsDictionary; }
            set { _relationshipsDictionary = value; }
        }

        public string TableName
        {
            get { return _tableName; }
            set { _tableName = value; }
        }

        public GridLinkType GridType
        {
            get { return _gridType; }
            set { _gridType = value; }
        }

        public MutableEntity ParentRecord
        {
            get { return _parentRecord; }
            set { _parentRecord = value; }
        }

        public string ParentTableName
        {
            get { return _parentTableName; }
            set { _parentTableName = value; }
        }

        public Relationship Relationship
        {
            get { return _relationship; }
            set { _relationship = value; }
        }

        public bool AllowAdd
        {
            get { return _allowAdd; }
            set { _allowAdd = value; }
        }

        public bool AllowDelete
        {
            get { return _allowDelete; }
            set { _allowDelete = value; }
        }

        public System.Data.DataTable DataSource
        {
            get { return _prefDataTable; }
            set { _prefDataTable = value; }
        }

        #endregion

        #region Grid Initialization Methods

        /// <summary>
        /// Skips Init and event subscription, so _table, _act and _tableManager stay null and the
        /// role-based button states are never applied.
        /// </summary>
        public DesignerGridView()
        {
            InitializeComponent();

            InitializeGrid();
        }

        /// <summary>
        /// InitializeComponent must come first because Init reads the toolbar items it creates.
        /// </summary>
        public DesignerGridView(CustomTable table, MetaDataManager metadataManager, GridLinkType gridType, RecordType recordType = RecordType.Contact) 
        {
            InitializeComponent();

            _table = table;
            _tableManager = new CustomTableManager(metadataManager);
            _recordType = recordType;

            // Set before Init because Init's file naming reads TableName, GridType and
            // _recordType.
            TableName = _table.Table.Name;
            GridType = gridType;

            Init();

            // Runs after Init because it reads _act; if Init fails after assigning _act, its catch
            // shows a message and this still runs.
            SubscribeToApplicationEvents();
        }

        #endregion

        #region Local Grid Methods
        
        #region Grid Creation

        public void Init()
        {
            // Any exception shows an error box and skips the remaining steps; nothing is rethrown,
            // so construction continues with the control only partly set up.
            try
            {
                _act = (ActApplication) ApplicationServices.Current;

                InitializeGrid();

                ClearStateLine();

                InitializeViewOptions();

                // The order matters: the first call resets AllowAdd and AllowDelete and sets the
                // role-based states, then the second call can only turn add and delete off.
                SetToolBarButtonVisibility();
                SetMainToolBarButtonStatus();

                // Treats a path without an .xml ending as a folder: the folder is created if
                // missing and a per-grid file name is appended.
                if (!configFilepath.ToLower().EndsWith(".xml"))
                {
                    if (!Directory.Exists(configFilepath))
                    {
                        Directory.CreateDirectory(configFilepath);
                    }

                    // For database Sales, table Orders, record type Contact and grid type Tab,
                    // this appends Sales_Orders_Contact_Tab.xml to the folder.
                    configFilepath = Path.Combine(configFilepath, String.Concat(new string[]
                    {
                        _act.ActFramework.DatabaseName,
                        "_",
                        TableName,
                        "_",
                        _recordType.ToString(),
                        "_",
                        GridType.ToString(),
                        ".xml"
                    }));
                }
            }
            catch (Exception error)
            {
                MessageBox.Show("An error occurred while loading the grid!" + error.Message, 
                                "", 
                                MessageBoxButtons.OK, 
                                MessageBoxIcon.Error);
            }
        }

        private void SetMainToolBarButtonStatus()
        {
            // Only General and DesignerInLineLayout grids apply the flags. A button already
            // disabled stays disabled whatever the flag says; for example, a delete button turned
            // off by the role stays off even when AllowDelete is true.
            if (GridType == GridLinkType.General || GridType == GridLinkType.DesignerInLineLayout)
            {
                if (addButton.Enabled)
                    addButton.Enabled = AllowAdd;

                if (deleteButton.Enabled)
                    deleteButton.Enabled = AllowDelete;
            }
        }

        private void ClearStateLine()
        {
            stateLineStaticItem.Caption = "";
        }

        private void SetToolBarButtonVisibility()
        {
            // Both flags are reset to true on every Init, so values assigned before Init are
            // overwritten. Values set afterwards turn the buttons off at the next reload.
            AllowAdd = true;
            AllowDelete = true;

            // The Excel submenu and the export button share the list-view Excel export feature,
            // while delete follows the delete-my-contacts feature whatever the record type; the
            // add button's state is not touched here.
            toExcelSubItem.Enabled = _act.ActFramework.CurrentUser.Role.HasFeature(FeatureManager.DataExchange_ExportToExcel_ListViewsOnly);

            deleteButton.Enabled = _act.ActFramework.CurrentUser.Role.HasFeature(FeatureManager.Contact_DeleteMyContacts);

            exportToButton.Enabled = _act.ActFramework.CurrentUser.Role.HasFeature(FeatureManager.DataExchange_ExportToExcel_ListViewsOnly);
        }

        private void InitializeViewOptions()
        {
            gridView.OptionsView.ShowGroupPanel = false;
            barManager.Bars[0].OptionsBar.DrawDragBorder = false;
        }

        #endregion

        private void SubscribeToApplicationEvents()
        {
            // Skipped in the designer, where the running Act application is not available.
            if (DesignMode)
                return;

            // Only Tab and General grids react to membership changes; every other grid type
            // subscribes to nothing.
            if (GridType != GridLinkType.Tab && GridType != GridLinkType.General)
                return;

            // Each supported record type hooks the matching added and removed pair; any other
            // record type falls through with no subscription.
            if (_recordType == RecordType.Contact)
            {
                _act.ContactAddedToFavorites += new EventHandler(OnEventColumnChooserClosed);
                _act.ContactRemovedFromFavorites += new EventHandler(OnEventColumnChooserClosed);
            }
            else if (_recordType == RecordType.Group)
            {
                _act.ContactsAddedToGroup += new EventHandler(OnEventColumnChooserClosed);
                _act.ContactsRemovedFromGroup += new EventHandler(OnEventColumnChooserClosed);
            }
            else if (_recordType == RecordType.Company)
            {
                _act.ContactsAddedToCompany += new EventHandler(OnEventColumnChooserClosed);
                _act.ContactsRemovedFromCompany += new EventHandler(OnEventColumnChooserClosed);
            }
            else if (_recordType == RecordType.Opportunity)
            {
                _act.ContactsAddedToOpportunity += new EventHandler(OnEventColumnChooserClosed);
                _act.ContactsRemovedFromOpportunity += new EventHandler(OnEventColumnChooserClosed);
            }
        }

        /// <summary>
        /// Despite the name, it is the target of every membership event hooked in
        /// SubscribeToApplicationEvents; each event triggers a full reload.
        /// </summary>
        private void OnEventColumnChooserClosed(object sender, EventArgs e)
        {
            ReloadGridView();
        }

        /// <summary>
        /// Does the same reload, with the signature that bar item clicks need.
        /// </summary>
        private void OnEventColumnChooserClosedPopup(object sender, ItemClickEventArgs e)
        {
            ReloadGridView();
        }

        private GridColumnPreferences GetColumnPreferences(string tableName)
        {
            GridColumnPreferences priorPreferences;

            // The settings are keyed by table name, grid type and database name; the application
            // comes from ApplicationServices.Current rather than _act.
            priorPreferences = new ColumnSettingsManager(tableName, GridType, ((ActApplication)ApplicationServices.Current).ActFramework.DatabaseName).LoadConfig();

            // A null result, meaning nothing is saved, falls back to columns built from the
            // table's own fields.
            return priorPreferences ?? GetPriorColumnPreferences();
        }

        private GridColumnPreferences GetPriorColumnPreferences()
        {
            var columnPreferences = new GridColumnPreferences();
         
            // Builds one column per custom field, in the order the table returns them; an empty
            // field list gives preferences with no columns.
            foreach (MutableEntityFieldDescriptor customField in _table.CustomFields)
            {
                string caption = String.Empty;
                // A display name loses its underscores, so Due_Date becomes DueDate. A field with
                // no display name gets a one-symbol caption by data type, where type names compare
                // case-insensitively. Any other type keeps an empty caption.
                if (customField.DisplayName != null)
                {
                    caption = customField.DisplayName.Replace("_", "");
                }
                else if (customField.DataTypeName.ToLower() == "number")
                {
                    caption = "&";
                }
                else if (customField.DataTypeName.ToLower() == "logical")
                {
                    caption = @"%";
                }
                else if (customField.DataTypeName.ToLower() == "character")
                {
                    caption = "`";
                }

                TeldaFen.Core.Lookups.CustomizeColumnsObject column = new TeldaFen.Core.Lookups.CustomizeColumnsObject();
                column.ColumnCaption = caption;
                // Every default column is tagged as a custom-table column, whatever record type
                // the grid was built for.
                column.RecordType = CRecordType.CustomTable;

                columnPreferences.Columns.Add(column);
            }                                                                         
            
            return columnPreferences;
        }
        #endregion
    }
}
