// Stand-in for the Act! field descriptors (Act.Framework.Database, .ComponentModel, .MutableEntities and the
// per-entity descriptors): each describes one column of a record table of the stand-in's data file.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;

namespace Act.Framework.Database
{
    public enum FieldDataType
    {
        // The numbers of the common types are those the designer plug-in (014) converts to its own field types.
        Character = 1, Memo = 5, Date = 10, DateTime = 12, Time = 11, Boolean = 18, Long = 19, Double = 20, Decimal = 9, Money = 21,
        Currency = 8, Number = 7, Percent = 22, Phone = 17, Email = 16, URL = 6, Initials = 2, User = 23, Annual = 13,
        YesNo = 0, Picture = 14, TrackedDateTime = 24, Guid = 25, Uniqueidentifier = 26, Address = 27, Contact = 28, Company = 29, Group = 30, Opportunity = 31,
        Byte = 32, Short = 33, Integer = 34, Float = 35, Character_Fixed = 36, ACTURL = 37, AutoLookup = 38, Flag = 39, Numeric = 40, TrackedCharacter = 41,
        String = 42, Enum = 43, Binary = 44, ACTMemo = 45, Note = 46, ExchangeID = 47, ACTImage = 48, LongString = 49, Object = 50, LargeNumeric = 51,
        Unknown = 52, DateTime5 = 53, AutoIncrement = 54, Int1 = 55, Int2 = 56, Int4 = 57, Rating = 58, Char = 59, Lookup = 60,
        // A calendar field holds a date and time, a timeless one a date; the Dash offers an opportunity's date fields by these names.
        Calendar = DateTime, TimeLess = Date, Blob = 63, BlobLoc = 64, CheckBox = 65, TimeSpan = 66, Null = 67
    }

    /// <summary>One column of a record table; a PropertyDescriptor so lists can bind to it. A descriptor made with
    /// its constructor is a new field, held apart until the framework's Fields.Save adds its column.</summary>
    public partial class FieldDescriptor : PropertyDescriptor
    {
        internal DataColumn Column;
        private readonly string _newColumn, _newTable, _newAlias;
        private readonly FieldDataType _newType;
        private string _newDisplay;

        internal FieldDescriptor(DataColumn column)
            : base(column.Table.TableName + "." + column.ColumnName, null)
        {
            Column = column;
        }

        public FieldDescriptor(string fieldName, string fieldAlias, Act.Framework.CustomEntities.CustomEntityDescriptor entity, FieldDataType type)
            : base(entity.Name + "." + fieldName, null)
        {
            foreach (char ch in fieldName)
                if (!char.IsLetterOrDigit(ch) && ch != '_' && ch != ' ')
                    throw new ArgumentException("The field name contains invalid characters.");
            _newColumn = fieldName;
            _newAlias = fieldAlias;
            _newTable = entity.Name;
            _newType = type;
            _newDisplay = fieldName;
        }

        /// <summary>A descriptor of a built-in field by table and column, bound to a record when used.</summary>
        internal FieldDescriptor(string table, string column, string display)
            : base(table + "." + column, null)
        {
            _newTable = table;
            _newColumn = column;
            _newDisplay = display ?? column;
        }

        internal bool IsSaved { get { return Column != null; } }
        internal string NewTable { get { return _newTable; } }
        internal string NewAlias { get { return _newAlias; } }
        internal FieldDataType NewType { get { return _newType; } }

        /// <summary>The field's Act! name where the data file gives one, else its name as shown; settable on a new field before it is saved.</summary>
        public new string Name
        {
            get { return Column?.ExtendedProperties["Name"] as string ?? DisplayName; }
            set
            {
                if (Column != null) Column.ExtendedProperties["DisplayName"] = value;
                else _newDisplay = value;
            }
        }

        public string ColumnName { get { return Column != null ? Column.ColumnName : _newColumn; } }
        public string TableName { get { return Column != null ? Column.Table.TableName : _newTable; } }
        public string RealName { get { return ColumnName; } }
        public string Alias { get { return Column != null ? (Column.ExtendedProperties["Alias"] as string) ?? ColumnName : _newAlias; } }

        public override string DisplayName
        {
            get { return Column == null ? _newDisplay : (Column.ExtendedProperties["DisplayName"] as string) ?? Column.ColumnName; }
        }

