/*
 * Describes one record type from an ACT! database, such as contact, company, group, opportunity or
 * activity, and builds the grid's field metadata for it. RefreshFieldDescriptorList pulls the
 * framework's field descriptors for the type, wraps each in a FieldClass and adds an ID field at
 * the end. The lookups, the typed filters and the default column picker then read that cached
 * list. Until RefreshFieldDescriptorList has run, the list is empty and every lookup returns null
 * or an empty list. Single records are fetched by GUID through the matching framework manager, and
 * relationships are filtered from the metadata manager's shared list by table name.
 */
using Act.Framework;
using Act.Framework.Activities;
using Act.Framework.Companies;
using Act.Framework.ComponentModel;
using Act.Framework.Contacts;
using Act.Framework.Database;
using Act.Framework.Groups;
using Act.Framework.Histories;
using Act.Framework.Notes;
using Act.Framework.Opportunities;
using Act.Shared.Collections;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text.RegularExpressions;

namespace TeldaFen.Grid
{
    /// <summary>
    /// Holds one record type and its cached FieldClass list. The list is replaced whole on each
    /// refresh and is not rebuilt automatically.
    /// </summary>
    public class ACTEntity
    {
        private ACTTableManager _atm;
        private EntityTypes enmEntityType;
        private string strEntityName;

        /// <summary>
        /// Starts with an empty field list, so lookups return null or nothing until
        /// RefreshFieldDescriptorList fills it.
        /// </summary>
        public ACTEntity(ACTTableManager atm, EntityTypes enmEntityType)
        {
            this._atm = atm;
            this.enmEntityType = enmEntityType;
            this._fieldDescriptors = new List<FieldClass>();
        }

        public ACTTableManager ATM
        { get { return this._atm; } }

        public EntityTypes EntityType
        { get { return enmEntityType; } }

        public virtual object GetRecordByID(String strID)
        {
            return get_GetRecordByID(strID);
        }

        /// <summary>
        /// Parses strID into a Guid and asks the manager for this entity type for that one ID,
        /// taking the first result. The Guid constructor runs before the try, so a string that is
        /// not a valid GUID throws to the caller. An ArgumentOutOfRangeException inside the lookup,
        /// as when taking item 0 of an empty result, gives null. Note, History and CustomEntity
        /// fall to the default case and also give null.
        /// </summary>
        public virtual object get_GetRecordByID(String strID)
        {
            object record = null;
            Guid guid = new Guid(strID);
            try
            {
                switch (EntityType)
                {
                    case EntityTypes.Opportunity:
                        record = ((Act.Framework.Opportunities.OpportunityManager)(ATM.MetadataManager.ActFwk.Opportunities)).GetOpportunitiesByID(null, new Guid[] { guid })[0];
                        break;
                    case EntityTypes.Group:
                        record = ((Act.Framework.Groups.GroupManager)(ATM.MetadataManager.ActFwk.Groups)).GetGroupsByID(null, new Guid[] { guid })[0];
                        break;
                    case EntityTypes.Contact:
                        record = ((Act.Framework.Contacts.ContactManager)(ATM.MetadataManager.ActFwk.Contacts)).GetContactsByID(null, new Guid[] { guid })[0];
                        break;
                    case EntityTypes.Company:
                        record = ((Act.Framework.Companies.CompanyManager)(ATM.MetadataManager.ActFwk.Companies)).GetCompaniesByID(null, new Guid[] { guid })[0];
                        break;
                    case EntityTypes.Activity:
                        // Activities are fetched as activity instances by activity ID, not through
                        // an ID lookup like the other managers.
                        record = (ATM.MetadataManager.ActFwk.Activities.GetActivityInstancesByActivityId(new Guid[] { guid }))[0];
                        break;
                    default:
                        break;
                }
            }
            catch (ArgumentOutOfRangeException)
            {
                record = null;
            }
            return record;
        }

