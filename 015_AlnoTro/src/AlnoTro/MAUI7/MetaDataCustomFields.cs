/*
 * Builds custom-field views of items of type T from metadata field mappings: grid columns, a
 * "Custom Fields" form category, a layout category and lazily built item fields. Every field built
 * by ToForm or ToField reads the item's customFields entry under the mapping's key and wraps it in
 * a CustomFieldField2. A picklist is attached when the shared picklist service returns one, and
 * the mapping is applied last. Mappings come from the inherited GetMappings and AllMapped.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Champ.Core;
using Microsoft.Maui.Controls.Xaml;
using SQLite;
using Telerik.Maui.Controls.Compatibility;
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7
{
    public abstract class MetaDataCustomFields<T,TPickLists,TPickList> : MetaDataFieldsCategoryByIsCustom<T>
        where T : ActItem, ICustomFieldsItem
        where TPickLists : MetaDataPickLists<TPickList>
        where TPickList : MetaDataPickList, new()
    {
        /// <summary>
        /// The TPickLists service is resolved from Champ.Core.Services on the first read of Value,
        /// then reused; as a static in a generic class, there is one per closed generic type.
        /// </summary>
        private static readonly Lazy<TPickLists> _pickListsLazy = new Lazy<TPickLists>(Champ.Core.Services.Get<TPickLists>, LazyExtensions.Mode);

        protected static Lazy<TPickLists> _PickLists => _pickListsLazy;

        public MetaDataCustomFields(MetaDataFields master, string parentKey) : base(master, true, parentKey) { }

        public async Task<List<IItemColumn<T>>> GetDataColumns()
        {
            MetaDataFieldMappings mappings = await GetMappings();

            // Gives one column per mapping, in the order of mappings.All.
            return new List<IItemColumn<T>>(mappings.All.Select(a => a.ToColumn<T>()));
        }

        public async Task<AsyncResult<FormCategory<T>>> ToForm(T contact)
        {
            // This mutates the passed item, so later lookups and field edits always have a
            // dictionary.
            if (contact.customFields == null)
            {
                contact.customFields = new Dictionary<string, string>();
            }

            MetaDataFieldMappings mappings = await GetMappings();
            List<IFormField<T>> fields = new List<IFormField<T>>();

            foreach(MetaDataField field in mappings.All)
            {
                string key = field.Key();
                // When the key is absent, value stays null and is passed through OrDefault below.
                contact.customFields.TryGetValue(key, out string value);

                CustomFieldField2<T> field2 = new CustomFieldField2<T>(contact, field, key, value.OrDefault());

                // Picklists are looked up per field key; the field gets one only when the result
                // tests true.
                AsyncResult<TPickList> result = await _PickLists.Value.GetPickList(key, true);
                if (result)
                {
                    field2.WithPickList(result.Data);
                    this.Log("...Picklist[" + key + "]=");
                }

                field2.WithMapping(field);
                fields.Add(field2);
            }
            
            // The call always succeeds; with no mappings, Items is an empty list.
            FormCategory<T> category = new FormCategory<T>
            {
                 Label = "Custom Fields"
                ,Items = fields
           };
            return new AsyncResult<FormCategory<T>>(category);
        }

        public async Task<FormLayoutCategory> ToMappedFormLayoutCategory(string name)
        {
            MetaDataFieldMappings mappings = await GetMappings();
            // Lists fields only by mapping name, in mappings.All order, with no values or
            // picklists.
            FormLayoutCategory formLayout = new FormLayoutCategory(name){
                Fields = mappings.All.Select(a => new FormLayoutField(a.name)).ToList()
            };

            return formLayout;
        }

        public async Task<List<IItemField<T>>> GetItemFields()
        {
            List<IItemField<T>> fields = new List<IItemField<T>>();

            AsyncResult<List<MetaDataField>> result = await AllMapped();
            if (result)
            {
                // Sorts by displayName; if AllMapped fails, the returned list is empty.
                foreach (MetaDataField mapping in result.Data.OrderBy(a => a.displayName))
                {
                    // The delegate captures this mapping and runs ToField only when an item is
                    // supplied.
                    fields.Add(new ItemFieldAsync<T>(mapping.name, a => ToField(mapping, a)));
                }
            }

            return fields;
        }

        /// <summary>
        /// Repeats one loop step of ToForm for a single mapping.
        /// </summary>
        private async Task<IFormField<T>> ToField(MetaDataField map, T contact)
        {
            string key = map.Key();

            // As in ToForm, a null customFields is replaced with an empty one.
            if (contact.customFields == null)
            {
                contact.customFields = new Dictionary<string, string>();
            }
            contact.customFields.TryGetValue(key, out string value);
            
            CustomFieldField2<T> field2 = new CustomFieldField2<T>(contact, map, key, value.OrDefault());

            AsyncResult<TPickList> pl = await _PickLists.Value.GetPickList(key, true);
            if (pl)
            {
                field2.WithPickList(pl.Data);
                this.Log("...Picklist[" + key + "]=");
            }
            field2.WithMapping(map);
            return field2;
        }
    }
}
