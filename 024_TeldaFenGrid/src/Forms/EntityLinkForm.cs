/*
 * Implements a two-grid picker for Act framework records of one kind, chosen by LookupType. On
 * load it snapshots the caller's SelectedRecords. Init then fetches the available records for
 * InitialFilter through one of four Get*List methods and binds them. RefreshSelectedList re-reads
 * SelectedRecords by ID into the selected grid. Every add and remove handler edits SelectedRecords
 * and then calls RefreshSelectedList, so that list is the shared state behind the selected grid.
 * OK rebuilds SelectedRecords from the selected grid and sets DialogResult, while Cancel only
 * closes. _actFwk and LookupType must be set before the form loads.
 */
using Act.Framework;
using Act.Framework.Companies;
using Act.Framework.Contacts;
using Act.Framework.Entities;
using Act.Framework.Groups;
using Act.Framework.Lookups;
using Act.Framework.MutableEntities;
using Act.Framework.Opportunities;
using Act.Shared.Collections;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using TeldaFen.Grid.Forms;
using TeldaFen.Grid.Properties;
using DevExpress.XtraEditors;
using KQC.Logging;

namespace TeldaFen.Grid.Forms
{
    public class EntityLinkForm : XtraForm
    {
        /// <summary>
        /// Search text for the available list. Null or empty loads every record of LookupType, and
        /// anything else goes through GetEntityLookup. The search box and Search button overwrite
        /// it with the box text before reloading.
        /// </summary>
        public string InitialFilter { get; set; }

        /// <summary>
        /// Must be set before the form loads, because every fetch and the by-ID reload in
        /// RefreshSelectedList go through it.
        /// </summary>
        public ActFramework _actFwk { get; set; }
        /// <summary>
        /// Picks which entity kind both grids show. A value other than Opportunity, Group, Company
        /// or Contact leaves _allItems unchanged in Init and binds the selected grid to null.
        /// </summary>
        public RecordType LookupType { get; set; }

        /// <summary>
        /// Selection supplied by the caller and kept up to date by the dialog. Items must be Entity
        /// objects, since GetEntityListFromObjectList casts each one to read its ID. A null value
        /// becomes an empty list on load, and after OK it holds the selected grid's bound items.
        /// </summary>
        public List<object> SelectedRecords { get; set; }

        /// <summary>
        /// Read only by the OK handler: when true, OK with more than one selected row shows a
        /// warning and keeps the dialog open.
        /// </summary>
        public bool LimitToSingleRecord { get; set; }
        /// <summary>
        /// Copy of SelectedRecords taken in _form_Load before any add or remove, so the starting
        /// selection survives the buttons changing SelectedRecords in place. Nothing in this class
        /// reads it afterwards.
        /// </summary>
        public List<object> OriginalSelectedRecords = new List<object>();

        Logger _logger = KQC.Logging.Logger.Instance;

        /// <summary>
        /// List bound to the available grid. It is typed object because it holds whichever list
        /// type the Get*List call for LookupType returned, or null after a failed fetch.
        /// </summary>
        private object _allItems;
        /// <summary>
        /// List bound to the selected grid, rebuilt from SelectedRecords on every
        /// RefreshSelectedList call.
        /// </summary>
        private object _selectedItems;

        private IContainer components;
        private DataGridView _dgvAvailableList;
        private Label _lblSearch;
        private TextBox _txtSearch;
        private Label _lblAvailable;
        private DataGridView _dgvSelectedItemsList;
        private Label _lblSelected;
        private DevExpress.XtraBars.FormAssistant _formAssistant;
        private SimpleButton _btnOk;
        private SimpleButton _btnCancel;
        private SimpleButton _btnRemoveAll;
        private SimpleButton _btnAddAll;
        private SimpleButton _btnRemove;
        private SimpleButton _btnAddSingle;
        private SimpleButton _btnRefresh;


        #region Constructor/Destructor

        public EntityLinkForm()
        {
            InitializeComponent();
        }

        #endregion

        #region EventHandlers

        #region Form Level

        /// <summary>
        /// The order matters here. The snapshot must precede any change, and SelectedRecords must
        /// be non-null before RefreshSelectedList and the add/remove handlers call Contains on it.
        /// </summary>
        private void _form_Load(object sender, EventArgs e)
        {
            if (SelectedRecords != null)
            {
                foreach (var existingRecord in SelectedRecords)
                {
                    OriginalSelectedRecords.Add(existingRecord);
                }
            }
            else
            {
                SelectedRecords = new List<object>();
            }
            
            Init();
            RefreshSelectedList();
        }

