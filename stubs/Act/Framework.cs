// Stand-in for the Act! framework (Act.Framework.ActFramework and its managers): logs on to a data file of the
// stand-in's own (an XML DataSet at the .pad path), keeps its records in memory and saves them back.
using System;
using System.Data;
using System.IO;
using System.Linq;
using Act.Framework.Database;

namespace Act.Framework
{
    public enum DatabaseLockReason { SynchronousOperation, SaveActDatabase, Backup, Restore, Maintenance, SchemaChange, CustomTool, Design, Explicit, Import, Administration, ReImportSchema }

    public partial class ActFramework
    {
        internal ActStore Store;
        private Act.Framework.Users.User _currentUser;

        public ActFramework() { }

        public bool IsLoggedOn { get { return Store != null; } }
        public string DatabaseName { get { return Store == null ? null : Path.GetFileNameWithoutExtension(Store.FilePath); } }
        public string DatabaseFile { get { return Store == null ? null : Store.FilePath; } }
        public Act.Framework.Users.User CurrentUser { get { return _currentUser; } }
        public string CurrentUserName { get { return _currentUser == null ? null : _currentUser.Name; } }

        public Act.Framework.Contacts.ContactManager Contacts { get; private set; }
        public Act.Framework.Companies.CompanyManager Companies { get; private set; }
        public Act.Framework.Groups.GroupManager Groups { get; private set; }
        public Act.Framework.Opportunities.OpportunityManager Opportunities { get; private set; }
        public Act.Framework.Opportunities.StageManager StageManager { get; private set; }
        public Act.Framework.Opportunities.ProductManager Products { get; private set; }
        public Act.Framework.Histories.HistoryManager Histories { get; private set; }
        public Act.Framework.Notes.NoteManager Notes { get; private set; }
        public Act.Framework.Activities.ActivityManager Activities { get; private set; }
        public Act.Framework.Users.UserManager Users { get; private set; }
        public Act.Framework.CustomEntities.CustomEntityManager CustomEntities { get; private set; }
        public DatabaseManager Database { get; private set; }
        public ActDatabase ActDatabase { get; private set; }
        public Act.Framework.Features.FeatureManager Features { get; private set; }
        public Act.Framework.SupplementalFiles.SupplementalFileManager SupplementalFileManager { get; private set; }
        public FieldManager Fields { get; private set; }
        public Act.Framework.Security.SessionManager SessionManager { get; private set; }

        // Columns a data file's tables hold at least (more come from the file itself).
        private static readonly string[][] Schema =
        {
            new[] { "Contact", "NAME:Contact", "FIRSTNAME:First Name", "LASTNAME:Last Name", "COMPANY:Company", "TITLE:Title", "PHONE:Phone", "EMAIL:E-mail", "IDSTATUS:ID/Status", "CITY:City", "LINE1:Address 1", "STATE:State", "COUNTRY:Country", "CATEGORY:Category", "REFERREDBY:Referred By" },
            new[] { "Company", "NAME:Company", "IDSTATUS:ID/Status", "PHONE:Phone", "CITY:City", "WEBSITE:Web Site", "LINE1:Address 1", "STATE:State", "COUNTRY:Country", "CATEGORY:Category" },
            new[] { "Group", "NAME:Group Name", "DESCRIPTION:Description" },
            new[] { "Opportunity", "NAME:Name", "STAGEID:Stage#Guid", "STATUS:Status#Int32", "TOTAL:Total#Decimal", "PROBABILITY:Probability#Int32", "CLOSEDATE:Estimated Close Date#DateTime", "OPENDATE:Open Date#DateTime", "ACTUALCLOSEDATE:Actual Close Date#DateTime", "USER5:User 5", "CONTACT:Contact", "COMPANY:Company", "COMPETITOR:Competitor", "PROCESS:Process", "STAGE:Stage" },
            new[] { "History", "Regarding:Regarding", "Details:Details", "StartTime:Start Date/Time#DateTime", "EndTime:End Time#DateTime", "OccurDate:Occur Date#DateTime", "Duration:Duration#Int32", "HistoryTypeID:History Type#Int32", "ContactSummary:Regarding Contacts" },
            new[] { "Note", "NoteText:Note", "ManageDate:Note Date#DateTime", "ContactSummary:Regarding Contacts" },
            new[] { "Activity", "Regarding:Regarding", "StartTime:Start Time#DateTime", "EndTime:End Time#DateTime", "Duration:Duration#Int32", "ActivityType:Type", "Priority:Priority", "Cleared:Cleared#Boolean", "Timeless:Timeless#Boolean", "Location:Location", "Details:Details" },
            new[] { "Product", "NAME:Name", "ITEMNUMBER:Item Number", "PRICE:Price#Decimal", "COST:Cost#Decimal" },
            new[] { "User", "NAME:Name", "PASSWORD:Password", "ROLE:Role", "STATUS:Status", "CONTACTID:Contact#Guid", "ALLOWDELETE:Allow Delete#Boolean" },
            new[] { "ActivityType", "NAME:Name", "NUMBER:Number#Int32" },
            new[] { "ActivityPriority", "NAME:Name", "NUMBER:Number#Int32" },
            new[] { "HistoryType", "NAME:Name", "NUMBER:Number#Int32" },
            new[] { "PickList", "NAME:Name", "VALUE:Value", "DESCRIPTION:Description" },
            new[] { "Preference", "NAME:Name", "VALUE:Value" },
            new[] { "OpportunityProduct", "OPPORTUNITYID:Opportunity#Guid", "PRODUCTID:Product#Guid", "NAME:Name", "QUANTITY:Quantity#Decimal", "PRICE:Price#Decimal", "TOTAL:Total#Decimal" },
        };

