/*
 * Models a link between a parent table and a child custom table. The parent is one of six built-in
 * entity names or else a custom table. If the link has a child field holding the parent's record
 * id, child records are found by filtering on that field; otherwise they are found through the
 * child table's sub-entity manager. The class also keeps per-relationship grid columns, groups, a
 * filter, a screen name and a layout-tab flag. It writes and reads these as one "Relationship" XML
 * element. Every table, field and screen lookup goes through the metadata manager, through its
 * ATM, CTM and LayoutManager members.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.ComponentModel;
using System.Reflection;

using QWhale.Syntax;
using Act.Framework.CustomEntities;
using Act.Framework.Contacts;
using Act.Framework.Companies;
using Act.Framework.Groups;
using Act.Framework.Opportunities;
using Act.Framework;
using Act.Framework.MutableEntities;
using Act.Framework.ComponentModel;
using Act.Shared.ComponentModel;
using Act.Shared.Collections;
using TeldaFen.Grid.Layout;

namespace TeldaFen.Grid {

    public partial class Relationship {
        /// <summary>
        /// Source of every table and screen lookup. It is set by all constructors except the bool
        /// one, so an instance made that way cannot resolve any table.
        /// </summary>
        private MetaDataManager metadataManager;
        private string relationshipName;
        private string parentTableName;
        private string childTableName;
        /// <summary>
        /// Stored screen name as given or read from XML; the ScreenName getter only exposes it
        /// while the layout manager still has a screen under that key.
        /// </summary>
        private string screenName;
        /// <summary>
        /// When read from XML, this is true when the attribute is missing or unparsable and there
        /// is no child field.
        /// </summary>
        private bool showLayoutTab;
        /// <summary>
        /// Null until first added to or read. The ChildGridColumns getter refills it with the child
        /// table's default fields whenever it is null or empty.
        /// </summary>
        private List<GridColumn> childGridColumns;
        private List<GridColumn> parentGridColumns;
        /// <summary>
        /// Group lists are created empty on first read and, unlike the column lists, are never
        /// seeded with defaults.
        /// </summary>
        private List<GridColumn> childGridGroups;
        private List<GridColumn> parentGridGroups;
        private string notes;
        /// <summary>
        /// Cleared to an empty string by ClearAllPersonalSettings only when it is already non-null.
        /// </summary>
        private string gridFilter;

        /// <summary>
        /// Fields come only from the XML element. If the reader is not on a "Relationship" element,
        /// or the child table cannot be found, most fields stay unset.
        /// </summary>
        public Relationship(MetaDataManager metadataManager, XmlReader reader)
        {
            ocb(this);
            this.metadataManager = metadataManager;
            this.ReadRelationshipXml(reader);
        }

        /// <summary>
        /// Builds a relationship whose child table holds the parent's id in tableField. tableField
        /// must be non-null because a back-reference to this relationship is stored on it.
        /// </summary>
        public Relationship(MetaDataManager metadataManager, string relationName, string parentTableName, string childTableName, FieldClass tableField, FieldClass parentDisplayField, string screenName)
        {
            ocb(this);
            this.metadataManager = metadataManager;
            this.relationshipName = relationName;
            this.parentTableName = parentTableName;
            this.childTableName = childTableName;
            this.childTableField = tableField;
            this.parentTableDisplayField = parentDisplayField;
            this.screenName = screenName;
            // Lets the field find its relationship; ReadRelationshipXml sets the same
            // back-reference.
            this.childTableField.Relationship = this;
        }

        /// <summary>
        /// Builds a relationship with no child id field, so GetChildRecords and GetParentRecord use
        /// the sub-entity links instead of a field value.
        /// </summary>
        public Relationship(MetaDataManager metadataManager, string relationName, string parentTableName, string childTableName, FieldClass parentDisplayField, string screenName)
        {
            ocb(this);
            this.metadataManager = metadataManager;
            this.relationshipName = relationName;
            this.parentTableName = parentTableName;
            this.childTableName = childTableName;
            this.parentTableDisplayField = parentDisplayField;
            this.screenName = screenName;
        }

        /// <summary>
        /// The bool argument is not read. The instance carries only the "&lt;Blank&gt;" name and no
        /// metadata manager.
        /// </summary>
        public Relationship(bool isEmptyConstructor)
        {
            ocb(this);
            this.RelationshipName = "<Blank>";
        }

        public MetaDataManager MetadataManager {
            get{ return this.metadataManager; }
        }

        public List<GridColumn> ChildGridGroups{
            get{ 
                    if (this.childGridGroups == null)
                        this.childGridGroups = new List<GridColumn>();

                    return this.childGridGroups;
            }
        }

        public List<GridColumn> ParentGridGroups{
            get{ 
                    if (this.parentGridGroups == null)
                        this.parentGridGroups = new List<GridColumn>();

                    return this.parentGridGroups;
            }
        }

        /// <summary>
        /// After this call, the next read of ChildGridColumns or ParentGridColumns sees an empty
        /// list and rebuilds it from the table defaults. Groups stay empty.
        /// </summary>
        public void ClearAllPersonalSettings(){
            if(this.childGridColumns != null)
                this.childGridColumns.Clear();

            if(this.parentGridColumns != null)
                this.parentGridColumns.Clear(); 
            
            if(this.childGridGroups != null)
                this.childGridGroups.Clear();

            if(this.parentGridGroups != null)
                this.parentGridGroups.Clear(); 
            
            if (this.gridFilter != null)
                this.gridFilter = "";
        }

        /// <summary>
        /// Appends to the stored list without seeding defaults. If this runs before the getter has
        /// been read, the list holds only the added columns, and the getter will not rebuild it
        /// because it is no longer empty.
        /// </summary>
        public void AddChildGridColumn(GridColumn column){
            if(this.childGridColumns == null)
                this.childGridColumns = new List<GridColumn>();

            this.childGridColumns.Add(column);
        }

        public void AddParentGridColumn(GridColumn column){
            if(this.parentGridColumns == null)
                this.parentGridColumns = new List<GridColumn>();

            this.parentGridColumns.Add(column);
        }

        public List<GridColumn> ChildGridColumns{
            get{ 
                    // An empty list counts the same as a missing one. Explicitly removing every
                    // column therefore brings the defaults back on the next read.
                    if(this.childGridColumns == null || this.childGridColumns.Count == 0){
                        this.childGridColumns = new List<GridColumn>(); 

                        // If the child table cannot be resolved, the list stays empty and is
                        // rebuilt again on the next read.
                        if(this.ChildTable != null){
                            foreach(FieldClass field in this.ChildTable.GetDefaultFieldList())
                            {
                                GridColumn column = new GridColumn(field);  
                                this.childGridColumns.Add(column); 
                            }
                        }
                    }

                    return this.childGridColumns;
                
            }
        }

        public List<GridColumn> ParentGridColumns{
            get{ 
                    // As in ChildGridColumns, defaults are rebuilt whenever the list is null or
                    // empty, so after ClearAllPersonalSettings they are read again.
                    if(this.parentGridColumns == null || this.parentGridColumns.Count == 0){
                        this.parentGridColumns = new List<GridColumn>(); 
                        if(this.ParentTable != null){
                            foreach(FieldClass field in ((ACTEntity)ParentTable).GetDefaultFieldList())
                            {
                                GridColumn column = new GridColumn(field); 
                                this.parentGridColumns.Add(column); 
                            }
                        }
                    }

                    return this.parentGridColumns;
                }
            
        }

        public bool ShowLayoutTab{
            get{ return showLayoutTab; }
            set{ showLayoutTab = value; }
        }

        /// <summary>
        /// Maps the six built-in entity names to their ACT tables; any other name is looked up as a
        /// custom table.
        /// </summary>
        public ACTEntity GetEntityManager(string entityName)
        { 
            string s = entityName;

            // A null name is compared as empty, so it misses every built-in case. The custom-table
            // call below still receives the original argument.
            if (s == null) s = ""; 
            
            if (s == "Contact") 
                return (ACTEntity)(((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.Contact));
            if (s == "Company") 
                return (ACTEntity)((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.Company);

            if (s == "Group") 
                return (ACTEntity)(((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.Group));

            if (s == "Activity") 
                return (ACTEntity)(((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.Activity));

            if (s == "Opportunity") 
                return (ACTEntity)(((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.Opportunity));

            if (s == "History") 
                return (ACTEntity)(((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.History));

            // Lookup failures are turned into null, so callers such as ReadRelationshipXml can
            // test the result instead of catching.
            try
            {
                return (ACTEntity)(((CustomTableManager)(MetadataManager.CTM)).get_CustomTable(entityName)); 
            }
            catch (Exception) { return null; }
        }

        public string RelationshipName{
            get{ return relationshipName; }
            set{ relationshipName = value; }
        }

        public string RelationshipNameClean{
            // Doubles each tilde and drops colons, for example "A~B:C" becomes "A~~BC".
            get{ return RelationshipName.Replace("~","~~").Replace(":", ""); }
        }


        public string ParentTableName{
            get{ return parentTableName; }
        }

        /// <summary>
        /// Same mapping as GetEntityManager, but an unknown name is passed straight to the
        /// custom-table lookup without catching exceptions.
        /// </summary>
        public ACTEntity ParentTable{
            get{ 
                    string s = ParentTableName;

                    if (s == "Contact") 
                        return (ACTEntity)(((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.Contact));
                    if (s == "Company") 
                        return (ACTEntity)((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.Company);

                    if (s == "Group") 
                        return (ACTEntity)(((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.Group));

                    if (s == "Activity") 
                        return (ACTEntity)(((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.Activity));

                    if (s == "Opportunity") 
                        return (ACTEntity)(((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.Opportunity));

                    if (s == "History") 
                        return (ACTEntity)(((ACTTableManager)(MetadataManager.ATM)).get_ACTTable(EntityTypes.History));

                    // Names other than the six built-in entities are looked up as custom tables,
                    // and exceptions here are not caught.
                    return (ACTEntity)(((CustomTableManager)(MetadataManager.CTM)).get_CustomTable(ParentTableName)); 
                }
        }

        public string ChildTableName{
            get{ return childTableName; }
        }

        /// <summary>
        /// The child side is always treated as a custom table, unlike the parent side.
        /// </summary>
        public CustomTable ChildTable{
            get{ 
                    return (CustomTable)(((CustomTableManager)(MetadataManager.CTM)).get_CustomTable(ChildTableName)); 
                }
        }

        public FieldClass ChildTableField{
            get{ return childTableField; }
            set { childTableField = value; }
        }

        public string ChildTableFieldName{
            get{ return ChildTableField != null ? ChildTableField.DisplayName : Constants.cBLANK; }
        }

        public string GridFilter{
            get{ return gridFilter; }
            set{ gridFilter = value; }
        }

        public string ScreenName{
            // Returns string.Empty, never null, when no name is stored or the layout manager has
            // no screen under it. WriteRelationshipXml saves this filtered value.
            get{ return ( screenName != null && ((LayoutManager)(MetadataManager.LayoutManager)).Screens.ContainsKey(screenName) ) ? screenName : string.Empty; }
            set{ screenName = value; }
        }

        public Screen Screen{
            get{ 
                    if(ScreenName == null)
                        return null;

                    if(((LayoutManager)(MetadataManager.LayoutManager)).Screens.ContainsKey(ScreenName))
                        return ((LayoutManager)(MetadataManager.LayoutManager)).Screens[ScreenName];

                    // Fallback when the stored name is not a registered screen: the child table's
                    // first screen, if it has any.
                    if(ChildTable != null && ChildTable.Screens != null && ChildTable.Screens.Count > 0)
                        return ChildTable.Screens[0];

                    return null; 
                }

        }

        public FieldClass ParentTableDisplayField{
            get{ return parentTableDisplayField; }
        }

        public void SetParentTableDisplayField(FieldClass field)
        {
            parentTableDisplayField = field;
        }

        public string DisplayField{
            get{ return this.ParentTableDisplayField != null ? this.ParentTableDisplayField.DisplayName : Constants.cBLANK;}
        }

        /// <summary>
        /// Returns the child rows for a parent id, or null when the child table is missing or the
        /// sub-entity lookup throws.
        /// </summary>
        public CustomEntityList<CustomSubEntity> GetChildRecords(string id)
        {
            CustomTable childTable = MetadataManager.CTM.get_CustomTable(ChildTableName);

            // Field-based link: rows whose child field equals id, in ascending order of the child
            // table's ID field.
            if(childTable != null && ChildTableField != null)
            {
                FieldClass keyField = childTable.GetField(Constants.cID);

                ComparisonFilterCriteria parentidCriteria = new ComparisonFilterCriteria(ChildTableField.FieldDescriptor.FieldDescriptor, ComparisonFilterCriteria.Operation.EqualTo, id);

                return childTable.get_GetRows(new SortCriteria[] { new SortCriteria(keyField.FieldDescriptor.FieldDescriptor, ListSortDirection.Ascending) }, new IFilterCriteria[] { parentidCriteria });
            }

            // Link without a child field: the parent record is fetched by id and cast to
            // MutableEntity. Its sub-entities in the child table are returned in ID order.
            if(childTable != null)
            {
                FieldClass keyField = childTable.GetField(Constants.cID);

                try
                {
                    return childTable.Manager.GetCustomSubEntities((MutableEntity)ParentTable.get_GetRecordByID(id), new SortCriteria[] { new SortCriteria(keyField.FieldDescriptor.FieldDescriptor, ListSortDirection.Ascending) });
                }
                catch (Exception) { }
            }
            return null;
        }

        /// <summary>
        /// Like GetChildRecords(id) but sorted ascending by sortField.
        /// </summary>
        public CustomEntityList<CustomSubEntity> GetChildRecords(string id, string sortField)
        {
            CustomTable childTable = MetadataManager.CTM.get_CustomTable(ChildTableName);

            if(childTable != null && ChildTableField != null)
            {
                FieldClass sortBy = childTable.GetField(sortField);

                // An unknown sort field falls back to the one-argument overload, which sorts by
                // ID.
                if(sortBy == null) return GetChildRecords(id);

                ComparisonFilterCriteria parentidCriteria = new ComparisonFilterCriteria(ChildTableField.FieldDescriptor.FieldDescriptor, ComparisonFilterCriteria.Operation.EqualTo, id);

                return childTable.get_GetRows(new SortCriteria[] { new SortCriteria(sortBy.FieldDescriptor.FieldDescriptor, ListSortDirection.Ascending) }, new IFilterCriteria[] { parentidCriteria });
            }

            if (childTable != null)
            {
                FieldClass sortBy = childTable.GetField(sortField);

                if (sortBy == null) return GetChildRecords(id);

                try
                {
                    return childTable.Manager.GetCustomSubEntities((MutableEntity)ParentTable.get_GetRecordByID(id), new SortCriteria[] { new SortCriteria(sortBy.FieldDescriptor.FieldDescriptor, ListSortDirection.Ascending) });
                }
                catch (Exception) { }
            }
            return null;
        }

        /// <summary>
        /// Sorts by sortField1 and then by sortField2, both ascending.
        /// </summary>
        public CustomEntityList<CustomSubEntity> GetChildRecords(string id, string sortField1, string sortField2)
        {
            CustomTable childTable = MetadataManager.CTM.get_CustomTable(ChildTableName);

            if (childTable != null && ChildTableField != null)
            {
                FieldClass sortBy1 = childTable.GetField(sortField1);
                FieldClass sortBy2 = childTable.GetField(sortField2);

                // If either name does not resolve, both are dropped and the ID-sorted overload is
                // used instead.
                if (sortBy1 == null || sortBy2 == null) return GetChildRecords(id);

                ComparisonFilterCriteria parentidCriteria = new ComparisonFilterCriteria(ChildTableField.FieldDescriptor.FieldDescriptor, ComparisonFilterCriteria.Operation.EqualTo, id);

                return childTable.get_GetRows(new SortCriteria[] { 
                    new SortCriteria(sortBy1.FieldDescriptor.FieldDescriptor, ListSortDirection.Ascending),
                    new SortCriteria(sortBy2.FieldDescriptor.FieldDescriptor, ListSortDirection.Ascending) }, new IFilterCriteria[] { parentidCriteria });
            }

            if (childTable != null)
            {
                FieldClass sortBy1 = childTable.GetField(sortField1);
                FieldClass sortBy2 = childTable.GetField(sortField2);

                if (sortBy1 == null || sortBy2 == null) return GetChildRecords(id);

                try
                {
                    return childTable.Manager.GetCustomSubEntities((MutableEntity)ParentTable.get_GetRecordByID(id), new SortCriteria[] { 
                        new SortCriteria(sortBy1.FieldDescriptor.FieldDescriptor, ListSortDirection.Ascending),
                        new SortCriteria(sortBy2.FieldDescriptor.FieldDescriptor, ListSortDirection.Ascending) });
                }
                catch (Exception) { }
            }
            return null;
        }

        /// <summary>
        /// Treats the parent as a custom table and returns its rows linked to the contact, but only
        /// if that table allows contact links. Otherwise it returns null. The other overloads do
        /// the same for company, group and opportunity.
        /// </summary>
        public CustomEntityList<CustomSubEntity> GetPotentialParentList(Contact contact)
        {
            CustomTable parentTable = MetadataManager.CTM.get_CustomTable(ParentTableName);
            if(parentTable.AllowedLinkToContact)
                return parentTable.get_GetRows(contact, null);                

            return null;
        }

        public CustomEntityList<CustomSubEntity> GetPotentialParentList(Company company)
        {
            CustomTable parentTable = MetadataManager.CTM.get_CustomTable(ParentTableName);
            if(parentTable.AllowedLinkToCompany)
                return parentTable.get_GetRows(company, null);                

            return null;
        }

        public CustomEntityList<CustomSubEntity> GetPotentialParentList(Group group)
        {
            CustomTable parentTable = MetadataManager.CTM.get_CustomTable(ParentTableName);
            if(parentTable.AllowedLinkToGroup)
                return parentTable.get_GetRows(group, null);                

            return null;
        }

        public CustomEntityList<CustomSubEntity> GetPotentialParentList(Opportunity opportunity)
        {
            CustomTable parentTable = MetadataManager.CTM.get_CustomTable(ParentTableName);
            if(parentTable.AllowedLinkToOpportunity)
                return parentTable.get_GetRows(opportunity, null);                

            return null;
        }

        /// <summary>
        /// Finds the parent of a child row, or returns null when nothing matches. Any exception is
        /// logged and also gives null.
        /// </summary>
        public object GetParentRecord(CustomSubEntity record)
        {
            try
            {
                // Without a child field, the parent is the first linked record of the parent's
                // built-in type. Activity, History and custom parents end with null here, because
                // the field branch below is skipped.
                if(ChildTableField == null)
                {
                    string s = ParentTableName ?? "";

                    if (s == "Contact"){
                        ContactList contacts = (ContactList)record.GetContacts(null);
                        if(contacts != null && contacts.Count > 0)
                        {
                            try{
                                // Only the first linked contact is returned, even if several are
                                // linked.
                                return contacts[0];
                            } catch (Exception e) {
                                Log.WriteToLog("Contact must be assigned to a parent but the parent record was not found: " + e.ToString(), Log.DiagnosticLevel.ErrorLog, false);
                            }
                        }
                    }
                    if (s == "Company") {
                        CompanyList companies = (CompanyList)record.GetCompanies(null);
                        if(companies != null && companies.Count > 0)
                            return companies[0];
                    }

                    if (s == "Group") {
                        GroupList groups = (GroupList)record.GetGroups(null);
                        if(groups != null && groups.Count > 0)
                            return groups[0];
                    }

                    if (s == "Opportunity") {
                        OpportunityList opportunities = (OpportunityList)record.GetOpportunities(null);
                        if(opportunities != null && opportunities.Count > 0)
                            return opportunities[0];
                    }

                }

                // With a child field, its value on the row is the parent's record id, which
                // ParentTable then resolves.
                if (ChildTableField != null){
                    // The field value is converted to a string by Parser.GetString before the id
                    // lookup. A null result skips the lookup and ends with null.
                    string recordid = Parser.GetString(ChildTableField.FieldDescriptor.GetValue(record));
                    if (recordid != null)
                        return ParentTable.get_GetRecordByID(recordid);	
                }
            } catch(Exception e){
                Log.WriteToLog("Error Getting Parent Record", e, Log.DiagnosticLevel.ErrorLog, 0, false);
            }
            return null;
        }

        /// <summary>
        /// The attributes written here are the ones ReadRelationshipXml reads back.
        /// </summary>
        internal void WriteRelationshipXml(XmlWriter writer)
        {
            writer.WriteStartElement("Relationship");

            try
            {
                writer.WriteAttributeString("RelationshipName", RelationshipName); 
                writer.WriteAttributeString("ShowLayoutTab", ShowLayoutTab.ToString());
                writer.WriteAttributeString("ParentTable", ParentTableName);
                writer.WriteAttributeString("ChildTable", ChildTableName);

                // The field is written by FieldAlias but read back through ChildTable.GetField, so
                // the alias must be a key that GetField resolves.
                if (ChildTableField != null)
                    writer.WriteAttributeString("ChildTableField", ChildTableField.FieldAlias);

                if (ParentTableDisplayField != null)
                {
                    // The display field is saved by Name and resolved again on read against the
                    // parent's entity manager.
                    writer.WriteAttributeString("ParentTableDisplayField", ParentTableDisplayField.Name);
                }

                // An unregistered screen is saved as an empty string because the filtered
                // ScreenName getter is used.
                writer.WriteAttributeString("Screen", ScreenName);
            }catch(Exception e){ Log.WriteToLog("Error Writing Relationship Xml", e, Log.DiagnosticLevel.ErrorLog); }

            // The end element is written outside the try block, so the element stays balanced even
            // when an attribute write fails and is logged.
            writer.WriteEndElement();
        }

        /// <summary>
        /// Expects the reader on a "Relationship" element. Missing attributes read as null through
        /// the indexer.
        /// </summary>
        internal void ReadRelationshipXml(XmlReader reader)
        {
            if (!(reader.LocalName == "Relationship"))
                return;

            relationshipName = reader["RelationshipName"];
            parentTableName = reader["ParentTable"];
            childTableName = reader["ChildTable"];

            // Without a resolvable child table, the child field, display field, screen and layout
            // flag are not read at all.
            if (ChildTable == null)
                return;

            if (!String.IsNullOrEmpty(reader["ChildTableField"]))
            {
                childTableField = (FieldClass)ChildTable.GetField(reader["ChildTableField"]);

                if (childTableField != null)
                    childTableField.Relationship = this;
            }

            // The display field is first taken from the entity manager's field descriptors. If
            // that gives nothing, it is taken from ParentTable.GetField. Both attempts swallow
            // failures and can leave the field null.
            if (GetEntityManager(ParentTableName) != null)
            {
                try
                {
                    // Get the field from the EntityManager so we get the correct instance
                    parentTableDisplayField = (FieldClass)GetEntityManager(ParentTableName).get_FieldDescriptor(reader["ParentTableDisplayField"]);
                }
                catch { }

                if (parentTableDisplayField == null)
                {
                    try
                    {
                        parentTableDisplayField = (FieldClass)ParentTable.GetField(reader["ParentTableDisplayField"]);
                    }
                    catch { }
                }
            }

            // The raw attribute value is kept, even if no screen by that name exists yet.
            screenName = reader["Screen"];

            string sShowLayoutTab = reader["ShowLayoutTab"];

            // An old element without the attribute gets a visible layout tab only for
            // relationships without a child field.
            if (String.IsNullOrEmpty(sShowLayoutTab) && ChildTableField == null)
            {
                ShowLayoutTab = true;
                return;
            }

            bool value;
            // TryParse sets value to false on failure. For example, "abc" with a child field gives
            // false, while "True" gives true either way.
            bool parsed = Boolean.TryParse(sShowLayoutTab, out value);
            ShowLayoutTab = value;

            // An unparsable value is treated like a missing one for relationships without a child
            // field.
            if (!parsed && ChildTableField == null)
                ShowLayoutTab = true;
        }

        public override string ToString()
        {
            return RelationshipName;
        }

    }
}