        /// <summary>
        /// Reloads the available grid from InitialFilter and is called on load and from every
        /// search path. Company lookups also limit the grid to one highlighted row, so the
        /// single-add path adds at most one company, while Add All still adds every row.
        /// </summary>
        private void Init()
        {
            switch (LookupType)
            {
                case RecordType.Opportunity:
                    {
                        _allItems = GetOpportunityList(InitialFilter);
                        break;
                    }
                case RecordType.Group:
                    {
                        _allItems = GetGroupList(InitialFilter);
                        break;
                    }
                case RecordType.Company:
                    {
                        _allItems = GetCompanyList(InitialFilter);
                        _dgvAvailableList.MultiSelect = false;
                        break;
                    }
                case RecordType.Contact:
                    {
                        _allItems = GetContactsList(InitialFilter);
                        break;
                    }
            }
            PrepareGrids();


        }

        /// <summary>
        /// Appends criteria for lookupType to the caller's list, runs the matching lookup and
        /// returns it as object; callers cast it to the lookup type of the same RecordType. Every
        /// criterion tests the raw filter text with Contains. Any other record type returns null.
        /// </summary>
        private object GetEntityLookup(string filter, List<Criteria> criteria, RecordType lookupType)
        {
            if (lookupType == RecordType.Contact)
            {
                var col1 = _actFwk.Lookups.GetCriteriaColumn(_actFwk.Contacts.GetContactFieldDescriptor("First Name", true));
                var col2 = _actFwk.Lookups.GetCriteriaColumn(_actFwk.Contacts.GetContactFieldDescriptor("Last Name", true));
                var col3 = _actFwk.Lookups.GetCriteriaColumn(_actFwk.Contacts.GetContactFieldDescriptor("Email 1", true));

                // First Name, Last Name and Email 1 are each tested for the filter, with Or, Or
                // and And as their logical operators in that order. How they combine is left to
                // the Act lookup.
                criteria.Add(new Criteria(LogicalOperator.Or, 0x00, 0x00, col1, OperatorEnum.Contains, filter));
                criteria.Add(new Criteria(LogicalOperator.Or, 0x00, 0x00, col2, OperatorEnum.Contains, filter));
                criteria.Add(new Criteria(LogicalOperator.And, 0x00, 0x00, col3, OperatorEnum.Contains, filter));
                return _actFwk.Lookups.LookupContactsReplace(criteria.ToArray(), true, true);
            }
            else if (lookupType == RecordType.Company)
            {
                var col1 = _actFwk.Lookups.GetCriteriaColumn(_actFwk.Companies.GetCompanyFieldDescriptor("Name", true));
                criteria.Add(new Criteria(LogicalOperator.And, 0x00, 0x00, col1, OperatorEnum.Contains, filter));
                return _actFwk.Lookups.LookupCompaniesReplace(criteria.ToArray());
            }
            else if (lookupType == RecordType.Group)
            {
                var col1 = _actFwk.Lookups.GetCriteriaColumn(_actFwk.Groups.GetGroupFieldDescriptor("Name", true));
                criteria.Add(new Criteria(LogicalOperator.And, 0x00, 0x00, col1, OperatorEnum.Contains, filter));
                return _actFwk.Lookups.LookupGroupsReplace(criteria.ToArray());
            }
            else if (lookupType == RecordType.Opportunity)
            {
                var col1 = _actFwk.Lookups.GetCriteriaColumn(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("Name", true));
                var col2 = _actFwk.Lookups.GetCriteriaColumn(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("SiebelID", true));
                // SiebelID is added before Name, with Or on SiebelID and And on Name.
                criteria.Add(new Criteria(LogicalOperator.Or, 0x00, 0x00, col2, OperatorEnum.Contains, filter));
                criteria.Add(new Criteria(LogicalOperator.And, 0x00, 0x00, col1, OperatorEnum.Contains, filter));
                return _actFwk.Lookups.LookupOpportunitiesReplace(criteria.ToArray());
            }
            
            return null;
        }

        #region Groups

