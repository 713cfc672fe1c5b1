/*
 * Recomputes a parent record's aggregate field from the child rows of a custom-table relationship,
 * and stores calculation definitions as XML. Calculate finds the parent record in one of two ways:
 * through a key field on the child row, or through the relationship's own parent lookup. It then
 * gathers that parent's child rows, sums a child field or counts the rows, and writes the result
 * into the parent's result field only when it differs from the stored value. WriteXml and ReadXML
 * round-trip the name, relationship name, field aliases and operation. ReadXML resolves these
 * through the MetaDataManager, so the relationships must already be known there.
 */
using System;
using System.Xml;

using Act.Framework;
using Act.Framework.Contacts;
using Act.Framework.Companies;
using Act.Framework.Groups;
using Act.Framework.Opportunities;
using Act.Framework.CustomEntities;
using Act.Shared.Collections;

using KQC.Logging;

namespace TeldaFen.Grid
{
    /// <summary>
    /// Calculation Class
    ///	Purpose : For holding all the information about the relationship calculations
    /// </summary>
    public class Calculation
    {
        /// <summary>
        /// The numeric values are written to XML and read back as integers, so renumbering them
        /// changes how saved definitions load.
        /// </summary>
        public enum Operations
        {
            Sum = 0,
            CountChildRecords = 1
        };

        private MetaDataManager metadataManager;
        private string calculationName;
        private Relationship relationship;
        private FieldClass resultField;
        private FieldClass childField;
        private Operations operation;

        /// <summary>
        /// Leaves the relationship, fields and name unset for ReadXML to fill in; the operation
        /// defaults to Sum (0).
        /// </summary>
        public Calculation(MetaDataManager metadataManager)
        {
            this.metadataManager = metadataManager;
        }

        public Calculation(MetaDataManager metadataManager, string calculationName,
           Relationship relationship, FieldClass resultField, FieldClass childField,
           Operations operation)
        {
            this.metadataManager = metadataManager;
            this.calculationName = calculationName;
            this.relationship = relationship;
            this.resultField = resultField;
            this.childField = childField;
            this.operation = operation;
        }

        public MetaDataManager MetadataManager => this.metadataManager;

        public string Name
        {
            get
            {
                return this.calculationName;
            }
            set
            {
                this.calculationName = value;
            }
        }
        public Relationship Relationship => this.relationship;

        public FieldClass ResultField => this.resultField;

        public FieldClass ChildField => this.childField;

        public Operations Operation
        {
            get
            {
                return this.operation;
            }
            set
            {
                this.operation = value;
            }
        }

        /// <summary>
        /// Counts the passed row along with the other children of its parent.
        /// </summary>
        public void Calculate(CustomSubEntity SubEntity)
        {
            this.Calculate(SubEntity, false);
        }

