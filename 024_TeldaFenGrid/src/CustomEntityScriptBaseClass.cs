using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Text;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Diagnostics;
using Act.Common;
using Act.Framework;
using Act.Framework.Contacts;
using Act.Framework.CustomEntities;
using Act.Framework.Activities;
using Act.Framework.ComponentModel;
using Act.UI;
using Act.UI.Helpers;
using Act.Framework.MutableEntities;
using Act.Fields;
using Act.Framework.Database;
using Act.Data;
using Act.DesignManager;
using Act.Diagnostics;
using Act.DatabaseScripting;
using Act.Shared.Collections;

namespace TeldaFen.Grid
{
    /// <summary>
    /// Contains all Win Client preprogrammed functions for use by developer
    /// </summary>
	public class CustomEntityScriptBaseClass : IScript
	{
        public Act.Framework.ActFramework ACTFwk;
        public Act.UI.ActApplication ACTUI;
        public MetaDataManager MetadataManager;
        public SubEntityForm SubEntityForm;
        /// <summary>
        /// The value is fixed here and exposed only through the read-only Version property.
        /// </summary>
        private String version = "119998";

        #region Event Handlers

        /// <summary>
        /// Triggered before a user is allowed to close the opportunity.
        /// </summary>
        /// <param name="c">Simplifies Windows UI Opportunity operations</param>
        public virtual void OnBeforeClose(ScriptOnBeforeCloseEventArgs c)
        {
            
        }

        /// <summary>
        /// Triggered before a field value is changed.
        /// </summary>
        /// <param name="c">Simplifies Windows UI Opportunity operations</param>
        public virtual void OnFieldChange(ScriptOnFieldChangeEventArgs c)
        {
            
        }

        /// <summary>
        /// Triggered when the user opens a custom entity record.
        /// </summary>
        /// <param name="c">Simplifies Windows UI Opportunity operations</param>
        public virtual void OnLoad(ScriptOnLoadEventArgs c)
        {
            
        }
        #endregion

        /// <summary>
        /// Constructor of CustomEntityScriptBaseClass class
        /// </summary>
        /// <param name="ACTFwk">Framework object passed as a parameter</param>
        /// <param name="ACTUI">UI object passed as a parameter</param>
        /// <param name="SubEntityForm">SubEntityForm object passed as parameter</param>
        /// <param name="metadataManager">MetaDataManager object passed as parameter</param>
        public CustomEntityScriptBaseClass(Act.Framework.ActFramework ACTFwk, Act.UI.ActApplication ACTUI, SubEntityForm SubEntityForm, MetaDataManager metadataManager)
		{
            // Nothing here is checked for null, and later calls dereference all four references
            // directly.
            this.ACTFwk = ACTFwk;
            this.ACTUI = ACTUI;
            this.MetadataManager = metadataManager;
            this.SubEntityForm = SubEntityForm;
        }

        #region Properties

        /// <summary>
        /// Represents the ACT.DesignerManager version, note that you cannot set or change this version.
        /// </summary>
        public string Version { get { return version; } }

        #endregion
        #region Debugger Functions

        /// <summary>
        /// Launches the VS Debugger. If the debugger is currently attatched, this will have no effect.
        /// </summary>
        public void LaunchDebugger()
        {
            // The check avoids starting a second debugger session when one is already attached.
            if (!Debugger.IsAttached)
                Debugger.Launch();
        }
        #endregion

        #region Sub Entity Functions
        /// <summary>
        /// Gets the custom sub entity record
        /// </summary>
        /// <returns></returns>
        public virtual CustomSubEntity Record
        {
            get
            {
                // The form's entity must be a CustomSubEntity, or this cast throws
                // InvalidCastException.
                return (CustomSubEntity)SubEntityForm.SubEntity;
            }
        }

        /// <summary>
        /// Gets the ID of the Lookup attached to the field of name f.
        /// </summary>
        /// <param name="fieldName">Name of the field.</param>
        /// <returns>The ID of the lookup entity, or an empty string if the lookup is empty</returns>
        public virtual string GetLookupID(string fieldName)
        {
            // The raw stored value is read through the field control's descriptor, so the field
            // must have a control on the form.
            String value = Parser.GetString(GetField(fieldName).Field.FieldDescriptor.GetValue(SubEntityForm.SubEntity));

            // A null or empty value both come back as an empty string.
            if (string.IsNullOrEmpty(value))
                return "";
            else
                return value;
        }


        /// <summary>
        /// This function retrieves all of the sub-entity records related to the current record within the table of name t via the field of name f.
        /// </summary>
        /// <param name="tableName">The child table name</param>
        /// <param name="fieldName">The field name</param>
        /// <returns></returns>
        public virtual CustomEntityList<CustomSubEntity> GetChildRecords(String tableName, String fieldName)
        {
            CustomTable t = MetadataManager.CTM.get_CustomTable(tableName);

            if (t != null)
            {
                ACTFieldDescriptor f = GetFieldDescriptor(tableName, fieldName);
                if (f != null)
                {
                    // This selects child rows whose link field holds the current record's ID. An
                    // unknown table returns null, but a known table without the field throws.
                    ComparisonFilterCriteria fc = new ComparisonFilterCriteria(f.FieldDescriptor, ComparisonFilterCriteria.Operation.Equal, SubEntityForm.SubEntity.ID);
                    return t.get_GetRows(null, new IFilterCriteria[] { fc });
                }
                else
                    throw new Exception(Act.Objects.CustomEntity.Lang.MISSING_FIELD);
            }
            else            
                return null;
        }

        /// <summary>
        /// Gets all of the CustomSubEntities related via field of name f to the parent record of table of name t
        /// </summary>
        /// <param name="tableName">The parent table name</param>
        /// <param name="fieldName">The field name</param>
        /// <returns>List of custom sub entities</returns>
        public virtual CustomEntityList<CustomSubEntity> GetSiblingRecords(String tableName, String fieldName)
        {
            // The same fieldName names the lookup on the current table, both for finding the
            // parent and for filtering rows. tableName is used only to fetch the parent.
            CustomSubEntity parent = GetParentRecord(tableName, fieldName);

            // Null means the lookup is empty or the parent row was not found. An unknown parent
            // table also returns null.
            if (parent == null)
                return null;

            CustomTable t = SubEntityForm.CustomTable;

            if (t != null)
            {
                ACTFieldDescriptor fieldDescriptor = GetFieldDescriptor(t.Name, fieldName);
                
                if (fieldDescriptor != null)
                {
                    // The parent ID is compared in string form. Every row of this table pointing
                    // to the same parent matches, including the current record.
                    ComparisonFilterCriteria fc = new ComparisonFilterCriteria(fieldDescriptor.FieldDescriptor, ComparisonFilterCriteria.Operation.Equal, parent.ID.ToString());
                    return t.get_GetRows(null, new IFilterCriteria[] { fc });
                }
                else
                    throw new Exception(Act.Objects.CustomEntity.Lang.MISSING_FIELD);
            }

            return null;
        }