        public FieldDataType ACTFieldType
        {
            get
            {
                if (Column == null) return _newType;
                object t = Column.ExtendedProperties["FieldDataType"];
                if (t is string s && Enum.TryParse(s, out FieldDataType ft)) return ft;
                Type dt = Column.DataType;
                if (dt == typeof(DateTime)) return FieldDataType.DateTime;
                if (dt == typeof(bool)) return FieldDataType.YesNo;
                if (dt == typeof(int) || dt == typeof(long) || dt == typeof(short)) return FieldDataType.Number;
                if (dt == typeof(decimal)) return FieldDataType.Decimal;
                if (dt == typeof(double) || dt == typeof(float)) return FieldDataType.Double;
                if (dt == typeof(Guid)) return FieldDataType.Uniqueidentifier;
                return FieldDataType.Character;
            }
        }

        public FieldDataType FieldDataType { get { return ACTFieldType; } }

        public int Length { get { return Column == null ? -1 : Column.MaxLength; } }
        public bool IsCustomField { get { return Column == null || Column.ExtendedProperties["Custom"] as string == "true"; } }
        public bool IsPrimaryField { get { return ColumnName == "ID"; } }
        public string PickListName { get { return Column == null ? null : Column.ExtendedProperties["PickList"] as string; } }

        public override bool IsReadOnly
        {
            get { return Column != null && (Column.ReadOnly || Array.IndexOf(Act.Framework.ActStore.CommonColumns, Column.ColumnName) >= 0); }
        }

        public override Type PropertyType
        {
            get { return Column != null ? Column.DataType : Act.Framework.ActStore.ClrType(_newType); }
        }

        public override Type ComponentType { get { return typeof(Act.Framework.MutableEntities.MutableEntity); } }
        public override bool CanResetValue(object component) { return false; }
        public override void ResetValue(object component) { }
        public override bool ShouldSerializeValue(object component) { return false; }

        public override object GetValue(object component)
        {
            var e = component as Act.Framework.MutableEntities.MutableEntity;
            // A history's type is kept by its number and shown by its name.
            if (e is Act.Framework.Histories.History h && ColumnName == "HistoryTypeID") return h.HistoryType?.Name;
            return e == null ? null : e.Fields[this];
        }

        public override void SetValue(object component, object value)
        {
            var e = component as Act.Framework.MutableEntities.MutableEntity;
            if (e != null) e.Fields[this] = value;
        }

        public override string ToString() { return DisplayName; }

        public override bool Equals(object obj)
        {
            var o = obj as FieldDescriptor;
            return o != null && (Column != null ? o.Column == Column : ReferenceEquals(o, this));
        }

        public override int GetHashCode() { return Column != null ? Column.GetHashCode() : base.GetHashCode(); }
    }

    public partial class FieldDescriptorCollection : Act.Shared.Collections.DataList.DataDescriptorCollection
    {
        public FieldDescriptorCollection() { }
        public FieldDescriptorCollection(IEnumerable<FieldDescriptor> items) : base(items) { }

        public FieldDescriptor this[string name]
        {
            get { return this.OfType<FieldDescriptor>().FirstOrDefault(f => Act.Framework.MutableEntities.MutableEntityManager.Matches(f, name)); }
        }
    }
}

namespace Act.Framework.ComponentModel
{
    using Act.Framework.Database;

    public partial class DBFieldDescriptor : FieldDescriptor
    {
        internal DBFieldDescriptor(DataColumn column) : base(column) { }
        internal DBFieldDescriptor(string table, string column, string display) : base(table, column, display) { }
    }
}

namespace Act.Framework.MutableEntities
{
    using Act.Framework.ComponentModel;

    public partial class MutableEntityFieldDescriptor : DBFieldDescriptor
    {
        internal MutableEntityFieldDescriptor(DataColumn column) : base(column) { }
        internal MutableEntityFieldDescriptor(string table, string column, string display) : base(table, column, display) { }
    }
}

namespace Act.Framework.Contacts
{
    public partial class ContactFieldDescriptor : Act.Framework.MutableEntities.MutableEntityFieldDescriptor
    {
        internal ContactFieldDescriptor(DataColumn c) : base(c) { }
    }
}

namespace Act.Framework.Companies
{
    public partial class CompanyFieldDescriptor : Act.Framework.MutableEntities.MutableEntityFieldDescriptor
    {
        internal CompanyFieldDescriptor(DataColumn c) : base(c) { }
    }
}

namespace Act.Framework.Groups
{
    public partial class GroupFieldDescriptor : Act.Framework.MutableEntities.MutableEntityFieldDescriptor
    {
        internal GroupFieldDescriptor(DataColumn c) : base(c) { }
    }
}