        /// <summary>
        /// SubEntity is a child row whose parent gets recalculated. With forceUpdate set, the row
        /// whose ID matches SubEntity is skipped, so the aggregate is computed as if that row were
        /// absent.
        /// </summary>
        public void Calculate(CustomSubEntity SubEntity, bool forceUpdate)
        {
            // For browse users nothing is read or written.
            if (!MetadataManager.IsBrowseUser)
            {
                // Any exception is logged and swallowed, so a failed recalculation leaves the
                // parent unchanged and the caller is not told.
                try
                {
                    ACTEntity parentTable = (ACTEntity)this.Relationship.ParentTable;
                    CustomTable childTable = (CustomTable)this.Relationship.ChildTable;
                    CustomEntityList<Act.Framework.CustomEntities.CustomSubEntity> childRecords = null;
                    double valueSum = 0;
                    int recordCounter = 0;
                    bool updateResult = false;
                    // Stays empty when no parent is found; it is only ever compared after
                    // conversion through Parser.GetDouble.
                    string ResultCell = "";
                    Operations operations;

                    Act.Framework.MutableEntities.MutableEntity parentEntity = null;

                    // When the relationship names a key field on the child table, the parent ID is
                    // read from that field on SubEntity. Otherwise the relationship resolves the
                    // parent itself.
                    if (this.Relationship.ChildTableField != null)
                    {
                        string parentKey = (string)Parser.GetString(this.Relationship.ChildTableField.FieldDescriptor.GetValue(SubEntity));

                        // An empty key leaves parentEntity and childRecords null, so the method
                        // ends without writing anything.
                        if (!((string.IsNullOrEmpty(parentKey))))
                        {
                            parentEntity = (Act.Framework.MutableEntities.MutableEntity)parentTable.GetRecordByID(parentKey);
                        }

                        if (parentEntity != null)
                        {
                            // Selects only the child rows whose key field equals this parent's ID,
                            // so siblings under other parents are left out of the aggregate.
                            ComparisonFilterCriteria filterCriteria = new ComparisonFilterCriteria((System.ComponentModel.PropertyDescriptor)this.Relationship.ChildTableField.FieldDescriptor.FieldDescriptor, ComparisonFilterCriteria.Operation.EqualTo, parentKey);
                            childRecords = childTable.GetRows((SortCriteria[])null, new IFilterCriteria[] { filterCriteria });
                            ResultCell = (string)Parser.GetString(this.ResultField.FieldDescriptor.GetValue(parentEntity));
                        }
                    }
                    else
                    {
                        parentEntity = (Act.Framework.MutableEntities.MutableEntity)this.Relationship.GetParentRecord(SubEntity);

                        if (parentEntity != null)
                        {
                            ResultCell = (string)Parser.GetString(this.ResultField.FieldDescriptor.GetValue(parentEntity));
                        }

                        // Child rows are fetched through the GetRows overload that matches the
                        // parent's record type. Any other record type leaves childRecords null and
                        // nothing is written.
                        switch (parentTable.ACTRecordType)
                        {
                            case Act.Framework.RecordType.Contact:
                                childRecords = ((CustomTable)this.Relationship.ChildTable).GetRows((Contact)parentEntity, (SortCriteria[])null);
                                break;
                            case Act.Framework.RecordType.Company:
                                childRecords = ((CustomTable)this.Relationship.ChildTable).GetRows((Company)parentEntity, (SortCriteria[])null);
                                break;
                            case Act.Framework.RecordType.Group:
                                childRecords = ((CustomTable)this.Relationship.ChildTable).GetRows((Group)parentEntity, (SortCriteria[])null);
                                break;
                            case Act.Framework.RecordType.Opportunity:
                                childRecords = ((CustomTable)this.Relationship.ChildTable).GetRows((Opportunity)parentEntity, (SortCriteria[])null);
                                break;

                        }
                    }

                    if (childRecords != null)
                    {
                        foreach (CustomSubEntity childRecord in childRecords)
                        {
                            // Example: a parent has three child rows and SubEntity is one of them;
                            // with forceUpdate a count gives 2, without it 3.
                            if (forceUpdate)
                            {
                                // IDs are compared as strings.
                                string childID = (childRecord.ID).ToString();

                                if (childID == SubEntity.ID.ToString())
                                {
                                    continue;
                                }
                            }

                            operations = Operation;

                            if (operations == Operations.Sum)
                            {
                                // Example: child values 10, 2.5 and 4 give valueSum 16.5.
                                valueSum = valueSum + Parser.GetDouble(this.ChildField.FieldDescriptor.GetValue(childRecord));
                            }
                            else if (operations == Operations.CountChildRecords)
                            {
                                recordCounter = recordCounter + 1;
                            }
                        }
                        // An operation value outside both members sets no field, but still reaches
                        // the Update call below because updateResult stays false.
                        operations = Operation;
                        if (operations != Operations.Sum)
                        {
                            if (operations == Operations.CountChildRecords)
                            {
                                // The stored value is compared with the new count as a double. On
                                // a match, updateResult is set true, which here means no save is
                                // needed.
                                if (Parser.GetDouble(ResultCell) != recordCounter)
                                {
                                    // Result fields of any type other than Short, Currency or
                                    // WholeNumber are not assigned, but the parent is still saved.
                                    switch (this.ResultField.ACTFieldType)
                                    {
                                        case FieldDataTypes.Short:
                                            this.ResultField.FieldDescriptor.SetValue(parentEntity, (int)recordCounter);
                                            break;
                                        case FieldDataTypes.Currency:
                                            this.ResultField.FieldDescriptor.SetValue(parentEntity, System.Convert.ToDecimal(recordCounter));
                                            break;
                                        case FieldDataTypes.WholeNumber:
                                            this.ResultField.FieldDescriptor.SetValue(parentEntity, System.Convert.ToDecimal(recordCounter));
                                            break;
                                    }
                                }
                                else
                                {
                                    updateResult = true;
                                }
                            }
                        }
                        else
                        {
                            // Exact double comparison, so a stored value that differs from the sum
                            // by rounding alone counts as a change.
                            if (Parser.GetDouble(ResultCell) != valueSum)
                            {
                                switch (this.ResultField.ACTFieldType)
                                {
                                    case FieldDataTypes.Short:
                                        // Math.Round defaults to banker's rounding: 2.5 becomes 2
                                        // and 3.5 becomes 4. Currency and WholeNumber receive the
                                        // unrounded sum as a decimal.
                                        this.ResultField.FieldDescriptor.SetValue(parentEntity, (int)Math.Round(valueSum));
                                        break;
                                    case FieldDataTypes.Currency:
                                        this.ResultField.FieldDescriptor.SetValue(parentEntity, System.Convert.ToDecimal(valueSum));
                                        break;
                                    case FieldDataTypes.WholeNumber:
                                        this.ResultField.FieldDescriptor.SetValue(parentEntity, System.Convert.ToDecimal(valueSum));
                                        break;
                                }
                            }
                            else
                            {
                                updateResult = true;
                            }
                        }

                        // Saves the parent only when a new value was assigned, which avoids a save
                        // when the stored value already matched.
                        if (!updateResult)
                        {
                            parentEntity.Update();
                        }
                    }
                }
                catch (Exception ex)
                {
                    Log.WriteToLog("Error in Calculation.Calculate.", ex, Log.DiagnosticLevel.ErrorLog, 1, false);
                }
            }
        }

