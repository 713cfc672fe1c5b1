/*
 * Gives screen scripts for one custom-table record a set of helpers that read and write the record
 * shown on an UltraScreen, its parent, child and sibling rows, and the contacts, companies, groups
 * and opportunities linked to it. Most lookups go by display name: a loop over field descriptors
 * or screen controls compares names, treats null as empty, and takes the first hit. The current
 * record is read again from the screen's index on each use, so the current-record helpers follow
 * the screen as it moves. The field setters call Update on the entity straight away. Buttons added
 * through AddButton are tracked so OnUnload can take them off their parent controls.
 */
using Act.UI;
using Act.Framework;
using Act.Framework.ComponentModel;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Act.Framework.Activities;
using Act.Framework.Contacts;
using Act.Framework.Companies;
using Act.Framework.CustomEntities;
using Act.Framework.Database;
using Act.Framework.Entities;
using Act.Framework.Groups;
using Act.Framework.Histories;
using Act.Framework.Opportunities;
using Act.Framework.MutableEntities;
using System.Text;
using SWF = System.Windows.Forms;
using Act.Framework.Users;
using System.Linq;


namespace TeldaFen.Grid
{
    /// <summary>
    /// Subclasses override OnLoad, OnFieldChange and OnBeforeClose, which do nothing here, and call
    /// the helpers below. The public fields hold the framework, application, screen and metadata
    /// handles passed to the constructor.
    /// </summary>
    public class UltraScriptBaseClass : IUltraScript
    {
        public ActFramework ACTFwk;
        public ActApplication ACTUI;
        public MetaDataManager MetadataManager;
        public UltraScreen UltraScreen;
        private string m_version;
        /// <summary>
        /// Every button created by AddButton is kept here so that OnUnload can detach each one from
        /// the control it was added to.
        /// </summary>
        private List<SWF.Button> m_buttonList = new List<Button>();
        /// <summary>
        /// Keyed by button text, with the click handler as the value. AddButton refuses a second
        /// button with the same text, so the text also serves as a unique key.
        /// </summary>
        private Hashtable m_hashButtons = new Hashtable();
        public virtual void OnBeforeClose(ScriptUltraOnBeforeCloseEventArgs c) { }
        public virtual void OnFieldChange(ScriptUltraOnFieldChangeEventArgs c) { }
        public virtual void OnLoad(ScriptUltraOnLoadEventArgs c) { }
        /// <summary>
        /// Removes each tracked button from its parent's Controls collection. The list itself is
        /// left as it is.
        /// </summary>
        public void OnUnload()
        {
            if (m_buttonList != null)
            {
                if (m_buttonList.Count > 0)
                {
                    foreach (Button b in m_buttonList)
                    {
                        b.Parent.Controls.Remove(b);
                    }
                }
            }
        }
        public UltraScriptBaseClass(ActFramework f, ActApplication a, UltraScreen s, MetaDataManager MetadataManager)
        {
            // The version string comes from the shared Globals lookup. It is read once at
            // construction and exposed through Version.
            m_version = (string)Globals.Lookup(119998);

            ACTFwk = f;
            UltraScreen = s;
            this.MetadataManager = MetadataManager;
            ACTUI = a;
        }

        public string Version
        {
            get { return m_version; }
        }

        public void LaunchDebugger()
        {
            // Launches a debugger only when none is attached, so repeated calls do not prompt
            // again once one is running.
            if (Debugger.IsAttached == false)
            {
                Debugger.Launch();
            }
        }

        /// <summary>
        /// Resolved on every access from the screen's current Index. Helpers that use Record
        /// therefore act on the row the screen shows at call time, not the row shown when the
        /// script loaded.
        /// </summary>
        public virtual CustomSubEntity Record
        {
            get
            {
                return UltraScreen.get_CSE(UltraScreen.Index);

            }
        }

        /// <summary>
        /// Reads through the on-screen control's field descriptor rather than the table's, so the
        /// field must be placed on the screen. Null and empty both come back as an empty string, so
        /// callers need only one emptiness check.
        /// </summary>
        public virtual string GetLookupID(string vsFieldName)
        {
            var vsValue = Parser.GetString(GetField(vsFieldName).Field.FieldDescriptor.GetValue(Record));
            if (string.IsNullOrEmpty(vsValue))
            {
                return "";
            }
            else
            {
                return vsValue;
            }
        }

        /// <summary>
        /// Returns the rows of TableName whose FieldName link holds the current record's ID, that
        /// is, the children pointing at this record. A missing table gives null. An existing table
        /// without that link field throws with a looked-up message, so the two failures can be told
        /// apart.
        /// </summary>
        public virtual CustomEntityList<CustomSubEntity> GetChildRecords(string TableName, string FieldName)
        {
            CustomTable table = MetadataManager.CTM.get_CustomTable(TableName);
            if (table != null)
            {
                ACTFieldDescriptor field = GetFieldDescriptor(TableName, FieldName);

                if (field != null)
                {
                    ComparisonFilterCriteria comparisonFilter = new ComparisonFilterCriteria(field.FieldDescriptor, ComparisonFilterCriteria.Operation.Equals, Record.ID);
                    return table.get_GetRows(null, new IFilterCriteria[]
                    {
                        comparisonFilter
                    });
                }
                throw new Exception(Globals.Lookup(120368));
            }
            return null;
        }

        /// <summary>
        /// Gets the sibling records.
        /// </summary>
        public virtual CustomEntityList<CustomSubEntity> GetSiblingRecords(string TableName, string FieldName)
        {
            // The parent is found through the current record's FieldName link in the screen's
            // table. With no link value or no parent row, the method returns null before any query
            // runs.
            CustomSubEntity parentRecord = GetParentRecord(TableName, FieldName);

            if (parentRecord != null)
            {
                CustomTable table = UltraScreen.CustomTable;
                if (table != null)
                {
                    // Siblings are rows of the screen's own table whose same link field holds the
                    // parent's ID as a string. The current record's link holds that ID too, so the
                    // current record is among the results.
                    ACTFieldDescriptor field = GetFieldDescriptor(table.Name, FieldName);

                    if (field != null)
                    {
                        ComparisonFilterCriteria comparisonFilter = new ComparisonFilterCriteria(field.FieldDescriptor, ComparisonFilterCriteria.Operation.Equals, parentRecord.ID.ToString());
                        return table.get_GetRows(null, new IFilterCriteria[]
                        {
                            comparisonFilter
                        });
                    }
                    throw new Exception(Globals.Lookup(120368));
                }
            }
            return null;
        }

