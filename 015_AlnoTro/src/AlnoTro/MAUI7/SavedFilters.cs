// The app's saved filters and buckets (missing from the repository).
using Champ.Core;
using SQLiteNetExtensions.Attributes;

namespace AlnoTro.MAUI7
{
    public class ItemSorterSettings
    {
        public string PropertyName { get; set; }
        public bool IsDescending { get; set; }
    }

    /// <summary>Filters of a list saved under a name.</summary>
    public class SavedFilter : Item
    {
        /// <summary>The full name of the item type the filters are for.</summary>
        public string Type { get; set; }
        public string Name { get; set; }

        [TextBlob(nameof(FiltersJson))]
        public List<ItemFilterSettings> Filters { get; set; } = new();
        public string FiltersJson { get; set; }

        [TextBlob(nameof(SortersJson))]
        public List<ItemSorterSettings> Sorters { get; set; } = new();
        public string SortersJson { get; set; }

        protected override DatabaseAbstract GetDatabase() => Database.INSTANCE.Value;
    }

    public class SavedFilters(Database database) : Items<SavedFilter>(database)
    {
        public static readonly Lazy<SavedFilters> INSTANCE = new(Champ.Core.Services.Get<SavedFilters>, LazyExtensions.Mode);

        public override string GetIcon() => "\uf0b0";

        public async Task<AsyncResult<List<SavedFilter>>> AllFor<T>() where T : Item
        {
            var all = await All();
            return all ? new AsyncResult<List<SavedFilter>>(all.Data.Where(f => f.Type == typeof(T).FullName).ToList()) : all;
        }
    }

    /// <summary>A list of records the user keeps, by Act! id.</summary>
    public class Bucket : Item
    {
        public string Type { get; set; }
        public string Name { get; set; }

        [TextBlob(nameof(IdsJson))]
        public List<string> Ids { get; set; } = new();
        public string IdsJson { get; set; }

        protected override DatabaseAbstract GetDatabase() => Database.INSTANCE.Value;
    }

    public class Buckets(Database database) : Items<Bucket>(database)
    {
        public static readonly Lazy<Buckets> INSTANCE = new(Champ.Core.Services.Get<Buckets>, LazyExtensions.Mode);

        public override string GetIcon() => "\uf07c";

        /// <summary>Whether a list of T is kept.</summary>
        public async Task<bool> Contains<T>() where T : Item
        {
            var all = await All();
            return all && all.Data.Any(b => b.Type == typeof(T).FullName && b.Ids.Count > 0);
        }
    }
}
