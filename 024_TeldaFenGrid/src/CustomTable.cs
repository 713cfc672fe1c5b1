/*
 * Wraps one custom table of the Act framework with the grid add-on's own state: menu entries,
 * layout tabs, screens, field lists, filters, lock details and an image. The descriptor and entity
 * manager are looked up again by Name on each access, and the field, relationship and screen lists
 * are rebuilt from the shared metadata manager. While the license is not activated, row queries
 * return null, creation and deletion do nothing, and the menu and tab setters are ignored.
 * Serialize writes the settings to XML; Deserialize reads them back and then makes sure
 * table-level relationships exist.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using System.Data;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.Data.OleDb;

using Act.Shared.Collections;

using Act.Framework;
using Act.Framework.MutableEntities;
using Act.Framework.Companies;
using Act.Framework.Contacts;
using Act.Framework.CustomEntities;
using Act.Framework.Opportunities;
using Act.Framework.MetaData;
using Act.Framework.ComponentModel;
using Act.Framework.Database;
using Act.Framework.Groups;

using TeldaFen.Helpers;
using TeldaFen.Grid.Layout;
using TeldaFen.Licensing;

using KQC.Logging;

// Namespace alias
using Res = TeldaFen.Grid.Properties.Resources;
using Screen = TeldaFen.Grid.Layout.Screen;

namespace TeldaFen.Grid
{
    public partial class CustomTable : ACTEntity, ILockableItem
    {
        /// <summary>
        /// Backing value of Name. Descriptor, the menu keys and the tab getters all look things up
        /// or compare by it.
        /// </summary>
        private string _name = string.Empty;
        /// <summary>
        /// Table manager behind Manager2. It resolves the descriptor and the entity manager by
        /// Name, and it gives access to the metadata and layout managers.
        /// </summary>
        private CustomTableManager _manager;
        /// <summary>
        /// Exposed only through TableDescriptor. The private Descriptor property does not read it;
        /// it asks the table manager again by Name.
        /// </summary>
        private CustomEntityDescriptor _customEntityDescriptor;
        /// <summary>
        /// Entity manager whose field descriptors LoadTableInformation reads. The public Manager
        /// property gets its own manager from _manager instead.
        /// </summary>
        private CustomEntityManager<CustomSubEntity> _customEntityManager;
        /// <summary>
        /// Backing flag for ShowInLookupMenu. Only that setter changes it, and only when the table
        /// is not disabled.
        /// </summary>
        private bool _showInLookupMenu = false;
        private bool _showListView = false;
        /// <summary>
        /// Created on first read by GridColumns, so a read never returns null, even after null has
        /// been assigned.
        /// </summary>
        private List<GridColumn> _gridColumns;
        private List<GridColumn> _gridGroups; 
        
        // Filter
        private bool _filterFieldsUpdated;
        /// <summary>
        /// Filter text kept for the grid. It is stored and returned exactly as set, with no parsing
        /// here.
        /// </summary>
        private string _gridFilter;        
        
        private Image _image;

        /// <summary>
        /// Stored disabled flag. The IsDisabled setter writes it and Serialize saves it, but the
        /// IsDisabled getter ignores it and asks the license manager instead.
        /// </summary>
        private bool _isDisabled = false;
        /// <summary>
        /// Stored lock flag. The IsLocked setter writes it, Serialize saves it, and get_IsLocked
        /// returns it only when the designer is open.
        /// </summary>
        private bool _isLocked = false;
        /// <summary>
        /// Lock details. Serialize writes an ActLockInfo element only when this is not null, and
        /// DeserializeInternal replaces it each time that element is read.
        /// </summary>
        private LockInfo _lockInfo;

        /// <summary>
        /// Result of the last CheckEntityPermissions call. Permissions recomputes it on every read.
        /// </summary>
        private EntityPermissions _permission;

        /// <summary>
        /// Gets the encapsulated custom entity descriptor.
        /// </summary>
        public CustomEntityDescriptor TableDescriptor
        {
            get { return _customEntityDescriptor; }
            private set { _customEntityDescriptor = value; }
        }

        private List<MutableEntityFieldDescriptor> _customFields;
        public List<MutableEntityFieldDescriptor> CustomFields
        {
            get { return _customFields; }
            private set { _customFields = value; }
        }

        private HashSet<TableInformation> _tableInformation;
        public HashSet<TableInformation> TableInformation
        {
            get { return _tableInformation; }
            private set { _tableInformation = value; }
        }

        /// <summary>
        /// Builds TableInformation with one entry per distinct database table behind this table's
        /// fields, each holding the name of its primary key column. Each table name is the field's
        /// TableName with every ACTTableManager.Constants.UnderscoreSingle occurrence removed, and
        /// names that end up empty are skipped. CustomFields is refilled on the way and keeps even
        /// the fields whose table name was skipped.
        /// </summary>
        private void LoadTableInformation()
        {
            var fields = _customEntityManager.GetMutableEntityFieldDescriptors();

            // A set of names, so several fields on the same table lead to a single primary key
            // query.
            var sb = new HashSet<string>();

            this.TableInformation = new HashSet<TableInformation>();
            CustomFields = new List<MutableEntityFieldDescriptor>();
            
            foreach (var item in fields)
            {
                CustomFields.Add(item);

                var t = item.TableName;
                if (t.Contains(ACTTableManager.Constants.UnderscoreSingle))
                {
                    t = t.Replace(ACTTableManager.Constants.UnderscoreSingle, "");
                }
                if (string.IsNullOrEmpty(t))
                {
                    continue;
                }
                sb.Add(t);
            }

            // One query is run per table on the shared OleDb connection from ActHelper.
            // ExecuteReader needs that connection to be open already.
            foreach (var tblname in sb)
            {
                var ti = new TableInformation();
                ti.TableName = tblname;
                // Joins the constraint view and the key-column view of INFORMATION_SCHEMA to list
                // the columns of the table's PRIMARY KEY constraint. OleDb binds parameters by
                // position to the ? marker, so the @tableName name given below plays no part in
                // matching.
                using (var cmd = new OleDbCommand("select o.column_name, o.table_name from INFORMATION_SCHEMA.TABLE_CONSTRAINTS t " +
                    "inner join INFORMATION_SCHEMA.KEY_COLUMN_USAGE o on t.table_catalog=o.table_catalog and t.table_schema=o.table_schema and " +
                    "t.constraint_name=o.constraint_name where t.constraint_type = 'PRIMARY KEY' and o.table_name = ?",
                    (OleDbConnection) ActHelper.Instance.ActOleDbConnection))
                {
                    cmd.Parameters.AddWithValue("@tableName", tblname);
                    using (var reader = (OleDbDataReader) cmd.ExecuteReader())
                    using (var dtSchema = new DataTable())
                    {
                        // Loading into a DataTable reads the whole result before the reader is
                        // disposed.
                        dtSchema.Load(reader);
                        // When no primary key is found, the ID column name is built from the
                        // upper-cased table name plus IdSuffix. A table named "abc" gives "ABC"
                        // followed by that suffix.
                        if (dtSchema.Rows.Count == 0)
                        {
                            Logger.Instance.Log("Primary Key was not found for table " + tblname +
                                          " - False was retured. Row count:" + tblname + CustomTableConstants.IdSuffix, LogLevel.Info);
                            ti.IdFieldName = tblname.ToUpper() + CustomTableConstants.IdSuffix;
                        }
                        else
                        {
                            // Only the first row's column_name is used, so for a compound key one
                            // column is taken, in the query's row order. A null or empty value
                            // leaves IdFieldName unset.
                            var value = dtSchema.Rows[0][0];
                            var sfc = value != null ? value.ToString() : null;
                            if (!string.IsNullOrEmpty(sfc))
                            {
                                ti.IdFieldName = sfc;
                            }
                        }
                    }
                }
                // The entry is added whether or not an ID column name was found.
                TableInformation.Add(ti);
            }
        }

        public MetaDataManager MetaDataManager
        {
            // Cast to the grid's own MetaDataManager type, which gives callers ActFwk and ActUI.
            get { return (MetaDataManager) ATM.MetadataManager; }
        }
        public string Name
        {
            get { return _name; }
        }

        public override string DisplayName
        {
            get
            {
                // Descriptor is looked up by Name on each read. If the manager does not know this
                // table, the display name is empty, and Screens and Relationships then match only
                // items with empty names.
                if (Descriptor != null)
                    return Descriptor.DisplayName;
                else
                    return "";
            }
        }
        /// <summary>
        /// Mirrors the IsDisabled getter: it returns the license restriction text when the license
        /// is not activated, and an empty string otherwise.
        /// </summary>
        public string DisabledReason
        {
            get
            {
                if (!global::TeldaFen.Licensing.QLicenseManager.Instance.IsLicenseActivated())
                {
                    return global::Act.Framework.Constants.Strings.LicenseRestricted; 
                }

                return "";
            }
        }
        public bool IsDisabled
        {
            // The getter depends only on license activation, not on _isDisabled. Setting false
            // while unlicensed therefore still reads back true.
            get
            {
                if (!QLicenseManager.Instance.IsLicenseActivated())
                {
                    return true;
                }

                return false;
            }
            set
            {
                // Disabling first turns off both menu entries and all four tabs. Each of those
                // setters returns early when the license check fails, so this clean-up only has an
                // effect on an activated license.
                if (value)
                {
                    ShowInLookupMenu = false;
                    ShowListView = false;
                    ShowContactTab = false;
                    ShowCompanyTab = false;
                    ShowGroupTab = false;
                    ShowOpportunityTab = false;
                }
                _isDisabled = value;
            }
        }
        /// <summary>
        /// The getter returns false whatever was set. The stored value can only be reached through
        /// get_IsLocked with the designer open, and through Serialize.
        /// </summary>
        internal bool IsLocked
        {
            get { return false; }
            set { _isLocked = value; }
        }
        public object GetIsLocked(bool isDesignerIsOpen)
        {
            return get_IsLocked(isDesignerIsOpen);
        }
        /// <summary>
        /// Returns a boxed bool. It is the stored lock flag while the designer is open, and the
        /// IsLocked getter's value otherwise.
        /// </summary>
        public object get_IsLocked(bool isDesignerIsOpen)
        {
            return isDesignerIsOpen ? _isLocked : IsLocked;
        }
                

        public LockInfo LockInfo
        {
            get { return _lockInfo; }
            set { _lockInfo = value; }
        }

        #region Entity Permissions. Note all others are actually in entity base class        
        /// <summary>
        /// Chooses the permission set from the table's state. A disabled table gets only View and
        /// Export, a locked table gets the listed data and field flags, and any other table gets
        /// Full.
        /// </summary>
        private void CheckEntityPermissions()
        {
            // Checked before IsLocked, so a table that is both disabled and locked gets the
            // narrower set.
            if (IsDisabled) // Disabled Table
            {
                _permission = EntityPermissions.View |
                                EntityPermissions.Export;
            }
            else if (IsLocked)
            {
                _permission = EntityPermissions.View |
                                EntityPermissions.Edit |
                                EntityPermissions.Add |
                                EntityPermissions.Delete |
                                EntityPermissions.Export |
                                EntityPermissions.Calculate |
                                EntityPermissions.AddField |
                                EntityPermissions.DeleteField |
                                EntityPermissions.Formula;
            }
            else
            {
                _permission = EntityPermissions.Full;
            }
        }           
        
        private EntityPermissions Permissions
        {
            get
            {
                // Recomputed on every read, so a change in license state shows up at the next
                // check.
                CheckEntityPermissions();

                return _permission;
            }
        }

        /// <summary>
        /// Grants a request when the current set holds every bit of Full, or every bit that was
        /// asked for. For a disabled table the set is View|Export, so CanI(View) and
        /// CanI(View|Export) pass the second test and CanI(View|Edit) fails it. A combined request
        /// needs all of its bits, not just one.
        /// </summary>
        public bool CanI(EntityPermissions permission)
        {
            if ((Permissions & EntityPermissions.Full) == EntityPermissions.Full || // Admins have Full
                (Permissions & permission) == permission) // Permission Check
            {
                return true;
            }
            else
            {
                return false;
            }
        }
        #endregion

        public Image Image
        {
            get
            {
                return _image;
            }
            set
            {
                _image = value;
            }
        }

        /// <summary>
        /// Same as DisplayName, so it is empty when no descriptor is found for Name.
        /// </summary>
        public override string EntityName
        {
            get { return DisplayName; }
        }
                
        /// <summary>
        /// Created on first read, like GridColumns. Assigning null makes the next read return a new
        /// empty list.
        /// </summary>
        public List<GridColumn> GridGroups
        {
            get
            {
                if (_gridGroups == null)
                    _gridGroups = new List<GridColumn>();
                return _gridGroups;
            }
            set { _gridGroups = value; }
        }

        public List<GridColumn> GridColumns
        {
            get
            {
                if (_gridColumns == null)
                    _gridColumns = new List<GridColumn>();
                return _gridColumns;
            }
            set { _gridColumns = value; }
        }

        /// <summary>
        /// Filter Fields - Fields that are available to choose from to populate the filter panel
        /// </summary>
        public List<FieldClass> FilterFields
        {
            get
            {
                // Created lazily like the grid lists, so callers can add to FilterFields without a
                // null check.
                if (_filterFields == null)
                    _filterFields = new List<FieldClass>();

                return _filterFields;

            }
            set { _filterFields = value; }
        }

        public bool FilterFieldsUpdated
        {
            get { return _filterFieldsUpdated; }
            set { _filterFieldsUpdated = value; }
        }
        public string GridFilter
        {
            get { return _gridFilter; }
            set { _gridFilter = value; }
        }        

        /// <summary>
        /// Parses recordId as a Guid, so a malformed string throws FormatException. It returns the
        /// first record fetched for that single ID, with no sort.
        /// </summary>
        public override object get_GetRecordByID(string recordId)
        {
            var entityId = new Guid(recordId);
            return Manager.GetCustomEntitiesByID((SortCriteria[])null, new[] { entityId })[0];
        }
        public bool ShowInLookupMenu
        {
            get
            {
                return _showInLookupMenu;
            }

            set
            {
                // Ignored while disabled; in that case neither the flag nor the menu changes.
                if (IsDisabled) return;

                _showInLookupMenu = value;
                // A new UIHelper is built for each change, from the table manager's metadata
                // manager.
                var uiHelper = new UIHelper((MetaDataManager)Manager2.MetadataManager);
                if (value)
                {
                    // The menu key is LookupMenuPrefix plus Name, and the caption is DisplayName.
                    // Removal below uses the same key, so Name has to be the same when the entry
                    // is added and when it is removed.
                    uiHelper.AddMenuItem(CustomTableConstants.LookupMenuPrefix + Name, DisplayName, null, false, uiHelper.mnuCSELookup, false, true);
                }
                else
                {
                    uiHelper.RemoveMenuItem(CustomTableConstants.LookupMenuPrefix + Name);
                }
            }
        }
        public bool ShowListView
        {
            get
            {
                return _showListView;
            }

            set
            {
                if (IsDisabled) return;

                _showListView = value;
                var uiHelper = new UIHelper((MetaDataManager)Manager2.MetadataManager);
                if (value)
                {
                    // The list menu key is ListMenuPrefix plus Name. The caption is DisplayName
                    // followed by Constants.Underscore, unlike the lookup menu caption.
                    uiHelper.AddMenuItem(CustomTableConstants.ListMenuPrefix + Name, DisplayName + Constants.Underscore, null, false, uiHelper.mnuCSEList, false, true);
                }
                else
                {
                    uiHelper.RemoveMenuItem(CustomTableConstants.ListMenuPrefix + Name);
                }
            }
        }

        // Linked Tables
        public bool AllowedLinkToContact
        {
            get
            {
                // Descriptor is checked first because ParentEntity reads Descriptor.ParentEntity
                // with no null check. The test passes when the Contact bit is set, so a table that
                // allows both Contact and Company is true for both properties.
                if (Descriptor != null)
                    if ((ParentEntity & ParentEntity.Contact) == ParentEntity.Contact)
                        return true;
                return false;
            }
        }
        public bool AllowedLinkToCompany
        {
            get
            {
                // Same test as AllowedLinkToContact, using the Company bit.
                if (Descriptor != null)
                    if ((ParentEntity & ParentEntity.Company) == ParentEntity.Company)
                        return true;
                return false;
            }
        }
        public bool AllowedLinkToGroup
        {
            get
            {
                // Same test, using the Group bit.
                if (Descriptor != null)
                    if ((ParentEntity & ParentEntity.Group) == ParentEntity.Group)
                        return true;
                return false;
            }
        }
        public bool AllowedLinkToOpportunity
        {
            get
            {
                // Same test, using the Opportunity bit.
                if (Descriptor != null)
                    if ((ParentEntity & ParentEntity.Opportunity) == ParentEntity.Opportunity)
                        return true;
                return false;
            }
        }

        // Show Links
        public bool ShowContactTab
        {
            get
            {
                // False while disabled. Otherwise it is true when some relationship is shown as a
                // layout tab, its parent name equals EntityTypes.Contact's text (case-sensitive),
                // and its child table name equals Name ignoring case.
                if (IsDisabled) return false;

                foreach (var relationship in Relationships)
                {
                    if (relationship.ParentTableName == EntityTypes.Contact.ToString() && relationship.ShowLayoutTab)
                    {
                        var name = relationship.ChildTableName != null ? relationship.ChildTableName.ToUpper() : "";
                        if (name == this.Name.ToUpper())
                        {
                            return true;
                        }
                    }
                }
                return false;
            }
            set
            {
                // Ignored while disabled, and also when the descriptor does not allow contact
                // links.
                if (IsDisabled) return;

                if (!AllowedLinkToContact) return;

                // A layout screen is created first if the table has none. AfterTableDeserialized
                // later relies on Screens[0].
                if (this.Screens.Count == 0)
                {
                    ((MetaDataManager)Manager2.MetadataManager).LayoutManager.CreateNewUltraScreen(Name, this);
                }

                // Changes only table-level relationships (those with no child field) whose parent
                // is Contact. Here the parent name is compared ignoring case, unlike in the
                // getter. Each changed relationship is also moved to the end of the metadata
                // manager's relationship list.
                foreach (Relationship relationship in Relationships)
                {
                    if (relationship.ParentTableName.ToLower() == EntityTypes.Contact.ToString().ToLower())
                    {
                        if (relationship.ChildTableField == null)
                        {
                            relationship.ShowLayoutTab = value;
                            ((MetaDataManager)ATM.MetadataManager).MoveRelationshipToEnd(relationship);
                        }
                    }
                }
            }
        }

        public bool ShowCompanyTab
        {
            get
            {
                // Same matching as ShowContactTab's getter, for Company relationships.
                if (IsDisabled) return false;

                foreach (var relationship in Relationships)
                {
                    if (relationship.ParentTableName == EntityTypes.Company.ToString() && relationship.ShowLayoutTab)
                    {
                        var name = relationship.ChildTableName != null ? relationship.ChildTableName.ToUpper() : "";
                        if (name == this.Name.ToUpper())
                        {
                            return true;
                        }
                    }
                }
                return false;
            }
            set
            {
                // Same rules as ShowContactTab's setter, gated by AllowedLinkToCompany.
                if (IsDisabled) return;

                if (!AllowedLinkToCompany) return;

                if (this.Screens.Count == 0)
                {
                    ((MetaDataManager)Manager2.MetadataManager).LayoutManager.CreateNewUltraScreen(Name, this);
                }

                foreach (Relationship relationship in Relationships)
                {
                    if (relationship.ParentTableName.ToLower() == EntityTypes.Company.ToString().ToLower())
                    {
                        if (relationship.ChildTableField == null)
                        {
                            relationship.ShowLayoutTab = value;
                            ((MetaDataManager)ATM.MetadataManager).MoveRelationshipToEnd(relationship);
                        }
                    }
                }
            }
        }

        public bool ShowGroupTab
        {
            get
            {
                // Same matching as ShowContactTab's getter, for Group relationships.
                if (IsDisabled) return false;

                foreach (var relationship in Relationships)
                {
                    if (relationship.ParentTableName == EntityTypes.Group.ToString() && relationship.ShowLayoutTab)
                    {
                        var name = relationship.ChildTableName != null ? relationship.ChildTableName.ToUpper() : "";
                        if (name == this.Name.ToUpper())
                        {
                            return true;
                        }
                    }
                }
                return false;
            }
            set
            {
                // Same rules as ShowContactTab's setter, gated by AllowedLinkToGroup.
                if (IsDisabled) return;

                if (!AllowedLinkToGroup) return;

                if (this.Screens.Count == 0)
                {
                    ((MetaDataManager)Manager2.MetadataManager).LayoutManager.CreateNewUltraScreen(Name, this);
                }

                foreach (Relationship relationship in Relationships)
                {
                    if (relationship.ParentTableName.ToLower() == EntityTypes.Group.ToString().ToLower())
                    {
                        if (relationship.ChildTableField == null)
                        {
                            relationship.ShowLayoutTab = value;
                            ((MetaDataManager)ATM.MetadataManager).MoveRelationshipToEnd(relationship);
                        }
                    }
                }
            }
        }

        public bool ShowOpportunityTab
        {
            get
            {
                // Same matching as ShowContactTab's getter, for Opportunity relationships.
                if (IsDisabled) return false;

                foreach (var relationship in Relationships)
                {
                    if (relationship.ParentTableName == EntityTypes.Opportunity.ToString() && relationship.ShowLayoutTab)
                    {
                        var name = relationship.ChildTableName != null ? relationship.ChildTableName.ToUpper() : "";
                        if (name == this.Name.ToUpper())
                        {
                            return true;
                        }
                    }
                }
                return false;
            }
            set
            {
                // Same rules as ShowContactTab's setter, gated by AllowedLinkToOpportunity.
                if (IsDisabled) return;

                if (!AllowedLinkToOpportunity) return;

                if (this.Screens.Count == 0)
                {
                    ((MetaDataManager)Manager2.MetadataManager).LayoutManager.CreateNewUltraScreen(Name, this);
                }

                foreach (Relationship relationship in Relationships)
                {
                    if (relationship.ParentTableName.ToLower() == EntityTypes.Opportunity.ToString().ToLower())
                    {
                        if (relationship.ChildTableField == null)
                        {
                            relationship.ShowLayoutTab = value;
                            ((MetaDataManager)ATM.MetadataManager).MoveRelationshipToEnd(relationship);
                        }
                    }
                }
            }
        }

        public ParentEntity ParentEntity
        {
            // Throws NullReferenceException when no descriptor is found for Name. The
            // AllowedLinkTo properties check Descriptor before they read it.
            get { return Descriptor.ParentEntity; }
        }

        private CustomTableManager Manager2
        {
            get { return _manager; }
        }
        private CustomEntityDescriptor Descriptor
        {
            // Asked of the table manager by Name on every read. Each call to ParentEntity,
            // DisplayName or Manager therefore does its own lookup.
            get { return _manager.GetCustomEntityDescriptor(Name); }
        }
        public CustomSubEntityManager<CustomSubEntity> Manager
        {
            // Looks up the descriptor and then its entity manager on every read, and casts the
            // result to the sub-entity manager type.
            get { return (CustomSubEntityManager<CustomSubEntity>)_manager.GetCustomEntityManager(Descriptor); }
        }
        public Act.Framework.Database.FieldDescriptorCollection GetFields()
        {
            try
            {
                // Returns null after a message box when the SchemaLoadException text contains
                // NoFieldFoundInDB. Other schema load failures are logged and rethrown, and other
                // exceptions propagate.
                return ((MetaDataManager) ATM.MetadataManager).ActFwk.Fields.GetFields(Descriptor);
            }
            catch (Act.Framework.MetaData.SchemaLoadException ex)
            {
                if (ex.Message.Contains(Act.Framework.Constants.Strings.NoFieldFoundInDB))
                {
                    MessageBox.Show(Res.ReloadingSchema, AppInfo.AppName, MessageBoxButtons.OK,
                                    MessageBoxIcon.Asterisk);
                    Log.WriteToLog(Res.ReloadingSchemaDetail, Log.DiagnosticLevel.ErrorLog, false);
                }
                else
                {
                    Log.WriteToLog("Unable to load the table schema.", ex, Log.DiagnosticLevel.ErrorLog, 0, false);
                    throw;
                }

                return null;
            }            
        }
        public Act.Framework.Database.FieldDescriptor GetDatabaseFieldDescriptor(string dbFieldName)
        {
            // Returns the first database field whose name or alias equals dbFieldName exactly
            // (case-sensitive), or null if there is none.
            foreach (Act.Framework.Database.FieldDescriptor databaseField in GetFields())
            {
                if (databaseField.Name == dbFieldName || databaseField.Alias == dbFieldName) // Check both name & alias
                {
                    return databaseField;
                }
            }

            return null;
        }
        public DBFieldDescriptor GetComponentModelFieldDescriptor(string dbFieldName)
        {
            CustomEntityFieldDescriptor[] fields = Manager.GetCustomEntityFieldDescriptors();
            // For each field the column name is tested before the alias, but the first field that
            // matches either way wins. If field 0 has alias "X" and field 1 has column name "X",
            // field 0 is returned.
            for (int i = 0; i < fields.Length; i++)
            {
                if (fields[i].ColumnName == dbFieldName) // We have a definete match
                {
                    return fields[i];
                }

                if (fields[i].Alias == dbFieldName)
                {
                    return fields[i];
                }
            }
            return null;
        }

        public Screen DefaultScreen
        {
            get
            {
                // Returns the first screen flagged IsDefault, in Screens order, or null when no
                // screen is flagged.
                foreach (var screen in this.Screens)
                {
                    if (screen.IsDefault)
                    {
                        return screen;
                    }
                }

                return null;
            }
        }

        public List<Screen> Screens
        {
            get
            {
                // Builds a new list of the layout manager's screens whose table display name
                // equals DisplayName, with null treated as empty on both sides. Adding to or
                // removing from the returned list leaves the layout manager unchanged.
                if (Manager2.MetadataManager.LayoutManager.GetScreens != null)
                {
                    var lstUlp = new List<Screen>();
                    foreach (Screen ulp in Manager2.MetadataManager.LayoutManager.GetScreens)
                    {
                        if ((ulp.TableDisplayName ?? "") == (DisplayName ?? ""))
                        {
                            lstUlp.Add(ulp);
                        }
                    }
                    return lstUlp; 
                }
                return new List<Screen>();
            }
        }

        public override List<Relationship> Relationships
        {
            get
            {
                var list = new List<Relationship>();
                // Keeps each relationship in which this table is the parent or the child,
                // comparing display names ignoring case. A new list is built on every read.
                foreach (Relationship rel in ATM.MetadataManager.Relationships)
                {
                    if ((rel.ParentTable.DisplayName.ToLower() ?? "") == (this.DisplayName.ToLower() ?? "") ||
                        (rel.ChildTableName.ToLower() ?? "") == (this.DisplayName.ToLower() ?? ""))
                    {
                        list.Add(rel);
                    }
                }
                return list;
            }
        }

        #region Entity Methods
        
        /// <summary>
        /// Creates a new record in this table.
        /// </summary>
        /// <returns>The new record, or null when the table is disabled</returns>        
        public CustomSubEntity CreateRow()
        {
            // A disabled table creates nothing and returns null, and CreateChildRecord passes that
            // null on.
            if (IsDisabled) return null;

            return Manager.CreateCustomEntity();
        }
        /// <summary>
        /// Creates a row and links it according to parentTableName. The four built-in names link
        /// the row to the application's current record of that type; any other name means a custom
        /// parent table whose record is mutableEntity. The row is saved with Update before it is
        /// returned. Any exception is logged and gives null, as do the paths that show a message.
        /// </summary>
        public CustomSubEntity CreateChildRecord(Relationship relationship, string parentTableName, MutableEntity mutableEntity)
        {
            try
            {
                Log.WriteToLog("CreateChildRecord", Log.DiagnosticLevel.InfoLog);
                Log.WriteToLog(DisplayName, Log.DiagnosticLevel.InfoLog);

                // Only a custom parent record is updated first. The built-in parents come from the
                // application's current selection.
                if (parentTableName != "Contact" && parentTableName != "Company" &&
                    parentTableName != "Group" && parentTableName != "Opportunity" && mutableEntity != null)
                {
                    mutableEntity.Update();
                }

                CustomSubEntity newRow = CreateRow();
                if (newRow == null)
                {
                    return null;
                }

                // The current contact, company, group and opportunity all come from the Act UI's
                // application state.
                var applicationState = ((Act.UI.ActApplication)MetaDataManager.ActUI).ApplicationState;
                var actFramework = MetaDataManager.ActFwk;

                switch (parentTableName)
                {
                    case "Contact":
                        // Links the current contact. It also links the contact's company when
                        // company links are allowed and the contact's CompanyID is not empty.
                        newRow.SetContacts(((ContactManager)actFramework.Contacts).GetContactAsContactList(applicationState.CurrentContact));

                        if (AllowedLinkToCompany && applicationState.CurrentContact.CompanyID != Guid.Empty)
                        {
                            newRow.SetCompanies(((CompanyManager)actFramework.Companies).GetCompaniesByID(null, new[] { applicationState.CurrentContact.CompanyID }));
                        }

                        break;

                    case "Company":
                        newRow.SetCompanies(((CompanyManager)actFramework.Companies).GetCompanyAsCompanyList(applicationState.CurrentCompany));
                        break;

                    case "Group":
                        newRow.SetGroups(((GroupManager)actFramework.Groups).GetGroupAsGroupList(applicationState.CurrentGroup));
                        break;

                    case "Opportunity":
                        // Besides the opportunity itself, the opportunity's contacts, companies
                        // and groups are copied onto the row. Each list is copied only when it is
                        // non-null and non-empty, and it is fetched again for the Set call.
                        var opportunity = (Opportunity)applicationState.CurrentOpportunity;
                        newRow.SetOpportunities(((OpportunityManager)actFramework.Opportunities).GetOpportunityAsOpportunityList(opportunity));

                        var opportunityContacts = opportunity.GetContacts(null);
                        var opportunityCompanies = opportunity.GetCompanies(null);
                        var opportunityGroups = opportunity.GetGroups(null);

                        if (opportunityContacts != null && opportunityContacts.Count > 0)
                        {
                            newRow.SetContacts(opportunity.GetContacts(null));
                        }

                        if (opportunityCompanies != null && opportunityCompanies.Count > 0)
                        {
                            newRow.SetCompanies(opportunity.GetCompanies(null));
                        }

                        if (opportunityGroups != null && opportunityGroups.Count > 0)
                        {
                            newRow.SetGroups(opportunity.GetGroups(null));
                        }
                        break;

                    default:
                        var customSubEntity = (CustomSubEntity)mutableEntity;

                        // With no parent record, the row is linked to whatever is currently
                        // selected in the application.
                        if (customSubEntity == null)
                        {
                            // Link the new record to whatever is currently selected
                            var linked = false;

                            if (AllowedLinkToContact && applicationState.CurrentContact != null)
                            {
                                newRow.SetContacts(((ContactManager)actFramework.Contacts).GetContactAsContactList(applicationState.CurrentContact));

                                // The contact's company is linked here. SetCompanies is called
                                // again below when a current company exists.
                                if (AllowedLinkToCompany && applicationState.CurrentContact.CompanyID != Guid.Empty)
                                {
                                    newRow.SetCompanies(((CompanyManager)actFramework.Companies).GetCompaniesByID(null, new[] { applicationState.CurrentContact.CompanyID }));
                                }

                                linked = true;
                            }

                            if (AllowedLinkToCompany && applicationState.CurrentCompany != null)
                            {
                                newRow.SetCompanies(((CompanyManager)actFramework.Companies).GetCompanyAsCompanyList(applicationState.CurrentCompany));
                                linked = true;
                            }

                            if (AllowedLinkToGroup && applicationState.CurrentGroup != null)
                            {
                                newRow.SetGroups(((GroupManager)actFramework.Groups).GetGroupAsGroupList(applicationState.CurrentGroup));
                                linked = true;
                            }

                            // When nothing could be linked, the user is told and null is returned.
                            // Update is not called on the new row.
                            if (!linked)
                            {
                                MessageBox.Show(Res.ErrorGroup, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                                return null;
                            }
                        }
                        else
                        {
                            // Copy the links of the parent record
                            var contacts = customSubEntity.GetContacts(null);
                            var companies = customSubEntity.GetCompanies(null);
                            var groups = customSubEntity.GetGroups(null);
                            var opportunities = customSubEntity.GetOpportunities(null);
                            var linked = false;

                            // Each of the parent's link lists is copied when the table allows that
                            // type and the list is non-null. Opportunities count here, unlike in
                            // the branch without a parent record.
                            if (AllowedLinkToContact && contacts != null)
                            {
                                newRow.SetContacts(contacts);
                                linked = true;

                                // When the parent has contacts but no companies, the first
                                // contact's company is looked up by ID and linked.
                                if (AllowedLinkToCompany && companies == null && ((Contact)contacts[0]).CompanyID != Guid.Empty)
                                {
                                    newRow.SetCompanies(((CompanyManager)actFramework.Companies).GetCompaniesByID(null, new[] { ((Contact)contacts[0]).CompanyID }));
                                }
                            }

                            if (AllowedLinkToCompany && companies != null)
                            {
                                newRow.SetCompanies(companies);
                                linked = true;
                            }

                            if (AllowedLinkToGroup && groups != null)
                            {
                                newRow.SetGroups(groups);
                                linked = true;
                            }

                            if (AllowedLinkToOpportunity && opportunities != null)
                            {
                                newRow.SetOpportunities(opportunities);
                                linked = true;
                            }

                            // Reaching this point means no allowed type had a non-null list on the
                            // parent. If the parent has companies, company links are therefore not
                            // allowed, and the user picks a contact in the lookup form. Cancelling
                            // shows a message and returns null.
                            if (!linked)
                            {
                                if (companies != null && AllowedLinkToContact)
                                {
                                    var lookupForm = new LookupForm(MetaDataManager, CSEDataGrid.ShowTypes.Contacts);
                                    lookupForm.ParentRecord = mutableEntity;
                                    if (lookupForm.ShowDialog() != DialogResult.OK)
                                    {
                                        MessageBox.Show(Res.ErrorContact);
                                        return null;
                                    }

                                    newRow.SetContacts(((ContactManager)actFramework.Contacts).GetContactAsContactList((Contact)lookupForm.SelectedItem));
                                    lookupForm.Dispose();
                                }
                                else
                                {
                                    // In this branch the parent's companies are null, or contact
                                    // links are not allowed. The row can only be linked to the
                                    // company of the parent's first contact, which needs contacts
                                    // on the parent and company links allowed.
                                    if (contacts == null || !AllowedLinkToCompany)
                                    {
                                        MessageBox.Show(Res.LookupError);
                                        return null;
                                    }

                                    // With an empty contact list nothing is linked here, and the
                                    // row is still saved below.
                                    if (contacts.Count > 0)
                                    {
                                        var contact = (Contact)contacts[0];
                                        if (contact.CompanyID == Guid.Empty)
                                        {
                                            MessageBox.Show(Res.ErrorCompany);
                                            return null;
                                        }

                                        // Fetches the company by ID and wraps the first result as
                                        // a single-company list.
                                        newRow.SetCompanies(((CompanyManager)actFramework.Companies).GetCompanyAsCompanyList(
                                            ((CompanyManager)actFramework.Companies).GetCompaniesByID(null, new[] { contact.CompanyID })[0]));
                                    }
                                }
                            }

                            // For a field-level relationship, the parent's ID is written as text
                            // into the child field. The Get...SubEntityRecords methods filter on
                            // that value.
                            if (relationship != null)
                            {
                                relationship.ChildTableField.FieldDescriptor.SetValue(newRow, mutableEntity.ID.ToString());
                            }
                        }
                        break;
                }

                // Update saves the row together with all the links set above.
                newRow.Update();
                return newRow;
            }
            catch(Exception ex)
            {
                Log.WriteToLog(Globals.Instance.CustomEntities.CreateEntityRow, ex, Log.DiagnosticLevel.ErrorLog);
            }

            return null;
        }

        /// <summary>
        /// Delete a specific row
        /// </summary>
        /// <param name="row">The record to delete</param>
        public void DeleteRow(CustomSubEntity row)
        {            
            // Disabled tables, and users without delete rights, return without any message.
            if (IsDisabled) return;

            if (!((MetaDataManager)Manager2.MetadataManager).UserCanDelete) 
                return; 

            try
            {
                // Deleting calculations
                foreach (Calculation calculation in ((MetaDataManager)ATM.MetadataManager).GetCalculations(this))
                {
                    // Calculations whose relationship's child table is this table are run for the
                    // row before it is deleted. This happens even when row is null.
                    if (calculation.Relationship.ChildTable == this)
                    {
                        calculation.Calculate(row, true);
                    }
                }

                // Deleted entity
                if (row != null)
                {
                    try
                    {
                        // A ProcessorException from the delete is only logged. A
                        // PermissionDeniedException reaches the outer handler, which shows a
                        // message.
                        Manager.DeleteCustomEntity(row);
                    }
                    catch (Act.Data.ProcessorException ex)
                    {
                        Log.WriteToLog(Res.ErrorDelete, ex, Log.DiagnosticLevel.ErrorLog);
                    }
                }
            }
            catch (PermissionDeniedException)
            {
                MessageBox.Show(Res.ErrorEntityPermissions, AppInfo.AppName, MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation);
            }
            catch (Exception ex)
            {
                Log.WriteToLog(Res.ErrorCommunicatingDatabase, ex, Log.DiagnosticLevel.ErrorLog);
            }
            
        }

        /// <summary>
        /// Adds the field to this table's own descriptor.
        /// </summary>
        public Act.Framework.Database.FieldDescriptor AddField(string fieldName, string alias, string defaultValue, FieldDataType fieldDataType, bool renameObject)
        {
            return AddField(fieldName, alias, defaultValue, Descriptor, fieldDataType, renameObject);
        }
        public Act.Framework.Database.FieldDescriptor AddField(string fieldName, string alias, string defaultValue, CustomEntityDescriptor customEntityDescriptor, FieldDataType fieldDataType, bool renameObject)
        {
            try
            {
                // The value is converted through its integer to the grid's FieldDataTypes.
                // Activity, Opportunity, Company, Group and Contact kinds are created as String
                // fields; Lookup and every other kind keep their type.
                var ft = (FieldDataTypes) Parser.GetIntValue(fieldDataType);
                switch (ft)
                {
                    case FieldDataTypes.Activity:
                        fieldDataType = FieldDataType.String;
                        break;

                    case FieldDataTypes.Lookup:
                        break;

                    case FieldDataTypes.Opportunity:
                        fieldDataType = FieldDataType.String;
                        break;

                    case FieldDataTypes.Company:
                        fieldDataType = FieldDataType.String;
                        break;

                    case FieldDataTypes.Group:
                        fieldDataType = FieldDataType.String;
                        break;

                    case FieldDataTypes.Contact:
                        fieldDataType = FieldDataType.String;
                        break;
                }

                // The descriptor is built in memory only. It is saved to the schema only when
                // renameObject is true; otherwise the caller receives an unsaved field.
                var newField = new Act.Framework.Database.FieldDescriptor(fieldName, alias, customEntityDescriptor, fieldDataType);

                newField.DefaultValue = defaultValue;

                if (renameObject)
                {
                    ((MetaDataManager)ATM.MetadataManager).ActFwk.Fields.Save(newField);
                }

                return newField;
            }
            catch (ArgumentException argumentException)
            {
                // An ArgumentException returns null. The already-exists case has its own message;
                // other argument errors are logged and shown. Other exceptions propagate.
                if (argumentException.Message.Contains(Res.BecauseItExists))
                {
                    MessageBox.Show(Res.RenamingField, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return null;
                }
                Log.WriteToLog("There was an error creating the field", argumentException, Log.DiagnosticLevel.ErrorLog, 0, false);
                MessageBox.Show("The field could not be created.  " + argumentException.Message, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return null;
            }            
        }

        public void DeleteField(FieldClass fieldClass)
        {
            // Returns early only for a FieldClass that has no database field. A failed delete is
            // logged, and the lists are refreshed anyway.
            if (fieldClass != null && fieldClass.Field == null)
                return;

            try
            {
                ((MetaDataManager) ATM.MetadataManager).ActFwk.Fields.Delete(fieldClass.Field);
            }
            catch (Exception ex)
            {
                Log.WriteToLog(Res.ErrorDeletingField, ex, Log.DiagnosticLevel.ErrorLog);
            }

            // Refreshes the field's own table, which refreshes the schema and rebuilds all of its
            // field lists.
            fieldClass.CustomTable.RefreshFieldsLists();
        }

        /// <summary>
        /// Reloads the schema metadata first, so the manager's descriptors include the new field.
        /// It then gives the field the matching column's descriptor (the last match wins; with no
        /// match FieldDescriptor stays unset) and appends it to FieldDescriptors without rebuilding
        /// the list.
        /// </summary>
        public FieldClass AddFieldToList(Act.Framework.Database.FieldDescriptor field)
        {
            ((MetaDataManager)ATM.MetadataManager).ActFwk.SchemaMetaData.Reload(false);

            var fieldClass = new FieldClass(this);
            fieldClass.Field = field;

            var fields = Manager.GetCustomEntityFieldDescriptors();
            foreach (var field3 in fields)
            {                        
                if ((field3.ColumnName ?? "") == (field.ColumnName ?? ""))
                {
                    fieldClass.FieldDescriptor = new ACTFieldDescriptor(field3);
                }
            }

            FieldDescriptors.Add(fieldClass);
            return fieldClass;
        }

        public void RefreshFieldsLists()
        {
            RefreshFieldsLists(true);
        }

        /// <summary>
        /// Rebuilds FieldDescriptors and CustomFields in this order: real fields, relationship
        /// links, screen controls, lookup pseudo-fields, and finally an ID field. With reset the
        /// framework schema is refreshed first; the overload without parameters always resets.
        /// </summary>
        public void RefreshFieldsLists(bool reset)
        {
            if (reset)
            {
                ((MetaDataManager)ATM.MetadataManager).ActFwk.Fields.RefreshSchema(false);
            }

            ResetFieldDescriptorList();
            CustomFields = new List<MutableEntityFieldDescriptor>();

            // When no manager is found, both lists stay empty and nothing else runs.
            if (Manager == null)
                return;

            var customFields = Manager.GetCustomEntityFieldDescriptors();
            foreach (var field in customFields)
            {
                var fieldClass = new FieldClass(this);
                fieldClass.FieldDescriptor = new ACTFieldDescriptor(field);

                // Match the custom field to its database field
                foreach (Act.Framework.Database.FieldDescriptor db in GetFields())
                {
                    // Matches by column name, with null treated as empty. GetFields is called
                    // again for every custom field, and the last match wins.
                    if ((db.ColumnName ?? "") == (field.ColumnName ?? ""))
                    {
                        fieldClass.Field = db;
                    }
                }

                FieldDescriptors.Add(fieldClass);
                CustomFields.Add((MutableEntityFieldDescriptor)field);
            }

            // Attach the relationships to their child fields
            foreach (var relationship in Relationships)
            {
                // Only field-level relationships are handled. A field matches when its parent
                // entity name equals the child table name ignoring case, and its display name
                // equals ChildTableFieldName exactly. The first match is linked in both
                // directions.
                if (relationship.ChildTableFieldName != ACTTableManager.Constants.Empty)
                {
                    foreach (FieldClass fieldClass in FieldDescriptors)
                    {
                        if ((relationship.ChildTableName.ToUpper() ?? "") == (fieldClass.ParentEntityName.ToUpper() ?? "") &&
                            (relationship.ChildTableFieldName ?? "") == (fieldClass.DisplayName ?? ""))
                        {
                            relationship.ChildTableField = fieldClass;
                            fieldClass.Relationship = relationship;
                            break;
                        }
                    }
                }
            }

            // Point the controls on the screens at the refreshed fields
            foreach (Screen screen in this.Screens)
            {
                // Each control is pointed at the new FieldClass with the same display name, so no
                // control keeps an object from the previous list.
                foreach (ControlItem controlItem in screen.Controls)
                {
                    if (controlItem.Field != null)
                    {
                        foreach (FieldClass fieldClass in FieldDescriptors)
                        {
                            if ((controlItem.Field.DisplayName ?? "") == (fieldClass.DisplayName ?? "")) // Fields Match!
                            {
                                controlItem.Field = fieldClass;
                            }
                        }
                    }
                }
            }

            // One lookup pseudo-field is added for each allowed parent type, each with an empty
            // name and no attributes.
            if (AllowedLinkToContact)
            {
                // Add Contact Lookup Field with no related fields!
                var contactLookUpfield = new FieldClass(this);
                contactLookUpfield.FieldDescriptor = new CustomEntityContactFieldDescriptor("", new Attribute[0]);
                this.FieldDescriptors.Add(contactLookUpfield);
            }

            if (AllowedLinkToCompany)
            {
                // Add Company Lookup Field with no related fields!
                var companyLookUpfield = new FieldClass(this);
                companyLookUpfield.FieldDescriptor = new CustomEntityCompanyFieldDescriptor("", new Attribute[0]);
                this.FieldDescriptors.Add(companyLookUpfield);
            }

            if (AllowedLinkToGroup)
            {
                // Add Group Lookup Field with no related fields!
                var groupLookUpfield = new FieldClass(this);
                groupLookUpfield.FieldDescriptor = new CustomEntityGroupFieldDescriptor("", new Attribute[0]);
                this.FieldDescriptors.Add(groupLookUpfield);
            }

            if (AllowedLinkToOpportunity)
            {
                // Add Opportunity Lookup Field with no related fields!
                var opportunityLookUpfield = new FieldClass(this);
                opportunityLookUpfield.FieldDescriptor = new CustomEntityOpportunityFieldDescriptor("", new Attribute[0]);
                this.FieldDescriptors.Add(opportunityLookUpfield);
            }

            // Add ID with no related fields!
            var idField = new FieldClass(this);
            // Added last on every refresh, after all real and lookup fields.
            idField.FieldDescriptor = new IDFieldDescriptor("", new Attribute[0]);
            this.FieldDescriptors.Add(idField);
        }

        /// <summary>
        /// Drops all related-entity fields, then adds one for each named, non-related field of
        /// every parent table other than this one. Removing first keeps repeated calls from
        /// doubling the list. An exception is logged without its detail and can leave the list
        /// partly rebuilt.
        /// </summary>
        public void RefreshRelatedFields()
        {
            try
            {
                var fieldsToRemove = new List<FieldClass>();

                // Find any existing related fields
                foreach (var field in FieldDescriptors)
                {
                    if (field.FieldDescriptor != null)
                    {
                        // Compared by type name, so only descriptors whose type is named exactly
                        // RelatedEntityFieldDescriptor are removed.
                        if ((field.FieldDescriptor.GetType().Name ?? "") == (typeof(RelatedEntityFieldDescriptor).Name ?? ""))
                        {
                            fieldsToRemove.Add(field);
                        }                        
                    }
                }

                // Remove any existing related fields
                foreach (var field in fieldsToRemove)
                {
                    FieldDescriptors.Remove(field);
                }

                // Add new related fields
                foreach (var relationship in Relationships)
                {                    
                    // Relationships where this table is its own parent are skipped, so its own
                    // fields are not copied back into it. Parent fields that are themselves
                    // related fields are skipped too, so related fields do not chain.
                    if (relationship.ParentTable != null && relationship.ParentTable != this && relationship.ParentTable.FieldDescriptors != null)
                    {
                        foreach (var parentTableField in relationship.ParentTable.FieldDescriptors)
                        {
                            if (!parentTableField.IsRelatedEntityField && !string.IsNullOrEmpty(parentTableField.DisplayName))
                            {
                                // The related FieldClass belongs to the parent's table, although
                                // it is added to this table's list.
                                var relatedFieldClass = new FieldClass((CustomTable)parentTableField.CustomTable);

                                var relatedFieldDescriptor = new RelatedEntityFieldDescriptor("", null);
                                relatedFieldDescriptor.Relationship = relationship;
                                relatedFieldDescriptor.Field = parentTableField;
                                relatedFieldClass.FieldDescriptor = relatedFieldDescriptor;

                                FieldDescriptors.Add(relatedFieldClass);
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                Log.WriteToLog(Res.ErrorRelatedEntityFields, Log.DiagnosticLevel.ErrorLog);
            }
        }

        /// <summary>
        /// Retrieve the rows of this table that match the filter criteria
        /// </summary>
        public object GetRows(Act.Framework.IFilterCriteria[] filterCriteria)
        {
            // Filtered fetch with no sort order.
            return get_GetRows((Act.Shared.Collections.SortCriteria[])null, filterCriteria);
        }        
        public virtual object GetRecords()
        {            
            var sortCriteria = (SortCriteria[])null;
            var filterCriteria = (Act.Framework.IFilterCriteria[])null;

            return GetRecords(sortCriteria, filterCriteria);
        }
        public override object GetRecords(SortCriteria[] sortCriteria, Act.Framework.IFilterCriteria[] filterCriteria)
        {
            return get_GetRows(sortCriteria, filterCriteria);
        }
        public CustomEntityList<CustomSubEntity> GetRows(SortCriteria[] sortCriteria)
        {            
            return get_GetRows(sortCriteria);
        }
        /// <summary>
        /// Every row fetch returns null while disabled or when no manager is found. An empty sort
        /// array is passed on as null.
        /// </summary>
        public CustomEntityList<CustomSubEntity> get_GetRows(SortCriteria[] sortCriteria)
        {
            if (IsDisabled) return null;

            if (Manager != null)
            {
                if (sortCriteria != null && sortCriteria.Length == 0) sortCriteria = null;
                return Manager.GetCustomEntities(sortCriteria);
            }
            return null;
        }
        public CustomEntityList<CustomSubEntity> get_GetRows(SortCriteria[] sortCriteria, Act.Framework.IFilterCriteria[] filterCriteria)
        {
            if (IsDisabled) return null;

            if (Manager != null)
            {
                if (sortCriteria != null && sortCriteria.Length == 0) sortCriteria = null;
                return Manager.GetCustomEntities(sortCriteria, filterCriteria);
            }
            return null;
        }
        public CustomEntityList<CustomSubEntity> GetRows(Contact contact, SortCriteria[] sortCriteria)
        {
            return get_GetRows(contact, sortCriteria);
        }
        public CustomEntityList<CustomSubEntity> get_GetRows(Contact contact, SortCriteria[] sortCriteria)
        {
            if (IsDisabled) return null;

            if (Manager != null)
            {
                if (sortCriteria != null && sortCriteria.Length == 0) sortCriteria = null;
                return Manager.GetCustomSubEntities(contact, sortCriteria);
            }
            return null;
        }
        public CustomEntityList<CustomSubEntity> GetRows(Contact contact, SortCriteria[] sortCriteria, Act.Framework.IFilterCriteria[] filterCriteria)
        {
            return get_GetRows(contact, sortCriteria, filterCriteria);
        }
        public CustomEntityList<CustomSubEntity> get_GetRows(Contact contact, SortCriteria[] sortCriteria, Act.Framework.IFilterCriteria[] filterCriteria)
        {
            if (IsDisabled) return null;

            // Only this overload and the sort-only company, group and opportunity overloads return
            // null for a null parent. The other overloads pass the parent to the manager as given.
            if (Manager != null && contact != null)
            {
                if (sortCriteria != null && sortCriteria.Length == 0) sortCriteria = null;
                return Manager.GetCustomSubEntities(contact, sortCriteria, filterCriteria);
            }
            return null;
        }
        public CustomEntityList<CustomSubEntity> GetRows(Company company, SortCriteria[] sortCriteria)
        {
            return get_GetRows(company, sortCriteria);
        }
        public CustomEntityList<CustomSubEntity> get_GetRows(Company company, SortCriteria[] sortCriteria)
        {
            if (IsDisabled) return null;

            if (Manager != null && company != null)
            {
                if (sortCriteria != null && sortCriteria.Length == 0) sortCriteria = null;
                return Manager.GetCustomSubEntities(company, sortCriteria);
            }
            return null;
        }
        public CustomEntityList<CustomSubEntity> GetRows(Company company, SortCriteria[] sortCriteria, Act.Framework.IFilterCriteria[] filterCriteria)
        {
            return get_GetRows(company, sortCriteria, filterCriteria);
        }
        public CustomEntityList<CustomSubEntity> get_GetRows(Company company, SortCriteria[] sortCriteria, Act.Framework.IFilterCriteria[] filterCriteria)
        {
            if (IsDisabled) return null;

            if (Manager != null)
            {
                if (sortCriteria != null && sortCriteria.Length == 0) sortCriteria = null;
                return Manager.GetCustomSubEntities(company, sortCriteria, filterCriteria);
            }
            return null;
        }
        public CustomEntityList<CustomSubEntity> GetRows(Group group, SortCriteria[] sortCriteria)
        {
            return get_GetRows(group, sortCriteria);
        }
        public CustomEntityList<CustomSubEntity> get_GetRows(Group group, SortCriteria[] sortCriteria)
        {
            if (IsDisabled) return null;

            if (Manager != null && group != null)
            {
                if (sortCriteria != null && sortCriteria.Length == 0) sortCriteria = null;
                return Manager.GetCustomSubEntities(group, sortCriteria);
            }
            return null;
        }
        public CustomEntityList<CustomSubEntity> GetRows(Group group, SortCriteria[] sortCriteria, Act.Framework.IFilterCriteria[] filterCriteria)
        {
            return get_GetRows(group, sortCriteria, filterCriteria);
        }
        public CustomEntityList<CustomSubEntity> get_GetRows(Group group, SortCriteria[] sortCriteria, Act.Framework.IFilterCriteria[] filterCriteria)
        {
            if (IsDisabled) return null;

            if (Manager != null)
            {
                if (sortCriteria != null && sortCriteria.Length == 0) sortCriteria = null;
                return Manager.GetCustomSubEntities(group, sortCriteria, filterCriteria);
            }
            return null;
        }
        public CustomEntityList<CustomSubEntity> GetRows(Opportunity opportunity, SortCriteria[] sortCriteria)
        {
            return get_GetRows(opportunity, sortCriteria);
        }
        public CustomEntityList<CustomSubEntity> get_GetRows(Opportunity opportunity, SortCriteria[] sortCriteria)
        {
            if (IsDisabled) return null;

            if (Manager != null && opportunity != null)
            {
                if (sortCriteria != null && sortCriteria.Length == 0) sortCriteria = null;
                return Manager.GetCustomSubEntities(opportunity, sortCriteria);
            }
            return null;
        }
        public CustomEntityList<CustomSubEntity> GetRows(Opportunity opportunity, SortCriteria[] sortCriteria, Act.Framework.IFilterCriteria[] filterCriteria)
        {
            return get_GetRows(opportunity, sortCriteria, filterCriteria);
        }
        public CustomEntityList<CustomSubEntity> get_GetRows(Opportunity opportunity, SortCriteria[] sortCriteria, Act.Framework.IFilterCriteria[] filterCriteria)
        {
            if (IsDisabled) return null;

            if (Manager != null)
            {
                if (sortCriteria != null && sortCriteria.Length == 0) sortCriteria = null;
                return Manager.GetCustomSubEntities(opportunity, sortCriteria, filterCriteria);
            }
            return null;
        }
        /// <summary>
        /// Returns the rows linked to the contact directly, plus the rows whose relationship ID
        /// field holds the contact's ID. If the field search finds none, the direct list is
        /// returned unchanged, even when it is null. Otherwise both ID sets are merged and
        /// reloaded.
        /// </summary>
        public CustomEntityList<CustomSubEntity> GetContactSubEntityRecords(Contact contact)
        {            
            var entityList = (CustomEntityList<CustomSubEntity>)null;
            var arInstances = new ArrayList();

            // We start by adding any identified via the Contact tab, and then check our related contact entities
            entityList = get_GetRows(contact, null);

            // Check the relating tables for linkage
            foreach (Relationship table in Relationships)
            {
                // Only field-level Contact relationships of this table: the child name must equal
                // DisplayName ignoring case, and the parent name must match exactly.
                if (table.ChildTableName.ToUpper() == this.DisplayName.ToUpper() && table.ParentTableName == EntityTypes.Contact.ToString())
                {                    
                    if (table.ChildTableField != null)
                    {
                        DBFieldDescriptor fdChildTableField = ((ACTFieldDescriptor)table.ChildTableField.FieldDescriptor).FieldDescriptor;
                        // The filter compares the child field with the contact's ID as text, the
                        // same form CreateChildRecord writes.
                        ComparisonFilterCriteria fdRelatedEntityFilter = new ComparisonFilterCriteria(fdChildTableField,
                            ComparisonFilterCriteria.Operation.Equals, (contact.ID).ToString());

                        var relatedRows = get_GetRows(null, new IFilterCriteria[] { fdRelatedEntityFilter });
                        if (relatedRows != null)
                        foreach (CustomSubEntity entityRecord in relatedRows)
                        {
                            arInstances.Add(entityRecord.ID);
                        }
                    }
                }
            }

            if (arInstances.Count > 0)
            {

                foreach (CustomSubEntity entityRecord in entityList)
                {
                    arInstances.Add(entityRecord.ID);
                }

                // Reloaded by ID in one call. An ID found both ways appears twice in the array.
                entityList = Manager.GetCustomEntitiesByID(null, (Guid[])arInstances.ToArray(typeof(System.Guid)));
            }
            return entityList;
        }
        /// <summary>
        /// Same steps as GetContactSubEntityRecords for a company.
        /// </summary>
        public CustomEntityList<CustomSubEntity> GetCompanySubEntityRecords(Company company)
        {            
            var entityList = (CustomEntityList<CustomSubEntity>)null;
            var arInstances = new ArrayList();

            // We start by adding any identified via the Company tab, and then check our related company entities
            entityList = get_GetRows(company, null);

            // Check the relating tables for linkage
            foreach (Relationship table in Relationships)
            {
                // The parent name is compared with the text of ParentEntity.Company,
                // case-sensitively.
                if (table.ChildTableName.ToUpper() == this.DisplayName.ToUpper() && table.ParentTableName == ParentEntity.Company.ToString())
                {
                    if (table.ChildTableField != null)
                    {
                        DBFieldDescriptor fdChildTableField = ((ACTFieldDescriptor)table.ChildTableField.FieldDescriptor).FieldDescriptor;
                        ComparisonFilterCriteria fdRelatedEntityFilter = new ComparisonFilterCriteria(fdChildTableField,
                            ComparisonFilterCriteria.Operation.Equals, (company.ID).ToString());
                        foreach (CustomSubEntity entityRecord in get_GetRows(null, new IFilterCriteria[] { fdRelatedEntityFilter }))
                        { 
                            arInstances.Add(entityRecord.ID);
                        }
                    }
                }
            }

            if (arInstances.Count > 0)
            {
                foreach (CustomSubEntity entityRecord in entityList)
                {
                    arInstances.Add(entityRecord.ID);
                }

                entityList = Manager.GetCustomEntitiesByID(null, (Guid[])arInstances.ToArray(typeof(System.Guid)));
            }

            return entityList;        
        }

        /// <summary>
        /// Same steps as GetContactSubEntityRecords for a group.
        /// </summary>
        public CustomEntityList<CustomSubEntity> GetGroupSubEntityRecords(Group group)
        {            
            var entityList = (CustomEntityList<CustomSubEntity>)null;
            var arInstances = new ArrayList();

            // We start by adding any identified via the Group tab, and then check our related group entities
            entityList = get_GetRows(group, null);

            // Check the relating tables for linkage
            foreach (Relationship table in Relationships)
            {
                // The parent name is compared with the text of ParentEntity.Group,
                // case-sensitively.
                if (table.ChildTableName.ToUpper() == this.DisplayName.ToUpper() && table.ParentTableName == ParentEntity.Group.ToString())
                {                    
                    if (table.ChildTableField != null)
                    {
                        DBFieldDescriptor fdChildTableField = ((ACTFieldDescriptor)table.ChildTableField.FieldDescriptor).FieldDescriptor;
                        ComparisonFilterCriteria fdRelatedEntityFilter = new ComparisonFilterCriteria(fdChildTableField,
                            ComparisonFilterCriteria.Operation.Equals, (group.ID).ToString());
                        foreach (CustomSubEntity entityRecord in get_GetRows(null, new IFilterCriteria[] { fdRelatedEntityFilter }))
                        {
                            arInstances.Add(entityRecord.ID);
                        }
                    }
                }  
            }

            if (arInstances.Count > 0)
            {
                foreach (CustomSubEntity entityRecord in entityList)
                {
                    arInstances.Add(entityRecord.ID);
                }

                entityList = Manager.GetCustomEntitiesByID(null, (Guid[])arInstances.ToArray(typeof(System.Guid)));
            }

            return entityList;
        } 

        /// <summary>
        /// Same steps as GetContactSubEntityRecords for an opportunity.
        /// </summary>
        public CustomEntityList<CustomSubEntity> GetOpportunitySubEntityRecords(Opportunity opportunity)
        {            
            var entityList = (CustomEntityList<CustomSubEntity>)null;
            var arInstances = new ArrayList();

            // We start by adding any identified via the Opportunity tab, and then check our related opportunity entities
            entityList = get_GetRows(opportunity, null);

            // Check the relating tables for linkage
            foreach (Relationship table in Relationships)
            {
                // The parent name is compared with the text of ParentEntity.Opportunity,
                // case-sensitively.
                if (table.ChildTableName.ToUpper() == this.DisplayName.ToUpper() && table.ParentTableName == ParentEntity.Opportunity.ToString())
                {                    
                    if (table.ChildTableField != null)
                    {
                        DBFieldDescriptor fdChildTableField = ((ACTFieldDescriptor)table.ChildTableField.FieldDescriptor).FieldDescriptor;
                        ComparisonFilterCriteria fdRelatedEntityFilter = new ComparisonFilterCriteria(fdChildTableField,
                            ComparisonFilterCriteria.Operation.Equals, (opportunity.ID).ToString());
                        foreach (CustomSubEntity entityRecord in get_GetRows(null, new IFilterCriteria[] { fdRelatedEntityFilter }))
                        {
                            arInstances.Add(entityRecord.ID);
                        }
                    }
                }
            }

            if (arInstances.Count > 0)
            {
                foreach (CustomSubEntity entityRecord in entityList)
                {
                    arInstances.Add(entityRecord.ID);
                }

                entityList = Manager.GetCustomEntitiesByID(null, (Guid[])arInstances.ToArray(typeof(System.Guid)));
            }
            return entityList;
        }
        #endregion        

        #region Command
        /// <summary>
        /// Writes one ActCustomTable element: attributes for the name, the menus, the display name,
        /// the allowed links and the stored flags, then child elements for the lock info, image,
        /// fields and screens. Each child part has its own catch, so one failure is logged and the
        /// rest is still written. The closing tag is written outside the outer try.
        /// </summary>
        internal void Serialize(XmlWriter writer)
        {
            writer.WriteStartElement(Constants.XMLP.ActCustomTable);

            try
            {
                writer.WriteAttributeString(Constants.Elements.Name, Name);
                writer.WriteAttributeString(Constants.Elements.ShowInLookupMenu,
                                            Parser.GetString(ShowInLookupMenu));
                writer.WriteAttributeString(Constants.Elements.ShowListView,
                                            Parser.GetString(ShowListView));
                writer.WriteAttributeString(Constants.Elements.DisplayName, DisplayName);
                writer.WriteAttributeString(Constants.Elements.AllowedLinkToContact,
                                            Parser.GetString(AllowedLinkToContact));
                writer.WriteAttributeString(Constants.Elements.AllowedLinkToCompany,
                                            Parser.GetString(AllowedLinkToCompany));
                writer.WriteAttributeString(Constants.Elements.AllowedLinkToGroup,
                                            Parser.GetString(AllowedLinkToGroup));
                writer.WriteAttributeString(Constants.Elements.AllowedLinkToOpportunity,
                                            Parser.GetString(AllowedLinkToOpportunity));
                // Writes the stored _isDisabled and _isLocked values, not the license-based
                // IsDisabled getter or the IsLocked getter, which returns false.
                writer.WriteAttributeString(Constants.Elements.IsDisabled,
                                            Parser.GetString(_isDisabled));
                writer.WriteAttributeString(Constants.Elements.IsLocked,
                                            Parser.GetString(_isLocked));

                if (this.LockInfo != null)
                {
                    writer.WriteStartElement(CustomTableConstants.Elements.ActLockInfo);

                    writer.WriteAttributeString(CustomTableConstants.Attributes.ProductSKU,
                                                this.LockInfo.ProductSKU);
                    writer.WriteAttributeString(CustomTableConstants.Attributes.Company,
                                                this.LockInfo.Company);
                    writer.WriteAttributeString(CustomTableConstants.Attributes.Name,
                                                this.LockInfo.Name);
                    writer.WriteAttributeString(CustomTableConstants.Attributes.Phone,
                                                this.LockInfo.Phone);
                    writer.WriteAttributeString(CustomTableConstants.Attributes.Website,
                                                this.LockInfo.Website);
                    writer.WriteAttributeString(CustomTableConstants.Attributes.Password,
                                                this.LockInfo.Password);

                    // decimal.ToString uses the current culture. DeserializeInternal parses the
                    // value with decimal.TryParse under the current culture and falls back to
                    // zero.
                    writer.WriteAttributeString(CustomTableConstants.Attributes.ProductVersion,
                                                this.LockInfo.ProductVersion.ToString());

                    writer.WriteEndElement();
                }

                if (Image != null)
                {
                    // Serialize Image

                    // Get image in a byte array
                    var ms = new MemoryStream();
                    try
                    {
                        // Saved in the image's own raw format. A failure is logged, and the stream
                        // is then empty or partly written.
                        ImageFormat format = Image.RawFormat;
                        Image.Save(ms, format);
                    }
                    catch (Exception ex)
                    {
                        Log.WriteToLog(Res.ErrorRetreivingImage, ex, Log.DiagnosticLevel.ErrorLog);
                    }

                    try
                    {
                        writer.WriteStartElement(Constants.Elements.EmbedImage);
                        // GetBuffer can be longer than the data, so only the first ms.Length bytes
                        // are encoded.
                        writer.WriteBase64(ms.GetBuffer(), 0, (int)ms.Length);
                        writer.WriteEndElement();
                    }
                    catch (Exception ex)
                    {
                        Log.WriteToLog(Res.ErrorConvertingImageToString, ex, Log.DiagnosticLevel.ErrorLog);
                    }
                }

                if (FieldDescriptors != null)
                {
                    foreach (FieldClass field in FieldDescriptors)
                    {
                        try
                        {
                            // Related-entity fields are not saved, because RefreshRelatedFields
                            // rebuilds them from the relationships.
                            if (!field.IsRelatedEntityField)
                            {
                                field.Serialize(writer);
                            }
                        }
                        catch (Exception ex)
                        {
                            Log.WriteToLog(Res.ErrorSerializingFields, ex, Log.DiagnosticLevel.ErrorLog);
                        }
                    }
                }

                if (Screens != null)
                {
                    foreach (Screen screen in Screens)
                    {
                        try
                        {
                            screen.Serialize(writer);
                        }
                        catch (Exception ex)
                        {
                            Log.WriteToLog(Res.ErrorSerializingScreenControls, ex, Log.DiagnosticLevel.ErrorLog);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Log.WriteToLog(Res.ErrorSerializingCustomTable, ex, Log.DiagnosticLevel.ErrorLog);
            }

            writer.WriteEndElement();
        }
        /// <summary>
        /// Reads a table element written by Serialize. Related fields are rebuilt first. The reader
        /// must be on the ActCustomTable start element; otherwise nothing else happens. Attributes
        /// are applied through the property setters, so menu entries are added or removed as a side
        /// effect.
        /// </summary>
        internal void Deserialize(XmlReader reader)
        {
            RefreshRelatedFields();

            if (reader.LocalName != Constants.XMLP.ActCustomTable)
                return;

            bool showInLookupMenu;
            // A missing or unreadable attribute makes TryParse return false with false in the out
            // value, so the flag ends up false either way.
            var lookupMenuParsed = bool.TryParse(reader[Constants.Elements.ShowInLookupMenu], out showInLookupMenu);
            ShowInLookupMenu = showInLookupMenu;
            if (!lookupMenuParsed)
                ShowInLookupMenu = false;

            bool showListView;
            var listViewParsed = bool.TryParse(reader[Constants.Elements.ShowListView], out showListView);
            ShowListView = showListView;
            if (!listViewParsed)
                ShowListView = false;

            // Logs the menu values after the setters. While the table is disabled those setters
            // return early and the old values remain.
            Log.WriteToLog(CustomTableConstants.LogPrefix + Name + " = ShowInLookupMenu: " + ShowInLookupMenu + ", ShowListView: " + ShowListView, Log.DiagnosticLevel.InfoLog);

            bool isDisabled;
            var disabledParsed = bool.TryParse(reader[Constants.Elements.IsDisabled], out isDisabled);
            // The setter stores the value. A true value also turns off the menus and tabs that
            // were set just above.
            IsDisabled = isDisabled;
            if (!disabledParsed)
                IsDisabled = false;

            bool isLocked;
            var lockedParsed = bool.TryParse(reader[Constants.Elements.IsLocked], out isLocked);
            IsLocked = isLocked;
            if (!lockedParsed)
                IsLocked = false;

            DeserializeInternal(reader);
        }

        /// <summary>
        /// Reads nodes until the ActCustomTable end tag or the end of the stream. It handles the
        /// image, filter-field, screen and lock-info elements and skips all others, then calls
        /// AfterTableDeserialized.
        /// </summary>
        public void DeserializeInternal(XmlReader reader)
        {
            while (true)
            {
                if (!reader.Read())
                    break;

                if (reader.NodeType == XmlNodeType.Element)
                {
                    var localName = reader.LocalName ?? "";

                    if (localName == Constants.Elements.EmbedImage)
                    {
                        try
                        {
                            // An image that fails to decode is logged, and the previous Image is
                            // kept.
                            var image = (byte[])Convert.FromBase64String(reader.ReadElementString(Constants.Elements.EmbedImage));
                            Image = Image.FromStream(new MemoryStream(image));                                    
                        }
                        catch (Exception ex)
                        {
                            Log.WriteToLog(Res.ErrorDeserializingImage, ex, Log.DiagnosticLevel.ErrorLog);
                        }
                    }
                    else if (localName == Constants.Elements.FilterFields)
                    {
                        // An empty FilterFields element has no end tag, so the inner loop is
                        // skipped for it.
                        if (!reader.IsEmptyElement)
                        {
                            while (true)
                            {
                                if (!reader.Read())
                                    break;

                                // Each EmbedField's Name attribute is resolved through GetField
                                // and appended to FilterFields, which is not cleared first.
                                if (reader.NodeType == XmlNodeType.Element && reader.LocalName == Constants.Elements.EmbedField)
                                {
                                    FilterFields.Add(GetField(reader[Constants.Attributes.Name]));
                                }

                                if (reader.NodeType == XmlNodeType.EndElement && reader.LocalName == Constants.Elements.FilterFields)
                                    break;
                            }
                        }
                    }
                    else if (localName == Constants.Elements.Screen)
                    {
                        ((MetaDataManager)Manager2.MetadataManager).LayoutManager.AddScreen(reader[Constants.Elements.Name]).Deserialize(reader);
                    }
                    else if (localName == CustomTableConstants.Elements.ActLockInfo)
                    {
                        // A new LockInfo replaces any earlier one. Missing attributes are read as
                        // null.
                        this.LockInfo = new LockInfo();
                        this.LockInfo.ProductSKU = reader[CustomTableConstants.Attributes.ProductSKU];
                        this.LockInfo.Company = reader[CustomTableConstants.Attributes.Company];
                        this.LockInfo.Name = reader[CustomTableConstants.Attributes.Name];
                        this.LockInfo.Phone = reader[CustomTableConstants.Attributes.Phone];
                        this.LockInfo.Website = reader[CustomTableConstants.Attributes.Website];
                        this.LockInfo.Password = reader[CustomTableConstants.Attributes.Password];

                        decimal decVersion;
                        // A missing or unparsable version becomes zero.
                        if (!decimal.TryParse(reader[CustomTableConstants.Attributes.ProductVersion], out decVersion))
                            this.LockInfo.ProductVersion = decimal.Zero;
                        else
                            this.LockInfo.ProductVersion = decVersion;
                    }
                }

                // Stops at the table's own end tag and leaves the reader there for the caller.
                if (reader.NodeType == XmlNodeType.EndElement && reader.LocalName == Constants.XMLP.ActCustomTable)
                    break;
            }
            // Runs after the screens have been loaded, since it may need Screens[0].
            AfterTableDeserialized();
        }

        /// <summary>
        /// Makes sure a table-level relationship exists for each parent type this table may link
        /// to. Table-level means it has no child field. Any missing one is created with its tab
        /// hidden. Each new relationship uses Screens[0], so the table must already have at least
        /// one screen. Any exception is logged and ends the method, and the later parent types
        /// are then not checked.
        /// </summary>
        private void AfterTableDeserialized()
        {
            try
            {
                var metaDataManager = (MetaDataManager)Manager2.MetadataManager;

                if (AllowedLinkToContact)
                {
                    // A link counts as found when a Contact relationship, compared ignoring case,
                    // has no child field. That is the same kind of relationship the ShowContactTab
                    // setter toggles.
                    bool foundContactLink = false;
                    foreach (Relationship relationship in Relationships)
                    {
                        if (relationship.ParentTableName.ToLower() == EntityTypes.Contact.ToString().ToLower() && relationship.ChildTableField == null)
                        {
                            foundContactLink = true;
                            break;
                        }
                    }

                    if (!foundContactLink)
                    {
                        // The new relationship is named from the CustomTable constant plus Name.
                        // It links the Contact type to this table by Name, uses the Contact
                        // table's ContactID field descriptor and takes the first screen's name.
                        var relationship
                            = new Relationship
                                (
                                metaDataManager,
                                CustomTableConstants.CustomTable + Name,
                                EntityTypes.Contact.ToString(),
                                Name,
                                (FieldClass)((ACTTableManager)metaDataManager.ATM).get_ACTTable(EntityTypes.Contact).get_FieldDescriptor(CustomTableConstants.ContactID),
                                this.Screens[0].Name
                                );
                        // The tab starts hidden, so ShowContactTab reads false until its setter
                        // turns it on.
                        relationship.ShowLayoutTab = false;
                        metaDataManager.AddRelationship(relationship);
                    }
                }

                if (AllowedLinkToCompany)
                {
                    bool foundCompanyLink = false;
                    foreach (Relationship relationship in Relationships)
                    {
                        if (relationship.ParentTableName.ToLower() == EntityTypes.Company.ToString().ToLower() && relationship.ChildTableField == null)
                        {
                            foundCompanyLink = true;
                            break;
                        }
                    }

                    // Same check as for contacts, using the CompanyCustomTable prefix and the
                    // Company table's CompanyID field.
                    if (!foundCompanyLink)
                    {
                        var relationship
                            = new Relationship
                                (
                                metaDataManager,
                                CustomTableConstants.CompanyCustomTable + Name,
                                EntityTypes.Company.ToString(),
                                Name,
                                (FieldClass)((ACTTableManager)metaDataManager.ATM).get_ACTTable(EntityTypes.Company).get_FieldDescriptor(CustomTableConstants.CompanyID),
                                this.Screens[0].Name
                                );
                        relationship.ShowLayoutTab = false;
                        metaDataManager.AddRelationship(relationship);
                    }
                }
                
                if (AllowedLinkToGroup)
                {
                    bool foundGroupLink = false;
                    foreach (var relationship in Relationships)
                    {
                        if (relationship.ParentTableName.ToLower() == EntityTypes.Group.ToString().ToLower() && relationship.ChildTableField == null)
                        {
                            foundGroupLink = true;
                            break;
                        }
                    }

                    // Same check, using the GroupCustomTable prefix and the Group table's GroupID
                    // field.
                    if (!foundGroupLink)
                    {
                        var relationship
                            = new Relationship
                                (
                                metaDataManager,
                                CustomTableConstants.GroupCustomTable + Name,
                                EntityTypes.Group.ToString(),
                                Name,
                                (FieldClass)((ACTTableManager)metaDataManager.ATM).get_ACTTable(EntityTypes.Group).get_FieldDescriptor(CustomTableConstants.GroupID),
                                this.Screens[0].Name
                                );
                        relationship.ShowLayoutTab = false;
                        metaDataManager.AddRelationship(relationship);
                    }
                }


                if (AllowedLinkToOpportunity)
                {
                    bool foundOpportunityLink = false;
                    foreach (var relationship in Relationships)
                    {
                        if (relationship.ParentTableName.ToLower() == EntityTypes.Opportunity.ToString().ToLower() && relationship.ChildTableField == null)
                        {
                            foundOpportunityLink = true;
                            break;
                        }
                    }

                    // Same check, using the OpportunityCustomTable prefix and the Opportunity
                    // table's OpportunityID field.
                    if (!foundOpportunityLink)
                    {
                        var relationship
                            = new Relationship
                                (
                                metaDataManager,
                                CustomTableConstants.OpportunityCustomTable + Name,
                                EntityTypes.Opportunity.ToString(),
                                Name,
                                (FieldClass)((ACTTableManager)metaDataManager.ATM).get_ACTTable(EntityTypes.Opportunity).get_FieldDescriptor(CustomTableConstants.OpportunityID),
                                this.Screens[0].Name
                                );
                        relationship.ShowLayoutTab = false;
                        metaDataManager.AddRelationship(relationship);
                    }
                }
            }
            catch (Exception ex)
            {
                Log.WriteToLog("Unable to verify main entity relationships for table " + Name, ex, Log.DiagnosticLevel.ErrorLog, 0, false);
            }
        }
        #endregion
    }
}