        /// <summary>
        /// Returns a CustomSubEntity record that is related to the passed in CustomSubEntity
        /// </summary>
        /// <param name="TableName">The table of the passed in record.</param>
        /// <param name="CustomSE">The record holding the reference id.</param>
        /// <param name="FieldName">The table of the related record.</param>
        /// <param name="LinkFieldName">The field on the passed in record that holds the reference id.</param>
        public virtual CustomSubEntity GetParentRecord(string TableName, CustomSubEntity CustomSE, string FieldName, string LinkFieldName)
        {
            // Reads a Guid from CustomSE's LinkFieldName column in TableName, then loads the row
            // with that ID from the table named by FieldName. A missing link field, an empty value
            // or a missing target table each give null. A value that is not a valid Guid throws,
            // with the parse error kept as the inner exception.
            ACTFieldDescriptor vsField;
            Guid vsId;

            vsField = GetFieldDescriptor(TableName, LinkFieldName);
            if (vsField == null)
            {
                return null;
            }

            vsId = Guid.Empty;
            string s;
            try
            {
                s = Parser.GetString(vsField.FieldDescriptor.GetValue(CustomSE));

                // Null or empty leaves vsId at Guid.Empty, which the check below turns into a null
                // result instead of an exception. For example, an unset link returns null, while
                // the text abc makes the Guid constructor throw and is rewrapped.
                if (s != null && s.Length > 0)
                {
                    vsId = new Guid(s);
                }
            }
            catch (System.Exception ex)
            {
                throw new System.Exception(Globals.Lookup(120476), ex);
            }

            // Comparing the string forms gives the same result as comparing the two Guids
            // directly.
            if (vsId.ToString() == Guid.Empty.ToString())
            {
                return null;
            }

            CustomTable vCustTab = (CustomTable)MetadataManager.CTM.get_CustomTable(FieldName);
            if (vCustTab == null)
            {
                return null;
            }

            // Fetches by ID using a one-element array. If no row has that ID, the list is empty
            // and the method returns null.
            CustomEntityList<CustomSubEntity> vCustSubEntityList = vCustTab.Manager.GetCustomEntitiesByID(null, new Guid[]
            {
                vsId
            });

            if (vCustSubEntityList.Count > 0)
            {
                return vCustSubEntityList[0];
            }
            return null;
        }

        /// <summary>
        /// Returns the related ACTFieldDescriptor field by passing in the name of the TableName and Short field name
        /// </summary>
        /// <returns>ACTFieldDescriptor</returns>
        public virtual ACTFieldDescriptor GetFieldDescriptor(string TableName, string ShortFieldName)
        {
            // TableName must name an existing table, because the result of get_CustomTable is cast
            // and enumerated without a check. Matching is an ordinal, case-sensitive compare of
            // display names, with null treated as empty. The first match wins, and null means no
            // field has that name.
            foreach (FieldClass f in ((ACTEntity)MetadataManager.CTM.get_CustomTable(TableName)).FieldDescriptors)
            {
                if ((f.DisplayName ?? "") == (ShortFieldName ?? ""))
                {
                    return (ACTFieldDescriptor)f.FieldDescriptor;
                }
            }

            return null;
        }

        /// <summary>
        /// Gets the value of the named field on the current record.
        /// </summary>
        /// 
        /// <param name="FieldName">
        /// The business name of the field that the Designer object will be looking up the value from.
        /// </param>
        /// 
        public virtual string GetValue(string FieldName)
        {
            // Searches only the screen's table, so FieldName must be a display name there. A name
            // that matches nothing gives an empty string, which callers cannot tell apart from a
            // field that holds nothing.
            foreach (FieldClass f in ((ACTEntity)UltraScreen.CustomTable).FieldDescriptors)
            {
                if ((f.DisplayName ?? "") == (FieldName ?? ""))
                {
                    return Parser.GetString(f.GetValue(Record));
                }
            }

            return "";
        }

        /// <summary>
        /// Sets the value of the specified field and updates the current record.
        /// </summary>
        /// <param name="FieldName">The business name of the field which the data will be set into. 
        /// </param>
        public virtual void SetValue(string FieldName, Object value)
        {
            foreach (FieldClass f in ((ACTEntity)UltraScreen.CustomTable).FieldDescriptors)
            {
                if ((f.DisplayName ?? "") == (FieldName ?? ""))
                {
                    // A related-entity field with the matching name is skipped and the search goes
                    // on. If no other descriptor matches, the method ends without writing
                    // anything.
                    if (f.IsRelatedEntityField)
                    {
                        continue;
                    }

                    // The write is saved at once with Update, and the method returns after the
                    // first plain field. One call therefore writes at most one field.
                    f.SetValue(Record, (object)value);
                    Record.Update();
                    return;
                }
            }
        }

        /// <summary>
        /// Walks the controls placed on the screen. A control bound to a field matches on its
        /// display name; a control without a field matches on its relationship name instead. The
        /// first match wins and null means none. The visibility, enable and pick-list helpers use
        /// that null to do nothing.
        /// </summary>
        public DesignerControl GetField(string FieldName)
        {
            DesignerControl r = null;
            foreach (DesignerControl vControl in UltraScreen.DesignerControlsOnScreen)
            {
                if (vControl.Field != null)
                {
                    if ((vControl.Field.DisplayName ?? "") == (FieldName ?? ""))
                    {
                        r = vControl;
                        break;
                    }
                }
                else if (vControl.Relationship != null && (vControl.Relationship.RelationshipName ?? "") == (FieldName ?? ""))
                {
                    r = vControl;
                    break;
                }
            }

            return r;
        }

        public virtual bool GetVisible(string FieldName)
        {
            DesignerControl vControl = GetField(FieldName);
            // A field that is not on the screen reads as hidden.
            return vControl != null ? vControl.Visible : false;

        }