        //----------- Group specific code-------------
        public object GetGroupList(string filter)
        {
            // A null or empty filter reads all groups, and otherwise the filtered lookup supplies
            // them; both paths sort ascending by Name. Any exception is logged and returns null,
            // which leaves the available grid empty once bound.
            try
            {
                List<Criteria> criteria = new List<Criteria>();
                GroupList list = null;
                if (string.IsNullOrEmpty(filter))
                {
                    list = _actFwk.Groups.GetGroups(new SortCriteria[] { new SortCriteria(_actFwk.Groups.GetGroupFieldDescriptor("Name", true), ListSortDirection.Ascending) });
                }
                else
                {
                    list = ((GroupLookup)GetEntityLookup(filter, criteria, RecordType.Group)).GetGroups(new SortCriteria[] { new SortCriteria(_actFwk.Groups.GetGroupFieldDescriptor("Name", true), ListSortDirection.Ascending) });
                }
                if (list != null)
                {
                    // Adds the Name descriptor to the list before PrepareGrids binds it. The other
                    // Get*List methods and GetEntityListFromObjectList add their own descriptors
                    // the same way.
                    list.FieldDescriptors.Add(_actFwk.Groups.GetGroupFieldDescriptor("Name", true));

                    return list;
                }
                else
                {
                    return null;
                }
            }
            catch (Exception ex)
            {
                _logger.Log("Failed to read groups: " + ex.Message, KQC.Logging.LogLevel.Error);
                return null;
            }
        }

        #endregion Groups

        #region Company

        //----------- Company specific code-------------
        public object GetCompanyList(string filter)
        {
            // Works like GetGroupList for companies, sorted by Name. A null list is returned as it
            // is, and an exception is logged and gives null.
            try
            {
                List<Criteria> criteria = new List<Criteria>();
                CompanyList list = null;

                if (string.IsNullOrEmpty(filter))
                {
                    list = _actFwk.Companies.GetCompanies(new SortCriteria[] { new SortCriteria(_actFwk.Companies.GetCompanyFieldDescriptor("Name", true), ListSortDirection.Ascending) });

                }
                else
                {
                    list = ((CompanyLookup)GetEntityLookup(filter, criteria, RecordType.Company)).GetCompanies(new SortCriteria[] { new SortCriteria(_actFwk.Companies.GetCompanyFieldDescriptor("Name", true), ListSortDirection.Ascending) });

                }

                if (list != null)
                {
                    list.FieldDescriptors.Add(_actFwk.Companies.GetCompanyFieldDescriptor("Name", true));
                }

                return list;
            }
            catch (Exception ex)
            {
                _logger.Log("Failed to read companies: " + ex.Message, KQC.Logging.LogLevel.Error);
                return null;
            }

        }

        #endregion Company

        #region Opportunities
        public object GetOpportunityList(string filter)
        {
            // Sorted by Name. The four descriptors added below are the same set
            // GetEntityListFromObjectList adds for opportunities, so both grids carry the same
            // fields.
            try
            {
                List<Criteria> criteria = new List<Criteria>();
                OpportunityList list = null;
                if (string.IsNullOrEmpty(filter))
                {
                    list = _actFwk.Opportunities.GetOpportunities(new SortCriteria[] { new SortCriteria(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("Name", true), ListSortDirection.Ascending) });
                }
                else
                {
                    list = ((OpportunityLookup)GetEntityLookup(filter, criteria, RecordType.Opportunity)).GetOpportunities(new SortCriteria[] { new SortCriteria(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("Name", true), ListSortDirection.Ascending) });
                }
                if (list != null)
                {
                    list.FieldDescriptors.Add(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("Name", true));
                    list.FieldDescriptors.Add(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("OpportunityNumber", true));
                    list.FieldDescriptors.Add(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("OpportunityDescription", true));
                    list.FieldDescriptors.Add(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("SiebelID", true));
                }
                return list;
            }
            catch (Exception ex)
            {
                _logger.Log("Failed to read opportunities: " + ex.Message, KQC.Logging.LogLevel.Error);
                return null;
            }

        }


        #endregion Opportunities

        #region Contact

