/*
 * Imports the rows of a loaded DataSet, filled from a CSV file or an OLE DB query, into a custom
 * table of the Act framework, and links each new or matched row to contacts, companies, groups and
 * opportunities found by lookups on that row's values. Field mappings are held as DataMapItem
 * lists: one list per linked entity type for the lookups, a Hashtable of lists for parent tables,
 * and DataMap for the custom table's own fields. Save writes these lists to XML and LoadDataMap
 * reads them back. Import walks the rows of the first table and finds linked entities with
 * GetChildrenRecs. It then gathers existing duplicate rows through AddCriteriaForCustomTableGet,
 * creates a row when none match, and writes parent links and mapped fields through
 * SetFieldIfChanged. Progress reaches callers only through the three events, and DataSet,
 * CustomTable and the mappings must be set before Import runs.
 */
using Act.Framework;
using Act.Framework.Companies;
using Act.Framework.Contacts;
using Act.Framework.CustomEntities;
using Act.Framework.Database;
using Act.Framework.Groups;
using Act.Framework.Lookups;
using Act.Framework.MutableEntities;
using Act.Framework.Opportunities;
using Act.Shared.Collections;
using DataStreams.Csv;
using TeldaFen.Core;
using KQC.Logging;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Xml;
using Act.Framework.ComponentModel;
using System.ComponentModel;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    public partial class ImportHelper {

        /// <summary>
        /// Raised for each row that passes the cancel and maximum-count checks, before that row's
        /// lookups start.
        /// </summary>
        public event RecordImportingEventHandler RecordImporting;
		/// <summary>
		/// Every message built by LogToFile leaves the class only through this event, so a caller
		/// that does not subscribe sees no per-row log at all.
		/// </summary>
		public event LogRecordedEventHandler LogRecorded;
		/// <summary>
		/// Import raises this once per custom row it handles for a data row, with Added, Updated or
		/// NoFieldsChanged, so one source row can produce several events; it raises it once with
		/// NoMainEntityFound when no linked entity was found.
		/// </summary>
		public event RecordImportedEventHandler RecordImported;

        public class RecordImportingEventArgs : EventArgs {

            /// <summary>
            /// One-based position of the row in the source table; it is incremented before the
            /// event is raised.
            /// </summary>
            public long RecordNumber;

		}

        public class LogRecordedEventArgs : EventArgs {

            public string Message;

		}

        public class RecordImportedEventArgs : EventArgs {

            public enum ResultsList {
                Added,
                Updated,
                NoFieldsChanged,
                NoMainEntityFound,
                ErrorRecorded			
            } 

            public ResultsList Results;

            /// <summary>
            /// The source row from the DataSet that produced this result.
            /// </summary>
            public DataRow Row;

		}

        /// <summary>
        /// Pairs a source column name with a field descriptor. ACTFieldTable is filled only for
        /// parent-table mappings when they are loaded, and DupeCheck marks the custom-table fields
        /// that AddCriteriaForCustomTableGet compares to decide whether an existing row duplicates
        /// the source row.
        /// </summary>
        public class DataMapItem {

            private string mSourceField;
            private string mACTFieldTable;
            private PropertyDescriptor mACTField;
            private bool mDupeCheck;

            public string SourceField {
                get {
                    return mSourceField;
                }
                set {
                    mSourceField = value;
                }
            }

            /// <summary>
            /// Name of the entity table the field belongs to. Import fetches the parent entity from
            /// the first item's table, so every item in one parent list is expected to share it.
            /// </summary>
            public string ACTFieldTable {
                get {
                    return mACTFieldTable;
                }
                set {
                    mACTFieldTable = value;
                }
            }

            /// <summary>
            /// Stays null after loading when no descriptor's display name matched the saved name;
            /// Save skips such items, and Import skips them in the DataMap loop.
            /// </summary>
            public PropertyDescriptor ACTField {
                get {
                    return mACTField;
                }
                set {
                    mACTField = value;
                }
            }

            public bool DupeCheck {
                get {
                    return mDupeCheck;
                }
                set {
                    mDupeCheck = value;
                }
            }

        }

        /// <summary>
        /// Enum values written as casts. GetChildrenRecs and the parent lookup in Import join
        /// criteria with CriteriaAnd and set CriteriaEnd on the last one.
        /// </summary>
        private const LogicalOperator CriteriaEnd = (LogicalOperator)0;
        private const LogicalOperator CriteriaAnd = (LogicalOperator)1;
        private const OperatorEnum CriteriaEqualTo = (OperatorEnum)3;
        /// <summary>
        /// Used together with CriteriaNullValue in place of an equality test when the source cell
        /// is empty.
        /// </summary>
        private const OperatorEnum CriteriaIsNull = (OperatorEnum)101;
        private const ValueEnum CriteriaNullValue = (ValueEnum)100;
        /// <summary>
        /// Operation used for parent lookups when the parent is itself a custom table, which takes
        /// filter criteria rather than Criteria.
        /// </summary>
        private const ComparisonFilterCriteria.Operation FilterEqualTo = (ComparisonFilterCriteria.Operation)0;
        /// <summary>
        /// Field types whose parent mappings are left out when the parent lookup criteria are
        /// built.
        /// </summary>
        private static readonly FieldDataType[] mUnmatchedFieldTypes = new FieldDataType[] { (FieldDataType)10, (FieldDataType)12, (FieldDataType)11, (FieldDataType)5 };

        private MetaDataManager mMetadataManager;
        private List<DataMapItem> mDataMap;
        private List<DataMapItem> mContactMatch;
        private List<DataMapItem> mCompanyMatch;
        private List<DataMapItem> mGroupMatch;
        private List<DataMapItem> mOpportunityMatch;
        /// <summary>
        /// Keys are parent field names in their "$Parent" form as restored by LoadDataMap; values
        /// are List&lt;DataMapItem&gt;. Save and Import cast both without checking.
        /// </summary>
        private Hashtable mParentMatch;
        private CustomTable mCustomTable;
        private DataSet mDataSet;
        /// <summary>
        /// Checked only at the top of each row iteration, so a row already in progress finishes
        /// before the import stops.
        /// </summary>
        private bool mCancelImport;

        /// <summary>
        /// Creates every list up front so the match properties are non-null until a caller assigns
        /// null.
        /// </summary>
        public ImportHelper(MetaDataManager pMetadataManager) {
            mDataMap = new List<DataMapItem>();
            mContactMatch = new List<DataMapItem>();
            mCompanyMatch = new List<DataMapItem>();
            mGroupMatch = new List<DataMapItem>();
            mOpportunityMatch = new List<DataMapItem>();
            mParentMatch = new Hashtable();
            mMetadataManager = pMetadataManager;
        }

        private MetaDataManager MetadataManager {
            get {
                return mMetadataManager;
            }
        }

        public DataSet DataSet {
            get {
                return mDataSet;
            }
            set {
                mDataSet = value;
            }
        }

        public List<DataMapItem> ContactMatch {
            get {
                return mContactMatch;
            }
            set {
                mContactMatch = value;
            }
        }

        public List<DataMapItem> CompanyMatch {
            get {
                return mCompanyMatch;
            }
            set {
                mCompanyMatch = value;
            }
        }

        public List<DataMapItem> GroupMatch {
            get {
                return mGroupMatch;
            }
            set {
                mGroupMatch = value;
            }
        }

        public List<DataMapItem> OpportunityMatch {
            get {
                return mOpportunityMatch;
            }
            set {
                mOpportunityMatch = value;
            }
        }

        public Hashtable ParentMatch {
            get {
                return mParentMatch;
            }
            set {
                mParentMatch = value;
            }
        }

        /// <summary>
        /// Only this list is recreated when it has been set to null; the match lists are returned
        /// as assigned.
        /// </summary>
        public List<DataMapItem> DataMap {
            get {
                if ( mDataMap == null ) {
                    mDataMap = new List<DataMapItem>();
                }
                return mDataMap;
            }
            set {
                mDataMap = value;
            }
        }

        public CustomTable CustomTable {
            get {
                return mCustomTable;
            }
            set {
                mCustomTable = value;
            }
        }
        /// <summary>
        /// Import reads this flag but never resets it, so after a cancel it must be cleared before
        /// another import.
        /// </summary>
        public bool CancelImport {
            get {
                return mCancelImport;
            }
            set {
                mCancelImport = value;
            }
        }

        /// <summary>
        /// Writes a root element carrying the custom table's display name. It then writes one node
        /// per non-empty mapping list, in this order: contacts, companies, groups, opportunities,
        /// parents, then DataMap. CustomTable must be set because its name is read unconditionally,
        /// and a cancelled dialog writes nothing.
        /// </summary>
        public void Save() {
            SaveFileDialog diag = default(SaveFileDialog);
            XmlTextWriter w = default(XmlTextWriter);

            diag = new SaveFileDialog();
            diag.Filter = Resources.Text(334);
            if ( ( diag.ShowDialog() == DialogResult.OK ) ) {
                // The writer is closed in the finally block, so the file handle is released even
                // if writing a node throws.
                w = new XmlTextWriter(diag.FileName, System.Text.Encoding.UTF8);
                try {
                w.WriteStartDocument();
                w.WriteStartElement(Resources.Text(329));
                w.WriteAttributeString(Resources.Text(335), CustomTable.DisplayName);
                WriteDataMapNode(w, ContactMatch, Resources.Text(28));
                WriteDataMapNode(w, CompanyMatch, Resources.Text(56));
                WriteDataMapNode(w, GroupMatch, Resources.Text(50));
                WriteDataMapNode(w, OpportunityMatch, Resources.Text(65));
                // Hashtable enumeration order is not defined, so the order of the parent nodes in
                // the file can differ between saves; LoadDataMap does not depend on it.
                foreach ( string lEnt in ParentMatch.Keys ) {
                    if ( ((List<DataMapItem>)ParentMatch[lEnt]).Count > 0 ) {
                        WriteDataMapNode(w, ((List<DataMapItem>)ParentMatch[lEnt]), lEnt);
                    }
                }
                WriteDataMapNode(w, DataMap, Resources.Text(343));
                w.WriteEndElement();
                w.WriteEndDocument();
                w.Flush();
                } finally {
                    w.Close();
                }
            }
            diag.Dispose();
		}

        /// <summary>
        /// The element name is the list name with "$Parent" replaced by "Parent", followed by the
        /// suffix Resources.Text(109); '$' is not a legal XML name character. For example, key
        /// "$ParentX" becomes element "ParentX" plus the suffix. LoadDataMap reverses this by
        /// stripping the suffix and restoring "$Parent". Empty lists produce no node at all.
        /// </summary>
        private void WriteDataMapNode(XmlWriter w, List<DataMapItem> lList, string lParentField) {
            if (lList.Count > 0)
            {
                w.WriteStartElement(((lParentField.Replace("$Parent", "Parent") ?? "")) + Resources.Text(109));
                foreach (var lItem in lList)
                {
                    // Items lacking a descriptor or a source column are dropped from the file, so
                    // they do not come back on load.
                    if (lItem.ACTField != null  && !string.IsNullOrEmpty(lItem.SourceField))
                    {
                        w.WriteStartElement(Resources.Text(336));
                        w.WriteAttributeString(Resources.Text(337), lItem.ACTField.DisplayName);
                        w.WriteAttributeString(Resources.Text(338), lItem.ACTFieldTable);
                        w.WriteAttributeString(Resources.Text(339), lItem.SourceField);
                        w.WriteAttributeString(Resources.Text(340), Parser.GetString(lItem.DupeCheck));
                        w.WriteEndElement();
                    }
                }

                w.WriteEndElement();
            }
        }

        /// <summary>
        /// Reads the whole file into memory and parses it from a string; a missing file throws. All
        /// mapping lists are cleared before the table attribute is checked, so a file without that
        /// attribute leaves every list empty and CustomTable unchanged.
        /// </summary>
        public void LoadDataMap(string pPath) {

            string lFileXml = "";
            XmlReaderSettings lSet;
            XmlReader r = default(XmlReader);
            string lStrValue;
            string lLocalName;
            string lParentName;

            if ( File.Exists(pPath) ) {
                using ( StreamReader x = new StreamReader(pPath) ) {
                    lFileXml = x.ReadToEnd();
                    x.Close();
                }

                lSet = new XmlReaderSettings();
                r = XmlReader.Create(new StringReader(lFileXml), lSet);
            } else {
                throw new Exception(Resources.Text(378) + pPath + Resources.Text(341));
            }

            // With files written by Save, the first Read lands on the XML declaration and the
            // second on the root element, whose table attribute is read next.
            r.Read();
            r.Read();
            ContactMatch.Clear();
            CompanyMatch.Clear();
            GroupMatch.Clear();
            OpportunityMatch.Clear();
            ParentMatch.Clear();
            DataMap.Clear();

            lStrValue = r[Resources.Text(335)];
            if (string.IsNullOrEmpty(lStrValue))
            {
                return;
            }
            // CustomTable is resolved before the child nodes are parsed because the DataMap branch
            // takes its field descriptors from this table.
            this.CustomTable = MetadataManager.CTM.get_CustomTable(lStrValue);

            // Steps through the nodes and hands each mapping element to a reader. That reader
            // consumes the element's items up to its end tag, so this loop then resumes after the
            // node. The loop ends when the reader reaches the end of input and reports no node
            // type and no name.
            do
            {
                r.Read();
                if (r.NodeType == XmlNodeType.Element)
                {
                    lLocalName = r.LocalName ?? "";
                    // The names are tested in order, so an element falls to the parent branch only
                    // when it matched none of the fixed map names and its name contains the map
                    // suffix.
                    if (lLocalName == Resources.Text(379)) {
                        ReadInDataMapNode(r, ContactMatch, Resources.Text(28), MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors());
                    } else if (lLocalName == Resources.Text(380)) {
                        ReadInDataMapNode(r, CompanyMatch, Resources.Text(56), MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors());
                    } else if (lLocalName == Resources.Text(381)) {
                        ReadInDataMapNode(r, GroupMatch, Resources.Text(50), MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors());
                    } else if (lLocalName == Resources.Text(382)) {
                        ReadInDataMapNode(r, OpportunityMatch, Resources.Text(65), MetadataManager.ActFwk.Opportunities.GetFieldDescriptors());
                    } else if (r.LocalName == Resources.Text(383)) {
                        ReadInDataMapNode(r, DataMap, Resources.Text(343), CustomTable.FieldDescriptors.ToArray());
                    } else if (r.LocalName.Contains(Resources.Text(109))) {
                        lParentName = r.LocalName.Replace(Resources.Text(109), "");
                        // Hashtable.Add throws ArgumentException if the file holds two nodes for
                        // the same parent name, which aborts the load with the lists partly
                        // filled.
                        ParentMatch.Add(lParentName.Replace("Parent", "$Parent"), new List<DataMapItem>());
                        // The name without the "$" is passed as the map name so that the end-tag
                        // comparison matches the element name as written on disk.
                        ReadInDataMapNode(r, (List<DataMapItem>)ParentMatch[lParentName.Replace("Parent", "$Parent")], lParentName);
                    }
                }
            } while (r.NodeType != XmlNodeType.None || !string.IsNullOrEmpty(r.LocalName));
		}

        /// <summary>
        /// Reads the items of one map node, matching each saved display name against pFields; the
        /// first descriptor with an equal display name wins, and with no match ACTField stays null.
        /// This overload does not set ACTFieldTable. An empty map element yields no items.
        /// </summary>
        private void ReadInDataMapNode(XmlReader pNode, List<DataMapItem> pList, string pMapName, PropertyDescriptor[] pFields) {

            if (pNode.IsEmptyElement == false)
            {
                DataMapItem lItem;
                string lFieldName;
                while (true) {
                    pNode.Read();
                    if (pNode.NodeType == XmlNodeType.Element && pNode.LocalName == Resources.Text(336)) {
                        lItem = new DataMapItem();
                        lFieldName = pNode[Resources.Text(337)];
                        foreach (var lField in pFields)
                        {
                            if ((lField.DisplayName ?? "") == (lFieldName ?? ""))
                            {
                                lItem.ACTField = lField;
                                break;
                            }
                        }
                        lItem.SourceField = pNode[Resources.Text(339)];
                        lItem.DupeCheck = Parser.GetBoolValue(pNode[Resources.Text(340)]);
                        
                        pList.Add(lItem);
					}
                    // Elements with content and all non-end nodes go straight to the next Read.
                    // Item elements are written self-closing, so they reach the name check, fail
                    // it and keep the loop going.
                    if (pNode.IsEmptyElement == false && pNode.NodeType != XmlNodeType.EndElement) {
                        continue;
					}
                    // Only the closing tag of this map node ends the loop; item closing tags carry
                    // a different name.
                    if ((pNode.LocalName ?? "") == pMapName + Resources.Text(109)) {
                        break;
                    }
						
                }

            }

        }

        /// <summary>
        /// Parent-map reader: each item names its own table, so the field descriptors are fetched
        /// per item from that entity rather than passed in. ACTFieldTable is kept on the item for
        /// Import's parent lookup.
        /// </summary>
        private void ReadInDataMapNode(XmlReader pNode, List<DataMapItem> pList, string pMapName) {

            if (pNode.IsEmptyElement == false)
            {
                string lTable;
                DataMapItem lItem;
                string lFieldName;
                while (true) {
                    pNode.Read();
                    // Read on every node before the element test; on non-element nodes the
                    // attribute lookup returns null and the value is not used.
                    lTable = pNode[Resources.Text(338)];
                    if (pNode.NodeType == XmlNodeType.Element && pNode.LocalName == Resources.Text(336)) {
                        // Stores the FieldClass's inner FieldDescriptor. Import unwraps
                        // ACTFieldDescriptor and DBFieldDescriptor shapes when it builds parent
                        // criteria.
                        FieldClass[] lFields = MetadataManager.ATM.get_ACTEntity(lTable).FieldDescriptors.ToArray();
                        lItem = new DataMapItem();
                        lFieldName = pNode[Resources.Text(337)];
                        foreach (var lField in lFields)
                        {
                            if ((lField.DisplayName ?? "") == (lFieldName ?? ""))
                            {
                                lItem.ACTField = lField.FieldDescriptor;
                                break;
                            }
                        }
                        lItem.SourceField = pNode[Resources.Text(339)];
                        lItem.DupeCheck = Parser.GetBoolValue(pNode[Resources.Text(340)]);
                        lItem.ACTFieldTable = pNode[Resources.Text(338)];
                        
                        pList.Add(lItem);
					}
                    if (pNode.IsEmptyElement == false && pNode.NodeType != XmlNodeType.EndElement) {
                        continue;
					}
                    if ((pNode.LocalName ?? "") == pMapName + Resources.Text(109)) {
                        break;
					}

				}

			}
		}

        /// <summary>
        /// Imports rows in order from the first table. pMaxRecords of zero or less means no limit.
        /// With pNoDupeImport set, a row that matches an existing custom row is skipped instead of
        /// updating it. Errors on a row are logged and the next row continues; errors outside the
        /// row loop end the import.
        /// </summary>
        public void Import(long pMaxRecords, bool pNoDupeImport) {
			DataRow lRow = default(DataRow);
            // LogToFile sends messages only through LogRecorded, so this empty path does not
            // select any file.
            string lLogFile = "";
            try {
                                
                // A null DataSet or one without tables throws here; the outer catch reports it and
                // the import ends before any row is read.
                LogToFile(lLogFile, Resources.Text(344) + DataSet.Tables[0].Rows.Count.ToString() + Resources.Text(345), 0, 0);
                long lCount = 0;

                foreach (DataRow tempLoopVar_lRow in DataSet.Tables[0].Rows) {
					lRow = tempLoopVar_lRow;
					try {
						if (CancelImport) {
							LogToFile(lLogFile, Resources.Text(346));
							break;
						}
						lCount += 1;
						// With pMaxRecords 10, the eleventh row raises lCount to 11, logs the
						// limit and stops, so exactly 10 rows are processed.
						if (pMaxRecords > 0 && lCount > pMaxRecords) {
							LogToFile(lLogFile, Resources.Text(347) + pMaxRecords.ToString() + Resources.Text(348), 0, -1);
							break;
						}
						if (RecordImporting != null) {
							RecordImporting(this, new RecordImportingEventArgs() {RecordNumber = lCount});
						}

                        MutableEntityList lContacts = null;
                        MutableEntityList lCompanies = null;
                        MutableEntityList lGroups = null;
                        MutableEntityList lOpportunities = null;

						LogToFile(lLogFile, Resources.Text(349) + lCount.ToString(), 1, -1);

						// Each call leaves its list null when its mapping is empty or produced no
						// criteria; the lists are declared inside the loop so nothing carries over
						// between rows.
						GetChildrenRecs(Resources.Text(28), ContactMatch, ref lContacts, lRow, lLogFile);
						GetChildrenRecs(Resources.Text(56), CompanyMatch, ref lCompanies, lRow, lLogFile);
						GetChildrenRecs(Resources.Text(50), GroupMatch, ref lGroups, lRow, lLogFile);
                        GetChildrenRecs(Resources.Text(65), OpportunityMatch, ref lOpportunities, lRow, lLogFile);

						ContactList lContactList = (ContactList)lContacts;
                        CompanyList lCompanyList = (CompanyList)lCompanies;
                        GroupList lGroupList = (GroupList)lGroups;
                        OpportunityList lOpportunityList = (OpportunityList)lOpportunities;

						// A custom row is only created or updated when at least one linked entity
						// was found; otherwise the row is reported as NoMainEntityFound.
						if ((lContactList != null && lContactList.Count > 0) || (lCompanyList != null && lCompanyList.Count > 0) || (lGroupList != null && lGroupList.Count > 0) || (lOpportunityList != null && lOpportunityList.Count > 0)) {

							bool lHaveMatch = false;
							// Collects existing duplicate custom rows keyed by ID across every
							// linked entity, so a row linked to both a contact and a company is
							// handled once.
							Hashtable lHash = new Hashtable();
							if ((lContactList != null)) {

								foreach (Contact lContactItem in lContactList) {
									lHash = AddCriteriaForCustomTableGet(ref lHaveMatch, lHash, lContactItem, lRow);
								}
							}

							if ((lCompanyList != null)) {

								foreach (Company lCompanyItem in lCompanyList) {
									lHash = AddCriteriaForCustomTableGet(ref lHaveMatch, lHash, lCompanyItem, lRow);
								}
							}

							if ((lGroupList != null)) {

								foreach (Group lGroupItem in lGroupList) {
									lHash = AddCriteriaForCustomTableGet(ref lHaveMatch, lHash, lGroupItem, lRow);
								}
							}

							if ((lOpportunityList != null)) {

								foreach (Opportunity lOpportunityItem in lOpportunityList) {
									lHash = AddCriteriaForCustomTableGet(ref lHaveMatch, lHash, lOpportunityItem, lRow);
								}
							}

							// When no duplicate exists, a row is created and linked to every found
							// entity, then saved. It is then added to the hash so the loop below
							// fills its fields and saves it again if anything was set.
							if ((lHaveMatch == false)) {
								LogToFile(lLogFile, Resources.Text(350), 0, -1);
								CustomSubEntity lRows = this.CustomTable.CreateRow();
								if ((lContactList != null && lContactList.Count > 0)) {
									lRows.SetContacts(lContactList);
								}
								if ((lCompanyList != null && lCompanyList.Count > 0)) {
									lRows.SetCompanies(lCompanyList);
								}
								if ((lGroupList != null && lGroupList.Count > 0)) {
									lRows.SetGroups(lGroupList);
								}
								if ((lOpportunityList != null && lOpportunityList.Count > 0)) {
									lRows.SetOpportunities(lOpportunityList);
								}
								lRows.Update();

								lHash.Add(lRows.ID, lRows);
								LogToFile(lLogFile, Resources.Text(351), 0, -1);
							}

							// A matched row under pNoDupeImport raises no RecordImported event;
							// only a log message records the skip.
							if (lHaveMatch == true && pNoDupeImport == true) {
								LogToFile(lLogFile, Resources.Text(352), -1, -1);
							} else {
								// Every row in the hash, whether newly created or each existing
								// duplicate, receives the same parent links and field values from
								// this source row.
								foreach (CustomSubEntity lCustomRow in lHash.Values) {
									LogToFile(lLogFile, Resources.Text(353), 1, -1);

									bool lUpdate = false;
									// For each non-empty parent mapping, finds parent records
									// equal to the mapped source values. It then writes the ID of
									// the first one into every relationship whose child table
									// field name equals the parent key, compared
									// case-insensitively.
									foreach (string lParentName in ParentMatch.Keys) {
										List<DataMapItem> lList = (List<DataMapItem>)ParentMatch[lParentName];
										if (lList.Count > 0) {
											try {
												LogToFile(lLogFile, Resources.Text(354) + lParentName + Resources.Text(355), 1, -1);
												ACTEntity lParent = (ACTEntity)MetadataManager.CTM.get_ACTEntity(lList[0].ACTFieldTable);
												ArrayList lParentFilterCriteria = new ArrayList();
												ArrayList lParentCriteria = new ArrayList();
												foreach (DataMapItem lItem in lList) {
													DBFieldDescriptor lDescriptor;
													// Mapped fields come in three descriptor shapes; any
													// other shape contributes no criterion. The first
													// two tests compare exact types, so subclasses of
													// FieldClass or ACTFieldDescriptor fall through to
													// the later branches.
													if (lItem.ACTField.GetType() == typeof(FieldClass)) {
														lDescriptor = (DBFieldDescriptor)((ACTFieldDescriptor)((FieldClass)lItem.ACTField).FieldDescriptor).FieldDescriptor;
													} else if (lItem.ACTField.GetType() == typeof(ACTFieldDescriptor)) {
														lDescriptor = (DBFieldDescriptor)((ACTFieldDescriptor)lItem.ACTField).FieldDescriptor;
													} else if (lItem.ACTField.GetType().IsSubclassOf(typeof(DBFieldDescriptor))) {
														lDescriptor = (DBFieldDescriptor)lItem.ACTField;
													} else {
														continue;
													}

													if (Array.IndexOf(mUnmatchedFieldTypes, lDescriptor.ACTFieldType) > -1) {
														continue;
													}

													string lValue = GetValue(lRow, lItem.SourceField);
													// Custom-table parents are queried with filter
													// criteria on the descriptor; other parents use
													// lookup criteria built from the descriptor's
													// criteria column.
													if (lParent is CustomTable) {
														lParentFilterCriteria.Add(new ComparisonFilterCriteria(lDescriptor, FilterEqualTo, lValue));
													} else {
														lParentCriteria.Add(new Criteria(CriteriaAnd, 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn((MutableEntityFieldDescriptor)lDescriptor), CriteriaEqualTo, lValue));
													}
													LogToFile(lLogFile, Resources.Text(384) + lParentName + Resources.Text(385) + lItem.ACTField.DisplayName + Resources.Text(367) + lValue, 0, -1);
												}

												Object lResults = null;

												if (lParent is CustomTable) {
													lResults = lParent.GetRecords(null, (IFilterCriteria[])lParentFilterCriteria.ToArray(typeof(IFilterCriteria)));
												} else {
													Criteria[] lCriteriaArray = (Criteria[])lParentCriteria.ToArray(typeof(Criteria));
													// As in GetChildrenRecs, the last criterion is
													// closed with CriteriaEnd; an empty array is passed
													// on unchanged.
													if (lCriteriaArray.Length > 0) {
														lCriteriaArray[lCriteriaArray.Length - 1].LogicalOperator = CriteriaEnd;
													}
													lResults = lParent.GetRecords(null, lCriteriaArray);
												}

												if (lResults != null) {
													CustomEntityList<CustomSubEntity> lCustomResults = (CustomEntityList<CustomSubEntity>)lResults;
													LogToFile(lLogFile, string.Format(Resources.Text(356), lCustomResults.Count), 0, -1);
													// When several parent records match, only the first
													// one's ID is written; the value is stored as the
													// Guid's string form.
													if (lCustomResults.Count > 0) {
														foreach (Relationship lRel in this.CustomTable.Relationships) {
															if ((lRel.ChildTableFieldName.ToLower() ?? "") == (lParentName.ToLower() ?? "")) {
																Guid lParentGuid = lCustomResults[0].ID;
																if (SetFieldIfChanged(lCustomRow, lRel.ChildTableField.Name, lParentGuid.ToString())) {
																	lUpdate = true;
																}
															}
														}
													}
													LogToFile(lLogFile, Resources.Text(18) + lParentName + Resources.Text(22), -1, -1);
												} else {
													LogToFile(lLogFile, Resources.Text(358), -1, -1);
												}
											} catch (Exception ex) {
												LogToFile(lLogFile, Resources.Text(360) + lParentName + Resources.Text(361) + ex.ToString(), -1, -1);
											}
										}
									}
									// Writes the mapped fields. Descriptors with a certain
									// internal name, and those whose display name equals one of
									// the four linked-entity names, are skipped. The switch casts
									// the descriptor to FieldClass, so any other descriptor type
									// throws there and is logged by the catch. Field types not
									// listed in the switch are left untouched.
									foreach (DataMapItem lDataMapItem in DataMap) {
										try {
											if (lDataMapItem.ACTField != null
												&& lDataMapItem.ACTField.Name != Resources.Text(386)
												&& lDataMapItem.ACTField.DisplayName != Resources.Text(28)
												&& lDataMapItem.ACTField.DisplayName != Resources.Text(56)
												&& lDataMapItem.ACTField.DisplayName != Resources.Text(50)
												&& lDataMapItem.ACTField.DisplayName != Resources.Text(65)) {

												string lFieldName = lDataMapItem.ACTField.Name;
												switch (((FieldClass)lDataMapItem.ACTField).ACTFieldType) {
													case FieldDataTypes.Character:
													case FieldDataTypes.Email:
													case FieldDataTypes.InitialCaps:
													case FieldDataTypes.Lowercase:
													case FieldDataTypes.Phone:
													case FieldDataTypes.Uppercase:
													case FieldDataTypes.Url:
														// DBNull becomes an empty string, so an empty cell
														// overwrites a non-empty text field.
														string lText = GetValue(lRow, lDataMapItem.SourceField);
														if (SetFieldIfChanged(lCustomRow, lFieldName, lText)) {
															lUpdate = true;
														}
														break;
													case FieldDataTypes.Date:
													case FieldDataTypes.DateTime:
													case FieldDataTypes.Time:
														DateTime lDate;
														// Parses the raw cell text with the current culture;
														// DBNull turns into an empty string, which fails to
														// parse, so unparsable or empty cells leave the
														// field unchanged.
														if (DateTime.TryParse(lRow[lDataMapItem.SourceField].ToString(), out lDate)) {
															if (SetFieldIfChanged(lCustomRow, lFieldName, lDate)) {
																lUpdate = true;
															}
														}
														break;
													case FieldDataTypes.Number:
														// Empty cells become 0. Math.Round uses banker's
														// rounding by default, so 2.5 gives 2 and 3.5 gives
														// 4.
														int lInteger = (int)(Math.Round(GetDouble(lRow, lDataMapItem.SourceField)));
														if (SetFieldIfChanged(lCustomRow, lFieldName, lInteger)) {
															lUpdate = true;
														}
														break;
													case FieldDataTypes.Currency:
													case FieldDataTypes.Decimal:
														// Goes through double, so the value carries double
														// precision before conversion; empty cells become 0.
														decimal lDecimal = (decimal)GetDouble(lRow, lDataMapItem.SourceField);
														if (SetFieldIfChanged(lCustomRow, lFieldName, lDecimal)) {
															lUpdate = true;
														}
														break;
													case FieldDataTypes.YesNo:
														bool lBool = GetBool(lRow, lDataMapItem.SourceField);
														if (SetFieldIfChanged(lCustomRow, lFieldName, lBool)) {
															lUpdate = true;
														}
														break;
												}
											}
										} catch (Exception xx) {
											// Logs the field's display name and the raw source
											// value, or nothing when the column is missing, then
											// continues with the next mapping.
											LogToFile(lLogFile, Resources.Text(387) + lDataMapItem.ACTField.DisplayName + Resources.Text(388) + (lRow.Table.Columns.Contains(lDataMapItem.SourceField) ? lRow[lDataMapItem.SourceField].ToString() : "") + Resources.Text(361) + xx.ToString(), -1, -1);
										}
									}
									// The row is saved only when some field changed. Added versus
									// Updated depends on whether duplicates were found for this
									// source row, not on the individual custom row.
									if (lUpdate == true) {
										lCustomRow.Update();
										LogToFile(lLogFile, Resources.Text(362), -1, -1);

										if ((lHaveMatch == false)) {
											if ((RecordImported != null))
												RecordImported(this, new RecordImportedEventArgs() {Row = lRow, Results = RecordImportedEventArgs.ResultsList.Added});
										} else {
											if ((RecordImported != null))
												RecordImported(this, new RecordImportedEventArgs() {Row = lRow, Results = RecordImportedEventArgs.ResultsList.Updated});
										}
									} else {
										LogToFile(lLogFile, Resources.Text(363), -1, -1);
										if ((RecordImported != null))
											RecordImported(this, new RecordImportedEventArgs() {Row = lRow, Results = RecordImportedEventArgs.ResultsList.NoFieldsChanged});
									}
								}
								LogToFile(lLogFile, Resources.Text(364), -1, -1);
							}
						} else {
							LogToFile(lLogFile, Resources.Text(365), -1, -1);
							if ((RecordImported != null))
								RecordImported(this, new RecordImportedEventArgs() {Row = lRow, Results = RecordImportedEventArgs.ResultsList.NoMainEntityFound});
						}


					} catch (Exception lerr) {
						// Any exception while handling a row is logged through LogRecorded and the
						// loop moves to the next row.
						LogToFile(lLogFile, Resources.Text(21) + lerr.ToString(), -1, -1);
					}
				}
			} catch (Exception xo) {
				// Failures outside the row loop go to the shared diagnostic log rather than to
				// LogRecorded.
				Log.WriteToLog(Resources.Text(366), xo, Log.DiagnosticLevel.ErrorLog);
			}

        }

        /// <summary>
        /// Returns true and writes the value unless the current value is non-null and object.Equals
        /// to pValue. A null current value is always written and counts as a change. Equality needs
        /// matching types: a boxed int 5 against a boxed decimal 5 is not equal, so the field is
        /// rewritten.
        /// </summary>
        private bool SetFieldIfChanged(CustomSubEntity pRow, string pFieldName, object pValue) {
            object lCurrent = pRow.Fields[pFieldName, true];
            if (lCurrent != null && object.Equals(lCurrent, pValue))
            {
                return false;
            }
            pRow.Fields[pFieldName, true] = pValue;
            return true;
        }

        /// <summary>
        /// Builds one criterion per mapped field with a non-null source column. Non-empty cells
        /// give an equality test and empty cells give a null test, so an empty cell matches records
        /// whose field is empty. The criteria are joined with CriteriaAnd and closed with
        /// CriteriaEnd. The lookup matching pTableName then fills pEntityList; when the mapping is
        /// empty or yields no criteria, pEntityList is left as passed.
        /// </summary>
        private void GetChildrenRecs(string pTableName, List<DataMapItem> lList, ref MutableEntityList pEntityList, DataRow pRow, string pLogFilePath) {
            ArrayList lCriteriaList = new ArrayList();
            if (lList.Count > 0) {
                foreach (var lDataMap in lList)
                {
                    if ((lDataMap.SourceField != null))
                    {
                        string lValue = GetValue(pRow, lDataMap.SourceField);
                        Criteria lCriteria = null;
                        if (pTableName == Resources.Text(28))
                        {
                            if (!string.IsNullOrEmpty(lValue))
                            {
                                // The descriptor is cast to the type matching the table, so a
                                // mapping whose field belongs to another entity throws here and
                                // fails the whole row.
                                lCriteria = new Criteria(CriteriaAnd, 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn((ContactFieldDescriptor)lDataMap.ACTField), CriteriaEqualTo, lValue);
                            }
                            else
                            {
                                lCriteria = new Criteria(CriteriaAnd, 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn((ContactFieldDescriptor)lDataMap.ACTField), CriteriaIsNull, CriteriaNullValue);
                            }
                        }
                        else if (pTableName == Resources.Text(56))
                        {
                            if (!string.IsNullOrEmpty(lValue))
                            {
                                lCriteria = new Criteria(CriteriaAnd, 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn((CompanyFieldDescriptor)lDataMap.ACTField), CriteriaEqualTo, lValue);
                            }
                            else
                            {
                                lCriteria = new Criteria(CriteriaAnd, 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn((CompanyFieldDescriptor)lDataMap.ACTField), CriteriaIsNull, CriteriaNullValue);
                            }
                        }
                        else if (pTableName == Resources.Text(50))
                        {
                            if (!string.IsNullOrEmpty(lValue))
                            {
                                lCriteria = new Criteria(CriteriaAnd, 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn((GroupFieldDescriptor)lDataMap.ACTField), CriteriaEqualTo, lValue);
                            }
                            else
                            {
                                lCriteria = new Criteria(CriteriaAnd, 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn((GroupFieldDescriptor)lDataMap.ACTField), CriteriaIsNull, CriteriaNullValue);
                            }
                        }
                        else if (pTableName == Resources.Text(65))
                        {
                            if (!string.IsNullOrEmpty(lValue))
                            {
                                lCriteria = new Criteria(CriteriaAnd, 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn((MutableEntityFieldDescriptor)lDataMap.ACTField), CriteriaEqualTo, lValue);
                            }
                            else
                            {
                                lCriteria = new Criteria(CriteriaAnd, 0, 0, MetadataManager.ActFwk.Lookups.GetCriteriaColumn((MutableEntityFieldDescriptor)lDataMap.ACTField), CriteriaIsNull, CriteriaNullValue);
                            }
                        }

                        if (lCriteria != null)
                        {
                            lCriteriaList.Add(lCriteria);
                            LogToFile(pLogFilePath, pTableName + Resources.Text(374) + lDataMap.ACTField.DisplayName + Resources.Text(367) + lValue, 0, -1);
                        }

                    }
                }

                // Lookups need the final criterion to carry CriteriaEnd rather than CriteriaAnd.
                if (lCriteriaList.Count > 0) {
                    ((Criteria)lCriteriaList[lCriteriaList.Count - 1]).LogicalOperator = CriteriaEnd;
                    if (pTableName == Resources.Text(28))
                    {
                        pEntityList = MetadataManager.ActFwk.Lookups.LookupContactsReplace((Criteria[])lCriteriaList.ToArray(typeof(Criteria)), true, true).GetContacts(null);
                    }
                    else if (pTableName == Resources.Text(56))
                    {
                        pEntityList = MetadataManager.ActFwk.Lookups.LookupCompaniesReplace((Criteria[])lCriteriaList.ToArray(typeof(Criteria))).GetCompanies(null);
                    }
                    else if (pTableName == Resources.Text(50))
                    {
                        pEntityList = MetadataManager.ActFwk.Lookups.LookupGroupsReplace((Criteria[])lCriteriaList.ToArray(typeof(Criteria))).GetGroups(null);
                    }
                    else if (pTableName == Resources.Text(65))
                    {
                        pEntityList = MetadataManager.ActFwk.Lookups.LookupOpportunitiesReplace((Criteria[])lCriteriaList.ToArray(typeof(Criteria))).GetOpportunities(null);
                    }
                    LogToFile(pLogFilePath, Resources.Text(375) + pEntityList.Count.ToString() + Resources.Text(376) + pTableName + Resources.Text(22), 0, -1);
                    return;
                }
                // Reached when the mapping has items but every one lacks a source column.
                LogToFile(pLogFilePath, Resources.Text(377) + pTableName + Resources.Text(22), 0, -1);
            }
        }

        /// <summary>
        /// Fetches the custom rows linked to pParent and adds to pCurrentHash those that duplicate
        /// the source row. A row is a duplicate when at least one DupeCheck field has a non-empty
        /// value equal to the source cell and no non-empty DupeCheck field differs. For example,
        /// with checks on A and B, a row with A "x" and B empty matches source A "x", B "y", while
        /// B "z" would not. The same hash is returned.
        /// </summary>
        private Hashtable AddCriteriaForCustomTableGet(ref bool pHaveMatch, Hashtable pCurrentHash, MutableEntity pParent, DataRow pRow) {

            CustomEntityList<CustomSubEntity> lCustomResults;
            // IsAssignableFrom is true when the runtime type is Contact or a base of it; an entity
            // of no listed kind yields no rows.
            if (pParent.GetType().IsAssignableFrom(typeof(Contact)))
            {
                lCustomResults = this.CustomTable.get_GetRows((Contact)pParent, null);
            }
            else if (pParent.GetType().IsAssignableFrom(typeof(Company)))
            {
                lCustomResults = this.CustomTable.get_GetRows((Company)pParent, null);
            }
            else if (pParent.GetType().IsAssignableFrom(typeof(Group)))
            {
                lCustomResults = this.CustomTable.get_GetRows((Group)pParent, null);
            }
            else if (pParent.GetType().IsAssignableFrom(typeof(Opportunity)))
            {
                lCustomResults = this.CustomTable.get_GetRows((Opportunity)pParent, null);
            }
            else
            {
                lCustomResults = null;
            }

            if ((lCustomResults != null))
            {
                
                foreach ( CustomSubEntity lCustomRow in lCustomResults ) {
                    // Rows already collected through another linked entity are not checked again.
                    if ( pCurrentHash.ContainsKey(lCustomRow.ID) == false ) {
                        bool lHasDupeCheck = false;
                        bool lValueDiffers = false;
                        ArrayList lListOfValues = new ArrayList();
                        foreach (DataMapItem lDataMapItem in DataMap) {
							if (lDataMapItem.DupeCheck == false) {
								continue;
							}
							lHasDupeCheck = true;
							// Empty current values are ignored, so a field blank in the custom row
							// neither proves nor disproves a duplicate.
							if (lDataMapItem.ACTField.GetValue(lCustomRow) == null) {
								continue;
							}
							if (string.IsNullOrEmpty(lDataMapItem.ACTField.GetValue(lCustomRow).ToString())) {
								continue;
							}
							string lCurrentValue = lDataMapItem.ACTField.GetValue(lCustomRow).ToString() ?? "";
							// An exact ordinal string comparison; a decimal shown as "1.5" does
							// not equal a source cell "1.50", which marks the row as differing.
							if (lCurrentValue == (pRow[lDataMapItem.SourceField].ToString() ?? "")) {
								lListOfValues.Add(lDataMapItem.ACTField.DisplayName + Resources.Text(367) + pRow[lDataMapItem.SourceField].ToString());
							} else {
								lValueDiffers = true;
							}
						}

						if ((lHasDupeCheck == true && lValueDiffers == false && lListOfValues.Count > 0)) {

							string sLog = Resources.Text(368) + this.CustomTable.DisplayName + Resources.Text(370);
							foreach (string lItem in lListOfValues) {
								sLog += Resources.Text(371) + lItem;
							}

							LogToFile("", sLog, 0, -1);

							// Setting pHaveMatch tells Import not to create a new row for this
							// source row.
							pHaveMatch = true;
							pCurrentHash.Add(lCustomRow.ID, lCustomRow);
						}
					}

				}
			}
            
            return pCurrentHash;
        }

        /// <summary>
        /// Returns an empty string for DBNull. A column name absent from the row makes the DataRow
        /// indexer throw ArgumentException.
        /// </summary>
        private string GetValue(DataRow pRow, string pField) {
            object lValue = pRow[pField];
            if (lValue == DBNull.Value)
            {
                return "";
            }
            else
            {
                return (string)Parser.GetString(lValue);
            }
        }

        /// <summary>
        /// DBNull and empty text both give 0; other values go to the parser.
        /// </summary>
        private double GetDouble(DataRow pRow, string pField) {
            object lValue;

            lValue = pRow[pField];
            if (lValue == DBNull.Value || lValue.ToString() == "")
            {
                return 0;
            }
            else
            {
                return Parser.GetDouble(lValue);
            }
        }

        /// <summary>
        /// DBNull gives DateTime.MinValue.
        /// </summary>
        private DateTime GetDateTime(DataRow pRow, string pField) {
            object lValue;

            lValue = pRow[pField];
            if (lValue == DBNull.Value)
            {
                return DateTime.MinValue;
            }
            else
            {
                return Parser.GetDateValue(lValue).DateTimeValue;
            }
        }

        /// <summary>
        /// DBNull gives false.
        /// </summary>
        private bool GetBool(DataRow pRow, string pField) {
            object lValue;
            lValue = pRow[pField];
            if (lValue == DBNull.Value)
            {
                return false;
            }
            else
            {
                return Parser.GetBoolValue(lValue);
            }

        }

        /// <summary>
        /// Returns null without throwing when the file does not exist. Read failures are rethrown
        /// as a new Exception carrying only the original message.
        /// </summary>
        public DataSet ReadCSVintoDataSet(string pPath) {
            DataSet RetVal = null;

            if ( File.Exists(pPath) ) {
				try {
					DataTable lTable = GetCSVasTable(pPath);
					RetVal = new DataSet(Resources.Text(372));
					RetVal.Tables.Add(lTable);
					return RetVal;
				} catch (Exception ex) {
					throw new Exception(Resources.Text(373) + ex.Message);
				}
			}
            return null;
            
        }

        /// <summary>
        /// A missing file leaves DataSet null, which makes Import fail at its first table access.
        /// </summary>
        public void LoadDataFromCSV(string pPath) {
            DataSet = ReadCSVintoDataSet(pPath);
        }

        /// <summary>
        /// The DataSet is replaced before Fill runs, so a failing query leaves an empty or partly
        /// filled DataSet in place; OleDbDataAdapter.Fill opens and closes the connection itself.
        /// Exceptions propagate to the caller.
        /// </summary>
        public void LoadDataFromQuery(string pConnectionString, string pQueryString) {

			try {
				OleDbConnection mydbcon = new OleDbConnection(pConnectionString);
				OleDbDataAdapter da = new OleDbDataAdapter(pQueryString, mydbcon);
				DataSet = new DataSet();
				da.Fill(DataSet);
			} catch (ArgumentException) {
				throw;
			} catch (Exception) {
				throw;
			}

		}

        /// <summary>
        /// Reads the whole CSV file into one DataTable, which ReadCSVintoDataSet wraps in a
        /// DataSet.
        /// </summary>
        internal DataTable GetCSVasTable(string pPath) {
            DataTable RetVal = default(DataTable);

            using ( CsvReader mDataStreamReader = new CsvReader(pPath) ) {
				RetVal = mDataStreamReader.ReadToEnd(true);
				mDataStreamReader.Close();
			}

            return RetVal;

        }

        /// <summary>
        /// The indent count comes from pMaxIndent when it is not -1; for example, 2 prepends two
        /// copies of the indent text and -1 prepends none. The calls in this class pass -1 or 0,
        /// which add no indent. A timestamp in the current culture's format is then prepended, and
        /// the message is discarded when LogRecorded has no subscriber.
        /// </summary>
        private void LogToFile(string pFilepath, string pMessage, int pIndentValue = 0, int pMaxIndent = -1) {

            int lIndent = 0;
            DateTime lNow;

            if (pMaxIndent != -1)
            {
                lIndent = pMaxIndent;
            }

            for (int i = 0; i <= lIndent - 1; i++)
            {
                pMessage = Resources.Text(389) + pMessage;
            }

            lNow = DateTime.Now;
            pMessage = lNow.ToString() + Resources.Text(390) + pMessage;

            if (LogRecorded != null)
            {
                LogRecorded(this, new LogRecordedEventArgs { Message = pMessage });
            }

		}

    }


}