        public virtual void SetVisible(string FieldName, bool Visible)
        {
            DesignerControl vControl;
            vControl = GetField(FieldName);
            if (vControl != null)
            {
                vControl.Visible = Visible;
                // The section height is recalculated so that hiding or showing a control reflows
                // the section layout. The Visible helper further down only changes the flag.
                vControl.SectionControl.SetSectionHeight();
            }
        }
        /// <summary>
        /// Getter overload. A name that matches no control reports false, the same as a disabled
        /// control.
        /// </summary>
        public virtual bool Enabled(string FieldName)
        {
            DesignerControl vControl = GetField(FieldName);
            return vControl != null ? vControl.Enabled : false;

        }
        /// <summary>
        /// Setter overload with the same name. A missing control is ignored.
        /// </summary>
        public virtual void Enabled(string FieldName, bool Enabled)
        {
            DesignerControl vControl;
            vControl = GetField(FieldName);
            if (vControl != null)
            {
                vControl.Enabled = Enabled;
            }
        }
        /// <summary>
        /// Each of these four returns the current record's links of one kind, cast to the concrete
        /// list type. The single-argument field helpers below use element 0 of these lists.
        /// </summary>
        public virtual ContactList GetParentContacts()
        {
            return (ContactList)Record.GetContacts(null);
        }

        public virtual CompanyList GetParentCompanies()
        {
            return (CompanyList)Record.GetCompanies(null);
        }

        public virtual GroupList GetParentGroups()
        {
            return (GroupList)Record.GetGroups(null);
        }

        public virtual OpportunityList GetParentOpportunities()
        {
            return (OpportunityList)Record.GetOpportunities(null);
        }

        public virtual object GetContactFieldValue(string FieldName)
        {
            // Any exception, including one from taking element 0 of the contact list, is swallowed
            // and null is returned. So null here means the read failed, while an empty string from
            // the two-argument overload means no contact field has that display name.
            try
            {
                return GetContactFieldValue(GetParentContacts()[0], FieldName);
            }
            catch (Exception ex)
            {
            }

            return null;
        }

        public virtual object GetContactFieldValue(Contact Contact, string FieldName)
        {
            // Scans the contact field descriptors for one whose display name equals FieldName. It
            // then reads the contact's value through the Fields indexer using that descriptor's
            // internal Name.
            ContactFieldDescriptor[] vfields = (ContactFieldDescriptor[])MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors();
            int I = 0;

            while (true)
            {
                if (I < vfields.Length)
                {
                    ContactFieldDescriptor vfield = vfields[I];
                    if ((vfield.DisplayName ?? "") == (FieldName ?? ""))
                    {
                        return Contact.Fields[vfield.Name, true];
                    }

                    I += 1;
                }
                else
                {
                    // Reached when the index passes the last descriptor. An unmatched name gives
                    // an empty string, not null.
                    return "";
                }
            }

        }

        /// <summary>
        /// Errors reach the caller, so a record with no linked contact, or a failed write, is
        /// reported.
        /// </summary>
        public virtual void SetContactFieldValue(string FieldName, Object value)
        {
            try
            {
                SetContactFieldValue(GetParentContacts()[0], FieldName, value);
            }
            catch (Exception ex)
            {
                // The bare throw rethrows the caught exception with its original stack trace.
                throw;
            }
        }

        public virtual void SetContactFieldValue(Contact Contact, string FieldName, object value)
        {
            // Finds descriptors by display name and converts value to the field's type before
            // writing. The loop does not stop at a match, so every descriptor sharing the display
            // name is written and saved with its own Update.
            ContactFieldDescriptor[] vfields = (ContactFieldDescriptor[])MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors();
            int I = 0;
            while (true)
            {
                if (I < vfields.Length)
                {
                    ContactFieldDescriptor vfield = vfields[I];
                    if ((vfield.DisplayName ?? "") == (FieldName ?? ""))
                    {
                        FieldDataType t;
                        t = vfield.ACTFieldType;
                        DateTime d;

                        // The numeric type code picks the conversion: 0 goes through GetBoolValue,
                        // 7 through GetIntValue, 8 and 9 through GetDecimal, and 10 to 12 through
                        // a DateTime parse of the string form. Any other code stores the string
                        // form.
                        switch ((int)t)
                        {
                            case 0:
                                {
                                    Contact.Fields[vfield.Name, true] = Parser.GetBoolValue(value);
                                    break;
                                }
                            case 7:
                                {
                                    Contact.Fields[vfield.Name, true] = Parser.GetIntValue(value);
                                    break;
                                }
                            case 8:
                            case 9:
                                {
                                    Contact.Fields[vfield.Name, true] = Parser.GetDecimal(value);
                                    break;
                                }
                            case 10:
                            case 11:
                            case 12:
                                {
                                    // A value whose string form does not parse as a date leaves
                                    // the field unchanged, but the Update below still runs.
                                    if (DateTime.TryParse(Parser.GetString(value), out d))
                                    {
                                        Contact.Fields[vfield.Name, true] = d;
                                    }
                                    break;
                                }
                            default:
                                {
                                    Contact.Fields[vfield.Name, true] = Parser.GetString(value);
                                    break;
                                }
                        }


                        // Saves after each matched field, so fields written before a later failure
                        // are already stored.
                        Contact.Update();
                    }

                    I += 1;
                }
                else
                {
                    break;
                }
            }

        }

        /// <summary>
        /// Same contract as GetContactFieldValue: null on any exception, including the case where
        /// no company is linked.
        /// </summary>
        public virtual object GetCompanyFieldValue(string FieldName)
        {
            try
            {
                return GetCompanyFieldValue(GetParentCompanies()[0], FieldName);
            }
            catch (Exception ex)
            {
            }

            return null;
        }

        public virtual object GetCompanyFieldValue(Company Company, string FieldName)
        {
            // Linear scan with the same display-name match, treating null as empty. Returns the
            // first match's value, or an empty string when nothing matches.
            CompanyFieldDescriptor[] vfields = (CompanyFieldDescriptor[])MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors();
            for (int I = 0; I < vfields.Length; I++)
            {
                DBFieldDescriptor vfield = vfields[I];

                if ((vfield.DisplayName ?? "") == (FieldName ?? ""))
                {
                    return Company.Fields[vfield.Name, true];
                }
            }

            return "";
        }

        /// <summary>
        /// Writes to the first linked company. Any exception reaches the caller.
        /// </summary>
        public virtual void SetCompanyFieldValue(string FieldName, Object value)
        {
            try
            {
                SetCompanyFieldValue(GetParentCompanies()[0], FieldName, value);
            }
            catch (Exception ex)
            {
                throw;
            }
        }

