/*
 * Stores and serves per-type view settings, one ModelSettings record for each item type, keyed by
 * the type's full name. Every public method first resolves the record for T through
 * GetModelSettings, which queries the database and creates a fresh record when none is found or
 * the query fails. The method then hands the real work to the matching ModelSettings method, so
 * sorters, filters, columns, refresh flags, current lists and layouts all go through that one
 * lookup. Nothing is cached here, so each call repeats the query.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using Champ.Core;
using Localization;

namespace AlnoTro.MAUI7
{
    public class ModelSettingsAll : Items<ModelSettings>
    {
        /// <summary>
        /// The shared instance is resolved from Champ.Core.Services on first access rather than
        /// built with the constructor, so callers reaching Instance.Value get whatever the service
        /// container registered.
        /// </summary>
        private static readonly Lazy<ModelSettingsAll> lazyInstance = new Lazy<ModelSettingsAll>(Champ.Core.Services.Get<ModelSettingsAll>, LazyExtensions.Mode);

        internal static Lazy<ModelSettingsAll> Instance => lazyInstance;

        public ModelSettingsAll(Database database) : base(database)
        {
            // Refresh stays off for this collection; the settings records are read and written on
            // demand through GetModelSettings.
            IsRefreshEnabled = false;
        }
        public override string GetIcon()
        {
            return StringTable.젿졂();
        }
        protected override IItemViews<ModelSettings> GetViews()
        {
            return new ModelSettingsViews(this);
        }
        /// <summary>
        /// The query string joins string-table fragments around the quoted full name of T. When
        /// several records match, only the first one returned is used. With no match, or with a
        /// failed query, a new record is created, so callers always get a settings object back for
        /// T.
        /// </summary>
        private async Task<ModelSettings> GetModelSettings<T>() where T : Item
        {
            AsyncResult<System.Collections.Generic.List<ModelSettings>> result = await Query(StringTable.제졃() + Extensions.InnerQuote(typeof(T).FullName) + StringTable.젃졊());
            ModelSettings settings;
            // Testing result directly branches on whether the query succeeded. An empty success
            // and a failure both lead to creation below.
            if (result)
            {
                if (result.Data.Count > 0)
                    settings = result.Data[0];
                else
                    settings = await this.CreateModelSettings<T>();
            }
            else
            {
                // Only the failure path is logged, with the type name appended. An empty result
                // creates a record silently.
                this.LogVerbose(StringTable.졩졟() + typeof(T).FullName);
                settings = await this.CreateModelSettings<T>();
            }
            return settings;
        }
        /// <summary>
        /// No Item constraint is placed on T here. The new record carries only its Type, so the
        /// first lookup for a type stores a record whose other settings come from ModelSettings'
        /// defaults.
        /// </summary>
        private async Task<ModelSettings> CreateModelSettings<T>()
        {
            ModelSettings model = new ModelSettings { Type = typeof(T).FullName };
            AsyncResult<ModelSettings> result = await Create(model);
            // The created record is taken from the result's Data without checking whether Create
            // succeeded.
            return result.Data;
        }
        public async Task<ItemSorterSettings> GetDefaultSorter<T>() where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            return model.GetDefaultSorter<T>();
        }
        public async Task<AsyncResult> SetDefaultSorter<T>(ItemSorter<T> sorter) where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            return await model.SetDefaultSorter<T>(sorter);
        }
        /// <summary>
        /// Same as the overload above, but it accepts already-built sorter settings instead of a
        /// typed sorter.
        /// </summary>
        public async Task<AsyncResult> SetDefaultSorter<T>(ItemSorterSettings sorter) where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            return await model.SetDefaultSorter<T>(sorter);
        }
        public async Task<AsyncResult<ItemFilterSettings[]>> GetDefaultFilters<T>() where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            return model.GetDefaultFilters<T>();
        }
        public async Task<AsyncResult<ItemFilterSettings[]>> GetDefaultFilters<T>(string key) where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            return model.GetDefaultFilters<T>(key);
        }
        /// <summary>
        /// The key is passed through unchanged and selects which saved filter set is written.
        /// GetDefaultFilters(key) reads the same set back.
        /// </summary>
        public async Task<AsyncResult> SetDefaultFilters<T>(ItemFilter<T>[] filters, string key) where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            return await model.SetDefaultFilters<T>(filters, key);
        }
        /// <summary>
        /// The three field-mapping methods require ActItem types and toggle or read a single flag
        /// on the record. Unlike the other setters, they take no type argument.
        /// </summary>
        public async Task UnsetFieldMappingsAsConfigured<T>() where T : ActItem
        {
            ModelSettings model = await this.GetModelSettings<T>();
            await model.UnsetFieldMappingsAsConfigured();
        }
        public async Task SetFieldMappingsAsConfigured<T>() where T : ActItem
        {
            ModelSettings model = await this.GetModelSettings<T>();
            await model.SetFieldMappingsAsConfigured();
        }
        public async Task<bool> IsFieldMappingsConfigured<T>() where T : ActItem
        {
            ModelSettings model = await this.GetModelSettings<T>();
            return model.IsFieldMappingsConfigured;
        }
        public async Task SetRefreshRequired<T>(bool isRequired) where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            await model.SetRefreshRequired<T>(isRequired);
        }
        /// <summary>
        /// Refresh can be flagged for the whole type or for a single item id; IsRefreshRequired has
        /// matching overloads.
        /// </summary>
        public async Task SetRefreshRequired<T>(bool isRequired, int id) where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            await model.SetRefreshRequired<T>(isRequired, id);
        }
        public async Task<bool> IsRefreshRequired<T>() where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            return model.IsRefreshRequired<T>();
        }
        public async Task<bool> IsRefreshRequired<T>(int id) where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            return model.IsRefreshRequired<T>(id);
        }
        public async Task SetSelectedColumns<T>(System.Collections.Generic.IEnumerable<IItemColumn<T>> columns) where T : Item
        {
            // This lookup's result is discarded; SetSelectedColumnsData looks the settings up
            // again after the columns are converted to ItemColumn data.
            await this.GetModelSettings<T>();
            await this.SetSelectedColumnsData<T>(columns.Select(e => e.ToItemColumn()).ToArray());
        }
        public async Task SetSelectedColumnsData<T>(ItemColumn[] columns) where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            await model.SetSelectedColumns<T>(columns);
        }
        public async Task<ItemColumn[]> GetSelectedColumns<T>() where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            return model.GetSelectedColumns<T>();
        }
        public async Task SetSortByColumn<T>(SortyByColumn column) where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            await model.SetSortByColumn<T>(column);
        }
        public async Task<AsyncResult<SortyByColumn>> GetSortByColumn<T>() where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            return model.GetSortByColumn<T>();
        }
        public async Task<System.Collections.Generic.List<T>> GetCurrentList<T>(IActItems<T> master) where T : ActItem
        {
            // The two verbose log lines bracket the settings lookup, separating its time from
            // loading the list through master.
            this.LogVerbose(StringTable.졩젝());
            ModelSettings model = await this.GetModelSettings<T>();
            this.LogVerbose(StringTable.졩젯());
            return await model.GetCurrentList<T>(master);
        }
        public async Task SetCurrentList<T>(System.Collections.Generic.IEnumerable<T> items) where T : ActItem
        {
            ModelSettings model = await this.GetModelSettings<T>();
            await model.SetCurrentList<T>(items);
        }
        public async Task<Layout> GetLayout<T>() where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            // The layout is read straight from the record, while SetFormLayout writes it through
            // the record's async SetLayout.
            return model.Layout;
        }
        public async Task SetFormLayout<T>(Layout layout) where T : Item
        {
            ModelSettings model = await this.GetModelSettings<T>();
            await model.SetLayout<T>(layout);
        }
    }
}