        /// <summary>
        /// Compares exact runtime types, so a subclass of Contact, for example, is not matched and
        /// falls through to CustomEntity. A null argument throws on GetType.
        /// </summary>
        public static EntityTypes GetEntityType(object obj)
        {
            if (obj.GetType() == typeof(Act.Framework.Contacts.Contact))
                return EntityTypes.Contact;
            else if (obj.GetType() == typeof(Act.Framework.Companies.Company))
                return EntityTypes.Company;
            else if (obj.GetType() == typeof(Act.Framework.Groups.Group))
                return EntityTypes.Group;
            else if (obj.GetType() == typeof(Act.Framework.Opportunities.Opportunity))
                return EntityTypes.Opportunity;
            else if (obj.GetType() == typeof(Act.Framework.Activities.Activity))
                return EntityTypes.Activity;
            else if (obj.GetType() == typeof(Act.Framework.Notes.Note))
                return EntityTypes.Note;
            else if (obj.GetType() == typeof(Act.Framework.Histories.History))
                return EntityTypes.History;
            else
                return EntityTypes.CustomEntity;
        } //  public static EntityTypes GetEntityType(object obj)

        /// <summary>
        /// Maps the four entity kinds that have a framework RecordType. Every other kind returns
        /// -1, which RefreshFieldDescriptorList treats as having no framework field collection.
        /// </summary>
        public Act.Framework.RecordType ACTRecordType
        {
            get
            {
                switch (EntityType)
                {
                    case EntityTypes.Contact:
                        return Act.Framework.RecordType.Contact;
                    case EntityTypes.Company:
                        return Act.Framework.RecordType.Company;
                    case EntityTypes.Group:
                        return Act.Framework.RecordType.Group;
                    case EntityTypes.Opportunity:
                        return Act.Framework.RecordType.Opportunity;
                }
                return ((Act.Framework.RecordType)(-1));
            }
        }

        /// <summary>
        /// Clears the cached list first. If an exception happens midway, the error is logged and
        /// the list stays partly filled. A null ACTFieldDescriptors, as for CustomEntity, leaves
        /// the list empty with no ID field at all.
        /// </summary>
        public void RefreshFieldDescriptorList()
        {
            Log.WriteToLog("New field descriptor list for " + EntityType.ToString(), Log.DiagnosticLevel.InfoLog);
            ResetFieldDescriptorList();

            try
            {
                if (ACTFieldDescriptors != null)
                {
                    Act.Framework.Database.FieldDescriptorCollection fdc = null;
                    // For Activity, Note and History the record type is -1, so fdc stays null and
                    // each FieldClass gets a descriptor but no Field.
                    if (this.ACTRecordType != ((Act.Framework.RecordType)(-1)))
                        fdc = (Act.Framework.Database.FieldDescriptorCollection)(ATM.MetadataManager.ActFwk.Fields.GetFields(this.ACTRecordType));

                    foreach (DBFieldDescriptor dbFieldDescriptor in ACTFieldDescriptors)
                    {
                        FieldClass fldCls = new FieldClass();
                        fldCls.FieldDescriptor = dbFieldDescriptor;

                        if (this.ACTRecordType != ((Act.Framework.RecordType)(-1)))
                        {
                            // Links the framework Field whose ColumnName equals the descriptor's
                            // ColumnName, with null treated as empty. The loop does not break, so
                            // when several columns match, the last one wins.
                            foreach (Act.Framework.Database.FieldDescriptor fd in fdc)
                            {
                                string strPhysicalName = fd.ColumnName ?? "";
                                if (strPhysicalName == (dbFieldDescriptor.ColumnName ?? ""))
                                {
                                    fldCls.Field = fd;
                                }
                            }
                        }

                        fldCls.Entity = this;

                        FieldDescriptors.Add(fldCls);
                    }

                    // A synthetic ID descriptor is appended after all real fields. Its Entity is
                    // not set, unlike the fields added above.
                    FieldClass fldClsId = new FieldClass();
                    fldClsId.FieldDescriptor = new IDFieldDescriptor("", new Attribute[0]);
                    FieldDescriptors.Add(fldClsId);

                }
            }
            catch (Exception ex)
            {
                Log.WriteToLog("Error in Entity.RefreshFieldDescriptorList()", ex, Log.DiagnosticLevel.ErrorLog);
            }
            Log.WriteToLog("Entity.RefreshFieldDescriptorList() returned - " + EntityType.ToString(), Log.DiagnosticLevel.InfoLog);
        }

        /// <summary>
        /// Backing list. It is replaced, not cleared, by ResetFieldDescriptorList, so a caller
        /// holding the old reference keeps the old contents.
        /// </summary>
        private List<FieldClass> _fieldDescriptors = null;
        public List<FieldClass> FieldDescriptors
        {
            get
            {
                return _fieldDescriptors;
            }
        }