        public virtual void SetCompanyFieldValue(Company Company, string FieldName, object value)
        {
            // Type codes and conversions are the same as in SetContactFieldValue: 0 to bool, 7 to
            // int, 8 and 9 to decimal, 10 to 12 to a parsed DateTime, otherwise string. Every
            // matching descriptor is written and saved, and a date that does not parse skips the
            // write but not the Update.
            CompanyFieldDescriptor[] vfields = (CompanyFieldDescriptor[])MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors();
            for (int I = 0; I < vfields.Length; I++)
            {
                DBFieldDescriptor vField = vfields[I];

                if ((vField.DisplayName ?? "") == (FieldName ?? ""))
                {
                    FieldDataType t;
                    t = vField.ACTFieldType;
                    DateTime d;

                    switch ((int)t)
                    {
                        case 0:
                            {
                                Company.Fields[vField.Name, true] = Parser.GetBoolValue(value);
                                break;
                            }
                        case 7:
                            {
                                Company.Fields[vField.Name, true] = Parser.GetIntValue(value);
                                break;
                            }
                        case 8:
                        case 9:
                            {
                                Company.Fields[vField.Name, true] = Parser.GetDecimal(value);
                                break;
                            }
                        case 10:
                        case 11:
                        case 12:
                            {
                                if (DateTime.TryParse(Parser.GetString(value), out d))
                                {
                                    Company.Fields[vField.Name, true] = d;
                                }
                                break;
                            }
                        default:
                            {
                                Company.Fields[vField.Name, true] = Parser.GetString(value);
                                break;
                            }
                    }
                    Company.Update();
                }
            }
        }

        /// <summary>
        /// Reads from the first linked group. Returns null when anything throws.
        /// </summary>
        public virtual object GetGroupFieldValue(string FieldName)
        {
            try
            {
                return GetGroupFieldValue(GetParentGroups()[0], FieldName);
            }
            catch (Exception ex)
            {
            }

            return null;
        }

        public virtual object GetGroupFieldValue(Group Group, string FieldName)
        {
            // Returns the first matching descriptor's value, or an empty string when no group
            // field has that display name.
            GroupFieldDescriptor[] vfields = (GroupFieldDescriptor[])MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors();

            for (int I = 0; I < vfields.Length; I++)
            {
                DBFieldDescriptor vField = vfields[I];

                if ((vField.DisplayName ?? "") == (FieldName ?? ""))
                {
                    return Group.Fields[vField.Name, true];
                }
            }

            return "";
        }

        /// <summary>
        /// Writes to the first linked group. Any exception reaches the caller.
        /// </summary>
        public virtual void SetGroupFieldValue(string FieldName, Object value)
        {
            try
            {
                SetGroupFieldValue(GetParentGroups()[0], FieldName, value);
            }
            catch (Exception ex)
            {
                throw;
            }
        }

        public virtual void SetGroupFieldValue(Group Group, string FieldName, object value)
        {
            // Group version of the typed write. It uses the same type codes and conversions, and
            // calls Update after every matched descriptor.
            GroupFieldDescriptor[] vfields = (GroupFieldDescriptor[])MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors();

            for (int I = 0; I < vfields.Length; I++)
            {
                DBFieldDescriptor vField = vfields[I];

                if ((vField.DisplayName ?? "") == (FieldName ?? ""))
                {
                    FieldDataType t;
                    t = vField.ACTFieldType;
                    DateTime d;

                    switch ((int)t)
                    {
                        case 0:
                            {
                                Group.Fields[vField.Name, true] = Parser.GetBoolValue(value);
                                break;
                            }
                        case 7:
                            {
                                Group.Fields[vField.Name, true] = Parser.GetIntValue(value);
                                break;
                            }
                        case 8:
                        case 9:
                            {
                                Group.Fields[vField.Name, true] = Parser.GetDecimal(value);
                                break;
                            }
                        case 10:
                        case 11:
                        case 12:
                            {
                                if (DateTime.TryParse(Parser.GetString(value), out d))
                                {
                                    Group.Fields[vField.Name, true] = d;
                                }
                                break;
                            }
                        default:
                            {
                                Group.Fields[vField.Name, true] = Parser.GetString(value);
                                break;
                            }
                    }
                    Group.Update();
                }
            }
        }

        /// <summary>
        /// Reads from the first linked opportunity. Returns null when anything throws.
        /// </summary>
        public virtual object GetOpportunityFieldValue(string FieldName)
        {
            try
            {
                return GetOpportunityFieldValue(GetParentOpportunities()[0], FieldName);
            }
            catch (Exception ex)
            {
            }

            return null;
        }

        public virtual object GetOpportunityFieldValue(Opportunity Opportunity, string FieldName)
        {
            // Opportunity descriptors come from GetFieldDescriptors, cast to the base
            // DBFieldDescriptor array rather than a type-specific descriptor array.
            DBFieldDescriptor[] vfields = (DBFieldDescriptor[])MetadataManager.ActFwk.Opportunities.GetFieldDescriptors();

            for (int I = 0; I < vfields.Length; I++)
            {
                DBFieldDescriptor vField = vfields[I];

                if ((vField.DisplayName ?? "") == (FieldName ?? ""))
                {
                    return Opportunity.Fields[vField.Name, true];
                }
            }

            return "";
        }

        /// <summary>
        /// Writes to the first linked opportunity. Any exception reaches the caller.
        /// </summary>
        public virtual void SetOpportunityFieldValue(string FieldName, Object value)
        {
            try
            {
                SetOpportunityFieldValue(GetParentOpportunities()[0], FieldName, value);
            }
            catch (Exception ex)
            {
                throw;
            }
        }

        public virtual void SetOpportunityFieldValue(Opportunity Opportunity, string FieldName, object value)
        {

            // Opportunity version of the typed write. Conversions follow the same type codes as
            // for contacts, and each matching descriptor triggers its own Update.
            DBFieldDescriptor[] vfields = (DBFieldDescriptor[])MetadataManager.ActFwk.Opportunities.GetFieldDescriptors();

            for (int I = 0; I < vfields.Length; I++)
            {
                DBFieldDescriptor vField = vfields[I];


                if ((vField.DisplayName ?? "") == (FieldName ?? ""))
                {
                    FieldDataType t;
                    t = vField.ACTFieldType;
                    DateTime d;

                    switch ((int)t)
                    {
                        case 0:
                            {
                                Opportunity.Fields[vField.Name, true] = Parser.GetBoolValue(value);
                                break;
                            }
                        case 7:
                            {
                                Opportunity.Fields[vField.Name, true] = Parser.GetIntValue(value);
                                break;
                            }
                        case 8:
                        case 9:
                            {
                                Opportunity.Fields[vField.Name, true] = Parser.GetDecimal(value);
                                break;
                            }
                        case 10:
                        case 11:
                        case 12:
                            {
                                if (DateTime.TryParse(Parser.GetString(value), out d))
                                {
                                    Opportunity.Fields[vField.Name, true] = d;
                                }
                                break;
                            }
                        default:
                            {
                                Opportunity.Fields[vField.Name, true] = Parser.GetString(value);
                                break;
                            }
                    }
                    Opportunity.Update();
                }
            }
        }

