/*
 * Describes one field of a form layout: its name, optional label, column width, metadata mapping
 * and pick list. The fluent With... and NoMapping methods change this instance and return it, so
 * calls can be chained. ToFormField builds an IFormField for an item in one of three ways. It
 * first tries a definitions dictionary keyed by name, then the item's custom fields when the name
 * carries the custom-field prefix, and otherwise reads a public property of that name by
 * reflection. It then attaches a matching metadata field, the pick list if one is set, and a
 * column span.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using System.Threading.Tasks;
using Champ.Core;
using AlnoTro.MAUI7.Controls;
using Localization;

namespace AlnoTro.MAUI7
{
    public class FormLayoutField
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string name;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string label;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private LayoutWidths width;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isMappingDisabled;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private MetaDataFieldMapping mapping;
        private MetaDataPickList pickList;

        public FormLayoutField()
        {
        }

        public FormLayoutField(string name)
        {
            Name = name;

            // Only the name-based constructors default the width to _4; the parameterless
            // constructor leaves it at the enum's default value.
            Width = LayoutWidths._4;
        }

        public FormLayoutField(string name, string label) : this(name)
        {
            Label = label;
        }

        public FormLayoutField(FieldBox fieldBox) : this(fieldBox.Name)
        {
            // These overwrite the defaults set by the chained constructor, which runs first.
            Width = fieldBox.GetLayoutWidth();
            Label = fieldBox.DisplayName;
        }

        public string Name
        {
            get => name;
            set => name = value;
        }

        public string Label
        {
            get => label;
            set => label = value;
        }

        public LayoutWidths Width
        {
            get => width;
            set => width = value;
        }

        public bool IsMappingDisabled
        {
            get => isMappingDisabled;
            set => isMappingDisabled = value;
        }

        public MetaDataFieldMapping Mapping
        {
            get => mapping;
            set => mapping = value;
        }

        public FormLayoutField WithWidth(LayoutWidths width)
        {
            Width = width;

            return this;
        }

        public FormLayoutField WithNameMapping()
        {
            // Uses the current Name as the mapping value, so Name should already be set.
            return WithNameMapping(Name);
        }

        public FormLayoutField WithNameMapping(string mapping)
        {
            Mapping = new MetaDataFieldMapping(MetaDataFieldKeys.name, mapping);

            return this;
        }

        public FormLayoutField WithAliasMapping(string mapping)
        {
            Mapping = new MetaDataFieldMapping(MetaDataFieldKeys.aliasName, mapping);

            return this;
        }

        public FormLayoutField NoMapping()
        {
            // Sets the flag and clears any mapping chosen earlier in the chain.
            Mapping = null;

            IsMappingDisabled = true;

            return this;
        }

        public FormLayoutField WithPickList(MetaDataPickList pickList)
        {
            this.pickList = pickList;

            return this;
        }

        /// <summary>
        /// Falls back from Label to the mapping's label, then to Name. For example, an empty Label
        /// with no Mapping yields Name.
        /// </summary>
        private string labelAlwaysHasSomething()
        {
            if (!Label.IsEmpty())
            {
                return Label;
            }
            else if (Mapping != null && !Mapping.Label.IsEmpty())
            {
                return Mapping.Label;
            }
            else
            {
                return Name;
            }
        }

        public async Task<IFormField<T>> ToFormField<T>(Dictionary<string, IItemField<T>> definitions, MetaDataFieldMappings mappings, T item, FormLayoutField layout) where T : Item
        {
            IFormField<T> formField = null;

            if (definitions.TryGetValue(Name, out IItemField<T> definition))
            {
                formField = await definition.Getter(item);

                // Replaces this instance's Mapping with the definition's, so the lookup below uses
                // it and later calls keep it.
                Mapping = definition.Mapping;
            }
            else if (item is ICustomFieldsItem customFieldsItem && Name.StartsWith(StringTable.CustomFieldPrefix()))
            {
                if (mappings.TryGet(Name, MetaDataFieldKeys.name, out MetaDataField mapping))
                {
                    // Custom values are keyed by the metadata field's Key(), not by Name; if the
                    // key is absent, value stays null.
                    string key = mapping.Key();
                    customFieldsItem.customFields.TryGetValue(key, out string value);

                    formField = new CustomFieldField2<T>(item, mapping, Name, value);
                }
            }

            // Reached when no definition matched, the item has no custom fields, the name lacks
            // the prefix, or no metadata field exists for the name.
            if (formField == null)
            {
                formField = new FormField<T>(labelAlwaysHasSomething(), Name, getFormItemValue(item, Name));
            }

            // An explicit mapping takes precedence; without one, the metadata field is looked up
            // by Name under the name key.
            if (Mapping != null)
            {
                if (Mapping.TryGet(mappings, out MetaDataField metaDataField))
                {
                    formField.WithMapping(metaDataField);
                }
            }
            else
            {
                if (mappings.TryGet(Name, MetaDataFieldKeys.name, out MetaDataField metaDataField))
                {
                    formField.WithMapping(metaDataField);
                }
            }

            if (pickList != null)
            {
                formField.WithPickList(pickList);
            }

            // The span comes from the layout argument, not from this field's own Width.
            formField.ColumnSpan = layout.Width;

            return formField;
        }

        private static string getFormItemValue<T>(T item, string fieldName) where T : Item
        {
            // Only public instance properties on the runtime type are found; a missing property or
            // a null value gives null, and anything else gives its ToString().
            PropertyInfo propertyInfo = item.GetType().GetProperty(fieldName);

            if (propertyInfo == null)
            {
                return null;
            }

            object value = propertyInfo.GetValue(item);

            if (value == null)
            {
                return null;
            }

            return value.ToString();
        }
    }
}