        // The names Act! gives built-in fields (FieldDescriptor.Name) where they differ from the names shown.
        private static readonly string[][] ActNames =
        {
            new[] { "Contact", "NAME:TBL_CONTACT.FULLNAME", "COMPANY:TBL_CONTACT.COMPANYNAME", "CITY:TBL_CONTACT.BUSINESS_CITY", "PHONE:TBL_CONTACT.BUSINESS_PHONE", "EMAIL:TBL_CONTACT.BUSINESS_EMAIL", "RECORDMANAGER:TBL_CONTACT.MANAGERUSERNAME", "CREATEDATE:TBL_CONTACT.CREATEDATE",
                "LINE1:TBL_CONTACT.BUSINESS_LINE1", "STATE:TBL_CONTACT.BUSINESS_STATE", "COUNTRY:TBL_CONTACT.BUSINESS_COUNTRYNAME", "CATEGORY:TBL_CONTACT.CATEGORY", "REFERREDBY:TBL_CONTACT.REFERREDBY" },
            new[] { "Company", "NAME:TBL_COMPANY.NAME", "CITY:TBL_COMPANY.BUSINESS_CITY", "PHONE:TBL_COMPANY.BUSINESS_PHONE", "RECORDMANAGER:TBL_COMPANY.MANAGERUSERNAME", "CREATEDATE:TBL_COMPANY.CREATEDATE",
                "LINE1:TBL_COMPANY.BUSINESS_LINE1", "STATE:TBL_COMPANY.BUSINESS_STATE", "COUNTRY:TBL_COMPANY.BUSINESS_COUNTRYNAME", "CATEGORY:TBL_COMPANY.CATEGORY" },
            new[] { "Opportunity", "CLOSEDATE:TBL_OPPORTUNITY.ESTIMATEDCLOSEDATE", "RECORDMANAGER:TBL_OPPORTUNITY.MANAGER", "PROCESS:VWT_OPPORTUNITY_STAGE_PROCESS.PROCESS", "STAGE:VWT_OPPORTUNITY_STAGE_PROCESS.STAGE" },
            new[] { "History", "StartTime:StartDate", "RECORDMANAGER:ManageUserName", "HistoryTypeID:HistoryType", "ContactSummary:ContactSummary" },
            new[] { "Note", "ManageDate:DisplayDate", "RECORDMANAGER:ManageUserName", "ContactSummary:ContactSummary" },
            new[] { "Activity", "RECORDMANAGER:ScheduledFor", "ActivityType:Type", "Cleared:IsCleared", "Priority:PriorityName", "CREATEDATE:CreateDate", "EDITDATE:EditDate" },
        };