        public virtual CustomEntityList<CustomSubEntity> GetContactSiblingRecords()
        {
            try
            {
                // Takes the current record's first linked contact and asks the screen's table for
                // its rows for that contact. Returns null when there is no contact or when any
                // call throws.
                ContactList vContactList = Record.GetContacts(null);
                if (vContactList.Count > 0)
                {
                    return UltraScreen.CustomTable.get_GetRows(vContactList[0], null);
                }
            }
            catch (Exception ex)
            {
            }

            return null;
        }
        /// <summary>
        /// Company counterpart: the screen-table rows for the first linked company, or null when
        /// there is none or a call throws. This method and the group one are not virtual.
        /// </summary>
        public CustomEntityList<CustomSubEntity> GetCompanySiblingRecords()
        {
            try
            {
                CompanyList vCompanyList = Record.GetCompanies(null);
                if (vCompanyList.Count > 0)
                {
                    return UltraScreen.CustomTable.get_GetRows(vCompanyList[0], null);
                }
            }
            catch (Exception ex)
            {
            }

            return null;
        }
        /// <summary>
        /// Group counterpart, built the same way from the first linked group.
        /// </summary>
        public CustomEntityList<CustomSubEntity> GetGroupSiblingRecords()
        {
            try
            {
                GroupList vGroupList = Record.GetGroups(null);
                if (vGroupList.Count > 0)
                {
                    return UltraScreen.CustomTable.get_GetRows(vGroupList[0], null);
                }
            }
            catch (Exception ex)
            {
            }

            return null;
        }

        /// <summary>
        /// First tries the entity's Fields indexer by display name. If that throws, it falls back
        /// to scanning the screen table's descriptors, not those of CSE's table. No match in the
        /// fallback gives an empty string.
        /// </summary>
        public virtual string GetSubEntityRecordValue(CustomSubEntity CSE, string FieldName)
        {
            string r;
            try
            {
                r = Parser.GetString(CSE.Fields[FieldName, FieldNameType.DisplayName]);
            }
            catch
            {
                foreach (FieldClass f in ((ACTEntity)UltraScreen.CustomTable).FieldDescriptors)
                {
                    if ((f.DisplayName ?? "") == (FieldName ?? ""))
                    {
                        return Parser.GetString(f.GetValue(CSE));
                    }
                }

                return "";
            }

            return r;
        }

        /// <summary>
        /// Writes by display name with no type conversion and saves immediately. There is no
        /// fallback search here, so errors from the indexer or from Update reach the caller.
        /// </summary>
        public virtual void SetSubEntityRecordValue(CustomSubEntity CSE, string FieldName, Object value)
        {
            CSE.Fields[FieldName, FieldNameType.DisplayName] = value;
            CSE.Update();
        }


        /// <summary>
        /// Each pick-list helper does nothing for a name that is not on the screen. GetField is
        /// called twice: once to test and once to act.
        /// </summary>
        public virtual void AddPickListItem(string FieldName, string Value)
        {
            if (GetField(FieldName) != null)
            {
                GetField(FieldName).AddPickListItem(Value);
            }
        }

        public virtual void RemovePickListItem(string FieldName, string Value)
        {
            if (GetField(FieldName) != null)
            {
                GetField(FieldName).RemovePickListItem(Value);
            }
        }

        public virtual void ClearPickListItems(string FieldName)
        {
            if (GetField(FieldName) != null)
            {
                GetField(FieldName).ClearPickListItems();
            }
        }

        /// <summary>
        /// An absent field yields an empty array rather than null, so callers can enumerate the
        /// result directly.
        /// </summary>
        public virtual String[] GetFullPickList(string FieldName)
        {
            DesignerControl ctl = GetField(FieldName);
            if (ctl != null)
            {
                return ctl.GetFullPickList;
            }
            return new string[0] { };
        }


        /// <summary>
        /// Description is matched against user logon names to pick the activity's owner, and
        /// ActivityType against activity type names. Both use null-as-empty equality and take the
        /// first match. Unless both are found, nothing is created and null is returned.
        /// </summary>
        public virtual ActivityTemplate CreateActivitySilent(string ActivityType, DateTime StartDate, DateTime EndDate, string Description, Contact Contact, string Regarding, string Details)
        {
            User UserForActivity = null;
            ActivityType ActTypeForActivity = null;
            User[] users;
            int i = 0;
            User u;
            ActivityType[] actTypes;
            ActivityType a;

            users = MetadataManager.ActFwk.Users.Users;
            for (i = 0; i <= (users.Length - 1); i++)
            {
                u = users[i];
                if ((u.UserLogOn ?? "") == (Description ?? ""))
                {
                    UserForActivity = u;
                    break;
                }
            }

            actTypes = MetadataManager.ActFwk.Activities.GetActivityTypes();
            for (i = 0; i < actTypes.Length; i++)
            {
                a = actTypes[i];
                if ((a.Name ?? "") == (ActivityType ?? ""))
                {
                    ActTypeForActivity = a;
                    break;
                }
            }

            if (ActTypeForActivity != null && UserForActivity != null)
            {
                // The new activity gets the given contact, details and regarding text. It is saved
                // before being returned as an ActivityTemplate.
                Object activity = MetadataManager.ActFwk.Activities.CreateActivity(ActTypeForActivity, StartDate, EndDate, UserForActivity.ID);
                ((ActivityBase)activity).ActivityContacts.Add(Contact);
                ((ActivityBase)activity).Details = Details;
                ((ActivityBase)activity).Regarding = Regarding;
                ((ActivityBase)activity).Update();
                return (ActivityTemplate)activity;
            }
            else
            {
                return null;
            }

        }