        /// <summary>
        /// Queries the framework again on each read; the result is not cached. Activity descriptors
        /// are filtered: any with an empty DisplayName and any whose ActivityField value appears in
        /// the case list below are dropped.
        /// </summary>
        public Act.Framework.ComponentModel.DBFieldDescriptor[] ACTFieldDescriptors
        {
            get
            {
                EntityTypes eType = EntityType;
                switch (eType)
                {
                    case EntityTypes.Contact: return (Act.Framework.ComponentModel.DBFieldDescriptor[])((ATM.MetadataManager.ActFwk.Contacts as Act.Framework.Entities.EntityManager).GetFieldDescriptors());
                    case EntityTypes.Company: return (Act.Framework.ComponentModel.DBFieldDescriptor[])((ATM.MetadataManager.ActFwk.Companies as Act.Framework.Entities.EntityManager).GetFieldDescriptors());
                    case EntityTypes.Group: return (Act.Framework.ComponentModel.DBFieldDescriptor[])((ATM.MetadataManager.ActFwk.Groups as Act.Framework.Entities.EntityManager).GetFieldDescriptors());
                    case EntityTypes.Activity:
                        {
                            System.Array array = (ATM.MetadataManager.ActFwk.Activities.GetFieldDescriptors());
                            System.Collections.ArrayList dbfdarrayList = new System.Collections.ArrayList();

                            Act.Framework.ComponentModel.DBFieldDescriptor[] actFD = (Act.Framework.ComponentModel.DBFieldDescriptor[])array;

                            for (int i = 0; i < actFD.Length; i++)
                            {
                                Act.Framework.ComponentModel.DBFieldDescriptor dbfd = actFD[i];
                                if (string.IsNullOrEmpty(dbfd.DisplayName))
                                    continue;
                                switch (((Act.Framework.Activities.ActivityFieldDescriptor)dbfd).Field)
                                {
                                    // The activity field values listed here are skipped; every
                                    // other named activity descriptor goes into the result.
                                    case (ActivityField)14:
                                    case (ActivityField)17:
                                    case (ActivityField)22:
                                    case (ActivityField)23:
                                    case (ActivityField)28:
                                    case (ActivityField)29:
                                    case (ActivityField)30:
                                    case (ActivityField)33:
                                    case (ActivityField)34:
                                    case (ActivityField)35:
                                    case (ActivityField)37:
                                    case (ActivityField)39:
                                    case (ActivityField)43:
                                    case (ActivityField)49:
                                    case (ActivityField)52:
                                    case (ActivityField)68:
                                    case (ActivityField)77:
                                        break;
                                    default:
                                        dbfdarrayList.Add(dbfd);
                                        break;
                                }
                            }
                            return (Act.Framework.ComponentModel.DBFieldDescriptor[])dbfdarrayList.ToArray(typeof(Act.Framework.ComponentModel.DBFieldDescriptor));
                        }
                    case EntityTypes.Opportunity: return (Act.Framework.ComponentModel.DBFieldDescriptor[])((ATM.MetadataManager.ActFwk.Opportunities as Act.Framework.Entities.EntityManager).GetFieldDescriptors());
                    case EntityTypes.History: return (Act.Framework.ComponentModel.DBFieldDescriptor[])(ATM.MetadataManager.ActFwk.Histories.GetFieldDescriptors());
                    case EntityTypes.Note: return (Act.Framework.ComponentModel.DBFieldDescriptor[])(ATM.MetadataManager.ActFwk.Notes.GetFieldDescriptors());
                    // CustomEntity has no framework descriptors, and the null it returns makes
                    // RefreshFieldDescriptorList add nothing.
                    case EntityTypes.CustomEntity: return null;
                }
                return null;
            }
        }

        /// <summary>
        /// Builds a new list on each read from the metadata manager's relationships. A relationship
        /// is kept if its parent table equals EntityName, or its child table equals EntityName or
        /// DisplayName, all ignoring case. The else-if chain adds each relationship at most once.
        /// The parent table is never compared against DisplayName.
        /// </summary>
        public virtual List<Relationship> Relationships
        {
            get
            {
                List<Relationship> relationships = new List<Relationship>();
                foreach (Relationship relationship in ATM.MetadataManager.Relationships)
                {
                    if ((relationship.ParentTableName.ToLower() ?? "") == (EntityName.ToLower() ?? ""))
                        relationships.Add(relationship);
                    else if ((relationship.ChildTableName.ToLower() ?? "") == (EntityName.ToLower() ?? ""))
                        relationships.Add(relationship);
                    else if ((relationship.ChildTableName.ToLower() ?? "") == (DisplayName.ToLower() ?? ""))
                        relationships.Add(relationship);
                }
                return relationships;
            }
        }

