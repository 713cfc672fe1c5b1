// More Act! record types of the app (missing from the repository): companies, notes, activities, the
// links of records to contacts, and the app's per-type model settings.
using Champ.Core;
using Newtonsoft.Json;
using SQLiteNetExtensions.Attributes;

namespace AlnoTro.MAUI7
{
    public class Company : ActItem<CompanyShort>
    {
        public string name { get; set; }
        public string phone { get; set; }

        protected override DatabaseAbstract GetDatabase() => ContactsDatabase.INSTANCE.Value;

        public override string GetName() => name;

        public override Task<CompanyShort> ToShort() => Task.FromResult(new CompanyShort { Id = Id, ActId = id, Name = name });
    }

    public class CompanyShort : ShortActItem<Company> { }

    public class Companies(ContactsDatabase database) : ActItems<Company>(database, "companies")
    {
        public override string GetIcon() => "\uf1ad";
    }

    public class Note : ActItem<NoteShort>
    {
        public string noteText { get; set; }
        public DateTime? created { get; set; }

        protected override DatabaseAbstract GetDatabase() => NotesDatabase.INSTANCE.Value;

        public override string GetName() => noteText;

        public override Task<NoteShort> ToShort() => Task.FromResult(new NoteShort { Id = Id, ActId = id, Name = noteText });
    }

    public class NoteShort : ShortActItem<Note> { }

    public class Notes(NotesDatabase database) : ActItems<Note>(database, "notes")
    {
        public override string GetIcon() => "\uf249";
    }

    /// <summary>An activity of Act!: its type, times, alarm and length.</summary>
    public abstract class ActivityBase : ActItem<ActivityShort>
    {
        public string subject { get; set; }
        public string activityTypeId { get; set; }
        public DateTimeOffset startTime { get; set; }
        public DateTimeOffset endTime { get; set; }
        public bool isTimeless { get; set; }
        public bool isAlarmed { get; set; }
        public bool isCleared { get; set; }
        public string scheduledForId { get; set; }

        [JsonIgnore]
        public double DurationInMinutes
        {
            get => (endTime - startTime).TotalMinutes;
            set => endTime = startTime.AddMinutes(value);
        }

        protected override DatabaseAbstract GetDatabase() => ActivitiesDatabase.INSTANCE.Value;

        public override string GetName() => subject;

        public override Task<ActivityShort> ToShort() => Task.FromResult(new ActivityShort { Id = Id, ActId = id, Name = subject, Start = startTime });
    }

    public class Activity : ActivityBase { }

    public class ActivityShort : ShortItem
    {
        public string ActId { get; set; }
        public string Name { get; set; }
        public DateTimeOffset Start { get; set; }
    }

    public class Activities(ActivitiesDatabase database) : ActItems<Activity>(database, "activities")
    {
        public override string GetIcon() => "\uf073";
    }

    /// <summary>A contact a record is linked with.</summary>
    public class ContactItemIdentifier
    {
        public string id { get; set; }
        public string displayName { get; set; }
    }

    /// <summary>A contact as a field of a form shows it.</summary>
    public class ContactFieldItem
    {
        public string Id { get; set; }
        public string Name { get; set; }
    }

    /// <summary>A link of a T1 with a T2, by Act! ids.</summary>
    public class Xref<T1, T2> : Item where T1 : ActItem where T2 : ActItem
    {
        [SQLite.Indexed]
        public string ParentId { get; set; }
        public string ChildId { get; set; }

        protected override DatabaseAbstract GetDatabase() => Database.INSTANCE.Value;
    }

    /// <summary>The contacts of T1 records, as links.</summary>
    public class ContactsXrefs<TMaster1, T1, TXref>(Database database) : Items<TXref>(database)
        where TMaster1 : ActItems<T1> where T1 : ActItem, new() where TXref : Xref<T1, Contact>, new()
    {
        public override string GetIcon() => string.Empty;

        /// <summary>Replaces the contacts of the parent with these.</summary>
        public async Task<AsyncResult> Set(T1 parent, ContactItemIdentifier[] ids)
        {
            var old = await Database.Connection.Table<TXref>().Where(x => x.ParentId == parent.id).ToListAsync();
            foreach (var link in old) await Delete(link);
            return await InsertMany(ids.Select(i => new TXref { ParentId = parent.id, ChildId = i.id }).ToArray());
        }
    }

    /// <summary>The T2 records linked with one T1 record.</summary>
    public abstract class XrefsAsItem1<TMaster1, T1, TMaster2, T2, TXrefs, TXref>
        where TMaster1 : ActItems<T1> where T1 : ActItem, new()
        where TMaster2 : ActItems<T2> where T2 : ActItem, new()
        where TXrefs : class where TXref : Xref<T1, T2>, new()
    {
        protected XrefsAsItem1(T1 parent, string endPoint)
        {
            Parent = parent;
            EndPoint = endPoint;
            _Xrefs = new Lazy<TXrefs>(Champ.Core.Services.Get<TXrefs>, LazyExtensions.Mode);
        }

        public T1 Parent { get; }
        public string EndPoint { get; }
        protected Lazy<TXrefs> _Xrefs { get; }
    }

    /// <summary>Work the background service manager runs.</summary>
    public class BackgroundServiceTask(string name, Func<Task> work)
    {
        public string Name { get; } = name;
        public Func<Task> Work { get; } = work;
    }

    public class ItemSorterColumn<T>(string label, bool isAscending) where T : Item
    {
        public string Label { get; } = label;
        public bool IsAscending { get; } = isAscending;
    }

