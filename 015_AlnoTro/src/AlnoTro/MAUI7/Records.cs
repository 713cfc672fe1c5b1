// The app's Act! record types (missing from the repository): contacts, groups and opportunities with
// their short forms and stores. Property names follow the Act! Web API's JSON.
using Champ.Core;


namespace AlnoTro.MAUI7
{
    public class Contact : ActItem<ContactShort>
    {
        public string firstName { get; set; }
        public string lastName { get; set; }
        public string fullName { get; set; }
        public string company { get; set; }
        public string emailAddress { get; set; }
        public string businessPhone { get; set; }
        public DateTime? created { get; set; }
        public DateTime? edited { get; set; }

        protected override DatabaseAbstract GetDatabase() => ContactsDatabase.INSTANCE.Value;

        public override string GetName() => fullName.OrDefault((firstName + " " + lastName).Trim());

        public override Task<ContactShort> ToShort() => Task.FromResult(new ContactShort { Id = Id, ActId = id, Name = GetName(), Company = company });
    }

    public class ContactShort : ShortActItem<Contact>
    {
        public string Company { get; set; }
    }

    public class Group : ActItem<GroupShort>
    {
        public string name { get; set; }
        public string description { get; set; }

        protected override DatabaseAbstract GetDatabase() => GroupsDatabase.INSTANCE.Value;

        public override string GetName() => name;

        public override Task<GroupShort> ToShort() => Task.FromResult(new GroupShort { Id = Id, ActId = id, Name = name });
    }

    public class GroupShort : ShortActItem<Group> { }

    public class Opportunity : ActItem<OpportunityShort>
    {
        public string name { get; set; }
        public double productTotal { get; set; }
        public DateTime? estimatedCloseDate { get; set; }
        public int status { get; set; }

        protected override DatabaseAbstract GetDatabase() => OpportunitiesDatabase.INSTANCE.Value;

        public override string GetName() => name;

        public override Task<OpportunityShort> ToShort() => Task.FromResult(new OpportunityShort { Id = Id, ActId = id, Name = name });
    }

    public class OpportunityShort : ShortActItem<Opportunity> { }

    public class Contacts(ContactsDatabase database) : ActItems<Contact>(database, "contacts")
    {
        private static readonly Lazy<Contacts> instance = new(Champ.Core.Services.Get<Contacts>, LazyExtensions.Mode);

        public static Lazy<Contacts> Exporter() => instance;

        public static Lazy<Contacts> Singlton() => instance;

        public override string GetIcon() => "\uf007";

        public override string[] SearchColumns() => [nameof(Contact.fullName), nameof(Contact.company), nameof(Contact.emailAddress)];
    }

    public class Groups(GroupsDatabase database) : ActItems<Group>(database, "groups")
    {
        private static readonly Lazy<Groups> instance = new(Champ.Core.Services.Get<Groups>, LazyExtensions.Mode);

        public static Lazy<Groups> Exporter() => instance;

        public override string GetIcon() => "\uf0c0";

        public override string[] SearchColumns() => [nameof(Group.name), nameof(Group.description)];
    }

    public class Opportunities(OpportunitiesDatabase database) : ActItems<Opportunity>(database, "opportunities")
    {
        private static readonly Lazy<Opportunities> instance = new(Champ.Core.Services.Get<Opportunities>, LazyExtensions.Mode);

        public static Lazy<Opportunities> Exporter() => instance;

        public override string GetIcon() => "\uf155";

        public override string[] SearchColumns() => [nameof(Opportunity.name)];
    }

    /// <summary>Which contacts belong to which group; kept in memory while a contacts pull runs.</summary>
    public class GroupsContacts
    {
        private Dictionary<string, HashSet<string>> cache;

        public bool IsCaching => cache != null;

        public Task StartCaching()
        {
            cache = new Dictionary<string, HashSet<string>>();
            return Task.CompletedTask;
        }

        public Task EndCaching()
        {
            cache = null;
            return Task.CompletedTask;
        }

        public void Add(string groupId, string contactId)
        {
            if (cache == null) return;
            if (!cache.TryGetValue(groupId, out var contacts)) cache[groupId] = contacts = new HashSet<string>();
            contacts.Add(contactId);
        }

        public IReadOnlyCollection<string> ContactsOf(string groupId) =>
            cache != null && cache.TryGetValue(groupId, out var contacts) ? contacts : Array.Empty<string>();
    }
}
