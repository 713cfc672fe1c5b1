/*
 * Looks up Act entity and table metadata from a shared MetaDataManager and edits field descriptor
 * attributes through the Act framework. Lookups scan the ACTEntities list by entity type or by
 * lower-cased type name. Name lookups that find nothing there fall back to the custom table
 * manager. Each field setter checks the descriptor, and for most also the pick list type it can
 * bind to, then changes one attribute or flag in memory. It writes the field back through the
 * framework's field store only when Force is true, so several changes can be made with Force false
 * and saved by a last call with Force true.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Act.Framework;
using Act.Framework.Security;
using System.Windows.Forms;
using Act.Framework.Database;
using Act.Framework.Contacts;
using Act.Framework.PickLists;
using Act.Shared.Collections;
using Act.Framework.Expressions;
using Act.Framework.Opportunities;
using Act.Framework.MutableEntities;
using Act.Shared.Windows.Forms;

namespace TeldaFen.Grid
{
    public class ACTTableManager
    {
        public MetaDataManager _MetadataManager;
        List<ACTEntity> _ACTEntities;
        List<MutableEntityFieldDescriptor> _ContactFields;
        List<MutableEntityFieldDescriptor> _CompanyFields;
        List<MutableEntityFieldDescriptor> _GroupFields;
        List<MutableEntityFieldDescriptor> _OpportunityFields;

        public List<MutableEntityFieldDescriptor> ContactFields
        {
            get { return this._ContactFields; }
            private set { this._ContactFields = value; }
        }

        public List<MutableEntityFieldDescriptor> CompanyFields
        {
            get { return this._CompanyFields; }
            private set { this._CompanyFields = value; }

        }

        public List<MutableEntityFieldDescriptor> GroupFields
        {
            get { return this._GroupFields; }
            private set { this._GroupFields = value; }

        }
        public List<MutableEntityFieldDescriptor> OpportunityFields
        {
            get { return this._OpportunityFields; }
            private set { this._OpportunityFields = value; }
        }

        /// <summary>
        /// Replaces each of the four lists with a fresh copy of the descriptors for contacts,
        /// companies, groups and opportunities; it reads MetadataManager, so that must be set first
        /// or the call throws NullReferenceException.
        /// </summary>
        private void RefreshFields()
        {
            ContactFields = MetadataManager.ActFwk.Contacts.GetMutableEntityFieldDescriptors().ToList();
            CompanyFields = MetadataManager.ActFwk.Companies.GetMutableEntityFieldDescriptors().ToList();
            GroupFields = MetadataManager.ActFwk.Groups.GetMutableEntityFieldDescriptors().ToList();
            OpportunityFields = MetadataManager.ActFwk.Opportunities.GetMutableEntityFieldDescriptors().ToList();

        }
        public MetaDataManager MetadataManager
        {
            get { return this._MetadataManager; }
        }


        public List<ACTEntity> ACTEntities
        {
            get { return this._ACTEntities; }

        }

        /// <summary>
        /// Builds a new list on every get, keeping entities whose DisplayName matches one of the
        /// four names below after lower-casing, in the same order as ACTEntities; for example
        /// "Contacts" matches but "Contact" does not.
        /// </summary>
        public List<ACTEntity> ACTMainEntities
        {
            get {

                // GetAct Entities only Activitylogs, Companies, Contacts , Opportunities
                List<ACTEntity> lstACTEntities = new List<ACTEntity>();
                foreach (ACTEntity act in ACTEntities)
                {
                    if (act.DisplayName.ToLower() == "activitylogs"
                        || act.DisplayName.ToLower() == "contacts"
                        || act.DisplayName.ToLower() == "companies"
                        || act.DisplayName.ToLower() == "opportunities")
                    {
                        lstACTEntities.Add(act);
                    }
                }
                return lstACTEntities; 
            }

        }

        public ACTTable GetACTTable(EntityTypes type)
        {
            return this.get_ACTTable(type);
        }
        /// <summary>
        /// Returns the first entity whose EntityType equals type. The cast uses as and the loop
        /// breaks on the first match, so a matching entity that is not an ACTTable gives null
        /// rather than an exception, and later entries are not checked; null is also returned when
        /// nothing matches.
        /// </summary>
        public ACTTable get_ACTTable(EntityTypes type)
        {
            ACTTable TempFoundTable = null;

            foreach (ACTEntity tempACTTable in ACTEntities)
            {
                if (tempACTTable.EntityType == type)
                {
                    TempFoundTable = tempACTTable as ACTTable;
                    break;
                }
                else
                    continue;
            }

            if (TempFoundTable == null)
            {
                return null;
            }
            else
            {
                return TempFoundTable;
            }
        }
        public ACTEntity GetACTEntity(string name)
        {
            return this.get_ACTEntity(name);
        }
        /// <summary>
        /// Compares the enum name of each entity's type with name, both lower-cased, so the case of
        /// name does not matter; a null name throws on ToLower as soon as the list has an entry.
        /// </summary>
        public ACTEntity get_ACTEntity(string name)
        {
            EntityTypes enType = EntityTypes.None;
            ACTEntity TempFoundTable = null;

            foreach (ACTEntity tempACTEntity in ACTEntities)
            {
                enType = tempACTEntity.EntityType;
                if (enType.ToString().ToLower() == name.ToLower())
                {
                    TempFoundTable = tempACTEntity;
                    break;
                }
            }

            if (TempFoundTable != null)
                return TempFoundTable;

            // Not Found in system tables. Search in custom tables.
            return MetadataManager.CTM.get_CustomTable(name) as ACTEntity;
        }

        /// <summary>
        /// Looks the pick list up by name and returns without changing anything when none exists.
        /// The attribute is set only when the field exists and can bind to a Character pick list,
        /// and the four flags pass straight into PickListAttribute.
        /// </summary>
        public void AssignPicklist(FieldDescriptor field, string picklistName, bool requireminimumselections, bool allowadditions, bool showoptionset, bool selectfromoptiononly, bool Force)
        {
            PickList picklist;

            if (MetadataManager.ActFwk.PickLists.GetPickList(picklistName) != null)
                picklist = MetadataManager.ActFwk.PickLists.GetPickList(picklistName);
            else
                return;

            if (field != null
                && field.CanBindTo(PickListType.Character))
            {

                if (picklist != null)
                    field.Attributes[FieldProperty.PickList] = new PickListAttribute(picklist, requireminimumselections, allowadditions, showoptionset, selectfromoptiononly);
                else
                    field.Attributes[FieldProperty.PickList] = PickListAttribute.None;

                if (Force)
                    MetadataManager.ActFwk.Fields.Save(field);
            }
        }

        /// <summary>
        /// Only fields that can bind to a Character pick list are changed; a null field or any
        /// other type is skipped without error.
        /// </summary>
        public void SetDefaultValue(FieldDescriptor field, string defaultValue, bool Force)
        {

            if (field != null
                && field.CanBindTo(PickListType.Character))
            {

                field.Attributes[FieldProperty.DefaultValue] = new DefaultValueAttribute(defaultValue);

                if (Force)
                    MetadataManager.ActFwk.Fields.Save(field);
            }
        }

        /// <summary>
        /// Uses the same Character check as SetDefaultValue; maxLength is passed to LengthAttribute
        /// as given, with no range check here.
        /// </summary>
        public void SetMaxLength(FieldDescriptor field, int maxLength, bool Force)
        {

            if (field != null
                && field.CanBindTo(PickListType.Character))
            {
                field.Attributes[FieldProperty.Length] = new LengthAttribute(maxLength);

                if (Force)
                    MetadataManager.ActFwk.Fields.Save(field);
            }
        }
        /// <summary>
        /// Stores the negation of the argument, so passing true for AllowEmpty sets the
        /// descriptor's AllowEmpty to false, and passing false sets it to true.
        /// </summary>
        public void SetRequired(FieldDescriptor field, bool AllowEmpty, bool Force)
        {

            if (field != null)
            {
                field.AllowEmpty = !AllowEmpty;

                if (Force)
                    MetadataManager.ActFwk.Fields.Save(field);
            }

        }

        /// <summary>
        /// Writes the same IsTracked flag that SetGenerateHistory writes, so whichever of the two
        /// runs last decides the value.
        /// </summary>
        public void SetIsTracked(FieldDescriptor field, bool IsTracked, bool Force)
        {

            if (field != null)
            {
                field.IsTracked = IsTracked;

                if (Force)
                    MetadataManager.ActFwk.Fields.Save(field);
            }

        }
        /// <summary>
        /// Only currency or number fields are changed; Precision and Scale go together into one
        /// DecimalPrecisionAttribute that replaces any earlier one.
        /// </summary>
        public void SetPrecision(FieldDescriptor field, int Precision, int Scale, bool Force)
        {
            if (field != null
                && (field.CanBindTo(PickListType.Currency)
                    || field.CanBindTo(PickListType.Number)))
            {
                field.Attributes[FieldProperty.DecimalPrecision] = new DecimalPrecisionAttribute(Precision, Scale);

                if (Force)
                    MetadataManager.ActFwk.Fields.Save(field);
            }
        }

        public void SetGenerateHistory(FieldDescriptor field, bool Generate, bool Force)
        {
            if (field != null)
            {
                field.IsTracked = Generate;

                if (Force)
                    MetadataManager.ActFwk.Fields.Save(field);
            }

        }
    }
}
