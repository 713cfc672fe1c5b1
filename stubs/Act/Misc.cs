// Stand-in for the remaining Act! names the parts use: accessors of activities, the OLE DB connection string and
// schema version of the data file, a few constant strings, and types the parts only name (GetType, attributes).
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace Act.Framework
{
    public partial class ActFramework
    {
        private string _logonUser, _logonPassword;

        /// <summary>The OLE DB connection string of the open database (the Act! provider, this data file).</summary>
        public string CurrentACTOLEDB2
        {
            get { return "Provider=ACTOLEDB2.1;Data Source=" + DatabaseFile + ";User ID=" + _logonUser + ";Password=" + _logonPassword + ";Persist Security Info=False"; }
        }

        internal void RememberLogon(string user, string password) { _logonUser = user; _logonPassword = password; }
    }

    public partial class ActDatabase
    {
        /// <summary>The schema version the data file records (its "SchemaVersion" property), else this stand-in's.</summary>
        public string SchemaVersion { get { return _fwk.Store.Data.ExtendedProperties["SchemaVersion"] as string ?? "20.0.0.0"; } }
    }

    public static partial class Constants
    {
        public static partial class Strings
        {
            public const string NoFieldFoundInDB = "No field found in the database";
        }
    }
}

namespace Act.Objects
{
    public partial class CustomEntity
    {
        public static partial class Lang
        {
            public const string MISSING_FIELD = "The field does not exist in this table.";
            public const string PARENT_GUID_NULL = "The parent record id is empty.";
        }
    }
}

namespace Act.Framework.ActivityAccessors
{
    /// <summary>The user an activity is scheduled for.</summary>
    public partial class ActivityAccessor
    {
        public ActivityAccessor(Guid accessorId, string accessorName, object grantor) { AccessorID = accessorId; AccessorName = accessorName; }
        public Guid AccessorID { get; }
        public string AccessorName { get; }
    }
}

namespace Act.Framework.Activities
{
    public partial class Activity
    {
        /// <summary>The user the activity is scheduled for (its record manager).</summary>
        public string AccessorName { get { return Convert.ToString(Fields["RECORDMANAGER"]); } }
        public Guid AccessorID { get { var u = Mgr.Framework.Users.GetUser(AccessorName); return u == null ? Guid.Empty : u.ID; } }
    }

}

namespace Act.Framework.Histories
{
    public partial class History
    {
        public string ManageUserName { get { return Convert.ToString(Fields["RECORDMANAGER"]); } }
    }
}


namespace Act.Framework.Synchronization
{
    public partial class SyncDB
    {
        public int ExpireDays { get { return Row.Table.Columns.Contains("EXPIREDAYS") && Row["EXPIREDAYS"] is int i ? i : 0; } }
    }
}

namespace Act.Framework.CustomEntities
{
}


namespace Act.Framework.Contacts
{
    public partial class Contact
    {
    }

    public partial class ContactAccessorFieldDescriptor : ContactFieldDescriptor
    {
        internal ContactAccessorFieldDescriptor(System.Data.DataColumn c) : base(c) { }
    }
}

namespace Act.Framework.ComponentModel
{

    /// <summary>Shows a contact list component by name in property grids.</summary>
    public partial class ContactListComponentReferenceConverter : ReferenceConverter
    {
        public ContactListComponentReferenceConverter(Type type) : base(type) { }
    }
}

namespace Act.Framework.ComponentModel.Core
{
}

namespace Act.Shared.Diagnostics
{
    public static partial class AppEnvironment
    {
        public static string ApplicationFolder { get { return AppDomain.CurrentDomain.BaseDirectory; } }
    }
}

namespace Act.UI
{

    public static partial class Globals
    {
        /// <summary>The folder the host program runs from.</summary>
        public static string ProgramFilesFolder { get { return AppDomain.CurrentDomain.BaseDirectory; } }
    }
}
