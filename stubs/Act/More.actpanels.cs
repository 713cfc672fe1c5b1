// Stand-in for the Act! members the Dash plug-in (013) calls beyond the rest of this folder: activity
// resources and accessors, SQL-text filters, record managers, sync expiry, the schema version,
// lookup columns by table and column name, process stages, the contact view and a blank layout entry.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;

namespace Act.Framework.ActivityResources
{
    public partial class ActivityResource
    {
        public ActivityResource(string name) { Name = name; }
        public string Name { get; }
    }

    public partial class ActivityResourceCollection : List<ActivityResource>
    {
        public static implicit operator ActivityResourceCollection(string[] names)
        {
            var list = new ActivityResourceCollection();
            foreach (string n in names) list.Add(new ActivityResource(n));
            return list;
        }
    }
}

namespace Act.Framework.ActivityAccessors
{
    /// <summary>The user an activity is scheduled for, as the delete call takes it.</summary>
    public partial class ActivityAccessor
    {
        public ActivityAccessor(Guid id, string name, object grantor) { ID = id; Name = name; Grantor = grantor; }
        public Guid ID { get; }
        public string Name { get; }
        public object Grantor { get; }
    }
}

namespace Act.Framework.Activities
{
    public partial class Activity
    {
        public bool IsTimeless { get { return Timeless; } }
        /// <summary>The user the activity is scheduled for: its record manager.</summary>
        public string AccessorName { get { return Convert.ToString(Fields["RECORDMANAGER"]); } }
        public Guid AccessorID
        {
            get
            {
                var u = Mgr.Framework.Users.GetUser(AccessorName);
                return u == null ? Guid.Empty : u.ID;
            }
        }
    }
}

namespace Act.Framework
{
    /// <summary>A SQL text condition ("alias.Field like '%text%'"); the stand-in reads the LIKE pattern on the field.</summary>
    public partial class StaticTextFilterCriteria : Act.Framework.Activities.ActivityStaticTextFilterCriteria
    {
        public StaticTextFilterCriteria(string sql) : base(sql) { }
    }

    public partial class ActDatabase
    {
        /// <summary>The schema version of the Act! release this stand-in stands for.</summary>
        public string SchemaVersion { get { return "19.0.0.0"; } }
    }
}

namespace Act.Framework.Histories
{
    public partial class History
    {
        public string ManageUserName { get { return Convert.ToString(Fields["RECORDMANAGER"]); } }
    }
}

namespace Act.Framework.Users
{
    public partial class User
    {
        public DateTime LastLogOnDate { get { return Row.Table.Columns.Contains("LASTLOGON") && Fields["LASTLOGON"] is DateTime d ? d : DateTime.MinValue; } }
    }
}

namespace Act.Framework.Synchronization
{
    public partial class SyncDB
    {
        /// <summary>Days a remote database may go without synchronising before it expires.</summary>
        public int ExpireDays { get { return Row.Table.Columns.Contains("EXPIREDAYS") && Row["EXPIREDAYS"] is int i ? i : 0; } }
    }
}

namespace Act.Framework.CustomEntities
{
    public partial class CustomEntityManager<T>
    {
        public CustomEntityDescriptor ManagedEntity { get { return Descriptor; } }
    }

    public partial class CustomEntityDescriptor
    {
        public enum ParentEntityTypes { Contact = 1, Company = 2, Group = 4, Opportunity = 8 }
    }
}

namespace Act.Framework.Contacts
{
    /// <summary>A contact field reached through another record (none in the stand-in's data file).</summary>
    public partial class ContactAccessorFieldDescriptor : ContactFieldDescriptor
    {
        internal ContactAccessorFieldDescriptor(System.Data.DataColumn c) : base(c) { }
    }
}

namespace Act.Framework.Lookups
{
    public partial class LookupManager
    {
        /// <summary>The column of a table by its SQL names, e.g. ("TBL_CONTACT", "FULLNAME").</summary>
        public CriteriaColumn GetCriteriaColumn(string table, string column, bool isDisplayed)
        {
            string t = table.StartsWith("TBL_", StringComparison.OrdinalIgnoreCase) ? table.Substring(4) : table;
            MutableEntityManager m =
                t.Equals("CONTACT", StringComparison.OrdinalIgnoreCase) ? (MutableEntityManager)_fwk.Contacts :
                t.Equals("COMPANY", StringComparison.OrdinalIgnoreCase) ? _fwk.Companies :
                t.Equals("GROUP", StringComparison.OrdinalIgnoreCase) ? _fwk.Groups :
                t.Equals("OPPORTUNITY", StringComparison.OrdinalIgnoreCase) ? (MutableEntityManager)_fwk.Opportunities : null;
            var fd = m == null ? null : m.FindDescriptor(column);
            if (fd == null) throw new ArgumentException("No column " + column + " in " + table);
            return GetCriteriaColumn(fd);
        }
    }
}

namespace Act.Framework.Opportunities
{
    public partial class Process : IEnumerable
    {
        public IEnumerator GetEnumerator() { return Stages.GetEnumerator(); }
    }

    public partial class Opportunity
    {
        public void SetRecordManager(Act.Framework.Users.User user) { Fields["RECORDMANAGER"] = user.Name; }
    }

    public partial class OpportunityManager
    {
        public void DeleteEntity(Act.Framework.Entities.Entity entity) { DeleteEntity((Opportunity)entity); }
    }
}

namespace Act.Framework.Database
{
    public partial class DecimalPrecisionAttribute
    {
        public int RightPrecision { get { return Right; } }
    }
}

namespace Act.UI
{
    /// <summary>A contact view that can show the user's own contact record.</summary>
    public partial interface IContactView
    {
        void ShowMyRecord();
    }
}

namespace Act.UI.LayoutDesigner
{
    public partial class LayoutFileInfo
    {
        /// <summary>An entry naming no layout, kept when a layout name is not found.</summary>
        public LayoutFileInfo() { }
    }
}