        //----------- Contact specific code-------------
        public object GetContactsList(string filter)
        {
            // Sorted by First Name only. The descriptors added (First Name, Last Name, Email 1)
            // are the fields the filter searches and the ones GetEntityListFromObjectList adds for
            // contacts.
            try
            {
                List<Criteria> criteria = new List<Criteria>();
                ContactList list = null;
                if (string.IsNullOrEmpty(filter))
                {
                    list = _actFwk.Contacts.GetContacts(new SortCriteria[] { new SortCriteria(_actFwk.Contacts.GetContactFieldDescriptor("First Name", true), ListSortDirection.Ascending) });
                }
                else
                {
                    list = ((ContactLookup)GetEntityLookup(filter, criteria, RecordType.Contact)).GetContacts(new SortCriteria[] { new SortCriteria(_actFwk.Contacts.GetContactFieldDescriptor("First Name", true), ListSortDirection.Ascending) });

                }

                if (list != null)
                {
                    list.FieldDescriptors.Add(_actFwk.Contacts.GetContactFieldDescriptor("First Name", true));
                    list.FieldDescriptors.Add(_actFwk.Contacts.GetContactFieldDescriptor("Last Name", true));
                    list.FieldDescriptors.Add(_actFwk.Contacts.GetContactFieldDescriptor("Email 1", true));
                }

                return list;
            }
            catch (Exception ex)
            {
                _logger.Log("Failed to read contacts: " + ex.Message, KQC.Logging.LogLevel.Error);
                return null;
            }

        }
        #endregion Contact

        #endregion

        /// <summary>
        /// Clearing DataSource first drops the old binding and its columns, so the grid binds to
        /// the new list from scratch. Every column is then set to Fill so the columns share the
        /// grid width.
        /// </summary>
        private void PrepareGrids()
        {
            _dgvAvailableList.DataSource = null;
            _dgvAvailableList.DataSource = _allItems;
            foreach (var column in _dgvAvailableList.Columns)
            {
                ((DataGridViewColumn)column).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            }
        }

        /// <summary>
        /// Rebuilds the selected grid by fetching every entity in SelectedRecords by ID, so the
        /// grid's bound items come from that fetch rather than from SelectedRecords itself. It runs
        /// after every add or remove.
        /// </summary>
        private void RefreshSelectedList()
        {
            _dgvSelectedItemsList.DataSource = null;
            _selectedItems = GetEntityListFromObjectList(SelectedRecords, LookupType);
            _dgvSelectedItemsList.DataSource = _selectedItems;
            foreach (var column in _dgvSelectedItemsList.Columns)
            {
                ((DataGridViewColumn)column).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            }
        }