        /// <summary>
        /// Returns the entity's own fields of one data type in list order, skipping related-entity
        /// fields. GetDefaultFieldList depends on that order to pick its first matches.
        /// </summary>
        public List<FieldClass> GetFieldDescriptorsByType(FieldDataTypes enmA_DataTypes)
        {
            List<FieldClass> lstFieldClass = new List<FieldClass>();
            if (FieldDescriptors != null)
            {
                foreach (FieldClass fc in this.FieldDescriptors)
                {
                    if (fc.IsRelatedEntityField)
                        continue;
                    if (fc.ACTFieldType == enmA_DataTypes)
                        lstFieldClass.Add(fc);
                }
            }

            return lstFieldClass;
        }

        /// <summary>
        /// By default this is the same as EntityName; overrides can split the two, and
        /// Relationships checks both.
        /// </summary>
        public virtual string DisplayName { get => EntityName; }

        /// <summary>
        /// Falls back to the enum name when strEntityName is null or empty, so a Contact entity
        /// yields "Contact".
        /// </summary>
        public virtual string EntityName
        {
            get
            {
                if (!string.IsNullOrEmpty(strEntityName))
                    return strEntityName;
                return EntityType.ToString();
            }
        }

        /// <summary>
        /// Matches on Name only, case-sensitive, and returns the first FieldClass found; alias and
        /// display name are not considered here.
        /// </summary>
        public FieldClass get_FieldDescriptor(DBFieldDescriptor fieldDesc)
        {
            foreach (FieldClass fc in FieldDescriptors)
            {
                string strFieldID = fieldDesc.Name ?? "";
                if (strFieldID == (fc.Name ?? ""))
                {
                    return fc;
                }
            }

            return null;
        }

        public FieldClass GetFieldDescriptor(string strFieldName)
        {
            return get_FieldDescriptor(strFieldName);
        }

        /// <summary>
        /// For each field in order, it tries alias, then Name, then DisplayName, all
        /// case-sensitive. An earlier field matching on DisplayName therefore wins over a later
        /// field matching on alias. A null strFieldName compares as "", so it matches the first
        /// field whose alias is null or empty.
        /// </summary>
        public FieldClass get_FieldDescriptor(string strFieldName)
        {
            foreach (FieldClass fc in FieldDescriptors)
            {
                if (fc != null)
                    if (fc.FieldDescriptor != null)
                    {
                        string strFieldID = fc.FieldAlias ?? "";
                        if (strFieldID == (strFieldName ?? ""))
                        {
                            return fc;
                        }
                        strFieldID = fc.Name ?? "";
                        if (strFieldID == (strFieldName ?? ""))
                        {
                            return fc;
                        }
                        strFieldID = fc.DisplayName ?? "";
                        if (strFieldID == (strFieldName ?? ""))
                        {
                            return fc;
                        }
                    }
            }

            return null;
        }

        /// <summary>
        /// Case-insensitive lookup over all fields, related-entity fields included, because the
        /// flag is passed as true.
        /// </summary>
        public FieldClass GetField(string strFieldName)
        {
            return GetField(strFieldName, null, true);
        }

        public FieldClass GetField(string strFieldName, bool blnIgnoreCase)
        {
            return GetField(strFieldName, null, blnIgnoreCase);
        }