        /// <summary>
        /// Looks up the owner by logon and the type by name, as CreateActivitySilent does. If
        /// either is missing, the method does nothing.
        /// </summary>
        public virtual void CreateActivityPopup(string ActivityType, DateTime StartDate, DateTime EndDate, string Description, Contact Contact, string Regarding, string Details)
        {
            User UserForActivity = null;
            ActivityType ActTypeForActivity = null;
            User[] users;
            int i = 0;
            User u;
            ActivityType[] actTypes;
            ActivityType a;

            users = MetadataManager.ActFwk.Users.Users;
            for (i = 0; i <= (users.Length - 1); i++)
            {
                u = users[i];
                if ((u.UserLogOn ?? "") == (Description ?? ""))
                {
                    UserForActivity = u;
                    break;
                }
            }

            actTypes = MetadataManager.ActFwk.Activities.GetActivityTypes();
            for (i = 0; i < actTypes.Length; i++)
            {
                a = actTypes[i];
                if ((a.Name ?? "") == (ActivityType ?? ""))
                {
                    ActTypeForActivity = a;
                    break;
                }
            }

            if (ActTypeForActivity != null && UserForActivity != null)
            {
                ActivityTemplate activity = (ActivityTemplate)MetadataManager.ActFwk.Activities.CreateActivity(ActTypeForActivity, StartDate, EndDate, UserForActivity.ID);
                ((ActivityBase)activity).ActivityContacts.Add(Contact);
                ((ActivityBase)activity).Details = Details;
                ((ActivityBase)activity).Regarding = Regarding;
                ((ActivityBase)activity).Update();
                // After the save, the activity instance is fetched by the template's ActivityId,
                // taking element 0, and opened in the edit dialog.
                Activity ab = (Activity)MetadataManager.ActFwk.Activities.GetActivityInstancesByActivityId(new Guid[]
                {
                        activity.ActivityId
                })[0];

                // Any dialog result other than OK deletes the saved activity, so closing the popup
                // without confirming leaves no activity behind.
                if (MetadataManager.ActUI.UIActivityManager.EditActivity(ab, false) != SWF.DialogResult.OK)
                {
                    MetadataManager.ActUI.UIActivityManager.DeleteActivity(ab, false);
                }

            }

        }

        /// <summary>
        /// Finds the history type by name with a loop and records one history for the given
        /// contact. The same DateTime is passed as both start and end, and Guid.Empty is passed as
        /// the second argument. An unknown type name creates nothing.
        /// </summary>
        public virtual void CreateHistory(Contact Contact, string Name, DateTime DateTime, string Details, string Regarding)
        {
            HistoryType ActTypeForHistory = null;
            HistoryType[] HistoryTypes;
            HistoryTypes = MetadataManager.ActFwk.Histories.GetHistoryTypes();

            int i = 0;
            for (i = 0; i < HistoryTypes.Length; i++)
            {
                HistoryType a = HistoryTypes[i];
                if ((a.Name ?? "") == (Name ?? ""))
                {
                    ActTypeForHistory = a;
                    break;
                }
            }

            if (ActTypeForHistory != null)
            {
                MetadataManager.ActFwk.Histories.CreateHistory(Contact, Guid.Empty, ActTypeForHistory, false, DateTime, DateTime, Details, Regarding);
            }
        }

        /// <summary>
        /// Unlike the overload above, the type comes from GetHistoryType by name, and the contact
        /// is the current record's first linked contact. With no type or no linked contact, nothing
        /// is created.
        /// </summary>
        public virtual void CreateHistory(string Name, DateTime DateTime, string Details, string Regarding)
        {
            Contact Contact;
            HistoryType ActTypeForHistory;
            ActTypeForHistory = MetadataManager.ActFwk.Histories.GetHistoryType(Name);
            if (ActTypeForHistory != null)
            {
                if (GetParentContacts().Count > 0)
                {
                    Contact = (Contact)GetParentContacts()[0];
                    MetadataManager.ActFwk.Histories.CreateHistory(Contact, Guid.Empty, ActTypeForHistory, false, DateTime, DateTime, Details, Regarding);
                }
            }
        }

        public virtual bool SendEmailViaOutlook(string sTo, string sCC, string sSubject, string sBody)
        {
            // Passes the call on to Globals.SendEmailViaOutlook with 0 as the last argument and
            // returns its result.
            return Globals.SendEmailViaOutlook(sTo, sCC, sSubject, sBody, 0);
        }

        /// <summary>
        /// Reads the link field FieldName from the current record in the screen's table, then loads
        /// the row with that Guid from TableName. An empty link, a missing field or table, or an
        /// unknown ID returns null. A malformed value throws, with the original error as the inner
        /// exception.
        /// </summary>
        public virtual CustomSubEntity GetParentRecord(string TableName, string FieldName)
        {
            ACTFieldDescriptor vsField;
            Guid vsId;

            CustomEntityList<CustomSubEntity> vCustSubEntityList;
            CustomTable vCustTab;

            vsField = GetFieldDescriptor(UltraScreen.CustomTable.Name, FieldName);
            if (vsField == null)
            {
                return null;
            }

            vsId = Guid.Empty;
            string s;
            try
            {
                s = Parser.GetString(vsField.FieldDescriptor.GetValue(Record));

                if (s != null && s.Length > 0)
                {
                    vsId = new Guid(s);
                }
            }
            catch (System.Exception ex)
            {
                throw new System.Exception(Globals.Lookup(120476), ex);
            }

            System.Guid EmptyGuid = System.Guid.Empty;
            if (vsId.ToString() == EmptyGuid.ToString())
            {
                return null;
            }

            vCustTab = (CustomTable)MetadataManager.CTM.get_CustomTable(TableName);
            if (vCustTab == null)
            {
                return null;
            }

            vCustSubEntityList = vCustTab.Manager.GetCustomEntitiesByID(null, new Guid[]
            {
                        vsId
            });

            if (vCustSubEntityList.Count > 0)
            {
                return vCustSubEntityList[0];
            }

            return null;
        }