        /// <summary>Opens the data file (made empty when missing) and logs the user on.</summary>
        public void LogOn(string databaseFile, string userName, string password)
        {
            if (IsLoggedOn) LogOff();
            ActStore store = ActStore.Open(databaseFile);
            foreach (string[] table in Schema)
            {
                store.Table(table[0]);
                foreach (string spec in table.Skip(1))
                {
                    string[] nameAndType = spec.Split('#');
                    string[] names = nameAndType[0].Split(':');
                    if (!store.Table(table[0]).Columns.Contains(names[0]))
                        store.AddColumn(table[0], names[0], names[1], nameAndType.Length > 1 ? Type.GetType("System." + nameAndType[1]) : typeof(string));
                }
            }
            foreach (string[] table in ActNames)
                foreach (string[] names in table.Skip(1).Select(n => n.Split(':')))
                    store.Table(table[0]).Columns[names[0]].ExtendedProperties["Name"] = names[1];
            DataColumn fullName = store.Table("Contact").Columns["NAME"];
            if (fullName.ExtendedProperties["Alias"] == null) fullName.ExtendedProperties["Alias"] = "FULLNAME";
            // The e-mail field is also looked up as Email 1.
            DataColumn email = store.Table("Contact").Columns["EMAIL"];
            if (email.ExtendedProperties["Alias"] == null) email.ExtendedProperties["Alias"] = "Email 1";
            // An opportunity's stage is kept by its ID; its Stage and Process fields show their names.
            store.Table("Opportunity").Columns["STAGEID"].ExtendedProperties["DisplayName"] = "Stage ID";
            // Details and notes are memo fields.
            foreach (string[] memo in new[] { new[] { "Activity", "Details" }, new[] { "History", "Details" }, new[] { "Note", "NoteText" } })
                store.Table(memo[0]).Columns[memo[1]].ExtendedProperties["FieldDataType"] = FieldDataType.Memo.ToString();
            // An activity occurs at its start time.
            DataColumn start = store.Table("Activity").Columns["StartTime"];
            if (start.ExtendedProperties["Alias"] == null) start.ExtendedProperties["Alias"] = "OccurDate";
            // The data file holds the database's whole schema, as the reporting views read it.
            store.Save();
            Store = store;
            Contacts = new Act.Framework.Contacts.ContactManager(this);
            Companies = new Act.Framework.Companies.CompanyManager(this);
            Groups = new Act.Framework.Groups.GroupManager(this);
            Opportunities = new Act.Framework.Opportunities.OpportunityManager(this);
            StageManager = new Act.Framework.Opportunities.StageManager(this);
            Products = new Act.Framework.Opportunities.ProductManager(this);
            Histories = new Act.Framework.Histories.HistoryManager(this);
            Notes = new Act.Framework.Notes.NoteManager(this);
            Activities = new Act.Framework.Activities.ActivityManager(this);
            Users = new Act.Framework.Users.UserManager(this);
            CustomEntities = new Act.Framework.CustomEntities.CustomEntityManager(this);
            Database = new DatabaseManager(this);
            ActDatabase = new ActDatabase(this);
            Features = new Act.Framework.Features.FeatureManager(this);
            SupplementalFileManager = new Act.Framework.SupplementalFiles.SupplementalFileManager(this);
            Fields = new FieldManager(this);
            SessionManager = new Act.Framework.Security.SessionManager(this);
            // An Act! database keeps its layouts, reports and templates in its workgroup folder.
            foreach (string folder in new[] { "Layouts", "Reports", "Templates" })
                Directory.CreateDirectory(Path.Combine(SupplementalFileManager.Workgroup.Path, folder));

            RememberLogon(userName, password);
            Act.Framework.Users.User user = Users.GetUser(userName);
            if (user == null && Users.GetAllUsers().Length == 0)
            {
                // A new data file gets its first user, an administrator, with the user's own contact record.
                _currentUser = user = Users.Create();
                user.Fields["NAME"] = userName;
                user.Fields["PASSWORD"] = password ?? "";
                user.Fields["ROLE"] = "Administrator";
                Act.Framework.Contacts.Contact me = Contacts.CreateContact();
                me.Fields["NAME"] = userName;
                me.Update();
                user.Fields["CONTACTID"] = me.ID;
                user.Update();
            }
            if (user == null || Convert.ToString(user.Fields["PASSWORD"]) != (password ?? ""))
            {
                Store = null;
                throw new InvalidLogonException("The user name or password is not valid for " + databaseFile + ".");
            }
            _currentUser = user;
        }