namespace Act.Framework.Opportunities
{
    public partial class OpportunityFieldDescriptor : Act.Framework.MutableEntities.MutableEntityFieldDescriptor
    {
        internal OpportunityFieldDescriptor(DataColumn c) : base(c) { }
    }

    public partial class ProductFieldDescriptor : Act.Framework.MutableEntities.MutableEntityFieldDescriptor
    {
        internal ProductFieldDescriptor(DataColumn c) : base(c) { }
    }
}

namespace Act.Framework.Histories
{
    public partial class HistoryFieldDescriptor : Act.Framework.MutableEntities.MutableEntityFieldDescriptor
    {
        internal HistoryFieldDescriptor(DataColumn c) : base(c) { }
        public HistoryFieldDescriptor(HistoryField field) : base("History", FieldNames.Column(field), null) { }
    }
}

namespace Act.Framework.Notes
{
    public partial class NoteFieldDescriptor : Act.Framework.MutableEntities.MutableEntityFieldDescriptor
    {
        internal NoteFieldDescriptor(DataColumn c) : base(c) { }
        public NoteFieldDescriptor(NoteField field) : base("Note", FieldNames.Column(field), null) { }
    }
}

namespace Act.Framework.Activities
{
    public partial class ActivityFieldDescriptor : Act.Framework.MutableEntities.MutableEntityFieldDescriptor
    {
        internal ActivityFieldDescriptor(DataColumn c) : base(c) { }
        public ActivityFieldDescriptor(ActivityField field) : base("Activity", FieldNames.Column(field), null) { }
    }
}

namespace Act.Framework.Users
{
    public partial class UserFieldDescriptor : Act.Framework.MutableEntities.MutableEntityFieldDescriptor
    {
        internal UserFieldDescriptor(DataColumn c) : base(c) { }
    }
}

namespace Act.Framework.CustomEntities
{
    public partial class CustomEntityFieldDescriptor : Act.Framework.MutableEntities.MutableEntityFieldDescriptor
    {
        internal CustomEntityFieldDescriptor(DataColumn c) : base(c) { }
    }
}

namespace Act.Framework.Histories
{
    public enum HistoryField { ID, Regarding, Details, StartTime, EndTime, OccurDate, CompletedDate, Duration, Type, ManageUserName, ManageUserID, CreateDate, EditDate }
}

namespace Act.Framework.Notes
{
    public enum NoteField { ID, NoteText, DisplayDate, ManageDate, CreateDate, ManageUserName, EditDate }
}

namespace Act.Framework.Activities
{
    public enum ActivityField { ID, Regarding, StartTime, StartDate, EndTime, Duration, ActivityType, ActivityTypeId, Type, Priority, IsCleared, Timeless, ScheduledByID, ScheduledBy, Location, Details }
}

namespace Act.Framework
{
    /// <summary>The columns of the data file that the built-in field enums name.</summary>
    internal static class FieldNames
    {
        public static string Column(Act.Framework.Histories.HistoryField f)
        {
            switch (f)
            {
                case Act.Framework.Histories.HistoryField.Type: return "HistoryTypeID";
                case Act.Framework.Histories.HistoryField.CompletedDate: return "StartTime";
                case Act.Framework.Histories.HistoryField.ManageUserName: return "RECORDMANAGER";
                case Act.Framework.Histories.HistoryField.CreateDate: return "CREATEDATE";
                case Act.Framework.Histories.HistoryField.EditDate: return "EDITDATE";
                default: return f.ToString();
            }
        }

        public static string Column(Act.Framework.Notes.NoteField f)
        {
            switch (f)
            {
                case Act.Framework.Notes.NoteField.DisplayDate: return "ManageDate";
                case Act.Framework.Notes.NoteField.ManageUserName: return "RECORDMANAGER";
                case Act.Framework.Notes.NoteField.CreateDate: return "CREATEDATE";
                case Act.Framework.Notes.NoteField.EditDate: return "EDITDATE";
                default: return f.ToString();
            }
        }

        public static string Column(Act.Framework.Activities.ActivityField f)
        {
            switch (f)
            {
                case Act.Framework.Activities.ActivityField.StartDate: return "StartTime";
                case Act.Framework.Activities.ActivityField.Type:
                case Act.Framework.Activities.ActivityField.ActivityTypeId: return "ActivityType";
                case Act.Framework.Activities.ActivityField.IsCleared: return "Cleared";
                case Act.Framework.Activities.ActivityField.ScheduledByID:
                case Act.Framework.Activities.ActivityField.ScheduledBy: return "RECORDMANAGER";
                default: return f.ToString();
            }
        }
    }
}
