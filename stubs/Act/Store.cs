// Stand-in for the Act! database: the records of one data file (.pad path), held in a DataSet in memory
// and saved back to the file as XML with its schema.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;

namespace Act.Framework
{
    internal sealed partial class ActStore
    {
        public readonly DataSet Data;
        public readonly string FilePath;

        // Columns every record table has.
        internal static readonly string[] CommonColumns = { "ID", "CREATEDATE", "EDITDATE", "RECORDMANAGER", "EDITEDBY" };

        private ActStore(string path, DataSet data)
        {
            FilePath = path;
            Data = data;
        }

        public static ActStore Open(string path)
        {
            var ds = new DataSet("ActDatabase");
            if (File.Exists(path))
                ds.ReadXml(path, XmlReadMode.ReadSchema);
            return new ActStore(path, ds);
        }

        public void Save()
        {
            if (!string.IsNullOrEmpty(FilePath))
                Data.WriteXml(FilePath, XmlWriteMode.WriteSchema);
        }

        public bool HasTable(string name) { return Data.Tables.Contains(name); }

        /// <summary>The table of a record kind; made with the common columns when missing.</summary>
        public DataTable Table(string name)
        {
            DataTable t = Data.Tables[name];
            if (t != null) return t;
            t = new DataTable(name);
            t.Columns.Add("ID", typeof(Guid));
            t.Columns.Add("CREATEDATE", typeof(DateTime)).ExtendedProperties["DisplayName"] = "Create Date";
            t.Columns.Add("EDITDATE", typeof(DateTime)).ExtendedProperties["DisplayName"] = "Edit Date";
            t.Columns.Add("RECORDMANAGER", typeof(string)).ExtendedProperties["DisplayName"] = "Record Manager";
            t.Columns.Add("EDITEDBY", typeof(string)).ExtendedProperties["DisplayName"] = "Last Edited By";
            t.PrimaryKey = new[] { t.Columns["ID"] };
            Data.Tables.Add(t);
            return t;
        }

        internal static Type ClrType(Act.Framework.Database.FieldDataType t)
        {
            switch (t)
            {
                case Act.Framework.Database.FieldDataType.Date:
                case Act.Framework.Database.FieldDataType.DateTime:
                case Act.Framework.Database.FieldDataType.Time:
                case Act.Framework.Database.FieldDataType.TrackedDateTime:
                case Act.Framework.Database.FieldDataType.Annual:
                case Act.Framework.Database.FieldDataType.DateTime5: return typeof(DateTime);
                case Act.Framework.Database.FieldDataType.Boolean:
                case Act.Framework.Database.FieldDataType.YesNo:
                case Act.Framework.Database.FieldDataType.CheckBox: return typeof(bool);
                case Act.Framework.Database.FieldDataType.Long:
                case Act.Framework.Database.FieldDataType.Number:
                case Act.Framework.Database.FieldDataType.Integer:
                case Act.Framework.Database.FieldDataType.Short:
                case Act.Framework.Database.FieldDataType.Byte:
                case Act.Framework.Database.FieldDataType.Int1:
                case Act.Framework.Database.FieldDataType.Int2:
                case Act.Framework.Database.FieldDataType.Int4:
                case Act.Framework.Database.FieldDataType.AutoIncrement:
                case Act.Framework.Database.FieldDataType.Rating: return typeof(int);
                case Act.Framework.Database.FieldDataType.Double:
                case Act.Framework.Database.FieldDataType.Float:
                case Act.Framework.Database.FieldDataType.Percent: return typeof(double);
                case Act.Framework.Database.FieldDataType.Decimal:
                case Act.Framework.Database.FieldDataType.Money:
                case Act.Framework.Database.FieldDataType.Currency:
                case Act.Framework.Database.FieldDataType.LargeNumeric: return typeof(decimal);
                case Act.Framework.Database.FieldDataType.Guid:
                case Act.Framework.Database.FieldDataType.Uniqueidentifier: return typeof(Guid);
                default: return typeof(string);
            }
        }

        public DataColumn AddColumn(string table, string name, string displayName, Type type)
        {
            DataTable t = Table(table);
            DataColumn c = t.Columns[name];
            if (c == null) c = t.Columns.Add(name, type);
            c.ExtendedProperties["DisplayName"] = displayName ?? name;
            return c;
        }

        public DataRow Find(string table, Guid id)
        {
            if (!HasTable(table)) return null;
            return Table(table).Rows.Find(id);
        }

        // Links between records (contact-company, contact-group, opportunity-contact, sub-entity-parent ...).
        public DataTable Links
        {
            get
            {
                DataTable t = Data.Tables["Link"];
                if (t != null) return t;
                t = new DataTable("Link");
                t.Columns.Add("FromID", typeof(Guid));
                t.Columns.Add("ToID", typeof(Guid));
                t.Columns.Add("Kind", typeof(string));
                Data.Tables.Add(t);
                return t;
            }
        }

        public void Link(string kind, Guid from, Guid to)
        {
            foreach (DataRow r in Links.Rows)
                if ((string)r["Kind"] == kind && (Guid)r["FromID"] == from && (Guid)r["ToID"] == to) return;
            Links.Rows.Add(from, to, kind);
            Act.UI.ActApplication.Instance?.RaiseLinkChanged(kind, true);
        }

        public void Unlink(string kind, Guid from, Guid to)
        {
            foreach (DataRow r in Links.Select())
                if ((string)r["Kind"] == kind && (Guid)r["FromID"] == from && (Guid)r["ToID"] == to) r.Delete();
            Links.AcceptChanges();
            Act.UI.ActApplication.Instance?.RaiseLinkChanged(kind, false);
        }

        public List<Guid> Linked(string kind, Guid from)
        {
            var ids = new List<Guid>();
            foreach (DataRow r in Links.Rows)
                if ((string)r["Kind"] == kind && (Guid)r["FromID"] == from) ids.Add((Guid)r["ToID"]);
            return ids;
        }

        public List<Guid> LinkedTo(string kind, Guid to)
        {
            var ids = new List<Guid>();
            foreach (DataRow r in Links.Rows)
                if ((string)r["Kind"] == kind && (Guid)r["ToID"] == to) ids.Add((Guid)r["FromID"]);
            return ids;
        }

        public void RemoveLinks(Guid id)
        {
            foreach (DataRow r in Links.Select())
                if ((Guid)r["FromID"] == id || (Guid)r["ToID"] == id) r.Delete();
            Links.AcceptChanges();
        }
    }
}