        /// <summary>
        /// Sums TotalFieldName over every child of the current record in TableName, skipping values
        /// that Parser.IsNumeric rejects. For example, the values 10.5, an empty string and 4 give
        /// 14.5. A missing link field throws through GetChildRecords.
        /// </summary>
        public virtual decimal GetChildTableTotal(string TableName, string FieldName, string TotalFieldName)
        {
            decimal DollarAvailableTotal = 0;

            string vsFieldValue = null;
            var LinkedRecords = GetChildRecords(TableName, FieldName);
            foreach (CustomSubEntity LinkedRecord in LinkedRecords)
            {
                vsFieldValue = Convert.ToString(GetSubEntityRecordValue(LinkedRecord, TotalFieldName));
                if (Parser.IsNumeric(vsFieldValue))
                {
                    DollarAvailableTotal = DollarAvailableTotal + Parser.GetDecimal(vsFieldValue);
                }
            }

            return DollarAvailableTotal;
        }

        /// <summary>
        /// FieldToBeUpdated must be on the screen and TableToBeRead must exist, since both are used
        /// without null checks. The current pick list is emptied first and then filled from the
        /// matching rows.
        /// </summary>
        public virtual void PopulateDropdown(string FieldToBeUpdated, string TableToBeRead, string[] ReadFieldNames, string[] WhenEqualValues, string PickListField)
        {
            CustomTable tableToBeRead = (CustomTable)MetadataManager.CTM.get_CustomTable(TableToBeRead);
            DesignerControl desigControl = GetField(FieldToBeUpdated);

            foreach (string oldItem in desigControl.GetFullPickList)
            {
                desigControl.RemovePickListItem(oldItem);
            }

            System.Collections.ArrayList PickListValues = new System.Collections.ArrayList();

            foreach (CustomSubEntity cse in tableToBeRead.get_GetRows(null))
            {
                bool w = true;
                // A row qualifies when each ReadFieldNames[i] value equals WhenEqualValues[i],
                // with null treated as empty, so WhenEqualValues needs at least as many entries.
                // With an empty ReadFieldNames, every row qualifies.
                for (int i = 0; i <= ReadFieldNames.Length - 1; i++)
                {
                    if ((GetSubEntityRecordValue(cse, ReadFieldNames[i]) ?? "") != (WhenEqualValues[i] ?? ""))
                    {
                        w = false;
                        break;
                    }
                }

                if (w)
                {
                    string value = this.GetSubEntityRecordValue(cse, PickListField);
                    // Empty values and duplicates are dropped, and the order of first appearance
                    // is kept. For example, rows giving B, A, B and an empty value add B and then
                    // A.
                    if (!string.IsNullOrEmpty(value) && !PickListValues.Contains(value))
                    {
                        PickListValues.Add(value);
                    }
                }

            }
            foreach (string plv in PickListValues)
            {
                desigControl.AddPickListItem(plv);
            }

        }

        /// <summary>
        /// Copies FieldValueToUse from the first row of TableToBeRead whose ReadFieldNames all
        /// equal WhenEqualValues into FieldToBeUpdated on the current record, saving through
        /// SetValue. If no row qualifies, nothing is written.
        /// </summary>
        public virtual void PopulateFieldFromAnotherTable(string FieldToBeUpdated, string TableToBeRead, string[] ReadFieldNames, string[] WhenEqualValues, string FieldValueToUse)
        {
            CustomTable tableToBeRead = (CustomTable)MetadataManager.CTM.get_CustomTable(TableToBeRead);

            foreach (CustomSubEntity cse in tableToBeRead.get_GetRows(null))
            {
                // Here w marks a mismatch, the inverse of the flag in PopulateDropdown. It ends
                // the inner loop at the first field that differs.
                bool w = false;
                for (int i = 0; i <= ReadFieldNames.Length - 1; i++)
                {
                    if ((GetSubEntityRecordValue(cse, ReadFieldNames[i]) ?? "") != (WhenEqualValues[i] ?? ""))
                    {
                        w = true;
                        break;
                    }
                }

                if (!w)
                {
                    string setValue = GetSubEntityRecordValue(cse, FieldValueToUse);
                    SetValue(FieldToBeUpdated, setValue);
                    // Stops after the first qualifying row, so later matching rows are ignored.
                    break;
                }
            }
        }

        /// <summary>
        /// Issues the next number from a per-user counter kept in a field of the user's own contact
        /// record. preFixValue names a field on the current user's contact whose value becomes
        /// placeholder {0}. propertyName names the counter field, and the counter value before the
        /// increment becomes {1}.
        /// </summary>
        public virtual string GetAutoNumberIdValue(string preFixValue, string propertyName, string userLogOn, string formatString)
        {
            string codeTypePrefix = "";
            string nextPropertyCodeString = "";
            User UserForActivity = null;
            User[] users;

            if (!string.IsNullOrEmpty(preFixValue))
            {
                codeTypePrefix = Parser.GetString(GetContactFieldValue(ACTFwk.CurrentUser.Contact, preFixValue));
            }

            if (!string.IsNullOrEmpty(userLogOn))
            {
                users = ACTFwk.Users.Users;
                // There is no break, so if several users share the logon the last one wins.
                foreach (User u in users)
                {
                    if ((u.UserLogOn ?? "") == userLogOn)
                    {
                        UserForActivity = u;
                    }
                }
            }
            else
            {
                UserForActivity = ACTFwk.CurrentUser;
            }

            // For an unknown logon, a message box that includes the logon is shown and an empty
            // string is returned without touching any counter.
            if (UserForActivity == null)
            {
                SWF.MessageBox.Show(Globals.Lookup(120540) + userLogOn, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information);
                return "";
            }

            nextPropertyCodeString = Parser.GetString(GetContactFieldValue(UserForActivity.Contact, propertyName));
            // A missing or non-numeric counter starts at 100, so the first call returns 100 and
            // stores 101.
            if (!Parser.IsNumeric(nextPropertyCodeString))
            {
                int startValue = 100;
                nextPropertyCodeString = startValue.ToString();
            }

            // Stores the counter plus one before formatting. For example, with the counter at 105,
            // prefix AB and format {0}-{1}, 106 is written back and AB-105 is returned. When the
            // field is found the typed setter has already called Update, and the extra Update
            // saves the contact again.
            SetContactFieldValue(UserForActivity.Contact, propertyName, Parser.GetIntValue(nextPropertyCodeString) + 1);
            UserForActivity.Contact.Update();

            if (string.IsNullOrEmpty(formatString))
            {
                // An empty format falls back to a format string from the Globals lookup.
                formatString = Globals.Lookup(125212);
            }

            return string.Format(formatString, codeTypePrefix, nextPropertyCodeString);
        }

