/*
 * Builds SQL SELECT text from lists of requested columns and filter lines for a custom table and
 * its related contact, company, group and opportunity tables, runs it on a shared OleDb
 * connection, and returns DataSets whose column names are upper-cased. Initialize must run first:
 * it stores the framework and the two table managers, and loads spillover-table lists from the
 * system catalog that CreateCustomLookups reads later. The four record lookups all pass through
 * CreateSqlQueryFromQueryProperties, which resolves fields through GetFieldDescriptor, builds
 * column templates, and then emits either a plain FROM or a fixed chain of LEFT JOINs. Each lookup
 * then applies two marker-string substitutions and upper-cases the text before filling. Separate
 * public helpers test a formula against a sub-entity and map a set of ids to main-entity guids.
 */
using Act.Framework;
using Act.Framework.Companies;
using Act.Framework.Contacts;
using Act.Framework.CustomEntities;
using Act.Framework.Database;
using Act.Framework.Entities;
using Act.Framework.Groups;
using Act.Framework.MutableEntities;
using Act.Framework.Opportunities;
using TeldaFen.Grid;
using TeldaFen.Helpers;
using TeldaFen;
using KQC.Logging;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Globalization;
using System.Linq;
using System.Threading;

namespace TeldaFen.Core.Lookups
{
    /// <summary>
    /// Holds no connection of its own; each query reads the connection from the ActHelper
    /// singleton, while the framework, the table managers and the spillover lists stay unset until
    /// Initialize runs.
    /// </summary>
    [Serializable]
    public sealed class LookupEngine
    {
        /// <summary>
        /// Raw enum values named by how the filter builder uses them; each is compared with a field
        /// descriptor's ACTFieldType to choose the date, annual-event, number or decimal/currency
        /// handling for a filter line.
        /// </summary>
        private const FieldDataType NumberFieldType = (FieldDataType)7;
        private const FieldDataType DecimalFieldType = (FieldDataType)8;
        private const FieldDataType CurrencyFieldType = (FieldDataType)9;
        private const FieldDataType DateFieldType = (FieldDataType)10;
        private const FieldDataType DateTimeFieldType = (FieldDataType)12;
        private const FieldDataType AnnualEventFieldType = (FieldDataType)13;

        /// <summary>
        /// Used only by GetCEFD and ValidateFormula to reach custom-entity descriptors; it is null
        /// until Initialize assigns it, and both of those methods dereference it.
        /// </summary>
        public ActFramework _actFwk;
        /// <summary>
        /// Source of the contact, group, company and opportunity field lists that
        /// GetFieldDescriptor searches by display name.
        /// </summary>
        private ACTTableManager _aTM;
        /// <summary>
        /// Source of CustomTables; throughout the class an entity is matched to tableName ignoring
        /// case, and the first TableInformation entry's IdFieldName serves as the key column of
        /// that entity.
        /// </summary>
        private CustomTableManager _cTM;

        /// <summary>
        /// Re-read from the helper on every access and never opened or disposed here, so the helper
        /// must supply an open connection; ExecuteReader and Fill fail on a closed one.
        /// </summary>
        private OleDbConnection _OleDbConn
        {
            get { return ActHelper.Instance.ActOleDbConnection; }
        }

        /// <summary>
        /// Contact spillover tables with their id columns; CreateCustomLookups reads this list to
        /// add columns and LEFT JOINs when the contact marker appears in a query.
        /// </summary>
        private List<SpilloverTable> tempSpillOverTableList { get; set; }

        /// <summary>
        /// Group spillover tables; CreateCustomLookups joins these when the second marker appears.
        /// </summary>
        private List<SpilloverTable> tempSpillOverTableListGroup { get; set; }

        private List<SpilloverTable> tempSpillOverTableListCompany { get; set; }

        private List<SpilloverTable> tempSpillOverTableListOpportunity { get; set; }

        /// <summary>
        /// Leaves every field unset, so Initialize has to be called before any lookup.
        /// </summary>
        public LookupEngine()
        {
        }

        /// <summary>
        /// Runs one catalog query per entity name, plus one query for each matching child object,
        /// so a database round trip happens here for each spillover table. The table managers are
        /// stored last; GetSpilloverTablesByName needs only the connection, so this order has no
        /// effect on the lists.
        /// </summary>
        public void Initialize(ActFramework actFwk, ACTTableManager aTM, CustomTableManager cTM)
        {
            this._actFwk = actFwk;
            this.tempSpillOverTableList = GetSpilloverTablesByName("src_common_contact");
            this.tempSpillOverTableListGroup = GetSpilloverTablesByName("src_common_group");
            this.tempSpillOverTableListCompany = GetSpilloverTablesByName("src_common_company");
            this.tempSpillOverTableListOpportunity = GetSpilloverTablesByName("src_common_opportunity");
            this._aTM = aTM;
            this._cTM = cTM;
        }

        /// <summary>
        /// Lists the objects whose parent is the named object, ordered by name, keeps those whose
        /// names contain tableName (an ordinal, case-sensitive match), strips the
        /// WZa8mnW0u1JKYBdSc3inoevvLD marker from each, and takes the first column of one row as
        /// its IdColumn. It returns an empty list when the object has no matching children. When
        /// the second query returns no rows, indexing columnNames[0] throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        public List<SpilloverTable> GetSpilloverTablesByName(string tableName)
        {
            DataTable dataTable = new DataTable("");
            List<SpilloverTable> spilloverTables = new List<SpilloverTable>();
            // OleDb binds parameters by the position of each ? placeholder, not by name, so the
            // "@name" label only fills the single slot.
            using (OleDbCommand oleDbCommand = new OleDbCommand("SELECT A.NAME FROM SYSOBJECTS A INNER JOIN SYSOBJECTS B ON B.ID = A.PARENT_OBJ WHERE B.NAME = ? ORDER BY 1", _OleDbConn))
            {
                // A null name is sent as an empty string, because AddWithValue given null would
                // leave the parameter with no value to bind.
                oleDbCommand.Parameters.AddWithValue("@name", tableName ?? string.Empty);
                OleDbDataReader reader = oleDbCommand.ExecuteReader();
                dataTable.Load(reader);
            }
            // The names are copied into a list first because dataTable is reassigned inside the
            // loop; the enumeration then runs over that snapshot and not over the replaced table.
            foreach (string objectName in (from x in dataTable.AsEnumerable() select x.Field<string>(0)).ToList<string>())
            {
                if (objectName.Contains(tableName))
                {
                    dataTable = new DataTable("");
                    // The stripped name becomes both the FROM target of the next query and the
                    // TableName that CreateCustomLookups later compares with column prefixes.
                    string spilloverTableName = objectName.Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "");
                    SpilloverTable spilloverTable = new SpilloverTable();
                    spilloverTable.TableName = spilloverTableName;
                    // A table name cannot be passed as an OleDb parameter, so it is concatenated
                    // into the command text.
                    using (OleDbCommand oleDbCommand2 = new OleDbCommand("SELECT TOP 1 columns_updated() FROM " + spilloverTableName + "'", _OleDbConn))
                    {
                        OleDbDataReader reader2 = oleDbCommand2.ExecuteReader();
                        dataTable.Load(reader2);
                    }
                    // Only the first row's first column is kept; Field<string> returns null for a
                    // DBNull cell, in which case IdColumn is set to null.
                    List<string> columnNames = (from x in dataTable.AsEnumerable() select x.Field<string>(0)).ToList<string>();
                    spilloverTable.IdColumn = columnNames[0];
                    spilloverTables.Add(spilloverTable);
                }
            }
            return spilloverTables;
        }

