// Stand-in for the database behind Act!'s OLE DB reporting views, built in SQLite from the Act! stand-in's data file
// (an XML DataSet with its schema at the .pad path). Each table of the file is a table TBL_<NAME>. Each entity and
// custom table has a view named as the parts' SQL names it (CONTACT, "GROUP", PRODUCT_SERVICE, CUST_PROJECTS ...), with
// its key <STEM>ID and a column per field, named after the field as shown ("Record Manager" is RECORD_MANAGER);
// <VIEW>_<STEM> views hold the links between records by their two keys. ACT_TABLES, ACT_COLUMNS and ACT_PRIMARY_KEYS
// describe the views, INFORMATION_SCHEMA the primary keys of the file's tables (by their names in the file, as the
// stand-in's field descriptors give them).
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace ActOleDb
{
    internal static class ReportingDatabase
    {
        // Table of the data file, view, key stem, name shown, and the view whose key a record carries (a contact its company's).
        private static readonly string[][] Entities =
        {
            new[] { "Contact", "CONTACT", "CONTACT", "Contact", "COMPANY" },
            new[] { "Company", "COMPANY", "COMPANY", "Company", null },
            new[] { "Group", "GROUP", "GROUP", "Group", null },
            new[] { "Opportunity", "OPPORTUNITY", "OPPORTUNITY", "Opportunity", null },
            new[] { "History", "HISTORY", "HISTORY", "History", null },
            new[] { "Note", "NOTE", "NOTE", "Note", null },
            new[] { "Activity", "ACTIVITY", "ACTIVITY", "Activity", null },
            new[] { "OpportunityProduct", "PRODUCT_SERVICE", "PRODUCTSERVICE", "Product", null },
        };

        // The views the others link to: CONTACT_HISTORY, COMPANY_OPPORTUNITY, OPPORTUNITY_PRODUCTSERVICE, CONTACT_CUST_PROJECTS ...
        private static readonly string[] LinkedViews = { "CONTACT", "COMPANY", "GROUP", "OPPORTUNITY" };

        private sealed class View
        {
            public DataTable Table;
            public string Name, Stem, DisplayName, Description, Carries;
            public string Key { get { return Stem + "ID"; } }
        }

        public static void Load(string file, SqliteConnection db)
        {
            var data = new DataSet();
            data.ReadXml(file, XmlReadMode.ReadSchema);
            var views = Entities.Where(e => data.Tables.Contains(e[0])).Select(e => new View
                { Table = data.Tables[e[0]], Name = e[1], Stem = e[2], DisplayName = e[3], Description = "", Carries = e[4] }).ToList();
            if (data.Tables.Contains("CustomEntity"))
                foreach (DataRow r in data.Tables["CustomEntity"].Rows)
                {
                    string name = Convert.ToString(r["NAME"]);
                    if (data.Tables.Contains(name))
                        views.Add(new View { Table = data.Tables[name], Name = name.ToUpperInvariant(), Stem = name.ToUpperInvariant().Replace(" ", ""),
                            DisplayName = Convert.ToString(r["DISPLAYNAME"]), Description = Convert.ToString(r["DESCRIPTION"]) });
                }

            // Which table holds each record; a field holding another record's ID links the two, as the file's links do.
            var owner = new Dictionary<Guid, DataTable>();
            foreach (DataTable t in data.Tables)
                if (t.Columns.Contains("ID") && t.Columns["ID"].DataType == typeof(Guid))
                    foreach (DataRow r in t.Rows) owner[(Guid)r["ID"]] = t;
            DataTable links = data.Tables["Link"] ?? data.Tables.Add("Link");
            if (links.Columns.Count == 0)
            {
                links.Columns.Add("FromID", typeof(Guid));
                links.Columns.Add("ToID", typeof(Guid));
                links.Columns.Add("Kind", typeof(string));
            }
            foreach (DataTable t in owner.Values.Distinct().ToList())
                foreach (DataColumn c in t.Columns.Cast<DataColumn>().Where(c => c.DataType == typeof(Guid) && c.ColumnName != "ID"))
                    foreach (DataRow r in t.Rows)
                        if (r[c] is Guid id && owner.ContainsKey(id)) links.Rows.Add(r["ID"], id, c.ColumnName);

            Execute(db, "ATTACH DATABASE ':memory:' AS INFORMATION_SCHEMA");
            using (SqliteTransaction transaction = db.BeginTransaction())
            {
                Execute(db, "CREATE TABLE ACT_TABLES (PROVIDER_VIEWNAME TEXT COLLATE NOCASE, DISPLAYNAME TEXT, DESCRIPTION TEXT, ISDISPLAYED TEXT)");
                Execute(db, "CREATE TABLE ACT_COLUMNS (PROVIDER_VIEWNAME TEXT COLLATE NOCASE, VIEWNAME TEXT, DISPLAYNAME TEXT, FUNCTIONCOLUMN TEXT, " +
                            "PHYSICAL_COLUMN TEXT, ACTDATATYPE TEXT, PHYDATATYPE TEXT)");
                Execute(db, "CREATE TABLE ACT_PRIMARY_KEYS (TABLE_NAME TEXT COLLATE NOCASE, COLUMN_NAME TEXT, ORDINAL INTEGER)");
                Execute(db, "CREATE TABLE INFORMATION_SCHEMA.TABLE_CONSTRAINTS (TABLE_CATALOG TEXT, TABLE_SCHEMA TEXT, CONSTRAINT_NAME TEXT, " +
                            "TABLE_NAME TEXT COLLATE NOCASE, CONSTRAINT_TYPE TEXT)");
                Execute(db, "CREATE TABLE INFORMATION_SCHEMA.KEY_COLUMN_USAGE (TABLE_CATALOG TEXT, TABLE_SCHEMA TEXT, CONSTRAINT_NAME TEXT, " +
                            "TABLE_NAME TEXT COLLATE NOCASE, COLUMN_NAME TEXT)");

                foreach (DataTable t in data.Tables)
                {
                    var columns = t.Columns.Cast<DataColumn>().ToList();
                    Execute(db, "CREATE TABLE " + Quote(Physical(t)) + " (" + string.Join(", ", columns.Select(c =>
                        Quote(Physical(c)) + " " + SqlType(c.DataType) + (c.ColumnName == "ID" ? " PRIMARY KEY" : ""))) + ")");
                    string insert = "INSERT INTO " + Quote(Physical(t)) + " VALUES (" + string.Join(", ", columns.Select((c, i) => "@p" + i)) + ")";
                    foreach (DataRow r in t.Rows) Execute(db, insert, r.ItemArray.Select(Value).ToArray());
                    if (!t.Columns.Contains("ID")) continue;
                    Execute(db, "INSERT INTO INFORMATION_SCHEMA.TABLE_CONSTRAINTS VALUES (@p0, 'dbo', @p1, @p2, 'PRIMARY KEY')",
                        Path.GetFileNameWithoutExtension(file), "PK_" + t.TableName, t.TableName);
                    Execute(db, "INSERT INTO INFORMATION_SCHEMA.KEY_COLUMN_USAGE VALUES (@p0, 'dbo', @p1, @p2, 'ID')",
                        Path.GetFileNameWithoutExtension(file), "PK_" + t.TableName, t.TableName);
                }

                foreach (View m in views.Where(v => LinkedViews.Contains(v.Name)))
                    foreach (View s in views.Where(v => v != m))
                    {
                        Execute(db, "CREATE VIEW " + Quote(LinkView(m, s)) + " AS SELECT m.ID AS " + Quote(m.Key) + ", s.ID AS " + Quote(s.Key) +
                                    " FROM " + Quote(Physical(links)) + " l INNER JOIN " + Quote(Physical(m.Table)) + " m ON m.ID IN (l.FROMID, l.TOID)" +
                                    " INNER JOIN " + Quote(Physical(s.Table)) + " s ON s.ID IN (l.FROMID, l.TOID)");
                        Execute(db, "INSERT INTO ACT_TABLES VALUES (@p0, @p0, '', 'True')", LinkView(m, s));
                        foreach (View k in new[] { m, s })
                            Execute(db, "INSERT INTO ACT_COLUMNS VALUES (@p0, @p0, @p1, @p2, @p3, 'KeyID', 'UNIQUEIDENTIFIER')",
                                LinkView(m, s), k.DisplayName + " ID", k.Key, Physical(k.Table) + ".ID");
                    }

                foreach (View v in views)
                {
                    var select = new List<string>();
                    var names = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                    foreach (DataColumn c in v.Table.Columns)
                    {
                        string display = c.ExtendedProperties["DisplayName"] as string ?? c.ColumnName;
                        string function = Regex.Replace(display.ToUpperInvariant(), "[^A-Z0-9]+", "_").Trim('_');
                        string expression = "t." + Quote(Physical(c)), act = "Character", phy = "NVARCHAR";
                        DataTable target = c.DataType == typeof(Guid) ? Referenced(c, owner) : null;
                        if (c.ColumnName == "ID")
                        {
                            display = v.DisplayName + " ID";
                            function = v.Key;
                            act = "KeyID";
                            phy = "UNIQUEIDENTIFIER";
                        }
                        else if (target != null && target.Columns.Contains("NAME"))
                            expression = "(SELECT r.NAME FROM " + Quote(Physical(target)) + " r WHERE r.ID = t." + Quote(Physical(c)) + ") COLLATE NOCASE";
                        // A history's type is shown by its name, as in the history type table. Names compare as the tables' text does.
                        else if (c.ColumnName == "HistoryTypeID" && data.Tables.Contains("HistoryType"))
                            expression = "(SELECT r.NAME FROM " + Quote(Physical(data.Tables["HistoryType"])) + " r WHERE r.NUMBER = t." + Quote(Physical(c)) + ") COLLATE NOCASE";
                        else
                            ActTypes(c, out act, out phy);
                        if (function.Length == 0 || !names.Add(function)) continue;
                        select.Add(expression + " AS " + Quote(function));
                        Execute(db, "INSERT INTO ACT_COLUMNS VALUES (@p0, @p0, @p1, @p2, @p3, @p4, @p5)",
                            v.Name, display, function, Physical(v.Table) + "." + Physical(c), act, phy);
                    }
                    View carried = views.FirstOrDefault(o => o.Name == v.Carries);
                    if (carried != null)
                    {
                        select.Add("(SELECT l." + Quote(carried.Key) + " FROM " + Quote(LinkView(carried, v)) + " l WHERE l." + Quote(v.Key) +
                                   " = t.ID LIMIT 1) AS " + Quote(carried.Key));
                        Execute(db, "INSERT INTO ACT_COLUMNS VALUES (@p0, @p1, @p2, @p3, @p4, 'KeyID', 'UNIQUEIDENTIFIER')",
                            v.Name, carried.Name, carried.DisplayName + " ID", carried.Key, Physical(links) + ".TOID");
                    }
                    Execute(db, "CREATE VIEW " + Quote(v.Name) + " AS SELECT " + string.Join(", ", select) + " FROM " + Quote(Physical(v.Table)) + " t");
                    Execute(db, "INSERT INTO ACT_TABLES VALUES (@p0, @p1, @p2, 'True')", v.Name, v.DisplayName, v.Description);
                    Execute(db, "INSERT INTO ACT_PRIMARY_KEYS VALUES (@p0, @p1, 1)", v.Name, v.Key);
                }
                transaction.Commit();
            }
        }

        private static string Physical(DataTable t) { return "TBL_" + t.TableName.ToUpperInvariant(); }

        // The record manager column is Act!'s MANAGEUSERID, where the query items look for it.
        private static string Physical(DataColumn c) { return c.ColumnName == "RECORDMANAGER" ? "MANAGEUSERID" : c.ColumnName.ToUpperInvariant(); }

        private static string LinkView(View m, View s)
        {
            string name = m.Name + "_" + s.Stem;
            return name.Substring(0, Math.Min(27, name.Length));
        }

        private static DataTable Referenced(DataColumn c, Dictionary<Guid, DataTable> owner)
        {
            foreach (DataRow r in c.Table.Rows)
                if (r[c] is Guid id && owner.ContainsKey(id)) return owner[id];
            return null;
        }

        private static string Quote(string name) { return "\"" + name.Replace("\"", "\"\"") + "\""; }

        private static string SqlType(Type t)
        {
            if (t == typeof(DateTime)) return "DATETIME";
            if (t == typeof(Guid)) return "UNIQUEIDENTIFIER";
            if (t == typeof(bool) || t == typeof(int) || t == typeof(long) || t == typeof(short)) return "INTEGER";
            if (t == typeof(decimal) || t == typeof(double) || t == typeof(float)) return "DECIMAL";
            return "TEXT COLLATE NOCASE";
        }

        private static void ActTypes(DataColumn c, out string act, out string phy)
        {
            Type t = c.DataType;
            if (t == typeof(DateTime)) { act = "Datetime"; phy = "DATETIME"; }
            else if (t == typeof(Guid)) { act = "KeyID"; phy = "UNIQUEIDENTIFIER"; }
            else if (t == typeof(bool)) { act = "Yes/No"; phy = "BIT"; }
            else if (t == typeof(int) || t == typeof(long) || t == typeof(short)) { act = "Number"; phy = "INT"; }
            else if (t == typeof(decimal) || t == typeof(double) || t == typeof(float)) { act = "Decimal"; phy = "DECIMAL"; }
            else if (c.ExtendedProperties["FieldDataType"] as string == "Memo") { act = "Memo"; phy = "NTEXT"; }
            else { act = "Character"; phy = "NVARCHAR"; }
        }

        // Dates are kept in UTC as "yyyy-MM-dd HH:mm:ss", the form the query items compare them with.
        private static object Value(object v)
        {
            if (v is DateTime d) return d.ToUniversalTime().ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            if (v is Guid g) return g.ToString();
            return v;
        }

        private static void Execute(SqliteConnection db, string sql, params object[] values)
        {
            using (SqliteCommand command = db.CreateCommand())
            {
                command.CommandText = sql;
                for (int i = 0; i < values.Length; i++) command.Parameters.AddWithValue("@p" + i, values[i]);
                command.ExecuteNonQuery();
            }
        }
    }
}
