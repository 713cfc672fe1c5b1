// The Act! field metadata of a record type (missing from the repository): its fields, pulled from the
// Act! Web API and kept with the app's metadata, and its pick lists.
using Champ.Core;

namespace AlnoTro.MAUI7
{
    /// <summary>The fields of one record type (its parent key) among all the Act! fields.</summary>
    public abstract class MetaDataFieldsCategory<T> : Items<MetaDataField>, IMetaDataFieldsCategory where T : ActItem
    {
        protected MetaDataFieldsCategory(MetaDataFields master, string parentKey) : base(master.Database)
        {
            Master = master;
            RecordType = parentKey;
        }

        public MetaDataFields Master { get; }

        /// <summary>The Act! record type the fields belong to.</summary>
        public string RecordType { get; }

        public override string GetIcon() => Master.GetIcon();

        /// <summary>The where clause picking this category's fields.</summary>
        protected abstract string GetFilterQuery();

        public override Task<AsyncResult<List<MetaDataField>>> All() => Query(GetFilterQuery());

        /// <summary>The fields Act! has for the type, from the Act! Web API.</summary>
        protected abstract Task<AsyncResult<MetaDataField[]>> FetchItemsFromAPI(SyncContext syncContext);

        /// <summary>Pulls the fields from Act! and keeps them in place of the stored ones.</summary>
        public async Task<AsyncResult> Sync(SyncContext syncContext)
        {
            var fetched = await FetchItemsFromAPI(syncContext);
            if (!fetched) return fetched;
            var stored = await All();
            if (stored) await Delete(stored.Data.ToArray());
            foreach (var field in fetched.Data) field.recordType = RecordType;
            return await InsertMany(fetched.Data);
        }

        /// <summary>The fields that map to something (they have a name).</summary>
        public async Task<AsyncResult<List<MetaDataField>>> AllMapped()
        {
            var all = await All();
            return all ? new AsyncResult<List<MetaDataField>>(all.Data.Where(f => !f.name.IsEmpty()).ToList()) : all;
        }

        public async Task<MetaDataFieldMappings> GetMappings()
        {
            var all = await All();
            return new MetaDataFieldMappings(all ? all.Data : []);
        }
    }

    /// <summary>The screens of a category of fields.</summary>
    public class MetaDataFieldsCategoryViewsByIsCustom<T>(MetaDataFields master, MetaDataFieldsCategoryByIsCustom<T> category)
        : ItemViews<MetaDataFieldsCategoryByIsCustom<T>, MetaDataField>(category) where T : ActItem
    {
        public MetaDataFields Fields { get; } = master;
        public override string GetTitlePlural() => Master.IsCustom ? "Custom fields" : "Fields";
        public override bool IsDeleteEnabled => false;
    }

    /// <summary>The pick lists of a record type.</summary>
    public class MetaDataPickLists<TPickList>(Database database) : Items<TPickList>(database) where TPickList : MetaDataPickList, new()
    {
        public override string GetIcon() => string.Empty;

        /// <summary>The pick list of the field with the key; with isByField the key is the field's name, else the list's id.</summary>
        public async Task<AsyncResult<TPickList>> GetPickList(string key, bool isByField)
        {
            var all = await All();
            if (!all) return new AsyncResult<TPickList>(all.ErrorMessage);
            var found = all.Data.FirstOrDefault(p => (isByField ? p.fieldName : p.id) == key);
            return found == null ? new AsyncResult<TPickList>("No pick list for " + key) : new AsyncResult<TPickList>(found);
        }
    }

    public partial class MetaDataField
    {
        /// <summary>The grid column of this field of T.</summary>
        public IItemColumn<T> ToColumn<T>() where T : Item => new CustomFieldColumn<T>(name, displayName);
    }

    public class CustomFieldColumn<T>(string name, string label) : ItemColumn<T, string>(name, label) where T : Item { }

    public partial class ActAPIRequest
    {
        public bool WithTotals { get; private set; } = true;

        public ActAPIRequest WithFilter(string filter)
        {
            Filter = filter;
            return this;
        }

        public ActAPIRequest WithOrderBy(string orderBy)
        {
            OrderBy = orderBy;
            return this;
        }

        public ActAPIRequest NoTotals()
        {
            WithTotals = false;
            return this;
        }
    }
}
