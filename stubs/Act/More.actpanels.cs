// Stand-in for the Act! members the Dash plug-in (013) calls beyond the rest of this folder: timeless
// activities, SQL-text filters, last logon dates, the entity a custom entity manager holds, parent entity
// kinds, process stages, record managers of opportunities, decimal precision, the contact view and a blank
// layout entry.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;

namespace Act.Framework.Activities
{
    public partial class Activity
    {
        public bool IsTimeless { get { return Timeless; } }
    }
}

namespace Act.Framework
{
    /// <summary>A SQL text condition ("alias.Field like '%text%'"); the stand-in reads the LIKE pattern on the field.</summary>
    public partial class StaticTextFilterCriteria : Act.Framework.Activities.ActivityStaticTextFilterCriteria
    {
        public StaticTextFilterCriteria(string sql) : base(sql) { }
    }
}

namespace Act.Framework.Users
{
    public partial class User
    {
        public DateTime LastLogOnDate { get { return Row.Table.Columns.Contains("LASTLOGON") && Fields["LASTLOGON"] is DateTime d ? d : DateTime.MinValue; } }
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