        /// <summary>
        /// Retrieves the ACT.DBFieldDescriptor of the field of name fn from the table of name tn.
        /// </summary>
        /// <param name="tableName">The field's table</param>
        /// <param name="fieldName">The field name</param>
        /// <returns>ACT.DBFieldDescriptor of the field</returns>
        public virtual ACTFieldDescriptor GetFieldDescriptor(String tableName, String fieldName)
        {
            ACTFieldDescriptor fd = null;

            // The table must exist, because a null result from get_CustomTable is dereferenced.
            foreach (FieldClass fc in ((CustomTable)MetadataManager.CTM.get_CustomTable(tableName)).FieldDescriptors)
            {
                // Names are compared exactly and case-sensitively, and null and empty count as
                // equal. The first match wins, and null is returned when none matches.
                if ((fc.DisplayName ?? string.Empty) == (fieldName ?? string.Empty))
                {
                    fd = (ACTFieldDescriptor)fc.FieldDescriptor;
                    break;
                }
            }

            return fd;
        }

        /// <summary>
        /// This function retrieves the field value of the field of name n
        /// </summary>
        /// <param name="fieldName">The name of the field</param>
        /// <returns>Value of the field</returns>
        public virtual String GetValue(String fieldName)
        {
            // Returns an empty string when no field has this name, the same as for an empty field.
            String value = "";

            foreach (FieldClass f in SubEntityForm.CustomTable.FieldDescriptors)
            {
                if ((f.DisplayName ?? string.Empty) == (fieldName ?? string.Empty))
                {
                    value = Parser.GetString(f.GetValue(SubEntityForm.SubEntity));
                    break;
                }
            }

            return value;
        }
        
        /// <summary>
        /// This function returns the boolean value of the specified field. Works with Check Box fields.
        /// </summary>
        /// <param name="fieldName">The name of the field</param>
        /// <returns>Value of the field</returns>
        public virtual bool GetValue(String fieldName, bool b)
        {
            // Returns false when no field has this name.
            bool value = false;

            foreach (FieldClass f in SubEntityForm.CustomTable.FieldDescriptors)
            {
                if ((f.DisplayName ?? string.Empty) == (fieldName ?? string.Empty))
                {
                    value = (bool)Parser.GetBoolValue(Parser.GetString(f.GetValue(SubEntityForm.SubEntity)));
                    break;
                }
            }

            return value;
        }

        /// <summary>
        /// This function sets the field of name fn to the value v
        /// </summary>
        /// <param name="fieldName">The field name</param>
        /// <param name="Value">The field value</param>
        public virtual void SetValue(String fieldName, Object Value)
        {
            foreach (FieldClass f in SubEntityForm.CustomTable.FieldDescriptors)
            {
                // Related-entity fields are skipped, so naming a lookup field here does nothing.
                // An unknown name also does nothing.
                if ((f.DisplayName ?? string.Empty) == (fieldName ?? string.Empty) && !f.IsRelatedEntityField)
                {
                    // Each call saves the record immediately, so setting several fields costs one
                    // update per field.
                    f.SetValue(SubEntityForm.SubEntity, Value);
                    ((MutableEntity)SubEntityForm.SubEntity).Update();
                    break;
                }
            }
        }

        /// <summary>
        /// This function retrieves the custom field of name f and returns the ACT! Field Control.
        /// </summary>
        /// <param name="fieldName">The Field Name</param>
        /// <returns>ACT.FieldControl of the field</returns>
        public ACTFieldControl GetField(String fieldName)
        {
            ACTFieldControl h = null;

            foreach (Control c in SubEntityForm.Table.Controls)
            {
                // Only controls of exactly this type are checked here, whereas Visible and Enable
                // also accept derived types.
                if (c.GetType() == typeof(ACTFieldControl))
                {
                    if (((ACTFieldControl)c).FieldDescriptor != null)
                    {
                        if ((((ACTFieldControl)c).FieldDescriptor.DisplayName ?? string.Empty) == (fieldName ?? string.Empty))
                        {
                            h = (ACTFieldControl)c;
                            break;
                        }
                    }
                    else if (((ACTFieldControl)c).Relationship != null)
                    {
                        if ((((ACTFieldControl)c).Relationship.RelationshipName ?? string.Empty) == (fieldName ?? string.Empty))
                        {
                            h = (ACTFieldControl)c;
                            break;
                        }
                    }
                }
            }

            // Returns null when nothing matches. GetLookupID, SetError, ClearError and
            // PopulateDropdown use the result without a check, so the field must be on the form.
            return h;
        }

        /// <summary>
        /// This function indicates whether or not the field is visible
        /// </summary>
        /// <param name="fieldName">The field name</param>
        /// <returns>True if visible</returns>
        public virtual bool Visible(String fieldName)
        {
            ACTFieldControl h = null;

            foreach (Control c in SubEntityForm.Table.Controls)
            {
                if (c.GetType() == typeof(ACTFieldControl) || c.GetType().IsSubclassOf(typeof(ACTFieldControl)))
                {
                    // This uses a plain ==, so a null name does not match an empty display name,
                    // unlike the lookups that coalesce to empty.
                    if (((ACTFieldControl)c).FieldDescriptor != null && ((ACTFieldControl)c).FieldDescriptor.DisplayName == fieldName)
                    {
                        h = (ACTFieldControl)c;
                        break;
                    }
                }
            }

            // A field with no control on the form reads as hidden.
            if (h == null)
                return false;

            return h.Visible;
        }