        /// <summary>
        /// The field must be on the screen. The error is attached to the field control's input
        /// control.
        /// </summary>
        public virtual void SetError(string fieldName, string errorMessage)
        {
            ((BaseFieldControl)GetField(fieldName).GetFieldControl()).SetError(((BaseFieldControl)GetField(fieldName).GetFieldControl()).InputControl, errorMessage);
        }

        /// <summary>
        /// Clears an error set through SetError. The field must be on the screen.
        /// </summary>
        public virtual void ClearError(string fieldName)
        {
            ((BaseFieldControl)GetField(fieldName).GetFieldControl()).ClearError();
        }

        public virtual object GetParentRecordValue(string ParentTableName, string ParentTableLinkField, string FieldToReturn)
        {
            // With no parent, null is returned.
            CustomSubEntity parent = GetParentRecord(ParentTableName, ParentTableLinkField);
            if (parent == null)
                return null;
            // Returns the string form from GetSubEntityRecordValue, typed as object.
            return GetSubEntityRecordValue(parent, FieldToReturn);
        }

        /// <summary>
        /// Same as the current-record overload, except children are matched against CSE's ID, so
        /// any row can act as the parent.
        /// </summary>
        public virtual CustomEntityList<CustomSubEntity> GetChildRecords(CustomSubEntity CSE, string TableName, string FieldName)
        {
            CustomTable table = MetadataManager.CTM.get_CustomTable(TableName);
            if (table != null)
            {
                ACTFieldDescriptor field = GetFieldDescriptor(TableName, FieldName);

                if (field != null)
                {
                    ComparisonFilterCriteria comparisonFilter = new ComparisonFilterCriteria(field.FieldDescriptor, ComparisonFilterCriteria.Operation.Equals, CSE.ID);
                    return table.get_GetRows(null, new IFilterCriteria[]
                    {
                        comparisonFilter
                    });
                }
                throw new Exception(Globals.Lookup(120368));
            }
            return null;
        }

        /// <summary>
        /// Copies one kind of link from currentRecord to newRecord only when there is at least one.
        /// Null or empty lists leave newRecord untouched. None of the four copy helpers call Update
        /// on newRecord.
        /// </summary>
        public virtual void CopyContacts(CustomSubEntity currentRecord, ref CustomSubEntity newRecord)
        {
            ContactList cl;
            cl = currentRecord.GetContacts(null);
            if (cl != null)
            {
                if (cl.Count > 0)
                {
                    newRecord.SetContacts(cl);
                }
            }
        }

        public virtual void CopyCompanies(CustomSubEntity currentRecord, ref CustomSubEntity newRecord)
        {
            CompanyList cl;
            cl = currentRecord.GetCompanies(null);
            if (cl != null)
            {
                if (cl.Count > 0)
                {
                    newRecord.SetCompanies(cl);
                }
            }
        }

        public virtual void CopyGroups(CustomSubEntity currentRecord, ref CustomSubEntity newRecord)
        {
            GroupList gl;
            gl = currentRecord.GetGroups(null);
            if (gl != null)
            {
                if (gl.Count > 0)
                {
                    newRecord.SetGroups(gl);
                }
            }
        }

        public virtual void CopyOpportunities(CustomSubEntity currentRecord, ref CustomSubEntity newRecord)
        {
            OpportunityList ol;
            ol = currentRecord.GetOpportunities(null);
            if (ol != null)
            {
                if (ol.Count > 0)
                {
                    newRecord.SetOpportunities(ol);
                }
            }
        }

        /// <summary>
        /// The parameter named value is a field display name on the current record. A missing field
        /// or non-numeric text yields 0 instead of being passed to GetDecimal.
        /// </summary>
        public virtual decimal GetNumber(string value)
        {
            string s;
            int i;

            s = this.GetValue(value);
            if (!Parser.IsNumeric(s))
            {
                i = 0;
                s = i.ToString();
            }

            return Parser.GetDecimal(s);
        }




        #region DevX Scripting Helpers


        /// <summary>
        /// Casts the screen's named tab to TabControl. AddButton chains further calls on the
        /// result.
        /// </summary>
        public TabControl GetTab(string TabName)
        {
            return (TabControl)UltraScreen.get_Tab(TabName);
        }

        /// <summary>
        /// Adds a button to a column of a section on a tab. Reusing a button text returns null and
        /// adds nothing, since the text is the duplicate key. A ChildIndex of -1 leaves the button
        /// last in the column's controls; any other value moves it to that position.
        /// </summary>
        public Button AddButton(string TabName, string SectionName, int Column, int ChildIndex, string ButtonText, EventHandler BtnClickEvent)
        {
            if (m_hashButtons.ContainsKey(ButtonText))
            {
                return null;
            }
            var btn = new Button();
            btn.Name = ButtonText;
            btn.Text = ButtonText;
            btn.Click += BtnClickEvent;
            m_buttonList.Add(btn);
            m_hashButtons.Add(ButtonText, BtnClickEvent);

            GetTab(TabName).get_Section(SectionName).get_Column(Column).Controls.Add(btn);
            if (ChildIndex != -1)
            {
                GetTab(TabName).get_Section(SectionName).get_Column(Column).Controls.SetChildIndex(btn, ChildIndex);
            }

            // Measures the text with a temporary Graphics from the form, disposed right after. The
            // button is widened to fit the text plus 18 pixels but never shrunk. For example, a
            // width of 75 and a text width of 70.3 gives Max(75, 88.3), which rounds to 88.
            var G = UltraScreen.Form.CreateGraphics();
            var F = btn.Font;
            var Size = G.MeasureString(ButtonText, F);
            G.Dispose();
            btn.Width = (int)Math.Round(Math.Max(btn.Width, Size.Width + 18f));

            // Tab and section heights are recalculated so that the layout makes room for the new
            // button.
            GetTab(TabName).SetTabHeight();
            GetTab(TabName).get_Section(SectionName).SetSectionHeight();
            return btn;
        }

        /// <summary>
        /// Changes the visibility of the passed in field.
        /// </summary>
        public virtual void Visible(string FieldName, bool Visible)
        {
            DesignerControl vControl = null;

            // Unlike SetVisible, this does not recalculate the section height, so the section
            // keeps its current size.
            vControl = GetField(FieldName);
            if (vControl != null)
            {
                vControl.Visible = Visible;

            }
        }

        #endregion
    }
}