        /// <summary>
        /// Writes nothing when there is no relationship, since ReadXML could not resolve the fields
        /// without one.
        /// </summary>
        internal void WriteXml(System.Xml.XmlWriter xmlWriter)
        {
            if (this.Relationship == null)
                return;

            // Starts one "calculation" element whose attributes are the ones ReadXML reads back.
            xmlWriter.WriteStartElement("calculation");

            try
            {
                xmlWriter.WriteAttributeString("name", this.Name);
                if (this.Relationship != null)
                {
                    xmlWriter.WriteAttributeString("relationship", this.Relationship.RelationshipName);
                }

                if (this.ResultField != null)
                    xmlWriter.WriteAttributeString("resultField", this.ResultField.FieldAlias);

                if (this.ChildField != null)
                    xmlWriter.WriteAttributeString("childField", this.ChildField.FieldAlias);

                // Written as its integer value, matching the integer parse in ReadXML.
                xmlWriter.WriteAttributeString("operation", ((int)Operation).ToString());
            }
            catch (Exception ex)
            {
                Log.WriteToLog("Error in Method WriteXml", ex, Log.DiagnosticLevel.ErrorLog);
            }

            // Sits outside the try, so the element is still closed after an attribute write fails
            // and the writer stays balanced for the following elements.
            xmlWriter.WriteEndElement();
        }
        /// <summary>
        /// Reads attributes of the current element only and does not advance the reader; it acts
        /// only when the reader is positioned on a "calculation" element.
        /// </summary>
        internal void ReadXML(System.Xml.XmlReader xmlReader)
        {
            if (xmlReader.LocalName == "calculation")
            {
                // The name is kept even when the relationship name cannot be resolved.
                this.Name = (string)xmlReader["name"];
                this.relationship = (Relationship)this.MetadataManager.GetRelationship(xmlReader["relationship"]);

                // When the relationship is unknown, the fields and the operation keep their
                // previous values.
                if (this.Relationship != null)
                {
                    // The result field is looked up on the parent table and the child field on the
                    // child table, each by the alias that WriteXml stored.
                    resultField = (FieldClass)((ACTEntity)this.Relationship.ParentTable).GetField(xmlReader["resultField"]);
                    childField = (FieldClass)((ACTEntity)this.Relationship.ChildTable).GetField(xmlReader["childField"]);
                    // The parsed integer is cast to the enum without a range check; a value other
                    // than 0 or 1 ends up in the no-operation path of Calculate.
                    Operation = (Calculation.Operations)Parser.GetIntValue(xmlReader["operation"]);
                }
            }
        }
    }
}