        /// <summary>
        /// Both sides are upper-cased before comparing, whatever the flag. The flag only decides
        /// whether related-entity fields are skipped: when it is false they are skipped, and when
        /// it is true they are searched. With a relationship given, only related-entity fields tied
        /// to a relationship of the same name are searched.
        /// </summary>
        public FieldClass GetField(string strFieldName, Relationship relationship, bool blnIgnoreCase)
        {
            if (strFieldName == null)
                return null;

            // Upper-casing once here lets each comparison below upper-case only the field side;
            // "name" and "NAME" both become "NAME".
            strFieldName = strFieldName.ToUpper();

            FieldClass fc = null;

            if (relationship == null)
            {

                // Each field is tried inside its own try. A field that throws is skipped. A null
                // alias compares as an empty string.
                foreach (FieldClass currFC in this.FieldDescriptors)
                {
                    try
                    {
                        if (!blnIgnoreCase && currFC.IsRelatedEntityField)
                            continue;
                        if (currFC == null || currFC.FieldDescriptor == null)
                            continue;

                        if ((currFC.FieldAlias ?? "").ToUpper() == strFieldName)
                        {
                            fc = currFC;
                            break;
                        }
                        else if ((currFC.Name.ToUpper() ?? "") == strFieldName)
                        {
                            fc = currFC;
                            break;
                        }
                        else if ((currFC.DisplayName.ToUpper() ?? "") == strFieldName)
                        {
                            fc = currFC;
                            break;
                        }
                    }
                    catch (Exception)
                    {
                    }
                }
                if (fc != null)
                    return fc;
                else
                    return null;
            }
            else
            {
                foreach (FieldClass currFC in this.FieldDescriptors)
                {
                    if (currFC != null && currFC.FieldDescriptor != null)
                    {
                        // The type is tested by its simple class name, so only descriptors whose
                        // runtime class has that exact name are considered. Subclasses with other
                        // names are not.
                        if (currFC.FieldDescriptor.GetType().Name == typeof(RelatedEntityFieldDescriptor).Name)
                        {
                            Relationship fieldRelationship = ((RelatedEntityFieldDescriptor)currFC.FieldDescriptor).Relationship;
                            if (fieldRelationship == null)
                                continue;
                            // Relationships are matched by RelationshipName, with null and ""
                            // treated as equal. This loop has no try, so an exception from a field
                            // propagates.
                            if ((fieldRelationship.RelationshipName ?? "") != (relationship.RelationshipName ?? ""))
                                continue;

                            if ((currFC.FieldAlias ?? "").ToUpper() == strFieldName)
                            {
                                fc = currFC;
                                break;
                            }
                            else if ((currFC.Name.ToUpper() ?? "") == strFieldName)
                            {
                                fc = currFC;
                                break;
                            }
                            else if ((currFC.DisplayName.ToUpper() ?? "") == strFieldName)
                            {
                                fc = currFC;
                                break;
                            }
                        }
                    }
                }

                if (fc != null)
                    return fc;
                else
                    return null;
            }
        }

        /// <summary>
        /// Swaps in a fresh empty list rather than clearing the old one.
        /// </summary>
        public void ResetFieldDescriptorList()
        {
            this._fieldDescriptors = new List<FieldClass>();
        }