        /// <summary>
        /// This function can be used to make a field visible or invisible. 
        /// </summary>
        /// <param name="fieldName">The field name</param>
        /// <param name="visibleFlag">Bool flag indicating whether the field is visible or not</param>
        public virtual void Visible(String fieldName, bool visibleFlag)
        {
            ACTFieldControl h = null;

            foreach (Control c in SubEntityForm.Table.Controls)
            {
                if (c.GetType() == typeof(ACTFieldControl) || c.GetType().IsSubclassOf(typeof(ACTFieldControl)))
                {
                    // Only the first matching control changes. An unknown name does nothing.
                    if (((ACTFieldControl)c).FieldDescriptor != null && ((ACTFieldControl)c).FieldDescriptor.DisplayName == fieldName)
                    {
                        h = (ACTFieldControl)c;
                        h.Visible = visibleFlag;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// This function indicates whether or not the field is enabled 
        /// </summary>
        /// <param name="fieldName">The field name</param>
        /// <returns>True if the field is enabled</returns>
        public virtual bool IsEnabled(String fieldName)
        {
            ACTFieldControl h = null;

            foreach (Control c in SubEntityForm.Table.Controls)
            {
                if (c.GetType() == typeof(ACTFieldControl) || c.GetType().IsSubclassOf(typeof(ACTFieldControl)))
                {
                    if (((ACTFieldControl)c).FieldDescriptor != null && ((ACTFieldControl)c).FieldDescriptor.DisplayName == fieldName)
                    {
                        h = (ACTFieldControl)c;
                        break;
                    }
                }
            }

            // A field with no control on the form reads as disabled.
            if (h == null)
                return false;

            return h.Enabled;
        }

        /// <summary>
        /// This function can be used to enable or disable a field.
        /// </summary>
        /// <param name="fieldName">The field name</param>
        /// <param name="flag">Bool flag indicating whether the field is enabled or not</param>
        public virtual void Enable(String fieldName, bool flag)
        {
            ACTFieldControl h = null;

            foreach (Control c in SubEntityForm.Table.Controls)
            {
                if (c.GetType() == typeof(ACTFieldControl) || c.GetType().IsSubclassOf(typeof(ACTFieldControl)))
                {
                    // Only the first matching control changes. An unknown name does nothing.
                    if (((ACTFieldControl)c).FieldDescriptor != null && ((ACTFieldControl)c).FieldDescriptor.DisplayName == fieldName)
                    {
                        h = (ACTFieldControl)c;
                        h.Enabled = flag;
                        break;
                    }
                }
            }
        }
        #endregion

        #region Nested Detail

        #region Contacts

        /// <summary>
        /// This function retrieves the list of Contacts associated with the record
        /// </summary>
        /// <returns>List of Contacts</returns>
        public virtual ContactList GetParentContacts()
        {
            return SubEntityForm.SubEntity.GetContacts(null);
        }

        /// <summary>
        /// This function retrieves the list of Companies associated with the record
        /// </summary>
        /// <returns>List of Companies</returns>
        public virtual Act.Framework.Companies.CompanyList GetParentCompanies()
        {
            return SubEntityForm.SubEntity.GetCompanies(null);
        }

        /// <summary>
        /// This function retrieves the list of Groups associated with the record
        /// </summary>
        /// <returns>List of Groups</returns>
        public virtual Act.Framework.Groups.GroupList GetParentGroups()
        {
            return SubEntityForm.SubEntity.GetGroups(null);
        }
        #region Contact
        /// <summary>
        /// This function returns the value of the first parent contact's field
        /// </summary>
        /// <param name="fieldName"></param>
        /// <returns></returns>
        public virtual Object GetContactFieldValue(String fieldName)
        {
            try
            {
                // Any failure returns null, including the case where the record has no contact and
                // index 0 is out of range. The other overload returns an empty string for an
                // unknown field name, so null means no contact and an empty string means no such
                // field.
                return GetContactFieldValue(GetParentContacts()[0], fieldName);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// This function returns the contacts field value of named f
        /// </summary>
        /// <param name="con"></param>
        /// <param name="fieldName"></param>
        /// <returns></returns>
        public virtual Object GetContactFieldValue(Contact con, String fieldName)
        {
            foreach (ContactFieldDescriptor fd in MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors())
            {
                if ((fd.DisplayName ?? string.Empty) == (fieldName ?? string.Empty))
                    return con.Fields[fd.Name, true];
            }

            return "";
        }

        /// <summary>
        /// This function sets the fields value of the first parent contact
        /// </summary>
        /// <param name="fieldName">The name of the parent contact field</param>
        /// <param name="fieldValue">The field value</param>
        public virtual void SetContactFieldValue(String fieldName, Object fieldValue)
        {
            try
            {
                // A record without contacts or a failed conversion raises the error to the
                // caller.
                Contact c = GetParentContacts()[0];

                SetContactFieldValue(c, fieldName, fieldValue);
            }
            catch (Exception)
            {
                throw;
            }            
        }

        /// <summary>
        /// This function sets the field of named f to the value v for the contact con
        /// </summary>
        /// <param name="con">The Contact</param>
        /// <param name="fieldName"></param>
        /// <param name="fieldValue"></param>
        public virtual void SetContactFieldValue(Contact con, String fieldName, Object fieldValue)
        {
            // There is no break, so every descriptor with this display name is written, and the
            // contact is saved each time.
            foreach (ContactFieldDescriptor fd in MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors())
            {
                if ((fd.DisplayName ?? string.Empty) == (fieldName ?? string.Empty))
                {
                    DBFieldDescriptor dbF = (DBFieldDescriptor)fd;

                    FieldDataType t = dbF.ACTFieldType;

                    // The value is converted to the field's data type. Types not listed are stored
                    // as text.
                    switch (t)
                    {
                        case FieldDataType.Decimal:
                        case FieldDataType.Currency:
                            con.Fields[fd.Name, true] = Parser.GetDecimal(fieldValue);
                            break;
                        case FieldDataType.CheckBox:
                            con.Fields[fd.Name, true] = Parser.GetBoolValue(fieldValue);
                            break;
                        case FieldDataType.Number:
                            con.Fields[fd.Name, true] = Parser.GetIntValue(fieldValue);
                            break;
                        case FieldDataType.Date:
                        case FieldDataType.Time:
                        case FieldDataType.TimeSpan:
                            DateTime d;
                            // Parsing uses the current culture. A value that does not parse leaves
                            // the field unchanged, but the contact is still saved.
                            if (DateTime.TryParse(Parser.GetString(fieldValue), out d))
                            {
                                con.Fields[fd.Name, true] = d;
                            }
                            break;
                        default:
                            con.Fields[fd.Name, true] = Parser.GetString(fieldValue);
                            break;
                    }

                    con.Update();
                }
            }
        }
        #endregion
        #region Company

        /// <summary>
        /// This function returns the company's field value of named f
        /// </summary>
        /// <param name="fieldName"></param>
        /// <returns></returns>
        public virtual Object GetCompanyFieldValue(String fieldName)
        {
            try
            {
                // Null means there is no parent company or the read failed. An empty string comes
                // from an unknown field name.
                return GetCompanyFieldValue(GetParentCompanies()[0], fieldName);
            }
            catch (Exception)
            {
                return null;
            }

        }

        /// <summary>
        /// This function returns the comapnies field value of named fieldName
        /// </summary>
        /// <param name="comp"></param>
        /// <param name="fieldName"></param>
        /// <returns></returns>
        public virtual Object GetCompanyFieldValue(Act.Framework.Companies.Company comp, String fieldName)
        {
            foreach (Act.Framework.Companies.CompanyFieldDescriptor fd in MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors())
            {
                if ((fd.DisplayName ?? string.Empty) == (fieldName ?? string.Empty))
                    return comp.Fields[fd.Name, true];
            }

            return "";
        }

        /// <summary>
        /// This function sets the fields value of the first parent company
        /// </summary>
        /// <param name="fieldName">The name of the parent company field</param>
        /// <param name="fieldValue">The field value</param>
        public virtual void SetCompanyFieldValue(String fieldName, Object fieldValue)
        {
            // All exceptions reach the caller, including the case of no parent company.
            try
            {
                Act.Framework.Companies.Company c = GetParentCompanies()[0];

                SetCompanyFieldValue(c, fieldName, fieldValue);
            }
            catch (Exception)
            {
                throw;
            } 
        }

        /// <summary>
        /// This function sets the field of named f to the value v for the company comp
        /// </summary>
        /// <param name="company">The Company</param>
        /// <param name="fieldName"></param>
        /// <param name="fieldValue"></param>
        public virtual void SetCompanyFieldValue(Act.Framework.Companies.Company company, String fieldName, Object fieldValue)
        {
            foreach (Act.Framework.Companies.CompanyFieldDescriptor fd in MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors())
            {
                if ((fd.DisplayName ?? string.Empty) == (fieldName ?? string.Empty))
                {
                    DBFieldDescriptor DBField = (DBFieldDescriptor)fd;

                    FieldDataType t = DBField.ACTFieldType;

                    // Date is handled separately from Time and TimeSpan here, but in the same way:
                    // an unparsable value leaves the field unchanged and the company is still
                    // saved.
                    switch (t)
                    {
                        case FieldDataType.Decimal:
                        case FieldDataType.Currency:
                            company.Fields[fd.Name, true] = Parser.GetDecimal(fieldValue);
                            break;
                        case FieldDataType.CheckBox:
                            company.Fields[fd.Name, true] = Parser.GetBoolValue(fieldValue);
                            break;
                        case FieldDataType.Time:
                        case FieldDataType.TimeSpan:
                            DateTime d;
                            if (DateTime.TryParse(Parser.GetString(fieldValue), out d))
                            {
                                company.Fields[fd.Name, true] = d;
                            }

                            break;
                        case FieldDataType.Date:
                            DateTime dateTimeValue;
                            if (DateTime.TryParse(Parser.GetString(fieldValue), out dateTimeValue))
                            {
                                company.Fields[fd.Name, true] = dateTimeValue;
                            }

                            break;
                        case FieldDataType.Number:
                            company.Fields[fd.Name, true] = Parser.GetIntValue(fieldValue);
                            break;
                        default:
                            company.Fields[fd.Name, true] = Parser.GetString(fieldValue);
                            break;
                    }

                    company.Update();
                }
            }
        }
        #endregion
        #region Group

        /// <summary>
        /// This function returns the group field value of named f
        /// </summary>
        /// <param name="fieldName"></param>
        /// <returns></returns>
        public virtual Object GetGroupFieldValue(String fieldName)
        {
            try
            {
                // Null means there is no parent group or the read failed. An empty string comes
                // from an unknown field name.
                return GetGroupFieldValue(GetParentGroups()[0], fieldName);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// This function returns the group field value of named f
        /// </summary>
        /// <param name="group"></param>
        /// <param name="fieldName"></param>
        /// <returns></returns>
        public virtual Object GetGroupFieldValue(Act.Framework.Groups.Group group, String fieldName)
        {
            foreach (Act.Framework.Groups.GroupFieldDescriptor fd in MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors())
            {
                if ((fd.DisplayName ?? string.Empty) == (fieldName ?? string.Empty))
                    return group.Fields[fd.Name, true];
            }

            return "";
        }

        /// <summary>
        /// This function sets the field of the first parent group
        /// </summary>
        /// <param name="fieldName">The name of the parent group field</param>
        /// <param name="fieldValue">The field value</param>
        public virtual void SetGroupFieldValue(String fieldName, Object fieldValue)
        {
            // All exceptions reach the caller, including the case of no parent group.
            try
            {
                Act.Framework.Groups.Group g = GetParentGroups()[0];
                SetGroupFieldValue(g, fieldName, fieldValue);
            }
            catch (Exception)
            {
                throw;
            }

        }

        /// <summary>
        /// This function sets the field of named f to the value v for the group grp
        /// </summary>
        /// <param name="grp">The Group</param>
        /// <param name="fieldName"></param>
        /// <param name="fieldValue"></param>
        public virtual void SetGroupFieldValue(Act.Framework.Groups.Group grp, String fieldName, Object fieldValue)
        {
            foreach (Act.Framework.Groups.GroupFieldDescriptor fd in MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors())
            {
                if ((fd.DisplayName ?? string.Empty) == (fieldName ?? string.Empty))
                {
                    DBFieldDescriptor DBField = (DBFieldDescriptor)fd;

                    FieldDataType t = DBField.ACTFieldType;

                    // The conversion rules are the same as for companies: unparsable dates and
                    // times are left unchanged, and the group is still saved.
                    switch (t)
                    {
                        case FieldDataType.Decimal:
                        case FieldDataType.Currency:
                            grp.Fields[fd.Name, true] = Parser.GetDecimal(fieldValue);
                            break;
                        case FieldDataType.CheckBox:
                            grp.Fields[fd.Name, true] = Parser.GetBoolValue(fieldValue);
                            break;
                        case FieldDataType.Time:
                        case FieldDataType.TimeSpan:
                            DateTime d;
                            if (DateTime.TryParse(Parser.GetString(fieldValue), out d))
                            {
                                grp.Fields[fd.Name, true] = d;
                            }

                            break;
                        case FieldDataType.Date:
                            DateTime dateTimeValue;
                            if (DateTime.TryParse(Parser.GetString(fieldValue), out dateTimeValue))
                            {
                                grp.Fields[fd.Name, true] = dateTimeValue;
                            }
                            break;
                        case FieldDataType.Number:
                            grp.Fields[fd.Name, true] = Parser.GetIntValue(fieldValue);
                            break;
                        default:
                            grp.Fields[fd.Name, true] = Parser.GetString(fieldValue);
                            break;
                    }

                    grp.Update();
                }
            }
        }
        #endregion
        #region SIBLING RECORDS
        /// <summary>
        /// This function gets all of the sibling records of the first parent contact associated with the current record
        /// </summary>
        /// <returns>A list of records</returns>        
        public virtual CustomEntityList<CustomSubEntity> GetContactSiblingRecords()
        {
            try
            {
                ContactList cl = SubEntityForm.SubEntity.GetContacts(null);

                // Only the first linked contact is used. Null is returned when there is none or on
                // any error.
                if (cl.Count > 0)
                    return SubEntityForm.CustomTable.get_GetRows(cl[0], null);

                return null;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// This function gets all of the sibling records of the first parent company associated with the current record
        /// </summary>
        /// <returns>A list of records</returns>
        public CustomEntityList<CustomSubEntity> GetCompanySiblingRecords()
        {
            try
            {
                Act.Framework.Companies.CompanyList cl = SubEntityForm.SubEntity.GetCompanies(null);

                // Only the first linked company is used. Null is returned when there is none or on
                // any error.
                if (cl.Count > 0)
                    return this.SubEntityForm.CustomTable.get_GetRows(cl[0], null);

                return null;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// This function gets all of the sibling records of the first parent group associated with the current record
        /// </summary>
        /// <returns>A list of records</returns>
        public CustomEntityList<CustomSubEntity> GetGroupSiblingRecords()
        {
            try
            {
                Act.Framework.Groups.GroupList gl = SubEntityForm.SubEntity.GetGroups(null);

                // Only the first linked group is used. Null is returned when there is none or on
                // any error.
                if (gl.Count > 0)
                    return SubEntityForm.CustomTable.get_GetRows(gl[0], null);

                return null;
            }
            catch (Exception)
            {
                return null;
            }
        }
        #endregion
        #endregion
        #endregion
        #region Nested Detail Sub Entity
        /// <summary>
        /// This function returns the value of the sub entity's field denoted by the name string.
        /// </summary>
        /// <param name="entity">The sub entity</param>
        /// <param name="fieldName">The field name</param>
        /// <returns>The value</returns>
        public virtual string GetSubEntityRecordValue(CustomSubEntity entity, String fieldName)
        {
            String value = "";
            try
            {
                value = Parser.GetString(entity.Fields[fieldName, FieldNameType.DisplayName]);
            }
            catch
            {
                // On any failure reading by display name, the current form's table descriptors are
                // searched. This fallback only finds values when the entity belongs to that table.
                foreach (FieldClass fc in SubEntityForm.CustomTable.FieldDescriptors)
                {
                    if ((fc.DisplayName ?? string.Empty) == (fieldName ?? string.Empty))
                    {
                        value = Parser.GetString(fc.GetValue(entity));
                        break;
                    }
                }
            }

            // An empty string is returned when neither path finds the field.
            return value;
        }

        /// <summary>
        /// This function sets the value of the sub entity's field denoted by the name string.
        /// </summary>
        /// <param name="entity">The sub entity</param>
        /// <param name="fieldName">Field Name</param>
        /// <param name="value">Field Value</param>
        public virtual void SetSubEntityRecordValue(CustomSubEntity entity, String fieldName, Object value)
        {
            // The record is saved at once.
            entity.Fields[fieldName, FieldNameType.DisplayName] = value;
            entity.Update();
        }
        #endregion
        #region Pick List Fields
        /// <summary>
        /// Adds an item to a pick list. Does not displays the item if the item already exists.
        /// </summary>
        /// <param name="pickListFieldName">Pick List Field Name</param>
        /// <param name="pickListValue">Pick List Value</param>
        public virtual void AddPickListItem(String pickListFieldName, String pickListValue)
        {
            // Controls of other types in the table are skipped, as in the other pick list methods.
            // Only the first matching field is changed.
            foreach (Control c in SubEntityForm.Table.Controls)
            {
                ACTFieldControl h = c as ACTFieldControl;
                if (h == null || h.FieldDescriptor == null)
                    continue;

                if ((h.FieldDescriptor.DisplayName ?? string.Empty) == (pickListFieldName ?? string.Empty))
                {
                    h.AddPickListItem(pickListValue);
                    return;
                }
            }
        }
      
        /// <summary>
        /// Removes an item to a pick list.
        /// </summary>
        /// <param name="pickListFieldName">Pick List Field Name</param>
        /// <param name="pickListValue">Pick List Value</param>
        public virtual void RemovePickListItem(String pickListFieldName, String pickListValue)
        {
            foreach (Control c in SubEntityForm.Table.Controls)
            {
                ACTFieldControl h = c as ACTFieldControl;
                if (h == null || h.FieldDescriptor == null)
                    continue;

                if ((h.FieldDescriptor.DisplayName ?? string.Empty) == (pickListFieldName ?? string.Empty))
                {
                    h.RemovePickListItem(pickListValue);
                    return;
                }
            }
        }

        /// <summary>
        /// Clears the pick list.
        /// </summary>
        /// <param name="pickListFieldName">Pick List Field Name</param>        
        public virtual void ClearPickListItems(String pickListFieldName)
        {
            foreach (Control c in SubEntityForm.Table.Controls)
            {
                ACTFieldControl h = c as ACTFieldControl;
                if (h == null || h.FieldDescriptor == null)
                    continue;

                if ((h.FieldDescriptor.DisplayName ?? string.Empty) == (pickListFieldName ?? string.Empty))
                {
                    h.ClearPickListItems();
                    return;
                }
            }
        }

        /// <summary>
        ///  Gets the full pick list.
        /// </summary>
        /// <param name="pickListFieldname">Pick List Field Name</param>
        /// <returns>String array</returns>
        public virtual String[] GetFullPickList(String pickListFieldname)
        {
            foreach (Control c in SubEntityForm.Table.Controls)
            {
                ACTFieldControl h = c as ACTFieldControl;
                if (h == null || h.FieldDescriptor == null)
                    continue;

                if ((h.FieldDescriptor.DisplayName ?? string.Empty) == (pickListFieldname ?? string.Empty))
                {
                    return h.GetFullPickList;
                }
            }

            // An unknown field gives an empty array rather than null.
            return new String[0];
        }
        #endregion
        #region Activities

        /// <summary>
        /// This function creates an activity that is not visible to the user.
        /// </summary>
        /// <param name="atn">The activity type name</param>
        /// <param name="start">The start date and time</param>
        /// <param name="end">The end date and time</param>
        /// <param name="usl">The user name</param>
        /// <param name="c">The contact</param>
        /// <param name="reg">The regarding field</param>
        /// <param name="det">The Detail/Description</param>
        /// <returns>The Activity</returns>
        public virtual ActivityTemplate CreateActivitySilent(String atn, DateTime start, DateTime end, String usl, Contact c, String reg, String det)
        {
            ActivityTemplate act;
            Act.Framework.Users.User u = null;
            Act.Framework.Users.User[] theUsers = MetadataManager.ActFwk.Users.Users;

            // The logon is matched exactly and case-sensitively, and a null logon matches a user
            // whose logon is null or empty.
            for (int i = 0; i < theUsers.Length; i++)
            {
                if ((theUsers[i].UserLogOn ?? string.Empty) == (usl ?? string.Empty))
                {
                    u = theUsers[i];
                    break;
                }
            }

            ActivityType aty = null;
            ActivityType[] theATypes = MetadataManager.ActFwk.Activities.GetActivityTypes();

            for (int i = 0; i < theATypes.Length; i++)
            {
                if ((theATypes[i].Name ?? string.Empty) == (atn ?? string.Empty))
                {
                    aty = theATypes[i];
                    break;
                }
            }

            // Both lookups run before either result is checked. If the logon or the type name is
            // not found, the method returns null and nothing is created.
            if (u == null)
                return null;

            if (aty == null)
                return null;

            act = (ActivityTemplate)MetadataManager.ActFwk.Activities.CreateActivity(aty, start, end, u.ID);

            act.ActivityContacts.Add(c);
            act.Details = det;
            act.Regarding = reg;
            // The activity is saved before it is returned, so the caller gets a stored activity.
            act.Update();

            return act;
        }

        /// <summary>
        /// This function creates a visible activity that pops-up
        /// </summary> 
        /// <param name="atn">The activity type name</param>
        /// <param name="start">The start date and time</param>
        /// <param name="end">The end date and time</param>
        /// <param name="usl">The user name</param>
        /// <param name="c">The contact</param>
        /// <param name="reg">The regarding field</param>
        /// <param name="det">The Detail/Description</param>
        public virtual void CreateActivityPopup(String atn, DateTime start, DateTime end, String usl, Contact c, String reg, String det)
        {
            Act.Framework.Users.User u = null;
            Act.Framework.Users.User[] theUsers = MetadataManager.ActFwk.Users.Users;

            for (int i = 0; i < theUsers.Length; i++)
            {
                if ((theUsers[i].UserLogOn ?? string.Empty) == (usl ?? string.Empty))
                {
                    u = theUsers[i];
                    break;
                }
            }

            ActivityType aty = null;
            ActivityType[] theATypes = MetadataManager.ActFwk.Activities.GetActivityTypes();

            for (int i = 0; i < theATypes.Length; i++)
            {
                if ((theATypes[i].Name ?? string.Empty) == (atn ?? string.Empty))
                {
                    aty = theATypes[i];
                    break;
                }
            }

            if (u == null)
                return;

            if (aty == null)
                return;

            // The activity is created and saved in full before the dialog is shown.
            ActivityTemplate act = (ActivityTemplate)MetadataManager.ActFwk.Activities.CreateActivity(aty, start, end, u.ID);

            act.ActivityContacts.Add(c);
            act.Details = det;
            act.Regarding = reg;
            act.Update();

            // The editor needs an instance rather than the template, so the first instance stored
            // under the new activity's ID is fetched.
            Activity a = (Activity)MetadataManager.ActFwk.Activities.GetActivityInstancesByActivityId(new Guid[] { act.ActivityId })[0];

            // The activity was stored before the dialog opened, so any result other than OK
            // deletes it again. Cancelling therefore leaves no activity behind.
            if (MetadataManager.ActUI.UIActivityManager.EditActivity(a, false) != DialogResult.OK)
                MetadataManager.ActUI.UIActivityManager.DeleteActivity(a, false);
        }
        #endregion
        #region History 
        /// <summary>
        /// This function creates a new History for the given contact
        /// </summary>
        /// <param name="c">The contact</param>
        /// <param name="type">The history type name</param>
        /// <param name="d">The history date</param>
        /// <param name="regarding">The regarding field</param>
        /// <param name="details">The detail/description field</param>
        public virtual void CreateHistory(Contact c, String type, DateTime d, String regarding, String details)
        {
            Act.Framework.Histories.HistoryType hyt = null;
            Act.Framework.Histories.HistoryType[] theHTypes = MetadataManager.ActFwk.Histories.GetHistoryTypes();

            for (int i = 0; i < theHTypes.Length; i++)
            {
                // The type is matched by exact, case-sensitive name.
                if ((theHTypes[i].Name ?? string.Empty) == (type ?? string.Empty))
                {
                    hyt = theHTypes[i];
                    break;
                }
            }

            if (hyt == null)
                return;

            // The same date is passed as both start and end. An unknown type name returns before
            // anything is written.
            MetadataManager.ActFwk.Histories.CreateHistory(c, Guid.Empty, hyt, false, d, d, regarding, details);   
        }

        /// <summary>
        /// This function creates a new History for the parent Contact of the current record 
        /// </summary>
        /// <param name="type">The history type name</param>
        /// <param name="d">The history date</param>
        /// <param name="regarding">The regarding field</param>
        /// <param name="details">The detail/description field</param>
        public virtual void CreateHistory(String type, DateTime d, String regarding, String details)
        {
            Act.Framework.Histories.HistoryType hyt = null;
            Contact c = null;

            // A record without contacts creates no history.
            if (GetParentContacts().Count <= 0)
                return;

            c = GetParentContacts()[0];

            // This overload resolves the type through GetHistoryType instead of scanning names. An
            // unknown type creates nothing.
            hyt = (Act.Framework.Histories.HistoryType)MetadataManager.ActFwk.Histories.GetHistoryType(type);

            if (hyt == null)
                return;

            MetadataManager.ActFwk.Histories.CreateHistory(c, Guid.Empty, hyt, false, d, d, regarding, details);        
        }
        #endregion
        #region Email

        /// <summary>
        /// This function sends an email to the recipient, using Microsoft Outlook (not Web Outlook) as the conduit.
        /// </summary>
        /// <param name="to">list of separated names/email addresses</param>
        /// <param name="from">from email address</param>
        /// <param name="subject">message subject</param>
        /// <param name="body">message body</param>
        /// <returns>true if email sent, otherwise false.</returns>
        public virtual bool SendEmailViaOutlook(String to, String from, String subject, String body) 
        {
            return Globals.SendEmailViaOutlook(to, from, subject, body, 0);  
        }

        #endregion
        #region Parent Children Functions
        /// <summary>
        /// This function gets the parent sub entity associated with this custom entity.
        /// </summary>
        /// <param name="parentTableName">The parent tab name (ie Companies)</param>
        /// <param name="fieldName">Name of the field on the custom entity with the lookup</param>
        /// <returns>The parent entity associated with this custome entity.</returns>
        public virtual CustomSubEntity GetParentRecord(String parentTableName, String fieldName)
        {
            CustomTable t = (CustomTable)MetadataManager.CTM.get_CustomTable(parentTableName);

            // The lookup field is searched on the current form's table. parentTableName only
            // chooses where the parent rows are fetched from.
            ACTFieldDescriptor fd = GetFieldDescriptor(SubEntityForm.CustomTable.Name, fieldName);

            if (fd != null)
            {
                // An empty lookup leaves the Guid as Guid.Empty, which then yields null.
                Guid guid = default(Guid);

                try
                {
                    string value = Parser.GetString(fd.FieldDescriptor.GetValue(SubEntityForm.SubEntity));

                    if (value != null)
                    {
                        // A malformed stored value makes the Guid constructor throw
                        // FormatException. It is rethrown with PARENT_GUID_NULL, and the original
                        // is kept as the inner exception.
                        if (value.Length > 0)
                            guid = new Guid(value);
                    }
                }
                catch (Exception ex)
                {
                    throw new Exception(Act.Objects.CustomEntity.Lang.PARENT_GUID_NULL, ex);
                }

                if (guid.ToString() != Guid.Empty.ToString())
                {
                    // An unknown parent table returns null only after the lookup has been read, so
                    // a malformed value still throws.
                    if (t != null)
                    {
                        CustomEntityList<CustomSubEntity> myList = ((CustomEntityManager<CustomSubEntity>)t.Manager).GetCustomEntitiesByID(null, new Guid[] { guid });

                        if (myList.Count > 0)
                        {
                            return myList[0];
                        }
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// This function gets the parent sub entity associated with the given custom entity.
        /// </summary>
        /// <param name="tabName">The table of the custom entity</param>
        /// <param name="customEntity">Custom sub entity</param>     
        /// <param name="entityTabName">The parent tab name (ie Companies)</param>
        /// <param name="fieldName">Name of the field on the custom entity with the lookup</param>
        /// <returns>The parent entity associated with this custome entity.</returns>
        public virtual CustomSubEntity GetParentRecord(String tabName, CustomSubEntity customEntity, String entityTabName, String fieldName)
        {
            CustomTable t = (CustomTable)MetadataManager.CTM.get_CustomTable(entityTabName);

            // tabName must be the table that customEntity belongs to, because the lookup field is
            // resolved there. entityTabName is the parent table.
            ACTFieldDescriptor fd = GetFieldDescriptor(tabName, fieldName);

            if (fd != null)
            {
                Guid guid = default(Guid);
                try
                {
                    string value = Parser.GetString(fd.FieldDescriptor.GetValue(customEntity));

                    if (value != null)
                    {
                        if (value.Length > 0)
                            guid = new Guid(value);
                    }
                }
                catch (Exception ex)
                {
                    throw new Exception(Act.Objects.CustomEntity.Lang.PARENT_GUID_NULL, ex);
                }

                if (guid.ToString() != Guid.Empty.ToString())
                {
                    if (t != null)
                    {
                        CustomEntityList<CustomSubEntity> myList = ((CustomEntityManager<CustomSubEntity>)t.Manager).GetCustomEntitiesByID(null, new Guid[] { guid });

                        if (myList.Count > 0)
                        {
                            return myList[0];
                        }
                    }
                }
            }

            return null;
        }
        #endregion
        #region Not Documented
        /// <summary>
        /// This function makes a copy of any of the Parent Records Contacts into Child Records
        /// </summary>
        /// <param name="cctSrc">the parent custom entity</param>
        /// <param name="cctDest">the child custom entity</param>        
        public virtual void CopyContacts(CustomSubEntity cctSrc, ref CustomSubEntity cctDest)
        {
            Act.Framework.Contacts.ContactList cl = cctSrc.GetContacts(null);

            // An empty source leaves the destination's links as they were.
            if (cl != null)
                if (cl.Count > 0)
                    cctDest.SetContacts(cl);
        }

        /// <summary>
        /// This function makes a copy of any of the Parent Records Companies into Child Records
        /// </summary>
        /// <param name="cctSrc">the parent custom entity</param>
        /// <param name="cctDest">the child custom entity</param>
        public virtual void CopyCompanies(CustomSubEntity cctSrc, ref CustomSubEntity cctDest)
        {
            Act.Framework.Companies.CompanyList cl = cctSrc.GetCompanies(null);

            // An empty source leaves the destination's links as they were.
            if (cl != null)
                if (cl.Count > 0)
                    cctDest.SetCompanies(cl);
        }

        /// <summary>
        /// This function makes a copy of any of the Parent Records Groups into Child Records
        /// </summary>
        /// <param name="cctSrc">the parent custom entity</param>
        /// <param name="cctDest">the child custom entity</param>
        public virtual void CopyGroups(CustomSubEntity cctSrc, ref CustomSubEntity cctDest)
        {
            Act.Framework.Groups.GroupList gl = cctSrc.GetGroups(null);

            // An empty source leaves the destination's links as they were.
            if (gl != null)
                if (gl.Count > 0)
                    cctDest.SetGroups(gl);
        }

        /// <summary>
        /// This function makes a copy of any of the Parent Records Opportunities into Child Records
        /// </summary>
        /// <param name="cctSrc">the parent custom entity</param>
        /// <param name="cctDest">the child custom entity</param>
        public virtual void CopyOpportunities(CustomSubEntity cctSrc, ref CustomSubEntity cctDest)
        {
            Act.Framework.Opportunities.OpportunityList ol = cctSrc.GetOpportunities(null);

            // An empty source leaves the destination's links as they were.
            if (ol != null)
                if (ol.Count > 0)
                    cctDest.SetOpportunities(ol);
        }

        /// <summary>
        /// This function returns the next autonumber value kept on a user's contact record
        /// </summary>
        /// <param name="idFieldName">The current user's contact field holding the prefix</param>
        /// <param name="counterFieldName">The contact field holding the counter</param>
        /// <param name="userLogOn">The user whose counter is used, or empty for the current user</param>
        /// <param name="format">The format of the returned value</param>
        /// <returns>The formatted value</returns>
        public virtual String GetAutoNumberIdValue(String idFieldName, String counterFieldName, String userLogOn, String format)
        {
            String id = "", s = "";
            Act.Framework.Users.User u = null;

            // The prefix always comes from the current user's contact, even when userLogOn names
            // another user whose counter is used. With no idFieldName, {0} formats as an empty
            // string.
            if (!string.IsNullOrEmpty(idFieldName))
                id = Parser.GetString(GetContactFieldValue(((Act.Framework.Users.User)ACTFwk.CurrentUser).Contact, idFieldName));

            if (string.IsNullOrEmpty(userLogOn))
            {
                u = (Act.Framework.Users.User)ACTFwk.CurrentUser;
            }
            else
            {
                Act.Framework.Users.User[] theUsers = (Act.Framework.Users.User[])ACTFwk.Users.Users;

                for (int temp = 0; temp < theUsers.Length; temp++)
                {
                    // There is no break, so if several users share the logon, the last one in the
                    // array is used.
                    if ((theUsers[temp].UserLogOn ?? string.Empty) == (userLogOn ?? string.Empty))
                        u = theUsers[temp];
                }
            }

            if (u == null)
            {
                // Nothing is read or written for an unknown user, and the counter stays as it was.
                MessageBox.Show("Cannot find the specific user " + userLogOn, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return "";
            }

            s = Parser.GetString(GetContactFieldValue(u.Contact, counterFieldName));

            // A missing or non-numeric counter starts again at 100. This happens on every call
            // when no contact field has the counter's display name, because the lookup then gives
            // an empty string and the write matches nothing.
            if (!Parser.IsNumeric(s))
                s = "100";

            // The number handed out is the value read before the increment, and the stored counter
            // moves one past it. For example, with counter "41", prefix "INV" and format
            // "{0}-{1}", the call returns "INV-41" and stores 42. With an empty counter it returns
            // "INV-100" and stores 101.
            SetContactFieldValue(u.Contact, counterFieldName, Parser.GetIntValue(s) + 1);

            u.Contact.Update();

            // By this point the counter has already been advanced and saved, so a call with no
            // format still uses up a number while returning an empty string.
            if (string.IsNullOrEmpty(format))
            {
                MessageBox.Show("No autonumber format was given.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return "";
            }

            // {0} takes the prefix and {1} the counter value. A format that uses any higher index
            // throws FormatException.
            return string.Format(format, id, s);
        }

        /// <summary>
        /// Sets an error on the field.
        /// </summary>
        /// <param name="fieldName">The field name.</param>
        /// <param name="value">The Error.</param>
        public virtual void SetError(String fieldName, String value)
        {
            // The field must be on the form, and its FieldControl must be a BaseFieldControl, or
            // the cast throws.
            BaseFieldControl c = (BaseFieldControl)GetField(fieldName).FieldControl;
            // The error is attached to the field's input control.
            c.SetError(GetField(fieldName).InputControl, value);
        }

        /// <summary>
        /// Clears an error on the field.
        /// </summary>
        /// <param name="fieldName">The field name.</param>
        public virtual void ClearError(String fieldName)
        {
            // The field must be on the form, and its FieldControl must be a BaseFieldControl.
            BaseFieldControl c = (BaseFieldControl)GetField(fieldName).FieldControl;
            c.ClearError();
        }

        /// <summary>
        /// Gets the parent record value.
        /// </summary>
        /// <param name="tabName">Name of the parent table.</param>
        /// <param name="parentFieldName">Name of the parent field.</param>
        /// <param name="entityFieldName">Name of the entity (child) field.</param>
        /// <returns>Parent record value</returns>
        public virtual Object GetParentRecordValue(String tabName, String parentFieldName, String entityFieldName)
        {
            // The parent's field is read through GetSubEntityRecordValue. Its fallback scans the
            // current form's table, not the parent's. With no parent, null is returned.
            CustomSubEntity parent = GetParentRecord(tabName, parentFieldName);
            if (parent == null)
                return null;
            return GetSubEntityRecordValue(parent, entityFieldName);
        }

        /// <summary>
        /// This function evaluates the current record numeric value.
        /// </summary>
        /// <returns>The decimal value of the numerical data</returns>
        public virtual decimal GetNumber(String fieldName)
        {
            String s = Parser.GetString(GetValue(fieldName));
            int rv = 0;

            // Empty and non-numeric text both give 0. For example, "abc" gives 0 and "7.25" gives
            // 7.25.
            if (!Parser.IsNumeric(s))
            {
                rv = 0;
                s = rv.ToString();
            }

            return Parser.GetDecimal(s);
        }

        /// <summary>
        /// This function retrieves all of the sub-entity records related to the given record
        /// via the field of name f.
        /// </summary>
        /// <param name="customSubEntity">The parent record</param>
        /// <param name="tabName">The child table name</param>
        /// <param name="fintan">The field name</param>
        /// <returns></returns>
        public virtual CustomEntityList<CustomSubEntity> GetChildRecords(CustomSubEntity customSubEntity, String tabName, String fintan)
        {
            CustomTable t = MetadataManager.CTM.get_CustomTable(tabName);

            if (t != null)
            {
                ACTFieldDescriptor f = GetFieldDescriptor(tabName, fintan);
                if (f != null)
                {
                    // This is the same rule as the other overload, but it matches against the
                    // given record's ID instead of the current one.
                    ComparisonFilterCriteria fc = new ComparisonFilterCriteria(f.FieldDescriptor, ComparisonFilterCriteria.Operation.Equal, customSubEntity.ID);
                    return t.get_GetRows(null, new IFilterCriteria[] { fc });
                }
                else
                    throw new Exception(Act.Objects.CustomEntity.Lang.MISSING_FIELD);
            }
            else
                return null;
        }

        /// <summary>
        /// This function calculates the sum of a given field over the child records of the current record.
        /// </summary>
        /// <param name="tabName">The tab name.</param>
        /// <param name="criteriaFieldName">Name of the field linking the child records.</param>
        /// <param name="fieldName">The field name.</param>
        /// <returns></returns>
        public virtual decimal GetChildTableTotal(String tabName, String criteriaFieldName, String fieldName)
        {
            decimal total = decimal.Zero;

            // GetChildRecords returns null for an unknown table, which makes this loop throw, so
            // the table must exist. An unknown link field throws from GetChildRecords.
            foreach (CustomSubEntity csEnt in GetChildRecords(tabName, criteriaFieldName))
            {
                // If reading by display name fails, the value is looked up through the current
                // form's table descriptors instead of the child table's.
                string value = GetSubEntityRecordValue(csEnt, fieldName);

                // Empty and non-numeric values are skipped rather than counted as zero. For
                // example, the values "10", "" and "2.5" give 12.5.
                if (Parser.IsNumeric(value))
                    total += Parser.GetDecimal(value);
            }

            return total;
        }

        /// <summary>
        /// Populates the drop down.
        /// </summary>
        /// <param name="pickListFieldName">Name of the pick list field.</param>
        /// <param name="tabName">Name of the parent table.</param>
        /// <param name="parentFieldDisplayName">Display name of the parent field.</param>
        /// <param name="addToPickListDisplayName">Display name of the add to pick list.</param>
        /// <param name="usedInOtherTable">States whether the field is used in the other table.</param>
        public virtual void PopulateDropdown(String pickListFieldName, String tabName, String[] parentFieldDisplayName, String[] addToPickListDisplayName, String usedInOtherTable)
        {
            // An unknown table returns before the list is touched. The pick list field must be on
            // the form, because a null control is used without a check.
            CustomTable table = (CustomTable)MetadataManager.CTM.get_CustomTable(tabName);

            if (table == null)
                return;

            ACTFieldControl f = GetField(pickListFieldName);

            // Every existing item is removed first, so the list ends up holding only the values
            // gathered below.
            String[] s = f.GetFullPickList;

            foreach (String t in s)
            {
                f.RemovePickListItem(t);
            }

            ArrayList output = new ArrayList();

            // Rows come back in the order the table returns them, since no sort criteria are
            // given.
            foreach (CustomSubEntity cstSE in table.get_GetRows((SortCriteria[])null))
            {
                bool perPass = true;

                // A row passes only when each field named in parentFieldDisplayName equals the
                // value at the same index of addToPickListDisplayName. The two arrays are
                // parallel, and the second must be at least as long as the first. An empty first
                // array lets every row pass.
                for (int counter = 0; counter <= parentFieldDisplayName.Length - 1; counter++)
                {
                    String val = GetSubEntityRecordValue(cstSE, parentFieldDisplayName[counter]);

                    if (val == null)
                        val = "";

                    // The comparison is exact and case-sensitive, and a null expected value is
                    // treated as an empty string.
                    if (val != (addToPickListDisplayName[counter] ?? string.Empty))
                    {
                        perPass = false;
                        break;
                    }
                }

                if (!perPass)
                    continue;

                String clause = GetSubEntityRecordValue(cstSE, usedInOtherTable);

                if (string.IsNullOrEmpty(clause))
                    continue;

                // Empty values and repeats are skipped, and the first-seen order is kept. For
                // example, rows giving "B", "A", "B" and "" produce the items B and A.
                if (output.Contains(clause))
                    continue;

                output.Add(clause);
            }

            foreach (string val in output)
            {
                f.AddPickListItem(val);
            }
        }

        /// <summary>
        /// This function populates the dropdowns with values from another table.
        /// </summary>
        /// <param name="pickListDisplay">Name of the pick list field.</param>
        /// <param name="tabName">Name of the parent table</param>
        /// <param name="parentFieldDisplayName">Display name of the parent field.</param>
        /// <param name="addToPickListDisplayName">Display name of the add to pick list.</param>
        /// <param name="usedInOtherTable">States whether or not the field is used in the other table.</param>
        public virtual void PopulateFieldFromAnotherTable(String pickListDisplay, String tabName, String[] parentFieldDisplayName, String[] addToPickListDisplayName, String usedInOtherTable)
        {
            // The table must exist, because a null table is cast and then called.
            foreach (CustomSubEntity cstSE in ((CustomTable)MetadataManager.CTM.get_CustomTable(tabName)).get_GetRows((SortCriteria[])null))
            {
                bool contin = true;

                for (int counter = 0; counter <= (parentFieldDisplayName.Length - 1); counter++)
                {
                    object val = GetSubEntityRecordValue(cstSE, parentFieldDisplayName[counter]);

                    if (val == null)
                    {
                        val = "";
                    }

                    // This uses the same row test as PopulateDropdown: parallel arrays, exact
                    // case-sensitive match, and a null expected value counts as empty.
                    if (!((string)val == (addToPickListDisplayName[counter] ?? string.Empty)))
                    {
                        contin = false;
                        break;
                    }
                }

                if (!contin)
                    continue;

                string pickListText = GetSubEntityRecordValue(cstSE, usedInOtherTable);

                // The first row that passes wins. SetValue saves the current record at once. If no
                // row passes, the field is left unchanged.
                SetValue(pickListDisplay, pickListText);

                return;
            }
        }

        #endregion
    }
}
