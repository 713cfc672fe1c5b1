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
    [Serializable]
    public sealed class LookupEngine
    {
        private const FieldDataType NumberFieldType = (FieldDataType)7;
        private const FieldDataType DecimalFieldType = (FieldDataType)8;
        private const FieldDataType CurrencyFieldType = (FieldDataType)9;
        private const FieldDataType DateFieldType = (FieldDataType)10;
        private const FieldDataType DateTimeFieldType = (FieldDataType)12;
        private const FieldDataType AnnualEventFieldType = (FieldDataType)13;

        public ActFramework _actFwk;
        private ACTTableManager _aTM;
        private CustomTableManager _cTM;

        private OleDbConnection _OleDbConn
        {
            get { return ActHelper.Instance.ActOleDbConnection; }
        }

        private List<SpilloverTable> tempSpillOverTableList { get; set; }

        private List<SpilloverTable> tempSpillOverTableListGroup { get; set; }

        private List<SpilloverTable> tempSpillOverTableListCompany { get; set; }

        private List<SpilloverTable> tempSpillOverTableListOpportunity { get; set; }

        public LookupEngine()
        {
        }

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

        public List<SpilloverTable> GetSpilloverTablesByName(string tableName)
        {
            DataTable dataTable = new DataTable("");
            List<SpilloverTable> list = new List<SpilloverTable>();
            int num = 0;
            using (OleDbCommand oleDbCommand = new OleDbCommand("SELECT A.NAME FROM SYSOBJECTS A INNER JOIN SYSOBJECTS B ON B.ID = A.PARENT_OBJ WHERE B.NAME = ? ORDER BY 1", _OleDbConn))
            {
                oleDbCommand.Parameters.AddWithValue("@name", tableName ?? string.Empty);
                OleDbDataReader reader = oleDbCommand.ExecuteReader();
                dataTable.Load(reader);
            }
            foreach (string text in (from x in dataTable.AsEnumerable() select x.Field<string>(0)).ToList<string>())
            {
                if (text.Contains(tableName))
                {
                    dataTable = new DataTable("");
                    num++;
                    string tableName2 = text.Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "");
                    SpilloverTable spilloverTable = new SpilloverTable();
                    spilloverTable.TableName = tableName2;
                    using (OleDbCommand oleDbCommand2 = new OleDbCommand("SELECT TOP 1 columns_updated() FROM " + tableName2 + "'", _OleDbConn))
                    {
                        OleDbDataReader reader2 = oleDbCommand2.ExecuteReader();
                        dataTable.Load(reader2);
                    }
                    List<string> list2 = (from x in dataTable.AsEnumerable() select x.Field<string>(0)).ToList<string>();
                    spilloverTable.IdColumn = list2[0];
                    list.Add(spilloverTable);
                }
            }
            return list;
        }

        public DataSet LookupAllRecords(string tableName, List<CustomizeColumnsObject> fieldsToReturn)
        {
            string text = this.CreateSqlQueryFromQueryProperties(fieldsToReturn, new List<QueryLineItem>(), tableName).Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "").Replace("_XoNuxAQdP4mzmNpu4uAj", "WZa8mnW0u1JKYBdSc3inoevvLD").ToUpper();
            DataSet dataSet = new DataSet();
            using (OleDbDataAdapter oleDbDataAdapter = new OleDbDataAdapter(text, this._OleDbConn))
            {
                oleDbDataAdapter.SelectCommand.CommandTimeout = 180;
                oleDbDataAdapter.Fill(dataSet, tableName);
                this.SetResultsColumnNames(dataSet);
                return dataSet;
            }
        }

        public DataSet LookupRecordsWithFilter(string tableName, List<QueryLineItem> fields, List<CustomizeColumnsObject> fieldsToReturn)
        {
            string text = this.CreateSqlQueryFromQueryProperties(fieldsToReturn, fields, tableName).ToUpper().Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "").Replace("_XoNuxAQdP4mzmNpu4uAj", "WZa8mnW0u1JKYBdSc3inoevvLD");
            DataSet dataSet = new DataSet();
            using (OleDbDataAdapter oleDbDataAdapter = new OleDbDataAdapter(text, this._OleDbConn))
            {
                oleDbDataAdapter.SelectCommand.CommandTimeout = 180;
                oleDbDataAdapter.Fill(dataSet, tableName);
                this.SetResultsColumnNames(dataSet);
                return dataSet;
            }
        }

        public DataSet LookupLinkedRecords(string tableName, List<CustomizeColumnsObject> fieldsToReturn, string linkedTableName, string guidValue)
        {
            DataSet dataSet = new DataSet();
            List<CustomizeColumnsObject> list = fieldsToReturn;
            List<QueryLineItem> list2 = new List<QueryLineItem>();
            list2.Add(new QueryLineItem
            {
                FieldName = linkedTableName,
                OperatorObject = new QueryOperator(QueryOperatorEnum.EqualTo),
                Value = guidValue
            });
            using (OleDbDataAdapter oleDbDataAdapter = new OleDbDataAdapter(this.CreateSqlQueryFromQueryProperties(list, list2, tableName).ToUpper().Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "").Replace("_XoNuxAQdP4mzmNpu4uAj", "WZa8mnW0u1JKYBdSc3inoevvLD"), this._OleDbConn))
            {
                oleDbDataAdapter.SelectCommand.CommandTimeout = 180;
                oleDbDataAdapter.Fill(dataSet, tableName);
                this.SetResultsColumnNames(dataSet);
                return dataSet;
            }
        }

        public DataSet LookupRecordsForEntity(string tableName, List<CustomizeColumnsObject> fields, Entity entity)
        {
            string value = "";
            if (entity is Contact)
            {
                value = this.CreateSqlQueryFromQueryProperties(fields, tableName, CRecordType.Contact);
                value = value + " WHERE CONTACTID = '" + entity.ID.ToString() + "'";
            }
            else if (entity is Company)
            {
                value = this.CreateSqlQueryFromQueryProperties(fields, tableName, CRecordType.Company);
                value = value + " WHERE COMPANYID = '" + entity.ID.ToString() + "'";
            }
            else if (entity is Group)
            {
                value = this.CreateSqlQueryFromQueryProperties(fields, tableName, CRecordType.Group);
                value = value + " WHERE GROUPID = '" + entity.ID.ToString() + "'";
            }
            else if (entity is Opportunity)
            {
                value = this.CreateSqlQueryFromQueryProperties(fields, tableName, CRecordType.Opporunity);
                value = value + " WHERE OPPORTUNITYID = '" + entity.ID.ToString() + "'";
            }
            value = value.Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "");
            value = value.Replace("_XoNuxAQdP4mzmNpu4uAj", "WZa8mnW0u1JKYBdSc3inoevvLD");
            value = value.ToUpper();
            DataSet dataSet = new DataSet();
            using (OleDbDataAdapter oleDbDataAdapter = new OleDbDataAdapter(value, this._OleDbConn))
            {
                oleDbDataAdapter.Fill(dataSet, tableName);
                this.SetResultsColumnNames(dataSet);
                return dataSet;
            }
        }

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

        private string GetValueFromDtRow(object read)
        {
            if (read != null)
            {
                return read.ToString();
            }
            return "";
        }

        private string CreateSqlQueryFromQueryProperties(List<CustomizeColumnsObject> fieldsToReturn, string tableName, CRecordType recordType)
        {
            CustomTable tableDescriptor = this._cTM.CustomTables.FirstOrDefault(x => x.EntityName.ToLower() == tableName.ToLower());
            string text = "(" + tableName + "." + ConvertEntityNameToTableName(tableName.Replace("_XoNuxAQdP4mzmNpu4uAj", ""), 24) + "";
            string text2 = "";
            string text3 = "";
            string text4 = "";
            HashSet<string> hashSet = new HashSet<string>();
            text2 = this.CreateDefaultJoinTemplate(fieldsToReturn, tableName, text, hashSet, false);
            text3 = this.CreateDefaultJoinTemplate(fieldsToReturn, tableName, text, hashSet, true);
            if (recordType == CRecordType.Contact)
            {
                hashSet.Add("src_common_contact");
            }
            else if (recordType == CRecordType.Company)
            {
                hashSet.Add("src_common_company");
            }
            if (recordType == CRecordType.Group)
            {
                hashSet.Add("src_common_group");
            }
            if (recordType == CRecordType.Opporunity)
            {
                hashSet.Add("src_common_opportunity");
            }
            if (hashSet.Count == 0)
            {
                text4 = this.CreateSimpleSqlQuery(tableName, text3);
            }
            else
            {
                text4 = this.CreateComplexSqlQuery(hashSet, tableName, text2, text3, recordType, fieldsToReturn);
            }
            return text4;
        }

        private string CreateDefaultJoinTemplate(List<CustomizeColumnsObject> fieldsToReturn, string tableName, string templateQuery, HashSet<string> subTablesInReturn, bool isEntityCustomfields)
        {
            foreach (CustomizeColumnsObject column in fieldsToReturn)
            {
                MutableEntityFieldDescriptor cef = this.GetFieldDescriptor(column, tableName);
                if (cef != null)
                {
                    string text = "";
                    string text2 = "";
                    if (column.RecordType == CRecordType.Contact)
                    {
                        text2 = "src_common_contact";
                        subTablesInReturn.Add(text2);
                    }
                    else if (column.RecordType == CRecordType.Group)
                    {
                        text2 = "src_common_group";
                        subTablesInReturn.Add(text2);
                    }
                    else if (column.RecordType == CRecordType.Company)
                    {
                        text2 = "src_common_company";
                        subTablesInReturn.Add(text2);
                    }
                    else if (column.RecordType == CRecordType.Opporunity)
                    {
                        text2 = "src_common_opportunity";
                        subTablesInReturn.Add(text2);
                    }
                    else if (column.RecordType == CRecordType.CustomTable)
                    {
                        text2 = tableName;
                    }
                    if (cef.Alias == null)
                    {
                        if (cef.ColumnName.ToLower() == "deleted")
                        {
                            text = "_DELETED";
                        }
                        else if (cef.ColumnName.ToLower() == "fk_companyid")
                        {
                            text = "_FK_COMPANYID";
                        }
                        else if (cef.ColumnName.ToLower() == "fk_contactid")
                        {
                            text = "_FK_CONTACTID";
                        }
                    }
                    else
                    {
                        text = cef.Alias.ToUpper();
                    }
                    templateQuery += ",";
                    text = this.SqlizeAlias(text);
                    string text3 = cef.TableName;
                    if (text3.StartsWith("WZa8mnW0u1JKYBdSc3inoevvLD"))
                    {
                        if (isEntityCustomfields)
                        {
                            text3 = cef.TableName.Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "");
                        }
                        else if (column.RecordType == CRecordType.Contact)
                        {
                            text3 = "src_common_contact";
                        }
                        else if (column.RecordType == CRecordType.Group)
                        {
                            text3 = "src_common_group";
                        }
                        else if (column.RecordType == CRecordType.Company)
                        {
                            text3 = "src_common_company";
                        }
                        else if (column.RecordType == CRecordType.Opporunity)
                        {
                            text3 = "src_common_opportunity";
                        }
                        else
                        {
                            text3 = tableName;
                        }
                    }
                    else if (text3.StartsWith("_XoNuxAQdP4mzmNpu4uAj"))
                    {
                        text3 = text3.Substring(4, text3.Length - 4);
                    }
                    if (text.StartsWith("WZa8mnW0u1JKYBdSc3inoevvLD"))
                    {
                        text = text.Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "_XoNuxAQdP4mzmNpu4uAj");
                    }
                    templateQuery = templateQuery + "(" + text3 + "." + text + ")";
                }
            }
            return templateQuery;
        }

        private string CreateSimpleSqlQuery(string tableName, string templateQuery)
        {
            string text = "";
            CustomTable customTable = this._cTM.CustomTables.FirstOrDefault(x => x.EntityName.ToLower() == tableName.ToLower());
            if (customTable.TableInformation.Count > 1)
            {
                text = "" + templateQuery + " FROM " + customTable.EntityName.ToUpper() + "";
                for (int i = 0; i < customTable.TableInformation.Count; i++)
                {
                    if (i != 0)
                    {
                        string joinTableName = customTable.TableInformation.ElementAt(i).TableName;
                        string idFieldName = customTable.TableInformation.ElementAt(i).IdFieldName;
                        if (joinTableName.ToLower() != tableName.ToLower())
                        {
                            text = string.Concat(new string[]
                            {
                                text,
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
                return text;
            }
            return "" + templateQuery + " FROM " + tableName + "";
        }

        private string SqlizeAlias(string alias)
        {
            return alias.Replace("'", "");
        }

        private string CreateComplexSqlQuery(HashSet<string> subTables, string tableName, string templateQuery, string templateQueryFields, CRecordType recordType, List<CustomizeColumnsObject> fieldsToReturn)
        {
            List<string> list = new List<string>();
            string text = ConvertEntityNameToTableName(tableName, 27);
            string text2 = ConvertEntityNameToTableName(tableName.Replace("_XoNuxAQdP4mzmNpu4uAj", ""), 27);
            string text3 = "" + templateQuery;
            bool flag = recordType != CRecordType.CustomTable;
            list = LookupEngine.SortSubTables(subTables, recordType);
            string text4 = this._cTM.CustomTables.FirstOrDefault(x => x.EntityName.ToLower() == tableName.ToLower()).TableInformation.ElementAt(0).IdFieldName;
            if (list.Count == 1)
            {
                string text5 = ConvertEntityNameToTableName(list.ElementAt(0), 27);
                string text6 = ConvertEntityNameToTableName(string.Format("CREATED_BY_{0}", text2, text5), 27);
                if (flag)
                {
                    text3 += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID = {1}.ID LEFT JOIN src_common_contact as {2} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({2}.CONTACTID)", new object[] { text2, text5, text, text6, text4 });
                }
                else
                {
                    text3 += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_COMPANYID = {1}.ID LEFT JOIN src_common_contact as {2} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({2}.CONTACTID)", new object[] { text2, text5, text, text6, text4 });
                }
            }
            else if (list.Count == 2)
            {
                string text7 = ConvertEntityNameToTableName(list.ElementAt(0), 27);
                string text8 = ConvertEntityNameToTableName(list.ElementAt(1), 27);
                if (flag)
                {
                    text3 += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID={1}.ID LEFT JOIN {2} WITH ( NOLOCK ) ON {0}.FK_COMPANYID={2}.ID LEFT JOIN src_common_contact as {3} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({3}.CONTACTID)", new object[] { text2, text7, text8, text, text4 });
                }
                else
                {
                    text3 += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID={1}.ID LEFT JOIN {2} WITH ( NOLOCK ) ON {0}.FK_COMPANYID={2}.ID LEFT JOIN src_common_contact as {3} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({3}.CONTACTID)", new object[] { text2, text7, text8, text, text4 });
                }
            }
            else if (list.Count == 3)
            {
                string text10 = ConvertEntityNameToTableName(list.ElementAt(0), 27);
                string text11 = ConvertEntityNameToTableName(list.ElementAt(1), 27);
                string text12 = ConvertEntityNameToTableName(list.ElementAt(2), 27);
                if (flag)
                {
                    text3 += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID={1}.ID LEFT JOIN {2} WITH ( NOLOCK ) ON {0}.FK_COMPANYID={2}.ID LEFT JOIN {3} WITH ( NOLOCK ) ON {0}.FK_GROUPID={3}.ID LEFT JOIN src_common_contact as {4} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({4}.CONTACTID)", new object[] { text2, text10, text11, text12, text, text4 });
                }
                else
                {
                    text3 += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID={1}.ID LEFT JOIN {2} WITH ( NOLOCK ) ON {0}.FK_COMPANYID={2}.ID LEFT JOIN {3} WITH ( NOLOCK ) ON {0}.FK_OPPORTUNITYID={3}.ID LEFT JOIN src_common_contact as {4} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({4}.CONTACTID)", new object[] { text2, text10, text11, text12, text, text4 });
                }
            }
            else if (list.Count == 4)
            {
                string text14 = ConvertEntityNameToTableName(list.ElementAt(0), 27);
                string text15 = ConvertEntityNameToTableName(list.ElementAt(1), 27);
                string text16 = ConvertEntityNameToTableName(list.ElementAt(2), 27);
                string text17 = ConvertEntityNameToTableName(list.ElementAt(3), 27);
                text3 += string.Format(" FROM {0} WITH ( NOLOCK ) LEFT JOIN {1} WITH ( NOLOCK ) ON {0}.FK_CONTACTID={1}.ID LEFT JOIN {2} WITH ( NOLOCK ) ON {0}.FK_COMPANYID={2}.ID LEFT JOIN {3} WITH ( NOLOCK ) ON {0}.FK_GROUPID={3}.ID LEFT JOIN {4} WITH ( NOLOCK ) ON {0}.FK_OPPORTUNITYID={4}.ID LEFT JOIN src_common_contact as {5} WITH ( NOLOCK ) ON LOWER({0}.CREATEDBY) = LOWER({5}.CONTACTID)", new object[] { text2, text14, text15, text16, text17, text, text4 });
            }
            string result = string.Empty;
            if (text3 != "")
            {
                text3 = this.CreateCustomLookups(text3, templateQueryFields, fieldsToReturn);
                text3 = LookupEngine.CreateCreatedByLookups(text3, text2);
                result = text3;
            }
            else
            {
                result = " FROM " + tableName + ")";
            }
            return result;
        }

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

        private string CreateCustomLookups(string sqlString, string templateQueryFields, List<CustomizeColumnsObject> fieldsToReturn)
        {
            if (sqlString.Contains("WITH $tableName (nolock)") && this.tempSpillOverTableList.Count > 0)
            {
                string columnsToAdd = "src_common_contact.name as contact_name,";
                templateQueryFields.Split(new char[] { ',' }).ToList<string>().ForEach(delegate (string x)
                {
                    string name = x.Replace("(", "").Replace(")", "").Split(new char[] { '.' })[0].Trim();
                    if (name.ToLower() == "")
                    {
                        columnsToAdd = columnsToAdd + "," + x;
                        return;
                    }
                    foreach (SpilloverTable spilloverTable in this.tempSpillOverTableList)
                    {
                        if (spilloverTable.TableName.ToLower() == name.ToLower())
                        {
                            columnsToAdd = columnsToAdd + "," + x;
                        }
                    }
                });
                string text = "" + columnsToAdd + "";
                for (int num = 0; num < this.tempSpillOverTableList.Count; num++)
                {
                    text = text + " LEFT JOIN " + this.tempSpillOverTableList[num].TableName + " (nolock) ON " + this.tempSpillOverTableList[num].TableName + "." + this.tempSpillOverTableList[num].IdColumn + "";
                }
                text += " ) SELECT *";
                sqlString = sqlString.Replace("WITH $tableName (nolock)", text);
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
                    foreach (SpilloverTable spilloverTable2 in this.tempSpillOverTableListGroup)
                    {
                        if (spilloverTable2.TableName.ToLower() == name.ToLower())
                        {
                            columnsToAdd2 = columnsToAdd2 + "," + x;
                        }
                    }
                });
                string text4 = "" + columnsToAdd2 + "";
                for (int num = 0; num < this.tempSpillOverTableListGroup.Count; num++)
                {
                    text4 = text4 + " LEFT JOIN " + this.tempSpillOverTableListGroup[num].TableName + " (nolock) ON " + this.tempSpillOverTableListGroup[num].TableName + "." + this.tempSpillOverTableListGroup[num].IdColumn + "";
                }
                text4 += " ) SELECT *";
                sqlString = sqlString.Replace("WITH $tableName1 (nolock)", text4);
            }
            foreach (CustomTable customTable in this._cTM.CustomTables)
            {
                if (customTable.TableInformation.Count > 1)
                {
                    string text = "";
                    bool flag = false;
                    List<CustomizeColumnsObject> list = fieldsToReturn.Where(delegate (CustomizeColumnsObject x)
                    {
                        return x.RecordType == CRecordType.CustomTable;
                    }).ToList<CustomizeColumnsObject>();
                    string customDerivedTableColumns = this.GetCustomDerivedTableColumns(customTable.EntityName.ToUpper(), list);
                    if (sqlString.Contains("WITH " + customTable.EntityName.ToUpper()))
                    {
                        text = "" + customDerivedTableColumns + " FROM " + customTable.EntityName.ToUpper();
                        flag = true;
                    }
                    else
                    {
                        text = "" + customDerivedTableColumns + " FROM " + customTable.EntityName.ToUpper();
                    }
                    for (int i = 0; i < customTable.TableInformation.Count; i++)
                    {
                        if (i != 0)
                        {
                            string idFieldName = customTable.TableInformation.ElementAt(0).IdFieldName;
                            string tableName = customTable.TableInformation.ElementAt(i).TableName;
                            string text2 = string.Format("_{0}", i);
                            string idFieldName2 = customTable.TableInformation.ElementAt(i).IdFieldName;
                            customDerivedTableColumns = customDerivedTableColumns.Replace("(" + tableName + ")", "(_" + i.ToString() + ")");
                            text = string.Concat(new string[]
                            {
                                text,
                                " LEFT JOIN ",
                                tableName,
                                " ",
                                text2,
                                " (nolock) ON ",
                                customTable.EntityName.ToUpper(),
                                ".",
                                idFieldName,
                                "=",
                                text2,
                                ".",
                                idFieldName2,
                                ""
                            });
                        }
                    }
                    text = text + ") SELECT * FROM " + customTable.EntityName.ToUpper() + "";
                    if (flag)
                    {
                        sqlString = sqlString.Replace(" FROM " + customTable.EntityName.ToUpper() + "", text);
                    }
                    else
                    {
                        sqlString = sqlString.ToUpper().Replace("FROM " + customTable.EntityName.ToUpper().ToUpper() + "", text);
                    }
                }
            }
            return sqlString;
        }

        private string GetCustomDerivedTableColumns(string tableName, List<CustomizeColumnsObject> fields)
        {
            string text = "(" + tableName.ToUpper() + "." + tableName.ToUpper() + "";
            foreach (CustomizeColumnsObject column in fields)
            {
                MutableEntityFieldDescriptor cef = this.GetFieldDescriptor(column, tableName);
                if (cef != null)
                {
                    string text2 = "";
                    if (cef.Alias == null)
                    {
                        if (cef.ColumnName.ToLower() == "deleted")
                        {
                            text2 = "_DELETED";
                        }
                        else if (cef.ColumnName.ToLower() == "fk_companyid")
                        {
                            text2 = "_FK_COMPANYID";
                        }
                        else if (cef.ColumnName.ToLower() == "fk_contactid")
                        {
                            text2 = "_FK_CONTACTID";
                        }
                    }
                    else
                    {
                        text2 = cef.Alias;
                    }
                    text += ",";
                    text2 = this.SqlizeAlias(text2);
                    if (text2.StartsWith("WZa8mnW0u1JKYBdSc3inoevvLD"))
                    {
                        text2 = text2.Replace("WZa8mnW0u1JKYBdSc3inoevvLD", "_XoNuxAQdP4mzmNpu4uAj");
                    }
                    text = text + "(" + text2 + ")";
                }
            }
            return text;
        }

        private string GetLastSixCharacters(string columnName)
        {
            if (columnName.Length > 6)
            {
                return columnName.Substring(columnName.Length - 6);
            }
            return columnName;
        }

        private static List<string> SortSubTables(HashSet<string> subTables, CRecordType type)
        {
            List<string> list = subTables.ToList<string>();
            int index = list.FindIndex(x => x.ToString() == type.ToString().ToUpper());
            if (index == -1)
            {
                return list;
            }
            string first = list[index];
            list[index] = list[0];
            list[0] = first;
            return list;
        }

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

        private MutableEntityFieldDescriptor GetFieldDescriptor(CustomizeColumnsObject column, string tableName)
        {
            List<MutableEntityFieldDescriptor> list = null;
            CustomTable customTable = this._cTM.CustomTables.FirstOrDefault(x => x.EntityName.ToLower() == tableName.ToLower());
            if (column.RecordType == CRecordType.CustomTable)
            {
                list = customTable.CustomFields;
            }
            else if (column.RecordType == CRecordType.Contact)
            {
                list = this._aTM.ContactFields;
            }
            else if (column.RecordType == CRecordType.Group)
            {
                list = this._aTM.GroupFields;
            }
            else if (column.RecordType == CRecordType.Company)
            {
                list = this._aTM.CompanyFields;
            }
            else if (column.RecordType == CRecordType.Opporunity)
            {
                list = this._aTM.OpportunityFields;
            }
            foreach (MutableEntityFieldDescriptor mutableEntityFieldDescriptor in list)
            {
                if (mutableEntityFieldDescriptor.DisplayName.ToLower() == column.FieldName.ToLower())
                {
                    return mutableEntityFieldDescriptor;
                }
            }
            return null;
        }

        private string CreateSqlQueryFromQueryProperties(List<CustomizeColumnsObject> fieldsToReturn, List<QueryLineItem> fields, string tableName)
        {
            string text = "";
            string text2 = "";
            try
            {
                text = this.CreateSqlQueryFromQueryProperties(fieldsToReturn, tableName, CRecordType.CustomTable);
                if (fields.Count > 0)
                {
                    text2 = "";
                    for (int i = 0; i < fields.Count; i++)
                    {
                        QueryLineItem queryLineItem = fields[i];
                        MutableEntityFieldDescriptor cef = this.GetCEFD(queryLineItem.FieldName, tableName);
                        string column = "";
                        bool isRelativeDate = false;
                        DateTime date = default(DateTime);
                        string value = this.SqlizeValue(queryLineItem.Value);
                        if (cef != null && cef.Alias == null)
                        {
                            column = cef.DisplayName.Replace("_XoNuxAQdP4mzmNpu4uAj", "");
                        }
                        else
                        {
                            column = cef.Alias;
                        }
                        column = "(" + tableName.ToUpper() + "." + column.ToUpper() + ")";
                        text2 += fields[i].LBracket;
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
                            else if (queryLineItem.OperatorObject.Operator == QueryOperatorEnum.GreaterThan || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.GreaterThanOrEqualTo || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.LessThan || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.LessThanOrEqualTo || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.NotEqualTo || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.OlderThan || queryLineItem.OperatorObject.Operator == QueryOperatorEnum.OnOrBefore)
                            {
                                try
                                {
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
                        switch (queryLineItem.OperatorObject.Operator)
                        {
                            case QueryOperatorEnum.EqualTo:
                                if (isRelativeDate)
                                {
                                    if (cef.ACTFieldType == DateTimeFieldType || cef.ACTFieldType == DateFieldType)
                                    {
                                        text2 = text2 + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                    }
                                    else if (cef.ACTFieldType == AnnualEventFieldType)
                                    {
                                        text2 = text2 + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                    }
                                    else
                                    {
                                        text2 = text2 + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                    }
                                }
                                else if (cef.ACTFieldType == DateTimeFieldType || cef.ACTFieldType == DateFieldType)
                                {
                                    text2 = text2 + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                }
                                else
                                {
                                    text2 = text2 + "" + column + "" + value + "";
                                }
                                break;
                            case QueryOperatorEnum.NotEqualTo:
                                if (isRelativeDate)
                                {
                                    text2 = text2 + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                }
                                else if (cef.ACTFieldType == DateTimeFieldType || cef.ACTFieldType == DateFieldType)
                                {
                                    DateTime.Parse(queryLineItem.Value);
                                    text2 = text2 + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "" + column + "" + date.ToString("") + "";
                                }
                                else
                                {
                                    text2 = text2 + "" + column + "" + value + "";
                                }
                                text2 = text2 + "" + column + "";
                                break;
                            case QueryOperatorEnum.Contains:
                                text2 = text2 + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.DoesNotContain:
                                text2 = text2 + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.StartsWith:
                                text2 = text2 + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.EndsWith:
                                text2 = text2 + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.ContainsData:
                                if (cef.ACTFieldType == DecimalFieldType || cef.ACTFieldType == NumberFieldType || cef.ACTFieldType == CurrencyFieldType)
                                {
                                    text2 = text2 + "" + column + "" + column + "";
                                }
                                else
                                {
                                    text2 = text2 + "" + column + "" + column + "";
                                }
                                break;
                            case QueryOperatorEnum.DoesNotContainData:
                                text2 = text2 + "" + column + "" + column + "";
                                break;
                            case QueryOperatorEnum.DayEquals:
                                text2 = text2 + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.MonthEquals:
                                text2 = text2 + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.CurrentMonth:
                                text2 = text2 + "" + column + "" + DateTime.Now.Month.ToString() + "";
                                break;
                            case QueryOperatorEnum.LastMonth:
                                text2 = text2 + "" + column + "" + DateTime.Now.AddMonths(-1).Month.ToString() + "";
                                break;
                            case QueryOperatorEnum.NextMonth:
                                text2 = text2 + "" + column + "" + DateTime.Now.AddMonths(1).Month.ToString() + "";
                                break;
                            case QueryOperatorEnum.YearEquals:
                                text2 = text2 + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.CurrentYear:
                                text2 = text2 + "" + column + "" + DateTime.Now.Year.ToString() + "";
                                break;
                            case QueryOperatorEnum.LastYear:
                                text2 = text2 + "" + column + "" + DateTime.Now.AddYears(-1).Year.ToString() + "";
                                break;
                            case QueryOperatorEnum.NextYear:
                                text2 = text2 + "" + column + "" + DateTime.Now.AddYears(1).Year.ToString() + "";
                                break;
                            case QueryOperatorEnum.OnOrAfter:
                                if (cef.ACTFieldType == AnnualEventFieldType)
                                {
                                    text2 = text2 + "" + column + "" + date.Day.ToString() + "";
                                    text2 = text2 + "" + column + "" + date.Month.ToString() + "";
                                    text2 = text2 + "" + column + "" + date.Month.ToString() + "";
                                }
                                else
                                {
                                    text2 = text2 + "" + column + "" + date.ToString("") + "";
                                }
                                break;
                            case QueryOperatorEnum.OnOrBefore:
                                if (cef.ACTFieldType == AnnualEventFieldType)
                                {
                                    text2 = text2 + "" + column + "" + date.Day.ToString() + "";
                                    text2 = text2 + "" + column + "" + date.Month.ToString() + "";
                                    text2 = text2 + "" + column + "" + date.Month.ToString() + "";
                                }
                                else
                                {
                                    text2 = text2 + "" + column + "" + date.ToString("") + "";
                                }
                                break;
                            case QueryOperatorEnum.GreaterThan:
                                text2 = text2 + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.GreaterThanOrEqualTo:
                                text2 = text2 + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.LessThan:
                                text2 = text2 + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.LessThanOrEqualTo:
                                text2 = text2 + "" + column + "" + value + "";
                                break;
                            case QueryOperatorEnum.AfterNext:
                                try
                                {
                                    int days = int.Parse(queryLineItem.Value);
                                    DateTime afterDate = DateTime.Now + TimeSpan.FromDays((double)days);
                                    text2 = text2 + "" + column + "" + afterDate.ToString("") + "";
                                }
                                catch (Exception ex)
                                {
                                    throw new Exception("" + ex.Message);
                                }
                                break;
                            case QueryOperatorEnum.WithinLast:
                                try
                                {
                                    if (cef.ACTFieldType == AnnualEventFieldType)
                                    {
                                        int days = int.Parse(queryLineItem.Value);
                                        text2 = text2 + "" + column + "" + column + "" + (365 - days).ToString() + "";
                                    }
                                    else
                                    {
                                        int days = int.Parse(queryLineItem.Value);
                                        DateTime fromDate = DateTime.Now - TimeSpan.FromDays((double)days);
                                        text2 = text2 + "" + column + "" + fromDate.ToString("") + "" + column + "" + DateTime.Now.ToString("") + "";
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
                                        int days = int.Parse(queryLineItem.Value);
                                        text2 = text2 + "" + column + "" + column + "" + days.ToString() + "";
                                    }
                                    else
                                    {
                                        int days = int.Parse(queryLineItem.Value);
                                        DateTime toDate = DateTime.Now + TimeSpan.FromDays((double)days);
                                        text2 = text2 + "" + column + "" + toDate.ToString("") + "" + column + "" + DateTime.Now.ToString("") + "";
                                    }
                                }
                                catch (Exception ex)
                                {
                                    throw new Exception("" + ex.Message);
                                }
                                break;
                            case QueryOperatorEnum.OlderThan:
                                try
                                {
                                    int days = int.Parse(queryLineItem.Value);
                                    text2 += string.Format("", column, days);
                                }
                                catch (Exception ex)
                                {
                                    throw new Exception("" + ex.Message);
                                }
                                break;
                            default:
                                throw new Exception("" + queryLineItem.OperatorObject?.ToString());
                        }
                        text2 += fields[i].RBracket;
                        if (fields.Count > 1 && i < fields.Count - 1)
                        {
                            text2 = text2 + "_XoNuxAQdP4mzmNpu4uAj" + fields[i].AndOr;
                        }
                    }
                    text2 += "";
                    text += text2;
                }
            }
            catch (Exception)
            {
            }
            return text;
        }

        private string SqlizeValue(string value)
        {
            if (value == null)
            {
                return "";
            }
            return value.Replace("'", "").Replace("", "");
        }

        public MutableEntityFieldDescriptor GetCEFD(string fieldName, string tableName)
        {
            try
            {
                CustomEntityDescriptor customTable = (CustomEntityDescriptor)this._actFwk.CustomEntities.GetEntityDescriptor(tableName);
                CustomEntityFieldDescriptor[] customEntityFieldDescriptors = this._actFwk.CustomEntities.GetSubEntityManager<CustomSubEntity>(customTable).GetCustomEntityFieldDescriptors();
                for (int num = 0; num < customEntityFieldDescriptors.Length; num++)
                {
                    CustomEntityFieldDescriptor customEntityFieldDescriptor = customEntityFieldDescriptors[num];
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

        public List<Guid> LookupMainEntities(RecordType recordType, HashSet<Guid> ids, string tableName)
        {
            string text = recordType.ToString().ToUpper() + "" + tableName.ToUpper();
            text = text.Replace(text, ConvertEntityNameToTableName(text, 27));
            string idFieldName = this._cTM.CustomTables.FirstOrDefault(x => x.EntityName.ToUpper() == tableName.ToUpper()).TableInformation.ElementAt(0).IdFieldName;
            string text2 = "" + recordType.ToString().ToUpper() + "" + text + "";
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
                return (from x in dataSet.Tables[0].AsEnumerable() select x.Field<Guid>(0)).ToList<Guid>();
            }
        }
    }
}