        /// <summary>
        /// Builds the query with an empty filter list, so the result contains every row of the
        /// table and its joined tables.
        /// </summary>
        public DataSet LookupAllRecords(string tableName, List<CustomizeColumnsObject> fieldsToReturn)
        {
            // The first Replace removes the WZa8mnW0u1JKYBdSc3inoevvLD marker before the second
            // turns _XoNuxAQdP4mzmNpu4uAj into that marker; if the order were swapped, the
            // inserted markers would be removed again. String.Replace is ordinal and
            // case-sensitive, so whether the markers run before or after ToUpper decides what they
            // match.
            string sqlQuery = this.CreateSqlQueryFromQueryProperties(fieldsToReturn, new List<QueryLineItem>(), tableName).Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "").Replace("_XoNuxAQdP4mzmNpu4uAj", "WZa8mnW0u1JKYBdSc3inoevvLD").ToUpper();
            DataSet dataSet = new DataSet();
            using (OleDbDataAdapter oleDbDataAdapter = new OleDbDataAdapter(sqlQuery, this._OleDbConn))
            {
                // The timeout is 180 seconds. Fill names the result DataTable after tableName, and
                // SetResultsColumnNames then upper-cases its columns so callers can look them up
                // in a single case.
                oleDbDataAdapter.SelectCommand.CommandTimeout = 180;
                oleDbDataAdapter.Fill(dataSet, tableName);
                this.SetResultsColumnNames(dataSet);
                return dataSet;
            }
        }

        /// <summary>
        /// Works like LookupAllRecords, but each QueryLineItem adds a bracketed condition to the
        /// WHERE text that the filter overload builds.
        /// </summary>
        public DataSet LookupRecordsWithFilter(string tableName, List<QueryLineItem> fields, List<CustomizeColumnsObject> fieldsToReturn)
        {
            string sqlQuery = this.CreateSqlQueryFromQueryProperties(fieldsToReturn, fields, tableName).ToUpper().Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "").Replace("_XoNuxAQdP4mzmNpu4uAj", "WZa8mnW0u1JKYBdSc3inoevvLD");
            DataSet dataSet = new DataSet();
            using (OleDbDataAdapter oleDbDataAdapter = new OleDbDataAdapter(sqlQuery, this._OleDbConn))
            {
                oleDbDataAdapter.SelectCommand.CommandTimeout = 180;
                oleDbDataAdapter.Fill(dataSet, tableName);
                this.SetResultsColumnNames(dataSet);
                return dataSet;
            }
        }

        /// <summary>
        /// Wraps a single EqualTo filter whose FieldName is linkedTableName and whose Value is the
        /// guid. The filter builder resolves that name through GetCEFD by display name, so
        /// linkedTableName has to match a field display name on the custom entity itself.
        /// </summary>
        public DataSet LookupLinkedRecords(string tableName, List<CustomizeColumnsObject> fieldsToReturn, string linkedTableName, string guidValue)
        {
            DataSet dataSet = new DataSet();
            List<QueryLineItem> queryLines = new List<QueryLineItem>();
            queryLines.Add(new QueryLineItem
            {
                FieldName = linkedTableName,
                OperatorObject = new QueryOperator(QueryOperatorEnum.EqualTo),
                Value = guidValue
            });
            using (OleDbDataAdapter oleDbDataAdapter = new OleDbDataAdapter(this.CreateSqlQueryFromQueryProperties(fieldsToReturn, queryLines, tableName).ToUpper().Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "").Replace("_XoNuxAQdP4mzmNpu4uAj", "WZa8mnW0u1JKYBdSc3inoevvLD"), this._OleDbConn))
            {
                oleDbDataAdapter.SelectCommand.CommandTimeout = 180;
                oleDbDataAdapter.Fill(dataSet, tableName);
                this.SetResultsColumnNames(dataSet);
                return dataSet;
            }
        }

        /// <summary>
        /// Selects the record type from the runtime type of the entity, so a Contact gets the
        /// contact table placed first in the join chain and a CONTACTID filter. When the entity is
        /// none of the four types, sqlQuery stays empty and Fill receives no command text. No
        /// CommandTimeout is set here, so the OleDb default of 30 seconds applies.
        /// </summary>
        public DataSet LookupRecordsForEntity(string tableName, List<CustomizeColumnsObject> fields, Entity entity)
        {
            string sqlQuery = "";
            if (entity is Contact)
            {
                sqlQuery = this.CreateSqlQueryFromQueryProperties(fields, tableName, CRecordType.Contact);
                // The id condition is appended after the whole built statement, so it filters the
                // outermost SELECT; a WHERE already present in the built text would end up with
                // two WHERE keywords.
                sqlQuery = sqlQuery + " WHERE CONTACTID = '" + entity.ID.ToString() + "'";
            }
            else if (entity is Company)
            {
                sqlQuery = this.CreateSqlQueryFromQueryProperties(fields, tableName, CRecordType.Company);
                sqlQuery = sqlQuery + " WHERE COMPANYID = '" + entity.ID.ToString() + "'";
            }
            else if (entity is Group)
            {
                sqlQuery = this.CreateSqlQueryFromQueryProperties(fields, tableName, CRecordType.Group);
                sqlQuery = sqlQuery + " WHERE GROUPID = '" + entity.ID.ToString() + "'";
            }
            else if (entity is Opportunity)
            {
                sqlQuery = this.CreateSqlQueryFromQueryProperties(fields, tableName, CRecordType.Opporunity);
                sqlQuery = sqlQuery + " WHERE OPPORTUNITYID = '" + entity.ID.ToString() + "'";
            }
            // Here both marker substitutions run before upper-casing, in the same order as
            // LookupAllRecords.
            sqlQuery = sqlQuery.Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "");
            sqlQuery = sqlQuery.Replace("_XoNuxAQdP4mzmNpu4uAj", "WZa8mnW0u1JKYBdSc3inoevvLD");
            sqlQuery = sqlQuery.ToUpper();
            DataSet dataSet = new DataSet();
            using (OleDbDataAdapter oleDbDataAdapter = new OleDbDataAdapter(sqlQuery, this._OleDbConn))
            {
                oleDbDataAdapter.Fill(dataSet, tableName);
                this.SetResultsColumnNames(dataSet);
                return dataSet;
            }
        }

        /// <summary>
        /// A null DataSet is ignored. Otherwise every column in every table is renamed to its
        /// upper-case form, for example "ContactName" becomes "CONTACTNAME".
        /// </summary>
        private void SetResultsColumnNames(DataSet ds)
        {
            if (ds == null)
            {
                return;
            }
            foreach (DataTable dataTable in ds.Tables)
            {
                foreach (DataColumn column in dataTable.Columns)
                {
                    column.ColumnName = column.ColumnName.ToUpper();
                }
            }
        }

        /// <summary>
        /// Returns null as an empty string; a DBNull cell also yields an empty string, because
        /// DBNull.ToString returns one.
        /// </summary>
        private string GetValueFromDtRow(object read)
        {
            if (read != null)
            {
                return read.ToString();
            }
            return "";
        }

        /// <summary>
        /// Builds two column templates from the same fields, then adds the record type's own table
        /// to subTables. With no sub-tables the result is a plain FROM; otherwise it is a join
        /// chain. Example: one Contact column with recordType CustomTable gives subTables
        /// {src_common_contact}, so CreateComplexSqlQuery runs with a count of 1.
        /// </summary>
        private string CreateSqlQueryFromQueryProperties(List<CustomizeColumnsObject> fieldsToReturn, string tableName, CRecordType recordType)
        {
            CustomTable tableDescriptor = this._cTM.CustomTables.FirstOrDefault(x => x.EntityName.ToLower() == tableName.ToLower());
            // The template begins "(" + tableName + "." + the name cut to 24 characters with
            // _XoNuxAQdP4mzmNpu4uAj removed; for a 30-character name only the first 24 characters
            // are kept.
            string columnListStart = "(" + tableName + "." + ConvertEntityNameToTableName(tableName.Replace("_XoNuxAQdP4mzmNpu4uAj", ""), 24) + "";
            string templateQuery = "";
            string templateQueryFields = "";
            string sqlQuery = "";
            HashSet<string> subTables = new HashSet<string>();
            // The false template maps WZa8mnW0u1JKYBdSc3inoevvLD-prefixed columns to their entity
            // table and feeds the complex SELECT list. The true template keeps the real table name
            // and feeds the simple query and CreateCustomLookups. Both calls add to the same
            // HashSet, which ignores the duplicates.
            templateQuery = this.CreateDefaultJoinTemplate(fieldsToReturn, tableName, columnListStart, subTables, false);
            templateQueryFields = this.CreateDefaultJoinTemplate(fieldsToReturn, tableName, columnListStart, subTables, true);
            if (recordType == CRecordType.Contact)
            {
                subTables.Add("src_common_contact");
            }
            else if (recordType == CRecordType.Company)
            {
                subTables.Add("src_common_company");
            }
            if (recordType == CRecordType.Group)
            {
                subTables.Add("src_common_group");
            }
            if (recordType == CRecordType.Opporunity)
            {
                subTables.Add("src_common_opportunity");
            }
            if (subTables.Count == 0)
            {
                sqlQuery = this.CreateSimpleSqlQuery(tableName, templateQueryFields);
            }
            else
            {
                sqlQuery = this.CreateComplexSqlQuery(subTables, tableName, templateQuery, templateQueryFields, recordType, fieldsToReturn);
            }
            return sqlQuery;
        }

        /// <summary>
        /// Appends ",(table.alias)" to templateQuery for each column whose descriptor can be found,
        /// and records each standard-entity table in subTablesInReturn as a side effect. Columns
        /// with no matching descriptor are skipped without an error, so the template can contain
        /// fewer columns than the request.
        /// </summary>
        private string CreateDefaultJoinTemplate(List<CustomizeColumnsObject> fieldsToReturn, string tableName, string templateQuery, HashSet<string> subTablesInReturn, bool isEntityCustomfields)
        {
            foreach (CustomizeColumnsObject column in fieldsToReturn)
            {
                MutableEntityFieldDescriptor cef = this.GetFieldDescriptor(column, tableName);
                if (cef != null)
                {
                    string alias = "";
                    string subTableName = "";
                    if (column.RecordType == CRecordType.Contact)
                    {
                        subTableName = "src_common_contact";
                        subTablesInReturn.Add(subTableName);
                    }
                    else if (column.RecordType == CRecordType.Group)
                    {
                        subTableName = "src_common_group";
                        subTablesInReturn.Add(subTableName);
                    }
                    else if (column.RecordType == CRecordType.Company)
                    {
                        subTableName = "src_common_company";
                        subTablesInReturn.Add(subTableName);
                    }
                    else if (column.RecordType == CRecordType.Opporunity)
                    {
                        subTableName = "src_common_opportunity";
                        subTablesInReturn.Add(subTableName);
                    }
                    else if (column.RecordType == CRecordType.CustomTable)
                    {
                        subTableName = tableName;
                    }
                    // Only deleted, fk_companyid and fk_contactid receive a fixed alias when the
                    // descriptor has none; any other column without an alias contributes no alias
                    // text to the template.
                    if (cef.Alias == null)
                    {
                        if (cef.ColumnName.ToLower() == "deleted")
                        {
                            alias = "_DELETED";
                        }
                        else if (cef.ColumnName.ToLower() == "fk_companyid")
                        {
                            alias = "_FK_COMPANYID";
                        }
                        else if (cef.ColumnName.ToLower() == "fk_contactid")
                        {
                            alias = "_FK_CONTACTID";
                        }
                    }
                    else
                    {
                        alias = cef.Alias.ToUpper();
                    }
                    templateQuery += ",";
                    // Strips single quotes, so an alias such as "O'NAME" becomes "ONAME" before it
                    // goes into the SQL text.
                    alias = this.SqlizeAlias(alias);
                    string columnTableName = cef.TableName;
                    // Columns whose table carries the WZa8mnW0u1JKYBdSc3inoevvLD prefix live in
                    // spillover tables. The field template keeps the table name without the
                    // prefix, while the join template points them at the entity's common table or
                    // at tableName.
                    if (columnTableName.StartsWith("WZa8mnW0u1JKYBdSc3inoevvLD"))
                    {
                        if (isEntityCustomfields)
                        {
                            columnTableName = cef.TableName.Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "");
                        }
                        else if (column.RecordType == CRecordType.Contact)
                        {
                            columnTableName = "src_common_contact";
                        }
                        else if (column.RecordType == CRecordType.Group)
                        {
                            columnTableName = "src_common_group";
                        }
                        else if (column.RecordType == CRecordType.Company)
                        {
                            columnTableName = "src_common_company";
                        }
                        else if (column.RecordType == CRecordType.Opporunity)
                        {
                            columnTableName = "src_common_opportunity";
                        }
                        else
                        {
                            columnTableName = tableName;
                        }
                    }
                    else if (columnTableName.StartsWith("_XoNuxAQdP4mzmNpu4uAj"))
                    {
                        // Drops the first four characters of the table name; the StartsWith check
                        // guarantees the name is longer than four characters, so Substring cannot
                        // go out of range.
                        columnTableName = columnTableName.Substring(4, columnTableName.Length - 4);
                    }
                    // Swaps the prefix marker in the alias for the other marker; the final
                    // substitutions in each Lookup method map it back.
                    if (alias.StartsWith("WZa8mnW0u1JKYBdSc3inoevvLD"))
                    {
                        alias = alias.Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "_XoNuxAQdP4mzmNpu4uAj");
                    }
                    // Example: the start "(T.T" followed by a contact column gives
                    // "(T.T,(src_common_contact.FIRSTNAME)".
                    templateQuery = templateQuery + "(" + columnTableName + "." + alias + ")";
                }
            }
            return templateQuery;
        }

        /// <summary>
        /// When the custom table has more than one TableInformation entry, the query selects from
        /// the upper-cased entity name and adds a LEFT JOIN for each later entry whose name differs
        /// from tableName; otherwise it selects from tableName. When no custom table matches,
        /// customTable is null and the Count access throws NullReferenceException.
        /// </summary>
        private string CreateSimpleSqlQuery(string tableName, string templateQuery)
        {
            string sqlQuery = "";
            CustomTable customTable = this._cTM.CustomTables.FirstOrDefault(x => x.EntityName.ToLower() == tableName.ToLower());
            if (customTable.TableInformation.Count > 1)
            {
                sqlQuery = "" + templateQuery + " FROM " + customTable.EntityName.ToUpper() + "";
                for (int i = 0; i < customTable.TableInformation.Count; i++)
                {
                    // Index 0 is the entity's base table, which is already the FROM target, so the
                    // loop joins only the entries after it.
                    if (i != 0)
                    {
                        string joinTableName = customTable.TableInformation.ElementAt(i).TableName;
                        string idFieldName = customTable.TableInformation.ElementAt(i).IdFieldName;
                        if (joinTableName.ToLower() != tableName.ToLower())
                        {
                            sqlQuery = string.Concat(new string[]
                            {
                                sqlQuery,
                                " LEFT JOIN ",
                                joinTableName,
                                " (nolock) ON ",
                                customTable.EntityName.ToUpper(),
                                ".",
                                customTable.EntityName.ToUpper(),
                                "",
                                joinTableName,
                                ".",
                                idFieldName,
                                ""
                            });
                        }
                    }
                }
                return sqlQuery;
            }
            return "" + templateQuery + " FROM " + tableName + "";
        }

        private string SqlizeAlias(string alias)
        {
            return alias.Replace("'", "");
        }

        /// <summary>
        /// Puts the record type's own table first and then chooses one fixed FROM/JOIN template by
        /// sub-table count, from 1 to 4. The join keys are tied to positions, not to table names:
        /// the first sub-table joins on FK_CONTACTID, the second on FK_COMPANYID, the third on
        /// FK_GROUPID or FK_OPPORTUNITYID, and the fourth on FK_OPPORTUNITYID. Every template ends
        /// with a LEFT JOIN of src_common_contact, aliased by the 27-character table name, matched
        /// on lower-cased CREATEDBY and CONTACTID.
        /// </summary>
        private string CreateComplexSqlQuery(HashSet<string> subTables, string tableName, string templateQuery, string templateQueryFields, CRecordType recordType, List<CustomizeColumnsObject> fieldsToReturn)
        {
            List<string> sortedSubTables = new List<string>();
            // Both names are cut to 27 characters; the parent name first loses
            // _XoNuxAQdP4mzmNpu4uAj. Example: a 35-character name keeps its first 27 characters.
            string text = ConvertEntityNameToTableName(tableName, 27);
            string parentTableName = ConvertEntityNameToTableName(tableName.Replace("_XoNuxAQdP4mzmNpu4uAj", ""), 27);
            string sqlQuery = "" + templateQuery;
            bool isNotCustomTable = recordType != CRecordType.CustomTable;
            sortedSubTables = LookupEngine.SortSubTables(subTables, recordType);
            // Reads the key column of the first TableInformation entry; when no custom table
            // matches, FirstOrDefault returns null and this line throws NullReferenceException.
            string idFieldName = this._cTM.CustomTables.FirstOrDefault(x => x.EntityName.ToLower() == tableName.ToLower()).TableInformation.ElementAt(0).IdFieldName;
            if (sortedSubTables.Count == 1)
            {
                string text5 = ConvertEntityNameToTableName(sortedSubTables.ElementAt(0), 27);
                string text6 = ConvertEntityNameToTableName(string.Format("CREATED_BY_{0}", parentTableName, text5), 27);
                // With a single sub-table, a standard record type joins on FK_CONTACTID and a
                // custom table joins on FK_COMPANYID.
                if (isNotCustomTable)
                {
                    sqlQuery += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID = {1}.ID LEFT JOIN src_common_contact as {2} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({2}.CONTACTID)", new object[] { parentTableName, text5, text, text6, idFieldName });
                }
                else
                {
                    sqlQuery += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_COMPANYID = {1}.ID LEFT JOIN src_common_contact as {2} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({2}.CONTACTID)", new object[] { parentTableName, text5, text, text6, idFieldName });
                }
            }
            else if (sortedSubTables.Count == 2)
            {
                string text7 = ConvertEntityNameToTableName(sortedSubTables.ElementAt(0), 27);
                string text8 = ConvertEntityNameToTableName(sortedSubTables.ElementAt(1), 27);
                if (isNotCustomTable)
                {
                    sqlQuery += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID={1}.ID LEFT JOIN {2} WITH ( NOLOCK ) ON {0}.FK_COMPANYID={2}.ID LEFT JOIN src_common_contact as {3} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({3}.CONTACTID)", new object[] { parentTableName, text7, text8, text, idFieldName });
                }
                else
                {
                    sqlQuery += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID={1}.ID LEFT JOIN {2} WITH ( NOLOCK ) ON {0}.FK_COMPANYID={2}.ID LEFT JOIN src_common_contact as {3} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({3}.CONTACTID)", new object[] { parentTableName, text7, text8, text, idFieldName });
                }
            }
            else if (sortedSubTables.Count == 3)
            {
                string text10 = ConvertEntityNameToTableName(sortedSubTables.ElementAt(0), 27);
                string text11 = ConvertEntityNameToTableName(sortedSubTables.ElementAt(1), 27);
                string text12 = ConvertEntityNameToTableName(sortedSubTables.ElementAt(2), 27);
                // With three sub-tables the choice decides only the third join key: FK_GROUPID for
                // standard record types and FK_OPPORTUNITYID for custom tables.
                if (isNotCustomTable)
                {
                    sqlQuery += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID={1}.ID LEFT JOIN {2} WITH ( NOLOCK ) ON {0}.FK_COMPANYID={2}.ID LEFT JOIN {3} WITH ( NOLOCK ) ON {0}.FK_GROUPID={3}.ID LEFT JOIN src_common_contact as {4} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({4}.CONTACTID)", new object[] { parentTableName, text10, text11, text12, text, idFieldName });
                }
                else
                {
                    sqlQuery += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID={1}.ID LEFT JOIN {2} WITH ( NOLOCK ) ON {0}.FK_COMPANYID={2}.ID LEFT JOIN {3} WITH ( NOLOCK ) ON {0}.FK_OPPORTUNITYID={3}.ID LEFT JOIN src_common_contact as {4} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({4}.CONTACTID)", new object[] { parentTableName, text10, text11, text12, text, idFieldName });
                }
            }
            else if (sortedSubTables.Count == 4)
            {
                string text14 = ConvertEntityNameToTableName(sortedSubTables.ElementAt(0), 27);
                string text15 = ConvertEntityNameToTableName(sortedSubTables.ElementAt(1), 27);
                string text16 = ConvertEntityNameToTableName(sortedSubTables.ElementAt(2), 27);
                string text17 = ConvertEntityNameToTableName(sortedSubTables.ElementAt(3), 27);
                // Four sub-tables use one template regardless of the record type, covering
                // contact, company, group and opportunity keys in that order.
                sqlQuery += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID={1}.ID LEFT JOIN {2} WITH ( NOLOCK ) ON {0}.FK_COMPANYID={2}.ID LEFT JOIN {3} WITH ( NOLOCK ) ON {0}.FK_GROUPID={3}.ID LEFT JOIN {4} WITH ( NOLOCK ) ON {0}.FK_OPPORTUNITYID={4}.ID LEFT JOIN src_common_contact as {5} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({5}.CONTACTID)", new object[] { parentTableName, text14, text15, text16, text17, text, idFieldName });
            }
            string result = string.Empty;
            if (sqlQuery != "")
            {
                // CreateCustomLookups runs before CreateCreatedByLookups. The latter upper-cases
                // the whole text, which would stop mixed-case marker text from matching later.
                sqlQuery = this.CreateCustomLookups(sqlQuery, templateQueryFields, fieldsToReturn);
                sqlQuery = LookupEngine.CreateCreatedByLookups(sqlQuery, parentTableName);
                result = sqlQuery;
            }
            else
            {
                result = " FROM " + tableName + ")";
            }
            return result;
        }

        /// <summary>
        /// Like the join loop in CreateSimpleSqlQuery, but it starts at index 0 and joins on the
        /// entity name instead of IdFieldName, so any entry whose name differs from tableName is
        /// joined, including the first one.
        /// </summary>
        private string AppendCustomTableJoins(string tableName, string sqlString)
        {
            CustomTable customTable = this._cTM.CustomTables.FirstOrDefault(x => x.EntityName.ToLower() == tableName.ToLower());
            if (customTable.TableInformation.Count > 1)
            {
                for (int i = 0; i < customTable.TableInformation.Count; i++)
                {
                    string joinTableName = customTable.TableInformation.ElementAt(i).TableName;
                    if (joinTableName.ToLower() != tableName.ToLower())
                    {
                        sqlString = string.Concat(new string[]
                        {
                            sqlString,
                            " LEFT JOIN ",
                            joinTableName,
                            " (nolock) ON ",
                            customTable.EntityName.ToUpper(),
                            ".",
                            customTable.EntityName.ToUpper(),
                            "",
                            joinTableName,
                            ".",
                            customTable.EntityName.ToUpper(),
                            ""
                        });
                    }
                }
            }
            return sqlString;
        }

        /// <summary>
        /// Makes three kinds of substitution: the contact marker "WITH $tableName (nolock)" becomes
        /// spillover columns plus joins, the group marker "WITH $tableName1 (nolock)" does the same
        /// with the group list, and each multi-table custom table's FROM is replaced with a derived
        /// table. Each marker block runs only when the literal marker text is present. Both blocks
        /// are gated on the contact list having entries.
        /// </summary>
        private string CreateCustomLookups(string sqlString, string templateQueryFields, List<CustomizeColumnsObject> fieldsToReturn)
        {
            if (sqlString.Contains("WITH $tableName (nolock)") && this.tempSpillOverTableList.Count > 0)
            {
                string columnsToAdd = "src_common_contact.name as contact_name,";
                templateQueryFields.Split(new char[] { ',' }).ToList<string>().ForEach(delegate (string x)
                {
                    // Takes the table name from a template entry: "(src_common_contact.NAME)"
                    // loses its parentheses and splits on the first dot, giving
                    // "src_common_contact". The leading "(T.T" entry yields "T".
                    string name = x.Replace("(", "").Replace(")", "").Split(new char[] { '.' })[0].Trim();
                    if (name.ToLower() == "")
                    {
                        columnsToAdd = columnsToAdd + "," + x;
                        return;
                    }
                    // An entry is appended once for every spillover table whose name matches, so
                    // two list entries with the same name would add the column twice.
                    foreach (SpilloverTable spilloverTable in this.tempSpillOverTableList)
                    {
                        if (spilloverTable.TableName.ToLower() == name.ToLower())
                        {
                            columnsToAdd = columnsToAdd + "," + x;
                        }
                    }
                });
                string contactJoins = "" + columnsToAdd + "";
                // Adds one LEFT JOIN per contact spillover table, on that table's IdColumn from
                // GetSpilloverTablesByName.
                for (int i = 0; i < this.tempSpillOverTableList.Count; i++)
                {
                    contactJoins = contactJoins + " LEFT JOIN " + this.tempSpillOverTableList[i].TableName + " (nolock) ON " + this.tempSpillOverTableList[i].TableName + "." + this.tempSpillOverTableList[i].IdColumn + "";
                }
                contactJoins += " ) SELECT *";
                sqlString = sqlString.Replace("WITH $tableName (nolock)", contactJoins);
            }
            if (sqlString.Contains("WITH $tableName1 (nolock)") && this.tempSpillOverTableList.Count > 0)
            {
                string columnsToAdd2 = "src_common_company.COMPANYIDComputed as companyid_computed,";
                templateQueryFields.Split(new char[] { ',' }).ToList<string>().ForEach(delegate (string x)
                {
                    string name = x.Replace("(", "").Replace(")", "").Split(new char[] { '.' })[0].Trim();
                    if (name.ToLower() == "")
                    {
                        columnsToAdd2 = columnsToAdd2 + "," + x;
                        return;
                    }
                    // The group block checks column prefixes against the group spillover list,
                    // while its guard above tests the contact list's count.
                    foreach (SpilloverTable spilloverTable2 in this.tempSpillOverTableListGroup)
                    {
                        if (spilloverTable2.TableName.ToLower() == name.ToLower())
                        {
                            columnsToAdd2 = columnsToAdd2 + "," + x;
                        }
                    }
                });
                string groupJoins = "" + columnsToAdd2 + "";
                for (int i = 0; i < this.tempSpillOverTableListGroup.Count; i++)
                {
                    groupJoins = groupJoins + " LEFT JOIN " + this.tempSpillOverTableListGroup[i].TableName + " (nolock) ON " + this.tempSpillOverTableListGroup[i].TableName + "." + this.tempSpillOverTableListGroup[i].IdColumn + "";
                }
                groupJoins += " ) SELECT *";
                sqlString = sqlString.Replace("WITH $tableName1 (nolock)", groupJoins);
            }
            // Visits every custom table that has more than one TableInformation entry, whether or
            // not the query names it. Only text containing that entity's FROM clause is changed.
            foreach (CustomTable customTable in this._cTM.CustomTables)
            {
                if (customTable.TableInformation.Count > 1)
                {
                    string derivedTable = "";
                    bool hasWithClause = false;
                    // Only CustomTable columns feed the derived table's select list; contact,
                    // company and other standard columns are left out.
                    List<CustomizeColumnsObject> customTableFields = fieldsToReturn.Where(delegate (CustomizeColumnsObject x)
                    {
                        return x.RecordType == CRecordType.CustomTable;
                    }).ToList<CustomizeColumnsObject>();
                    string customDerivedTableColumns = this.GetCustomDerivedTableColumns(customTable.EntityName.ToUpper(), customTableFields);
                    // Both branches build the same derived-table text. The flag only chooses how
                    // it is substituted: a case-preserving Replace on " FROM NAME", or
                    // upper-casing the whole query first and then replacing "FROM NAME".
                    if (sqlString.Contains("WITH " + customTable.EntityName.ToUpper()))
                    {
                        derivedTable = "" + customDerivedTableColumns + " FROM " + customTable.EntityName.ToUpper();
                        hasWithClause = true;
                    }
                    else
                    {
                        derivedTable = "" + customDerivedTableColumns + " FROM " + customTable.EntityName.ToUpper();
                    }
                    // Each entry after the first is aliased by its index and joined on the base
                    // table's key. Example: three entries produce "_1" and "_2", each matched as
                    // ENTITY.baseId=_n.itsId.
                    for (int i = 0; i < customTable.TableInformation.Count; i++)
                    {
                        if (i != 0)
                        {
                            string idFieldName = customTable.TableInformation.ElementAt(0).IdFieldName;
                            string tableName = customTable.TableInformation.ElementAt(i).TableName;
                            string joinAlias = string.Format("_{0}", i);
                            string idFieldName2 = customTable.TableInformation.ElementAt(i).IdFieldName;
                            customDerivedTableColumns = customDerivedTableColumns.Replace("(" + tableName + ")", "(_" + i.ToString() + ")");
                            derivedTable = string.Concat(new string[]
                            {
                                derivedTable,
                                " LEFT JOIN ",
                                tableName,
                                " ",
                                joinAlias,
                                " (nolock) ON ",
                                customTable.EntityName.ToUpper(),
                                ".",
                                idFieldName,
                                "=",
                                joinAlias,
                                ".",
                                idFieldName2,
                                ""
                            });
                        }
                    }
                    // Closes the derived table and selects all of its columns under the entity's
                    // name, so outer references to ENTITY still resolve.
                    derivedTable = derivedTable + ") SELECT * FROM " + customTable.EntityName.ToUpper() + "";
                    if (hasWithClause)
                    {
                        sqlString = sqlString.Replace(" FROM " + customTable.EntityName.ToUpper() + "", derivedTable);
                    }
                    else
                    {
                        // This branch upper-cases the entire query once for every such custom
                        // table, and it discards any lower-case text produced by earlier steps.
                        sqlString = sqlString.ToUpper().Replace("FROM " + customTable.EntityName.ToUpper().ToUpper() + "", derivedTable);
                    }
                }
            }
            return sqlString;
        }

        /// <summary>
        /// Builds the select list for a derived table: "(NAME.NAME" followed by ",(alias)" for each
        /// resolvable field. Unlike CreateDefaultJoinTemplate, it adds no table qualifier and does
        /// not upper-case descriptor aliases.
        /// </summary>
        private string GetCustomDerivedTableColumns(string tableName, List<CustomizeColumnsObject> fields)
        {
            string columns = "(" + tableName.ToUpper() + "." + tableName.ToUpper() + "";
            foreach (CustomizeColumnsObject column in fields)
            {
                MutableEntityFieldDescriptor cef = this.GetFieldDescriptor(column, tableName);
                if (cef != null)
                {
                    string alias = "";
                    if (cef.Alias == null)
                    {
                        if (cef.ColumnName.ToLower() == "deleted")
                        {
                            alias = "_DELETED";
                        }
                        else if (cef.ColumnName.ToLower() == "fk_companyid")
                        {
                            alias = "_FK_COMPANYID";
                        }
                        else if (cef.ColumnName.ToLower() == "fk_contactid")
                        {
                            alias = "_FK_CONTACTID";
                        }
                    }
                    else
                    {
                        alias = cef.Alias;
                    }
                    columns += ",";
                    alias = this.SqlizeAlias(alias);
                    if (alias.StartsWith("WZa8mnW0u1JKYBdSc3inoevvLD"))
                    {
                        alias = alias.Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "_XoNuxAQdP4mzmNpu4uAj");
                    }
                    columns = columns + "(" + alias + ")";
                }
            }
            return columns;
        }

        /// <summary>
        /// Example: "ABCDEFGH" gives "CDEFGH"; names of six characters or fewer come back
        /// unchanged, and a null name throws.
        /// </summary>
        private string GetLastSixCharacters(string columnName)
        {
            if (columnName.Length > 6)
            {
                return columnName.Substring(columnName.Length - 6);
            }
            return columnName;
        }

        /// <summary>
        /// Moves the entry equal to "SRC_COMMON_" plus the upper-cased enum member name to index 0
        /// by swapping it with the first entry. When nothing matches, the list is returned
        /// unsorted. The other entries keep the set's enumeration order, which HashSet does not
        /// define, and that order decides which FK column each table is joined on.
        /// </summary>
        private static List<string> SortSubTables(HashSet<string> subTables, CRecordType type)
        {
            List<string> list = subTables.ToList<string>();
            int index = list.FindIndex(x => x.ToString().ToUpper() == "SRC_COMMON_" + type.ToString().ToUpper());
            if (index == -1)
            {
                return list;
            }
            string first = list[index];
            list[index] = list[0];
            list[0] = first;
            return list;
        }

        /// <summary>
        /// Upper-cases the query and shortens each occurrence of the created-by name and the parent
        /// name to 27 characters. Example: a 20-character parent gives "CREATED_BY_" plus 20
        /// characters, 31 in all, which is cut to 27. The parent name already comes in at 27
        /// characters or fewer, so its own three replacements leave it unchanged.
        /// </summary>
        private static string CreateCreatedByLookups(string sqlString, string parentTableName)
        {
            string text = "CREATED_BY_" + parentTableName.ToUpper();
            string text2 = "" + parentTableName.ToUpper();
            string text3 = "" + parentTableName.ToUpper();
            string text4 = "" + parentTableName.ToUpper();
            return sqlString.ToUpper()
                .Replace(text, ConvertEntityNameToTableName(text, 27))
                .Replace(text2, ConvertEntityNameToTableName(text2, 27))
                .Replace(text3, ConvertEntityNameToTableName(text3, 27))
                .Replace(text4, ConvertEntityNameToTableName(text4, 27));
        }

        /// <summary>
        /// Truncates to the first size characters and returns null or empty input as given; for
        /// example ("ABCDEFG", 4) gives "ABCD".
        /// </summary>
        private static string ConvertEntityNameToTableName(string columnName, int size)
        {
            if (string.IsNullOrEmpty(columnName))
            {
                return columnName;
            }
            if (columnName.Length > size)
            {
                return columnName.Substring(0, size);
            }
            return columnName;
        }

        /// <summary>
        /// Chooses the field list by the column's record type: the matching custom table's fields
        /// for CustomTable, or the table manager's list for each standard type. It returns the
        /// first descriptor whose display name matches FieldName ignoring case, or null. When the
        /// record type is none of the five, fields stays null and the foreach throws
        /// NullReferenceException.
        /// </summary>
        private MutableEntityFieldDescriptor GetFieldDescriptor(CustomizeColumnsObject column, string tableName)
        {
            List<MutableEntityFieldDescriptor> fields = null;
            CustomTable customTable = this._cTM.CustomTables.FirstOrDefault(x => x.EntityName.ToLower() == tableName.ToLower());
            if (column.RecordType == CRecordType.CustomTable)
            {
                fields = customTable.CustomFields;
            }
            else if (column.RecordType == CRecordType.Contact)
            {
                fields = this._aTM.ContactFields;
            }
            else if (column.RecordType == CRecordType.Group)
            {
                fields = this._aTM.GroupFields;
            }
            else if (column.RecordType == CRecordType.Company)
            {
                fields = this._aTM.CompanyFields;
            }
            else if (column.RecordType == CRecordType.Opporunity)
            {
                fields = this._aTM.OpportunityFields;
            }
            foreach (MutableEntityFieldDescriptor mutableEntityFieldDescriptor in fields)
            {
                if (mutableEntityFieldDescriptor.DisplayName.ToLower() == column.FieldName.ToLower())
                {
                    return mutableEntityFieldDescriptor;
                }
            }
            return null;
        }

        /// <summary>
        /// Builds the base query as a custom-table query, then appends one condition per filter
        /// line, wrapped in that line's LBracket and RBracket, with the line's AndOr placed between
        /// lines. Filter fields are resolved through the framework's entity descriptors in GetCEFD,
        /// not through the CustomTables lists that choose the returned columns.
        /// </summary>
        private string CreateSqlQueryFromQueryProperties(List<CustomizeColumnsObject> fieldsToReturn, List<QueryLineItem> fields, string tableName)
        {
            string sqlQuery = "";
            string whereClause = "";
            try
            {
                sqlQuery = this.CreateSqlQueryFromQueryProperties(fieldsToReturn, tableName, CRecordType.CustomTable);
                if (fields.Count > 0)
                {
                    whereClause = "";
                    for (int i = 0; i < fields.Count; i++)
                    {
                        QueryLineItem queryLineItem = fields[i];
                        MutableEntityFieldDescriptor cef = this.GetCEFD(queryLineItem.FieldName, tableName);
                        string column = "";
                        bool isRelativeDate = false;
                        DateTime date = default(DateTime);
                        string value = this.SqlizeValue(queryLineItem.Value);
                        // A descriptor with no alias is referenced by its display name with the
                        // _XoNuxAQdP4mzmNpu4uAj marker removed; otherwise its alias is used, and
                        // the result is qualified as "(TABLE.COLUMN)" in upper case.
                        if (cef != null && cef.Alias == null)
                        {
                            column = cef.DisplayName.Replace("_XoNuxAQdP4mzmNpu4uAj", "");
                        }
                        else
                        {
                            column = cef.Alias;
                        }
                        column = "(" + tableName.ToUpper() + "." + column.ToUpper() + ")";
                        whereClause += fields[i].LBracket;
                        // Relative words in the value set a date of today, tomorrow or yesterday
                        // and mark it relative. Otherwise, operators that compare against a date
                        // parse the value as a concrete DateTime.
                        if (cef.ACTFieldType == AnnualEventFieldType || cef.ACTFieldType == DateFieldType || cef.ACTFieldType == DateTimeFieldType)
                        {
                            if (queryLineItem.Value.ToLower() == "")
                            {
                                date = DateTime.Now;
                                isRelativeDate = true;
                            }
                            else if (queryLineItem.Value.ToLower() == "")
                            {
                                date = DateTime.Now + TimeSpan.FromDays(1.0);
                                isRelativeDate = true;
                            }
                            else if (queryLineItem.Value.ToLower() == "")
                            {
                                date = DateTime.Now - TimeSpan.FromDays(1.0);
                                isRelativeDate = true;
                            }
                            else if (queryLineItem.OperatorObject.Operator == QueryOperatorEnum.EqualTo || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.GreaterThan || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.GreaterThanOrEqualTo || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.LessThan || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.LessThanOrEqualTo || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.NotEqualTo || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.OlderThan || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.OnOrAfter || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.OnOrBefore)
                            {
                                try
                                {
                                    // The accepted formats are the fixed list merged with every
                                    // pattern of the current culture; Union removes duplicates.
                                    // Parsing assumes local time, and a failure is logged in full
                                    // and then rethrown as a plain Exception that carries only the
                                    // message.
                                    string[] formats = new string[] { "", "", "", "", "", "", "", "", "", "", "", "", "", "", "" }.Union(Thread.CurrentThread.CurrentCulture.DateTimeFormat.GetAllDateTimePatterns()).ToArray<string>();
                                    date = DateTime.ParseExact(value, formats, Thread.CurrentThread.CurrentCulture, DateTimeStyles.AssumeLocal);
                                }
                                catch (Exception ex)
                                {
                                    Logger.Instance.Log("" + ex.ToString(), LogLevel.Error);
                                    throw new Exception(ex.Message);
                                }
                            }
                        }
                        // Decimal and currency values are re-rendered through decimal.Parse using
                        // the current culture's Number style. In en-US, "1,500.50" becomes
                        // "1500.50"; non-numeric text throws FormatException.
                        if (cef.ACTFieldType == CurrencyFieldType || cef.ACTFieldType == DecimalFieldType)
                        {
                            if (!string.IsNullOrEmpty(queryLineItem.Value))
                            {
                                value = decimal.Parse(value).ToString();
                            }
                            else
                            {
                                value = "";
                            }
                        }
                        // Each operator appends its own fragment built from the column, the
                        // cleaned value or the computed date; an operator with no case throws,
                        // with the operator's text in the message.
                        switch (queryLineItem.OperatorObject.Operator)
                        {
                            case QueryOperatorEnum.EqualTo:
                                if (isRelativeDate)
                                {
                                    if (cef.ACTFieldType == DateTimeFieldType || cef.ACTFieldType == DateFieldType)
                                    {
                                        whereClause = whereClause + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                    }
                                    else if (cef.ACTFieldType == AnnualEventFieldType)
                                    {
                                        whereClause = whereClause + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                    }
                                    else
                                    {
                                        whereClause = whereClause + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                    }
                                }
                                else if (cef.ACTFieldType == DateTimeFieldType || cef.ACTFieldType == DateFieldType)
                                {
                                    whereClause = whereClause + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                }
                                else
                                {
                                    whereClause = whereClause + "" + column + "" + value + "";
                                }
                                break;
                            case QueryOperatorEnum.NotEqualTo:
                                if (isRelativeDate)
                                {
                                    whereClause = whereClause + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                }
                                else if (cef.ACTFieldType == DateTimeFieldType || cef.ACTFieldType == DateFieldType)
                                {
                                    // The parsed value is discarded; the call only makes
                                    // unparseable text fail with FormatException before the
                                    // fragment is built.
                                    DateTime.Parse(queryLineItem.Value);
                                    whereClause = whereClause + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                }
                                else
                                {
                                    whereClause = whereClause + "" + column + "" + value + "";
                                }
                                whereClause = whereClause + "" + column + "";
                                break;
                            case QueryOperatorEnum.Contains:
                                whereClause = whereClause + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.DoesNotContain:
                                whereClause = whereClause + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.StartsWith:
                                whereClause = whereClause + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.EndsWith:
                                whereClause = whereClause + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.ContainsData:
                                if (cef.ACTFieldType == DecimalFieldType || cef.ACTFieldType == NumberFieldType || cef.ACTFieldType == CurrencyFieldType)
                                {
                                    whereClause = whereClause + "" + column + "" + column + "";
                                }
                                else
                                {
                                    whereClause = whereClause + "" + column + "" + column + "";
                                }
                                break;
                            case QueryOperatorEnum.DoesNotContainData:
                                whereClause = whereClause + "" + column + "" + column + "";
                                break;
                            case QueryOperatorEnum.DayEquals:
                                whereClause = whereClause + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.MonthEquals:
                                whereClause = whereClause + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.CurrentMonth:
                                // Month numbers come from the current clock through AddMonths, so
                                // the year wraps correctly: in January, LastMonth gives 12 and
                                // NextMonth gives 2.
                                whereClause = whereClause + "" + column + "" + DateTime.Now.Month.ToString() + "";
                                break;
                            case QueryOperatorEnum.LastMonth:
                                whereClause = whereClause + "" + column + "" + DateTime.Now.AddMonths(-1).Month.ToString() + "";
                                break;
                            case QueryOperatorEnum.NextMonth:
                                whereClause = whereClause + "" + column + "" + DateTime.Now.AddMonths(1).Month.ToString() + "";
                                break;
                            case QueryOperatorEnum.YearEquals:
                                whereClause = whereClause + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.CurrentYear:
                                // Year numbers also come from the clock; in 2025, LastYear gives
                                // 2024 and NextYear gives 2026.
                                whereClause = whereClause + "" + column + "" + DateTime.Now.Year.ToString() + "";
                                break;
                            case QueryOperatorEnum.LastYear:
                                whereClause = whereClause + "" + column + "" + DateTime.Now.AddYears(-1).Year.ToString() + "";
                                break;
                            case QueryOperatorEnum.NextYear:
                                whereClause = whereClause + "" + column + "" + DateTime.Now.AddYears(1).Year.ToString() + "";
                                break;
                            case QueryOperatorEnum.OnOrAfter:
                                // Annual events are compared by day and by month separately,
                                // because only their recurring date matters and not the year.
                                if (cef.ACTFieldType == AnnualEventFieldType)
                                {
                                    whereClause = whereClause + "" + column + "" + date.Day.ToString() + "";
                                    whereClause = whereClause + "" + column + "" + date.Month.ToString() + "";
                                    whereClause = whereClause + "" + column + "" + date.Month.ToString() + "";
                                }
                                else
                                {
                                    whereClause = whereClause + "" + column + "" + date.ToString("") + "";
                                }
                                break;
                            case QueryOperatorEnum.OnOrBefore:
                                if (cef.ACTFieldType == AnnualEventFieldType)
                                {
                                    whereClause = whereClause + "" + column + "" + date.Day.ToString() + "";
                                    whereClause = whereClause + "" + column + "" + date.Month.ToString() + "";
                                    whereClause = whereClause + "" + column + "" + date.Month.ToString() + "";
                                }
                                else
                                {
                                    whereClause = whereClause + "" + column + "" + date.ToString("") + "";
                                }
                                break;
                            case QueryOperatorEnum.GreaterThan:
                                whereClause = whereClause + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.GreaterThanOrEqualTo:
                                whereClause = whereClause + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.LessThan:
                                whereClause = whereClause + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.LessThanOrEqualTo:
                                whereClause = whereClause + "" + column + "" + value + "";
                                break;
                            // The value is a whole number of days added to the current time; for
                            // example, 7 gives now plus seven days. Parse failures are rethrown
                            // with only their message.
                            case QueryOperatorEnum.AfterNext:
                                try
                                {
                                    int days = int.Parse(queryLineItem.Value);
                                    DateTime afterDate = DateTime.Now + TimeSpan.FromDays((double)days);
                                    whereClause = whereClause + "" + column + "" + afterDate.ToString("") + "";
                                }
                                catch (Exception ex)
                                {
                                    throw new Exception("" + ex.Message);
                                }
                                break;
                            case QueryOperatorEnum.WithinLast:
                                try
                                {
                                    // For annual events the day count is mirrored against a
                                    // 365-day year; for example, 30 days gives 335. Other dates
                                    // compare against a window from now minus the days up to now.
                                    if (cef.ACTFieldType == AnnualEventFieldType)
                                    {
                                        int days = int.Parse(queryLineItem.Value);
                                        whereClause = whereClause + "" + column + "" + column + "" + (365 - days).ToString() + "";
                                    }
                                    else
                                    {
                                        int days = int.Parse(queryLineItem.Value);
                                        DateTime fromDate = DateTime.Now - TimeSpan.FromDays((double)days);
                                        whereClause = whereClause + "" + column + "" + fromDate.ToString("") + "" + column + "" + DateTime.Now.ToString("") + "";
                                    }
                                }
                                catch (Exception ex)
                                {
                                    throw new Exception("" + ex.Message);
                                }
                                break;
                            case QueryOperatorEnum.WithinNext:
                                try
                                {
                                    if (cef.ACTFieldType == AnnualEventFieldType)
                                    {
                                        // For annual events the day count is used as given. Other
                                        // dates compare against the current time and now plus the
                                        // days.
                                        int days = int.Parse(queryLineItem.Value);
                                        whereClause = whereClause + "" + column + "" + column + "" + days.ToString() + "";
                                    }
                                    else
                                    {
                                        int days = int.Parse(queryLineItem.Value);
                                        DateTime toDate = DateTime.Now + TimeSpan.FromDays((double)days);
                                        whereClause = whereClause + "" + column + "" + toDate.ToString("") + "" + column + "" + DateTime.Now.ToString("") + "";
                                    }
                                }
                                catch (Exception ex)
                                {
                                    throw new Exception("" + ex.Message);
                                }
                                break;
                            // The column and the whole-number day count are passed to
                            // string.Format, and a non-integer value fails in int.Parse.
                            case QueryOperatorEnum.OlderThan:
                                try
                                {
                                    int days = int.Parse(queryLineItem.Value);
                                    whereClause += string.Format("", column, days);
                                }
                                catch (Exception ex)
                                {
                                    throw new Exception("" + ex.Message);
                                }
                                break;
                            default:
                                throw new Exception("" + queryLineItem.OperatorObject?.ToString());
                        }
                        whereClause += fields[i].RBracket;
                        // A connector follows every line except the last; three lines get
                        // connectors after the first and the second, and each connector is the
                        // marker followed by that line's AndOr.
                        if (fields.Count > 1 && i < fields.Count - 1)
                        {
                            whereClause = whereClause + "_XoNuxAQdP4mzmNpu4uAj" + fields[i].AndOr;
                        }
                    }
                    whereClause += "";
                    sqlQuery += whereClause;
                }
            }
            catch (Exception)
            {
                throw;
            }
            return sqlQuery;
        }

        /// <summary>
        /// A null value returns before any Replace runs, so a filter line with no value does not
        /// raise NullReferenceException here.
        /// </summary>
        private string SqlizeValue(string value)
        {
            if (value == null)
            {
                return "";
            }
            return value.Replace("'", "").Replace("", "");
        }

        /// <summary>
        /// Resolves the entity descriptor through the framework by tableName, reads its custom
        /// field descriptors and returns the first one whose display name matches ignoring case.
        /// Every exception, such as a failed cast or an unknown entity, is swallowed and reported
        /// as null, the same result as a field that is not found.
        /// </summary>
        public MutableEntityFieldDescriptor GetCEFD(string fieldName, string tableName)
        {
            try
            {
                CustomEntityDescriptor customTable = (CustomEntityDescriptor)this._actFwk.CustomEntities.GetEntityDescriptor(tableName);
                CustomEntityFieldDescriptor[] customEntityFieldDescriptors = this._actFwk.CustomEntities.GetSubEntityManager<CustomSubEntity>(customTable).GetCustomEntityFieldDescriptors();
                for (int i = 0; i < customEntityFieldDescriptors.Length; i++)
                {
                    CustomEntityFieldDescriptor customEntityFieldDescriptor = customEntityFieldDescriptors[i];
                    if (customEntityFieldDescriptor.DisplayName.ToLower() == fieldName.ToLower())
                    {
                        return customEntityFieldDescriptor;
                    }
                }
            }
            catch (Exception)
            {
            }
            return null;
        }

        /// <summary>
        /// Finds the sub-entity whose display name matches tableName ignoring case and throws when
        /// there is none. It then runs a command built from the formula and the entity's Name, and
        /// returns true when every row reads back or false once the exception is logged. The
        /// command is disposed in finally on both paths.
        /// </summary>
        public bool ValidateFormula(string formula, string tableName)
        {
            CustomEntityDescriptor customEntity = null;
            CustomEntityDescriptor[] subEntities = this._actFwk.CustomEntities.GetCustomSubEntities();
            for (int i = 0; i < subEntities.Length; i++)
            {
                if (subEntities[i].DisplayName.ToLower() == tableName.ToLower())
                {
                    customEntity = subEntities[i];
                    break;
                }
            }
            if (customEntity == null)
            {
                throw new Exception("" + tableName);
            }
            this._actFwk.CustomEntities.GetSubEntityManager<CustomSubEntity>(customEntity);
            OleDbCommand oleDbCommand = new OleDbCommand("" + formula + "" + customEntity.Name + ")", this._OleDbConn);
            try
            {
                using (OleDbDataReader reader = oleDbCommand.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        // Each row's first value is read and discarded; this forces every row to
                        // be evaluated, so a failure in any row surfaces as an exception and
                        // yields false.
                        this.GetValueFromDtRow(reader[0]);
                    }
                    return true;
                }
            }
            catch (Exception ex)
            {
                Logger.Instance.Log("" + ex.ToString());
                return false;
            }
            finally
            {
                oleDbCommand.Dispose();
            }
        }

        /// <summary>
        /// Builds a query from the record type name, the table name and one fragment per id
        /// formatted with the entity's key column. After the same marker substitutions as the
        /// lookups, it returns the first column of each result row as a Guid. When no custom table
        /// matches tableName, the key lookup throws NullReferenceException.
        /// </summary>
        public List<Guid> LookupMainEntities(RecordType recordType, HashSet<Guid> ids, string tableName)
        {
            string text = recordType.ToString().ToUpper() + "" + tableName.ToUpper();
            // Replacing the whole string with its truncation simply yields the truncation; for
            // example, a 32-character name becomes its first 27 characters.
            text = text.Replace(text, ConvertEntityNameToTableName(text, 27));
            string idFieldName = this._cTM.CustomTables.FirstOrDefault(x => x.EntityName.ToUpper() == tableName.ToUpper()).TableInformation.ElementAt(0).IdFieldName;
            string text2 = "" + recordType.ToString().ToUpper() + "" + text + "";
            // The first id gets no leading separator; every later id is preceded by one.
            for (int i = 0; i < ids.Count; i++)
            {
                if (i != 0)
                {
                    text2 += "";
                }
                text2 += string.Format("", idFieldName, ids.ElementAt(i));
            }
            text2 = text2.ToUpper();
            text2 = text2.Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "");
            text2 = text2.Replace("_XoNuxAQdP4mzmNpu4uAj", "WZa8mnW0u1JKYBdSc3inoevvLD");
            DataSet dataSet = new DataSet();
            using (OleDbDataAdapter oleDbDataAdapter = new OleDbDataAdapter(text2, this._OleDbConn))
            {
                oleDbDataAdapter.SelectCommand.CommandTimeout = 180;
                oleDbDataAdapter.Fill(dataSet, tableName);
                this.SetResultsColumnNames(dataSet);
                // Reads the table that Fill just created; Field<Guid> requires each first-column
                // value to be a Guid.
                return (from x in dataSet.Tables[0].AsEnumerable() select x.Field<Guid>(0)).ToList<Guid>();
            }
        }
    }
}