        public void LogOff()
        {
            if (!IsLoggedOn) return;
            Store.Save();
            Store = null;
            _currentUser = null;
        }
    }

    public partial class InvalidLogonException : Exception
    {
        public InvalidLogonException(string message) : base(message) { }
    }

    /// <summary>Locks the data file for one operation at a time.</summary>
    public partial class DatabaseManager
    {
        private readonly ActFramework _fwk;
        internal DatabaseManager(ActFramework fwk) { _fwk = fwk; }

        public bool IsLocked { get; private set; }
        public DatabaseLockReason LockReason { get; private set; }

        public void LockDatabase(DatabaseLockReason reason)
        {
            if (IsLocked) throw new InvalidOperationException("The database is already locked (" + LockReason + ").");
            IsLocked = true;
            LockReason = reason;
        }

        public void UnlockDatabase()
        {
            if (IsLocked) _fwk.Store.Save();
            IsLocked = false;
        }
    }

    /// <summary>Facts about the open data file.</summary>
    public partial class ActDatabase
    {
        private readonly ActFramework _fwk;
        internal ActDatabase(ActFramework fwk) { _fwk = fwk; }

        /// <summary>A remote (synchronised) copy; the stand-in's files are always the main copy.</summary>
        public bool IsSubscriber { get { return false; } }
        public string Name { get { return _fwk.DatabaseName; } }
        public string FileName { get { return _fwk.DatabaseFile; } }
    }

    /// <summary>Saves new field descriptors as columns of their tables.</summary>
    public partial class FieldManager
    {
        private readonly ActFramework _fwk;
        internal FieldManager(ActFramework fwk) { _fwk = fwk; }

        public void Save(FieldDescriptor descriptor)
        {
            if (descriptor.IsSaved) { _fwk.Store.Save(); return; }
            DataTable t = _fwk.Store.Table(descriptor.NewTable);
            if (t.Columns.Contains(descriptor.ColumnName)) throw new ArgumentException("The field " + descriptor.ColumnName + " already exists.");
            DataColumn c = _fwk.Store.AddColumn(descriptor.NewTable, descriptor.ColumnName, descriptor.DisplayName, ActStore.ClrType(descriptor.NewType));
            c.ExtendedProperties["Alias"] = descriptor.NewAlias ?? descriptor.ColumnName;
            c.ExtendedProperties["FieldDataType"] = descriptor.NewType.ToString();
            c.ExtendedProperties["Custom"] = "true";
            descriptor.Column = c;
            descriptor.ApplyPendingAttributes();
            _fwk.Store.Save();
        }

        /// <summary>The schema is the DataSet itself, always current.</summary>
        public void RefreshSchema(bool force) { }
    }
}

namespace Act.Framework.Features
{
    /// <summary>What the current user's role may do: administrators and managers all, others not the database admin features.</summary>
    public partial class FeatureManager
    {
        public const string Database_DefineFields = "Database_DefineFields";
        public const string DataExchange_ExportToExcel_ListViewsOnly = "DataExchange_ExportToExcel_ListViewsOnly";
        public const string Reports_Run = "Reports_Run";

        private readonly ActFramework _fwk;
        internal FeatureManager(ActFramework fwk) { _fwk = fwk; }

        public bool IsAllowed(string feature)
        {
            string role = _fwk.CurrentUser == null ? "" : _fwk.CurrentUser.Role.Name;
            if (role == "Administrator" || role == "Manager") return true;
            return !feature.StartsWith("Database_", StringComparison.Ordinal);
        }
    }
}

namespace Act.Framework.SupplementalFiles
{
    public partial class SupplementalFileManager
    {
        private readonly ActFramework _fwk;
        internal SupplementalFileManager(ActFramework fwk) { _fwk = fwk; }

        /// <summary>The workgroup folder beside the data file ("&lt;name&gt;-database files\Workgroup").</summary>
        public SupplementalFolder Workgroup
        {
            get
            {
                string dir = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(_fwk.DatabaseFile)), _fwk.DatabaseName + "-database files", "Workgroup");
                Directory.CreateDirectory(dir);
                return new SupplementalFolder(dir);
            }
        }
    }

    public partial class SupplementalFolder
    {
        public SupplementalFolder(string path) { Path = path; }
        public string Path { get; }
    }
}