        /// <summary>
        /// Chooses a starter column set in a fixed order: one yes/no field, the field found as
        /// "Name", the one found as "ACTDBRECORDID", one date field (falling back to date-time),
        /// one currency field (falling back to decimal), up to three character fields, and up to
        /// two each of lookup, activity and opportunity fields. At most 14 fields result. Within
        /// each type, fields are taken in list order, and no check is made against fields already
        /// picked.
        /// </summary>
        public List<FieldClass> GetDefaultFieldList()
        {
            ACTEntity entity = this;
            List<FieldClass> lstFlds = new List<FieldClass>();
            int intFldCount = 0;

            //ADD YESNO
            List<FieldClass> lstYesNo = entity.GetFieldDescriptorsByType(FieldDataTypes.YesNo);
            foreach (FieldClass fc in lstYesNo)
            {
                // The regex is a case-sensitive substring test on Name, so "thread_id" is excluded
                // because it contains "read", while "Closed" passes because of its capital C.
                Regex reg = new Regex(@"private|closed|read");
                if (!reg.IsMatch(fc.Name))
                {
                    lstFlds.Add(fc);
                    break;
                }
            }
            //ADD [RECORD SET NAME]
            FieldClass fcName = entity.get_FieldDescriptor("Name");
            if (fcName != null)
            {
                lstFlds.Add(fcName);
            }
            //ADD ACTDBRECORDID
            FieldClass fcActDbRecordId = entity.get_FieldDescriptor("ACTDBRECORDID");
            if (fcActDbRecordId != null)
            {
                lstFlds.Add(fcActDbRecordId);
            }
            //ADD DATE                
            bool blnFldDateFound = false;
            List<FieldClass> lstDate = entity.GetFieldDescriptorsByType(FieldDataTypes.Date);
            foreach (FieldClass fc in lstDate)
            {
                Regex reg = new Regex(@"private|closed|read");
                if (!reg.IsMatch(fc.Name))
                {
                    lstFlds.Add(fc);
                    blnFldDateFound = true;
                    break;
                }
            }
            // The date-time fallback runs only when no plain date field passed the regex.
            if (!blnFldDateFound)
            {
                List<FieldClass> lstDateTime = entity.GetFieldDescriptorsByType(FieldDataTypes.DateTime);
                foreach (FieldClass fc in lstDateTime)
                {
                    Regex reg = new Regex(@"private|closed|read");
                    if (!reg.IsMatch(fc.Name))
                    {
                        lstFlds.Add(fc);
                        break;
                    }
                }
            }
            //ADD CURRENCY OR DECIMAL                
            bool blnCurOrDecFound = false;
            List<FieldClass> lstCurrency = entity.GetFieldDescriptorsByType(FieldDataTypes.Currency);
            foreach (FieldClass fc in lstCurrency)
            {
                Regex reg = new Regex(@"private|closed|read");
                if (!reg.IsMatch(fc.Name))
                {
                    lstFlds.Add(fc);
                    blnCurOrDecFound = true;
                    break;
                }
            }
            // The decimal fallback runs only when no currency field passed the regex.
            if (!blnCurOrDecFound)
            {
                List<FieldClass> lstDecimal = entity.GetFieldDescriptorsByType(FieldDataTypes.Decimal);
                foreach (FieldClass fc in lstDecimal)
                {
                    Regex reg = new Regex(@"private|closed|read");
                    if (!reg.IsMatch(fc.Name))
                    {
                        lstFlds.Add(fc);
                        break;
                    }
                }
            }
            //ADD THREE STRING                
            intFldCount = 0;
            List<FieldClass> lstString = entity.GetFieldDescriptorsByType(FieldDataTypes.Character);
            foreach (FieldClass fc in lstString)
            {
                Regex reg = new Regex(@"private|closed|read");
                if (!reg.IsMatch(fc.Name))
                {
                    lstFlds.Add(fc);
                    intFldCount++;
                    // The counter limits this group to three fields. It is reset before each
                    // group, so each limit applies to that group alone.
                    if (intFldCount >= 3)
                        break;
                }
            }
            //ADD TWO LOOKUP
            intFldCount = 0;
            List<FieldClass> lstLookup = entity.GetFieldDescriptorsByType(FieldDataTypes.Lookup);
            foreach (FieldClass fc in lstLookup)
            {
                Regex reg = new Regex(@"private|closed|read");
                if (!reg.IsMatch(fc.Name))
                {
                    lstFlds.Add(fc);
                    intFldCount++;
                    if (intFldCount >= 2)
                        break;
                }
            }
            //ADD Activities                
            intFldCount = 0;
            List<FieldClass> lstActivity = entity.GetFieldDescriptorsByType(FieldDataTypes.Activity);
            foreach (FieldClass fc in lstActivity)
            {
                // Activity and opportunity fields are filtered on "primary" instead of the
                // private, closed and read pattern used for the other types.
                Regex reg = new Regex(@"primary");
                if (!reg.IsMatch(fc.Name))
                {
                    lstFlds.Add(fc);
                    intFldCount++;
                    if (intFldCount >= 2)
                        break;
                }
            }
            //ADD Opportunities                
            intFldCount = 0;
            List<FieldClass> lstOpportunity = entity.GetFieldDescriptorsByType(FieldDataTypes.Opportunity);
            foreach (FieldClass fc in lstOpportunity)
            {
                Regex reg = new Regex(@"primary");
                if (!reg.IsMatch(fc.Name))
                {
                    lstFlds.Add(fc);
                    intFldCount++;
                    if (intFldCount >= 2)
                        break;
                }
            }
            return lstFlds;
        }

        /// <summary>
        /// The base class returns null for both filter forms. Derived classes can override these to
        /// supply the records.
        /// </summary>
        public virtual object GetRecords(Act.Shared.Collections.SortCriteria[] sortCriteria, Act.Framework.IFilterCriteria[] filterCriterias)
        {
            return null;
        }

        public virtual object GetRecords(Act.Shared.Collections.SortCriteria[] sortCriteria, Act.Framework.Lookups.Criteria[] criterias)
        {
            return null;
        }
    } //  public class ACTEntity
}