    /// <summary>The app's settings of one item type: sorter, filters, columns, layout and list.</summary>
    public class ModelSettings : Item
    {
        public string Type { get; set; }
        public bool IsFieldMappingsConfigured { get; set; }
        public bool RefreshRequired { get; set; }
        public string DefaultSorterJson { get; set; }
        public string DefaultFiltersJson { get; set; }
        public string SelectedColumnsJson { get; set; }
        public string SortByColumnJson { get; set; }
        public string CurrentListJson { get; set; }
        public string RefreshRequiredIdsJson { get; set; }

        [TextBlob(nameof(LayoutJson))]
        public Layout Layout { get; set; }
        public string LayoutJson { get; set; }

        protected override DatabaseAbstract GetDatabase() => Database.INSTANCE.Value;

        private static TValue Read<TValue>(string json) where TValue : new() =>
            json.IsEmpty() ? new TValue() : JsonConvert.DeserializeObject<TValue>(json) ?? new TValue();

        private async Task<AsyncResult> Save()
        {
            await GetDatabase().Update(this);
            return new AsyncResult(true);
        }

        public ItemSorterSettings GetDefaultSorter<T>() where T : Item => DefaultSorterJson.IsEmpty() ? null : JsonConvert.DeserializeObject<ItemSorterSettings>(DefaultSorterJson);

        public Task<AsyncResult> SetDefaultSorter<T>(ItemSorter<T> sorter) where T : Item =>
            SetDefaultSorter<T>(new ItemSorterSettings { PropertyName = sorter.PropertyName, IsDescending = sorter.IsDescending });

        public Task<AsyncResult> SetDefaultSorter<T>(ItemSorterSettings sorter) where T : Item
        {
            DefaultSorterJson = JsonConvert.SerializeObject(sorter);
            return Save();
        }

        public AsyncResult<ItemFilterSettings[]> GetDefaultFilters<T>() where T : Item => GetDefaultFilters<T>(typeof(T).FullName);

        public AsyncResult<ItemFilterSettings[]> GetDefaultFilters<T>(string key) where T : Item =>
            new(Read<Dictionary<string, ItemFilterSettings[]>>(DefaultFiltersJson).TryGetValue(key, out var filters) ? filters : []);

        public Task<AsyncResult> SetDefaultFilters<T>(ItemFilter<T>[] filters, string key) where T : Item
        {
            var all = Read<Dictionary<string, ItemFilterSettings[]>>(DefaultFiltersJson);
            all[key] = filters.Select(f => f.Get()).ToArray();
            DefaultFiltersJson = JsonConvert.SerializeObject(all);
            return Save();
        }

        public Task SetFieldMappingsAsConfigured()
        {
            IsFieldMappingsConfigured = true;
            return Save();
        }

        public Task UnsetFieldMappingsAsConfigured()
        {
            IsFieldMappingsConfigured = false;
            return Save();
        }

        public Task SetRefreshRequired<T>(bool isRequired) where T : Item
        {
            RefreshRequired = isRequired;
            return Save();
        }

        public Task SetRefreshRequired<T>(bool isRequired, int id) where T : Item
        {
            var ids = Read<HashSet<int>>(RefreshRequiredIdsJson);
            if (isRequired) ids.Add(id); else ids.Remove(id);
            RefreshRequiredIdsJson = JsonConvert.SerializeObject(ids);
            return Save();
        }

        public bool IsRefreshRequired<T>() where T : Item => RefreshRequired;

        public bool IsRefreshRequired<T>(int id) where T : Item => Read<HashSet<int>>(RefreshRequiredIdsJson).Contains(id);

        public Task SetSelectedColumns<T>(ItemColumn[] columns) where T : Item
        {
            SelectedColumnsJson = JsonConvert.SerializeObject(columns);
            return Save();
        }

        public ItemColumn[] GetSelectedColumns<T>() where T : Item => Read<List<ItemColumn>>(SelectedColumnsJson).ToArray();

        public Task SetSortByColumn<T>(SortyByColumn column) where T : Item
        {
            SortByColumnJson = JsonConvert.SerializeObject(column);
            return Save();
        }

        public AsyncResult<SortyByColumn> GetSortByColumn<T>() where T : Item =>
            SortByColumnJson.IsEmpty() ? new AsyncResult<SortyByColumn>("No sort column is set.") : new AsyncResult<SortyByColumn>(JsonConvert.DeserializeObject<SortyByColumn>(SortByColumnJson));

        /// <summary>The records of the kept list, in its order.</summary>
        public async Task<List<T>> GetCurrentList<T>(IActItems<T> master) where T : ActItem
        {
            var list = new List<T>();
            foreach (var actId in Read<List<string>>(CurrentListJson))
            {
                var item = await master.GetByActId(actId);
                if (item) list.Add(item.Data);
            }
            return list;
        }

        public Task SetCurrentList<T>(IEnumerable<T> items) where T : ActItem
        {
            CurrentListJson = JsonConvert.SerializeObject(items.Select(i => i.id).ToList());
            return Save();
        }

        public Task SetLayout<T>(Layout layout) where T : Item
        {
            Layout = layout;
            return Save();
        }
    }
}

namespace AlnoTro.MAUI7.Emailing
{
    /// <summary>An e-mail to send.</summary>
    public class Message
    {
        public string From { get; set; }
        public List<string> To { get; set; } = new();
        public string Subject { get; set; }
        public string Body { get; set; }
        public bool IsHtml { get; set; }
        public List<Attachment> Attachments { get; set; } = new();
    }
}
