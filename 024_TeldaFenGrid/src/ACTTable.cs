using System;
using System.Collections.Generic;
using System.Xml;
using Act.Framework;
using Act.Framework.Lookups;
using Act.Shared.Collections;


namespace TeldaFen.Grid
{
    /// <summary>
    /// Class representing a Table Entity instance containing instance data.
    /// </summary>
    public class ACTTable : ACTEntity
    {

        #region Properties
        /// <summary>
        /// Gets anumber of TableInformation fields.
        /// </summary>
        public HashSet<TableInformation> TableInformation { get; private set; }
        #endregion //Properties

        #region Constructor



        /// <summary>
        /// Constructor for an ACTTable object.
        /// </summary>
        /// <param name="manager">The manager that manages this entity.</param>
        /// <param name="entityType">The entity type for this entity instance.</param>
        public ACTTable(ACTTableManager manager, EntityTypes entityType) : base(manager, entityType)
        {
            // The set starts empty rather than null, so callers can add to it straight away.
            TableInformation = new HashSet<TableInformation>();
        }







        #endregion //Constructor

        #region Methods






        /// <summary>
        /// Method to write table grid data to an XML stream.
        /// </summary>
        /// <param name="writer">The XML writer that writes the table grid data.</param>
        internal void WriteTable(XmlWriter writer)
        {
            #region [-----Full error handling-----]

            #region Write table entity element
            // The start element is written outside the try so that the WriteEndElement below
            // always closes it, even when writing the attributes or fields throws.
            writer.WriteStartElement(EmolDebug.textDatabaseTableElementName);
            #endregion //Write table entity element

            try
            {
                #region Write table attributes
                writer.WriteAttributeString(EmolDebug.textDatabaseTableAttributeNameAttribute, this.EntityName);
                // The entity type is written as its integer value, not its name.
                writer.WriteAttributeString(EmolDebug.textDatabaseTableAttributeEntityTypeAttribute, ((int)(this.EntityType)).ToString());
                #endregion //Write table attributes

                #region Write the grid fields
                // With no field descriptors, the table element holds only its attributes.
                if (this.FieldDescriptors != null)
                {
                    #region [-----Enumerate the field descriptors and write them to XML-----]
                    foreach (FieldClass field in this.FieldDescriptors)
                    {
                        #region Exception Handling
                        // Each field has its own try so that one failing field is logged and the
                        // remaining fields are still written.
                        try
                        {
                            field.WriteFieldClass(writer);
                        }
                        catch (Exception ex)
                        {
                            Log.WriteToLog(EmolDebug.textExceptionErrorWritingField, ex, Log.DiagnosticLevel.ErrorLog);
                        }
                        #endregion //Exception Handling
                    }
                    #endregion //Enumerate the field descriptors
                }
                #endregion //Write the grid fields
            }
            catch (Exception ex)
            {
                // Errors are logged and not rethrown, so the caller still gets a closed table
                // element, though it may lack attributes or fields.
                Log.WriteToLog(EmolDebug.textExceptionErrorWritingTable, ex, Log.DiagnosticLevel.ErrorLog);
            }

            #region Write end entity element
            writer.WriteEndElement();
            #endregion //Write end entity element

            #endregion //Full error handling
        }

        /// <summary>
        /// Method to get records from Emol corresponding to the current table being designed.
        /// </summary>
        /// <param name="sortCriteria">A list of sorting fields and direction.</param>
        /// <param name="filterCriteria">A list of field, clause, value and flags for additional filtering beyond lookup lists.</param>
        /// <returns>A DataViws or List object that the table can bind to.</returns>
        public override object GetRecords(SortCriteria[] sortCriteria, IFilterCriteria[] filterCriteria)
        {
            switch (this.EntityType)
            {
                case EntityTypes.Contact:
                    {
                        return ATM.MetadataManager.ActFwk.Contacts.GetContacts(sortCriteria, filterCriteria);
                    }
                case EntityTypes.Company:
                    {
                        return ATM.MetadataManager.ActFwk.Companies.GetCompanies(sortCriteria, filterCriteria);
                    }
                case EntityTypes.Group:
                    {
                        return ATM.MetadataManager.ActFwk.Groups.GetGroups(sortCriteria, filterCriteria);
                    }
                case EntityTypes.Opportunity:
                    {
                        return ATM.MetadataManager.ActFwk.Opportunities.GetOpportunities(sortCriteria, filterCriteria);
                    }
                default:
                    {
                        // Any entity type other than the four listed gives null, so callers must
                        // handle a null result.
                        return null;
                    }
            }
        }





        /// <summary>
        /// Method to get records from Emol corresponding to the current lookup being designed.
        /// </summary>
        /// <param name="sortCriteria">A list of sorting fields and direction.</param>
        /// <param name="filterCriteria">A list of field, clause, value and flags for additional filtering beyond lookup lists.</param>
        /// <returns>A DataViws or List object that the table can bind to.</returns>
        public override object GetRecords(SortCriteria[] sortCriteria, Criteria[] filterCriteria)
        {
            // This overload narrows records with lookup Criteria; the other overload uses
            // IFilterCriteria. The sort is applied to the lookup's result.
            switch (this.EntityType)
            {
                case EntityTypes.Contact:
                    {
                        // Only the contact lookup passes the two extra true arguments.
                        return ATM.MetadataManager.ActFwk.Lookups.LookupContactsReplace(filterCriteria, true, true).GetContacts(sortCriteria);
                    }
                case EntityTypes.Company:
                    {
                        return ATM.MetadataManager.ActFwk.Lookups.LookupCompaniesReplace(filterCriteria).GetCompanies(sortCriteria);
                    }
                case EntityTypes.Group:
                    {
                        return ATM.MetadataManager.ActFwk.Lookups.LookupGroupsReplace(filterCriteria).GetGroups(sortCriteria);
                    }
                case EntityTypes.Opportunity:
                    {
                        return ATM.MetadataManager.ActFwk.Lookups.LookupOpportunitiesReplace(filterCriteria).GetOpportunities(sortCriteria);
                    }
                default:
                    {
                        // Any entity type other than the four listed gives null, so callers must
                        // handle a null result.
                        return null;
                    }
            }
        }





        #endregion //Methods
    }
}