        /// <summary>
        /// Wired to the search text box: Enter reloads the available list with the box text, just
        /// as the Search button does. The selected list is left alone.
        /// </summary>
        private void _availableList_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)Keys.Enter)
            {
                InitialFilter = _txtSearch.Text;
                Init();
            }
        }

        /// <summary>
        /// Adds every row of the available grid, not only the highlighted ones. Contains skips
        /// items already present, so a second press adds no duplicates.
        /// </summary>
        private void _btnAddAll_Click(object sender, EventArgs e)
        {
            foreach (DataGridViewRow selected in _dgvAvailableList.Rows)
            {
                if (!SelectedRecords.Contains(selected.DataBoundItem))
                {
                    SelectedRecords.Add(selected.DataBoundItem);
                }
            }

            RefreshSelectedList();
        }

        /// <summary>
        /// Forwards to _btnAddAll_Click with a null sender and null args, neither of which that
        /// handler reads.
        /// </summary>
        private void _btnAddAllRows_Click(object sender, EventArgs e)
        {
            _btnAddAll_Click(null, null);
        }

        /// <summary>
        /// Collects the ID of each Entity, fetches those records by ID with no sort, and adds the
        /// same descriptors as the matching Get*List. For example, two contacts give a two-element
        /// ID array and a contact list with First Name, Last Name and Email 1. A null
        /// selectedRecords or an unmatched type returns null, and a non-Entity item makes the cast
        /// throw.
        /// </summary>
        public object GetEntityListFromObjectList(List<object> selectedRecords, RecordType type)
        {

            List<Guid> idList = new List<Guid>();
            if (selectedRecords != null)
            {
                foreach (var record in selectedRecords)
                {
                    idList.Add(((Entity)record).ID);
                }

                if (type == RecordType.Contact)
                {
                    var list = _actFwk.Contacts.GetContactsByID(new SortCriteria[0], idList.ToArray());
                    if (list != null)
                    {
                        list.FieldDescriptors.Add(_actFwk.Contacts.GetContactFieldDescriptor("First Name", true));
                        list.FieldDescriptors.Add(_actFwk.Contacts.GetContactFieldDescriptor("Last Name", true));
                        list.FieldDescriptors.Add(_actFwk.Contacts.GetContactFieldDescriptor("Email 1", true));
                    }

                    return list;
                }
                else if (type == RecordType.Company)
                {
                    var list = _actFwk.Companies.GetCompaniesByID(new SortCriteria[0], idList.ToArray());
                    if (list != null)
                    {
                        list.FieldDescriptors.Add(_actFwk.Companies.GetCompanyFieldDescriptor("Name", true));
                    }

                    return list;
                }
                else if (type == RecordType.Group)
                {
                    var list = _actFwk.Groups.GetGroupsByID(new SortCriteria[0], idList.ToArray());
                    if (list != null)
                    {
                        list.FieldDescriptors.Add(_actFwk.Groups.GetGroupFieldDescriptor("Name", true));
                    }

                    return list;
                }
                else if (type == RecordType.Opportunity)
                {
                    var list = _actFwk.Opportunities.GetOpportunitiesByID(new SortCriteria[0], idList.ToArray());
                    if (list != null)
                    {
                        list.FieldDescriptors.Add(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("Name", true));
                        list.FieldDescriptors.Add(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("OpportunityNumber", true));
                        list.FieldDescriptors.Add(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("OpportunityDescription", true));
                        list.FieldDescriptors.Add(_actFwk.Opportunities.GetMutableEntityFieldDescriptor("SiebelID", true));
                    }

                    return list;
                }
                else
                {
                    return null;
                }

            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Delegates to _btnRemoveReset_Click, which walks every row of the selected grid rather
        /// than only the highlighted ones.
        /// </summary>
        private void _btnRemoveAll_Click(object sender, EventArgs e)
        {
            _btnRemoveReset_Click(null, null);
        }

        /// <summary>
        /// Replaces SelectedRecords with the selected grid's bound items and sets DialogResult to
        /// OK, which ends a modally shown form. Unlike the OK button handler, it makes no
        /// single-record check.
        /// </summary>
        private void _btnDone_Click(object sender, EventArgs e)
        {
            SelectedRecords = new List<object>();
            DataGridViewRowCollection rows = _dgvSelectedItemsList.Rows;
            if (rows != null && rows.Count > 0)
            {
                foreach (DataGridViewRow selected in rows)
                {
                    // A row that fails is logged and skipped, so the remaining rows are still
                    // collected.
                    try
                    {
                        SelectedRecords.Add(selected.DataBoundItem);
                    }
                    catch (Exception ex)
                    {
                        _logger.Log("Failed to read Opportunities: " + ex.Message, KQC.Logging.LogLevel.Error);
                    }
                }
            }

            DialogResult = System.Windows.Forms.DialogResult.OK;
        }

        /// <summary>
        /// Removes each selected-grid item that SelectedRecords reports as contained, then reloads
        /// the grid. Since the grid items come from the by-ID fetch, the match depends on how the
        /// items compare for equality.
        /// </summary>
        private void _btnRemoveReset_Click(object sender, EventArgs e)
        {
            foreach (DataGridViewRow selected in _dgvSelectedItemsList.Rows)
            {
                if (SelectedRecords.Contains(selected.DataBoundItem))
                {
                    SelectedRecords.Remove(selected.DataBoundItem);
                }
            }
            RefreshSelectedList();
        }

        /// <summary>
        /// Reaches _btnRemoveSingle_Click through the selected grid's double-click handler.
        /// </summary>
        private void _btnRemove_Click(object sender, EventArgs e)
        {
            _dgvSelectedItemsList_DoubleClick(null, null);
        }

        /// <summary>
        /// Removes only the highlighted rows of the selected grid, then reloads it.
        /// </summary>
        private void _btnRemoveSingle_Click(object sender, EventArgs e)
        {
            foreach (DataGridViewRow selected in _dgvSelectedItemsList.SelectedRows)
            {
                if (SelectedRecords.Contains(selected.DataBoundItem))
                {
                    SelectedRecords.Remove(selected.DataBoundItem);
                }
            }
            RefreshSelectedList();
        }
        /// <summary>
        /// Reaches _availableList_DoubleClick through the available grid's double-click handler.
        /// </summary>
        private void _btnAddSingle_Click(object sender, EventArgs e)
        {
            _dgvAvailableList_DoubleClick(null, null);
        }

        /// <summary>
        /// Copies the search box into InitialFilter first, because Init reads only InitialFilter.
        /// </summary>
        private void _btnRefresh_Click(object sender, EventArgs e)
        {
            InitialFilter = _txtSearch.Text;
            Init();
        }

        /// <summary>
        /// Does the same as _btnRefresh_Click.
        /// </summary>
        private void _btnSearch_Click(object sender, EventArgs e)
        {
            InitialFilter = _txtSearch.Text;
            Init();
        }

        /// <summary>
        /// Adds the highlighted available rows not already in SelectedRecords, then reloads the
        /// selected grid; the available grid stays as it is.
        /// </summary>
        private void _availableList_DoubleClick(object sender, EventArgs e)
        {
            foreach (DataGridViewRow selected in _dgvAvailableList.SelectedRows)
            {
                if (!SelectedRecords.Contains(selected.DataBoundItem))
                {
                    SelectedRecords.Add(selected.DataBoundItem);
                }
            }

            RefreshSelectedList();
        }

        /// <summary>
        /// Forwards with null arguments, which the target ignores.
        /// </summary>
        private void _dgvAvailableList_DoubleClick(object sender, EventArgs e)
        {
            _availableList_DoubleClick(null, null);
        }

        private void _dgvSelectedItemsList_DoubleClick(object sender, EventArgs e)
        {
            _btnRemoveSingle_Click(null, null);

        }

        /// <summary>
        /// Handles the OK button. With LimitToSingleRecord set, two or more rows show a warning and
        /// return, leaving SelectedRecords and DialogResult untouched, while one row or none
        /// passes. It then replaces SelectedRecords with the selected grid's bound items and sets
        /// DialogResult to OK; zero rows give an empty list.
        /// </summary>
        private void _btnInquireOnOpp_Click(object sender, EventArgs e)
        {
            DataGridViewRowCollection rows = _dgvSelectedItemsList.Rows;
            if (rows != null && rows.Count > 1 && LimitToSingleRecord)
            {
                MessageBox.Show("Smart value tool does not support other datasources", Constants.PRODUCTNAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            SelectedRecords = new List<object>();
            if (rows != null && rows.Count > 0)
            {

                foreach (DataGridViewRow selected in rows)
                {
                    try
                    {
                        SelectedRecords.Add(selected.DataBoundItem);
                    }
                    catch (Exception ex)
                    {
                        _logger.Log("Failed to read Opportunities: " + ex.Message, KQC.Logging.LogLevel.Error);
                    }
                }
            }

            DialogResult = System.Windows.Forms.DialogResult.OK;
        }

        /// <summary>
        /// Closes without setting DialogResult.
        /// </summary>
        private void LookupForm_DoubleClick(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Closing a modal form this way ends it with DialogResult Cancel. SelectedRecords keeps
        /// whatever changes the add and remove buttons made to it, so OriginalSelectedRecords is
        /// where the starting selection remains.
        /// </summary>
        private void _btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }


        #endregion EventHandlers
        #region Dispose Method

        /// <summary>
        /// Disposes the designer container's components before the base form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region Windows Form Designer generated code

        /// <summary>
        /// Designer layout. The OK button runs _btnInquireOnOpp_Click, the button labeled Search
        /// runs _btnRefresh_Click, and the search box's KeyPress runs _availableList_KeyPress.
        /// Double-clicking a grid adds or removes its rows, and Load runs _form_Load. Both grids
        /// are read-only and full-row-select with user row adding turned off, so no placeholder row
        /// appears among the DataBoundItem values the handlers read.
        /// </summary>
        private void InitializeComponent()
        {
            DataGridViewCellStyle availableAlternatingStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle selectedAlternatingStyle = new DataGridViewCellStyle();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(EntityLinkForm));
            this._dgvAvailableList = new DataGridView();
            this._lblSearch = new Label();
            this._txtSearch = new TextBox();
            this._lblAvailable = new Label();
            this._dgvSelectedItemsList = new DataGridView();
            this._lblSelected = new Label();
            this._formAssistant = new DevExpress.XtraBars.FormAssistant();
            this._btnOk = new SimpleButton();
            this._btnCancel = new SimpleButton();
            this._btnRemoveAll = new SimpleButton();
            this._btnAddAll = new SimpleButton();
            this._btnRemove = new SimpleButton();
            this._btnAddSingle = new SimpleButton();
            this._btnRefresh = new SimpleButton();
            ((ISupportInitialize)(this._dgvAvailableList)).BeginInit();
            ((ISupportInitialize)(this._dgvSelectedItemsList)).BeginInit();
            this.SuspendLayout();
            // 
            // _dgvAvailableList
            // 
            this._dgvAvailableList.AllowUserToAddRows = false;
            this._dgvAvailableList.AllowUserToDeleteRows = false;
            this._dgvAvailableList.AllowUserToResizeRows = false;
            availableAlternatingStyle.BackColor = Color.FromArgb(224, 224, 224);
            this._dgvAvailableList.AlternatingRowsDefaultCellStyle = availableAlternatingStyle;
            this._dgvAvailableList.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this._dgvAvailableList.BackgroundColor = SystemColors.Control;
            this._dgvAvailableList.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this._dgvAvailableList.Location = new Point(13, 86);
            this._dgvAvailableList.Name = "_dgvAvailableList";
            this._dgvAvailableList.ReadOnly = true;
            this._dgvAvailableList.RowHeadersVisible = false;
            this._dgvAvailableList.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this._dgvAvailableList.Size = new Size(306, 431);
            this._dgvAvailableList.TabIndex = 1;
            this._dgvAvailableList.DoubleClick += new EventHandler(this._dgvAvailableList_DoubleClick);
            // 
            // _lblSearch
            // 
            this._lblSearch.AutoSize = true;
            this._lblSearch.Location = new Point(14, 15);
            this._lblSearch.Name = "_lblSearch";
            this._lblSearch.Size = new Size(38, 13);
            this._lblSearch.TabIndex = 1;
            this._lblSearch.Text = "Search:";
            // 
            // _txtSearch
            // 
            this._txtSearch.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this._txtSearch.Location = new Point(73, 12);
            this._txtSearch.Name = "_txtSearch";
            this._txtSearch.Size = new Size(557, 21);
            this._txtSearch.TabIndex = 0;
            this._txtSearch.KeyPress += new KeyPressEventHandler(this._availableList_KeyPress);
            // 
            // _lblAvailable
            // 
            this._lblAvailable.AutoSize = true;
            this._lblAvailable.Font = new Font("Tahoma", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this._lblAvailable.Location = new Point(14, 60);
            this._lblAvailable.Name = "_lblAvailable";
            this._lblAvailable.Size = new Size(95, 13);
            this._lblAvailable.TabIndex = 5;
            this._lblAvailable.Text = "Available records";
            // 
            // _dgvSelectedItemsList
            // 
            this._dgvSelectedItemsList.AllowUserToAddRows = false;
            this._dgvSelectedItemsList.AllowUserToDeleteRows = false;
            this._dgvSelectedItemsList.AllowUserToResizeRows = false;
            selectedAlternatingStyle.BackColor = Color.FromArgb(224, 224, 224);
            this._dgvSelectedItemsList.AlternatingRowsDefaultCellStyle = selectedAlternatingStyle;
            this._dgvSelectedItemsList.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Right;
            this._dgvSelectedItemsList.BackgroundColor = SystemColors.Control;
            this._dgvSelectedItemsList.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this._dgvSelectedItemsList.Location = new Point(361, 86);
            this._dgvSelectedItemsList.Name = "_dgvSelectedItemsList";
            this._dgvSelectedItemsList.ReadOnly = true;
            this._dgvSelectedItemsList.RowHeadersVisible = false;
            this._dgvSelectedItemsList.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this._dgvSelectedItemsList.Size = new Size(335, 431);
            this._dgvSelectedItemsList.TabIndex = 1;
            this._dgvSelectedItemsList.DoubleClick += new EventHandler(this._dgvSelectedItemsList_DoubleClick);
            // 
            // _lblSelected
            // 
            this._lblSelected.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this._lblSelected.AutoSize = true;
            this._lblSelected.Font = new Font("Tahoma", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this._lblSelected.Location = new Point(358, 60);
            this._lblSelected.Name = "_lblSelected";
            this._lblSelected.Size = new Size(105, 13);
            this._lblSelected.TabIndex = 5;
            this._lblSelected.Text = "Selected records";
            // 
            // _btnOk
            // 
            this._btnOk.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this._btnOk.Location = new Point(540, 523);
            this._btnOk.Name = "_btnOk";
            this._btnOk.Size = new Size(75, 23);
            this._btnOk.TabIndex = 15;
            this._btnOk.Text = "OK";
            this._btnOk.Click += new EventHandler(this._btnInquireOnOpp_Click);
            // 
            // _btnCancel
            // 
            this._btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this._btnCancel.Location = new Point(621, 523);
            this._btnCancel.Name = "_btnCancel";
            this._btnCancel.Size = new Size(75, 23);
            this._btnCancel.TabIndex = 14;
            this._btnCancel.Text = "Cancel";
            this._btnCancel.Click += new EventHandler(this._btnCancel_Click);
            // 
            // _btnRemoveAll
            // 
            this._btnRemoveAll.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this._btnRemoveAll.ImageOptions.Image = ((Image)(resources.GetObject("_btnRemoveAll.ImageOptions.Image")));
            this._btnRemoveAll.ImageOptions.Location = ImageLocation.MiddleCenter;
            this._btnRemoveAll.Location = new Point(325, 173);
            this._btnRemoveAll.Name = "_btnRemoveAll";
            this._btnRemoveAll.Size = new Size(28, 23);
            this._btnRemoveAll.TabIndex = 18;
            this._btnRemoveAll.Click += new EventHandler(this._btnRemoveAll_Click);
            // 
            // _btnAddAll
            // 
            this._btnAddAll.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this._btnAddAll.ImageOptions.Image = ((Image)(resources.GetObject("_btnAddAll.ImageOptions.Image")));
            this._btnAddAll.ImageOptions.Location = ImageLocation.MiddleCenter;
            this._btnAddAll.Location = new Point(325, 144);
            this._btnAddAll.Name = "_btnAddAll";
            this._btnAddAll.Size = new Size(28, 23);
            this._btnAddAll.TabIndex = 19;
            this._btnAddAll.Click += new EventHandler(this._btnAddAll_Click);
            // 
            // _btnRemove
            // 
            this._btnRemove.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this._btnRemove.ImageOptions.Image = ((Image)(resources.GetObject("_btnRemove.ImageOptions.Image")));
            this._btnRemove.ImageOptions.Location = ImageLocation.MiddleCenter;
            this._btnRemove.Location = new Point(325, 115);
            this._btnRemove.Name = "_btnRemove";
            this._btnRemove.Size = new Size(28, 23);
            this._btnRemove.TabIndex = 20;
            this._btnRemove.Click += new EventHandler(this._btnRemove_Click);
            // 
            // _btnAddSingle
            // 
            this._btnAddSingle.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this._btnAddSingle.ImageOptions.Image = ((Image)(resources.GetObject("_btnAddSingle.ImageOptions.Image")));
            this._btnAddSingle.ImageOptions.Location = ImageLocation.MiddleCenter;
            this._btnAddSingle.Location = new Point(325, 86);
            this._btnAddSingle.Name = "_btnAddSingle";
            this._btnAddSingle.Size = new Size(28, 23);
            this._btnAddSingle.TabIndex = 21;
            this._btnAddSingle.Click += new EventHandler(this._btnAddSingle_Click);
            // 
            // _btnRefresh
            // 
            this._btnRefresh.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this._btnRefresh.Location = new Point(636, 10);
            this._btnRefresh.Name = "_btnRefresh";
            this._btnRefresh.Size = new Size(60, 23);
            this._btnRefresh.TabIndex = 22;
            this._btnRefresh.Text = "Search";
            this._btnRefresh.Click += new EventHandler(this._btnRefresh_Click);
            // 
            // EntityLinkForm
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(707, 558);
            this.Controls.Add(this._btnRefresh);
            this.Controls.Add(this._btnRemoveAll);
            this.Controls.Add(this._btnAddAll);
            this.Controls.Add(this._btnRemove);
            this.Controls.Add(this._btnAddSingle);
            this.Controls.Add(this._btnOk);
            this.Controls.Add(this._btnCancel);
            this.Controls.Add(this._lblSelected);
            this.Controls.Add(this._lblAvailable);
            this.Controls.Add(this._txtSearch);
            this.Controls.Add(this._lblSearch);
            this.Controls.Add(this._dgvSelectedItemsList);
            this.Controls.Add(this._dgvAvailableList);
            this.IconOptions.Icon = ((Icon)(resources.GetObject("EntityLinkForm.IconOptions.Icon")));
            this.IconOptions.Image = Resources.AppLogo;
            this.Name = "EntityLinkForm";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Link Records";
            this.Load += new EventHandler(this._form_Load);
            ((ISupportInitialize)(this._dgvAvailableList)).EndInit();
            ((ISupportInitialize)(this._dgvSelectedItemsList)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
