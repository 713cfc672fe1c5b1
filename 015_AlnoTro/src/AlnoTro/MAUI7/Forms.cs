// The app's forms (missing from the repository): fields a record is edited with, the forms and
// categories that hold them, and the field metadata of Act!.
using System.Collections.ObjectModel;
using System.Globalization;
using System.Windows.Input;
using Champ.Core;
using Champ.Module.Do;
using CommunityToolkit.Mvvm.Input;

namespace AlnoTro.MAUI7
{
    /// <summary>Marks what is not saved with a record.</summary>
    [AttributeUsage(AttributeTargets.All)]
    public class DoNotStoreAttribute : Attribute { }

    public interface IValidationRule
    {
        string Validate(string value);
    }

    public interface IFormFieldType
    {
        string Name { get; }
    }

    public interface IFormCategory
    {
        string Label { get; set; }
        bool IsVisible { get; set; }
        ObservableCollection<IFormField> FormFields { get; set; }
    }

    /// <summary>One value of a form on screen: an entry with its question and its warnings. Changes
    /// are told to the form while it listens.</summary>
    public class Field : ContentView
    {
        private readonly List<Func<string, Task>> handlers = new();
        private string text;

        public Field() { }

        public Field(InputField data)
        {
            Data = data;
            Key = data?.Variable;
            Question = data?.Question;
            text = data?.Value;
        }

        public Field(string key, string question, string value) : this(new TextField(key, question) { Value = value, IsRequired = false }) { }

        public InputField Data { get; }
        public string Key { get; set; }

        /// <summary>The value as text.</summary>
        public string Value => text;
        public string Question { get; set; }
        public bool IsListening { get; set; }
        public ObservableCollection<string> Warnings { get; } = new();

        public void OnChange(Func<string, Task> handler) => handlers.Add(handler);

        public virtual Task<string> GetValue() => Task.FromResult(text ?? string.Empty);

        /// <summary>Sets the value and, while the field listens, tells the form.</summary>
        public virtual async Task SetValue(string value)
        {
            if (text == value) return;
            text = value;
            if (!IsListening) return;
            foreach (var handler in handlers.ToArray())
                await handler(value);
        }

        public Task AddWarning(string warning)
        {
            if (!Warnings.Contains(warning)) Warnings.Add(warning);
            return Task.CompletedTask;
        }

        public Task RemoveWarning()
        {
            Warnings.Clear();
            return Task.CompletedTask;
        }

        public Task Show()
        {
            IsVisible = true;
            return Task.CompletedTask;
        }

        public Task Hide()
        {
            IsVisible = false;
            return Task.CompletedTask;
        }
    }

    /// <summary>A field shown through an input view of its own.</summary>
    public abstract class Field<TInput>(InputField data) : Field(data) where TInput : View
    {
        public abstract Task<TInput> GetInput();
    }

    public class DateTimeField : Field
    {
        public DateTimeField(string key, string question, DateTime? value) : base(key, question, Format(value))
        {
            Value = value;
        }

        public new DateTime? Value { get; private set; }
        public bool IsTimeEnabled { get; set; } = true;

        private static string Format(DateTime? value) => value?.ToString("s", CultureInfo.InvariantCulture);

        public DateTime GetDateValue() => Value ?? default;

        public Task SetValue(DateTime value)
        {
            Value = value;
            return base.SetValue(Format(value));
        }

        public override Task SetValue(string value)
        {
            Value = value.IsEmpty() ? null : value.ToDateTime();
            return base.SetValue(value);
        }
    }

    public class CheckBoxField : Field
    {
        public CheckBoxField(string key, string question, bool value) : base(key, question, value.ToString())
        {
            Value = value;
        }

        public new bool Value { get; private set; }

        public Task SetValue(bool value)
        {
            Value = value;
            return base.SetValue(value.ToString());
        }

        public override Task SetValue(string value)
        {
            Value = value.ToBool();
            return base.SetValue(value);
        }
    }

    public class NumberField(string key, string question, string value) : Field(key, question, value) { }

    /// <summary>The behaviour of a form: what runs when its fields change and how it is validated.</summary>
    public abstract class FormBehaviour
    {
        public abstract Task StartListening();
        public abstract Task StopListening();
        public abstract Task<AsyncResult> ValidateAsync();
    }

    /// <summary>A form of a record: its fields and whether they were changed.</summary>
    public abstract class Form<T> where T : Item
    {
        public bool IsChanged { get; set; }

        public abstract Task<IEnumerable<Field>> Fields();
    }

    /// <summary>The form a record is viewed and edited with; its fields come from its categories.</summary>
    public class ItemForm<T> : Form<T>, IItemForm<T> where T : Item
    {
        private FormCategory<T>[] categories;
        private List<Field> fields;
        private FormBehaviour behaviour;

        public ItemForm(IItems<T> master, T item, FormContexts type)
        {
            Master = master;
            Item = item;
            Type = type;
        }

        public IItems<T> Master { get; }
        public T Item { get; }
        public FormContexts Type { get; }

        /// <summary>The fields of the form (set by the form's maker).</summary>
        public Func<T, Task<FormCategory<T>[]>> CategoriesGetter { get; set; }

        public FormBehaviour Behaviour => behaviour ??= GetBehaviour();

        /// <summary>The behaviour the app has for forms of T (a behaviour class taking an ItemForm of T); the plain one where it has none.</summary>
        protected virtual FormBehaviour GetBehaviour()
        {
            var behaviours = typeof(ItemForm<>).Assembly.GetTypes()
                .Where(t => !t.IsAbstract && t.IsSubclassOf(typeof(FormBehaviour)))
                .OrderBy(t => t.IsGenericTypeDefinition);
            foreach (var type in behaviours)
            {
                var candidate = type;
                if (type.IsGenericTypeDefinition)
                {
                    if (type.GetGenericArguments().Length != 1) continue;
                    try { candidate = type.MakeGenericType(typeof(T)); }
                    catch (ArgumentException) { continue; }
                }
                if (candidate == typeof(ItemFormBehaviour<T>)) continue;
                var ctor = candidate.GetConstructors().FirstOrDefault(c => c.GetParameters() is [var p] && p.ParameterType == typeof(ItemForm<T>));
                if (ctor != null) return (FormBehaviour)ctor.Invoke([this]);
            }
            return new ItemFormBehaviour<T>(this);
        }

        public async Task<FormCategory<T>[]> Categories() =>
            categories ??= CategoriesGetter == null ? [] : await CategoriesGetter(Item);

        public async Task<IEnumerable<FormCategory>> GetCategories() => await Categories();

        public override async Task<IEnumerable<Field>> Fields()
        {
            if (fields != null) return fields;
            var list = new List<Field>();
            foreach (var category in await Categories())
                foreach (var formField in category.Items)
                {
                    var field = await formField.GetFields();
                    if (field) list.Add(field.Data);
                }
            return fields = list;
        }

        public Task StartListening() => Behaviour.StartListening();

        public Task<AsyncResult> Validate() => Behaviour.ValidateAsync();

        public async Task SetColumnSize(double columnSize)
        {
            foreach (var category in await Categories())
                foreach (var field in category.Items)
                    field.SetColumnSize(columnSize);
        }

        public Task Invalidate()
        {
            categories = null;
            fields = null;
            return Task.CompletedTask;
        }

        /// <summary>Validates, copies the fields' values onto the record and saves it.</summary>
        public async Task<AsyncResult> SaveChanges()
        {
            var valid = await Validate();
            if (!valid) return valid;
            foreach (var field in await Fields())
            {
                var property = typeof(T).GetProperty(field.Key ?? string.Empty);
                if (property == null || !property.CanWrite) continue;
                var value = await field.GetValue();
                property.SetValue(Item, ConvertTo(value, property.PropertyType));
            }
            var saved = await Save();
            if (saved) IsChanged = false;
            return saved;
        }

        protected virtual Task<AsyncResult<T>> Save() => !Item.IsStored ? Master.Create(Item) : Master.Update(Item);

        private static object ConvertTo(string value, Type type)
        {
            var t = Nullable.GetUnderlyingType(type) ?? type;
            if (value.IsEmpty()) return type.IsValueType && Nullable.GetUnderlyingType(type) == null ? Activator.CreateInstance(type) : null;
            if (t == typeof(string)) return value;
            if (t == typeof(bool)) return value.ToBool();
            if (t == typeof(DateTime)) return value.ToDateTime();
            if (t == typeof(DateTimeOffset)) return (DateTimeOffset)value.ToDateTime();
            if (t.IsEnum) return Enum.Parse(t, value);
            return Convert.ChangeType(value, t, CultureInfo.InvariantCulture);
        }
    }

    /// <summary>The form of an Act! record: saving queues the change and sends it to Act!.</summary>
    public class ActItemForm<T>(ActItems<T> master, T item, FormContexts type) : ItemForm<T>(master, item, type) where T : ActItem, new()
    {
        public new ActItems<T> Master { get; } = master;

        protected override Task<AsyncResult<T>> Save() => !Item.IsStored ? Master.CreateAndPush(Item) : Master.UpdateAndPush(Item);
    }

    public interface IFormField<T> : IFormField where T : Item
    {
        IFormField<T> WithMapping(MetaDataField mapping);
        IFormField<T> WithPickList(MetaDataPickList pickList);
    }

    /// <summary>The parts of a form's field kept besides its value.</summary>
    public partial class FormField
    {
        private string value;

        public string Variable { get; set; }
        public bool IsClickable { get; set; }
        public ICommand OnClickCommand => new AsyncRelayCommand(OnClick);
        public ImageSource ButtonImageSource { get; set; }
        public string Label { get; set; }
        public string Value { get => value; set { this.value = value; OnPropertyChanged(); } }
        public string DisplayValue { get; set; }
        public TextType DisplayValueTextType { get; set; } = TextType.Text;
        public InputFieldTypes LinkType { get; set; }
        public bool IsHiddenFromView { get; set; }
        public bool IsReadOnly { get; set; }
        public bool IsMapped { get; set; }
        public double FontSize { get; set; } = 14;
        public double CalculatedWidth { get; set; }
        public LayoutWidths ColumnSpan { get; set; } = LayoutWidths._4;
        public MetaDataFieldMapping Mapping { get; set; }

        public virtual Task SetDisplayValue()
        {
            DisplayValue = Value;
            return Task.CompletedTask;
        }

        public virtual bool IsViewable() => !IsHiddenFromView;

        public virtual bool IncludeInEditor() => !IsReadOnly;

        public virtual Task<InputField> GetInputField() =>
            Task.FromResult<InputField>(new TextField(Variable, Label) { Value = Value, IsRequired = false });

        public virtual Task OnClick() => Task.CompletedTask;

        public virtual Task<Dictionary<string, string>> GetCurrentValues() =>
            Task.FromResult(new Dictionary<string, string> { [Variable] = Value });

        public virtual async Task<AsyncResult<Field>> GetFields()
        {
            var input = await GetInputField();
            return new AsyncResult<Field>(new Field(input) { IsEnabled = !IsReadOnly });
        }

        public void WithLayout(LayoutSectionField layoutField)
        {
            if (layoutField == null) return;
            ColumnSpan = layoutField.Width;
            if (!layoutField.Label.IsEmpty()) Label = layoutField.Label;
        }

        public virtual DataTemplate GetViewerTemplate() => new(() =>
        {
            var label = new Label { FontSize = 11 };
            label.SetBinding(Microsoft.Maui.Controls.Label.TextProperty, nameof(Label));
            var value = new Label { FontAttributes = FontAttributes.Bold };
            value.SetBinding(Microsoft.Maui.Controls.Label.TextProperty, nameof(DisplayValue));
            return new VerticalStackLayout { Children = { label, value } };
        });

        public void SetColumnSize(double columnSize) => CalculatedWidth = columnSize * (int)ColumnSpan;

        public virtual void Dispose() { }
    }

    /// <summary>A field of a record's form, named after the record's property.</summary>
    public class FormField<T> : FormField, IFormField<T> where T : Item
    {
        public FormField(string label, string variable, string value)
        {
            Label = label;
            Variable = variable;
            Value = value;
            DisplayValue = value;
            IsVisible = true;
        }

        public MetaDataField MetaData { get; private set; }
        public MetaDataPickList PickList { get; private set; }

        public IFormField<T> WithMapping(MetaDataField mapping)
        {
            MetaData = mapping;
            if (mapping != null && Label.IsEmpty()) Label = mapping.displayName;
            return this;
        }

        public IFormField<T> WithPickList(MetaDataPickList pickList)
        {
            PickList = pickList;
            return this;
        }

        /// <summary>The field on screen, of the kind of the record's property (number, date, yes/no or text).</summary>
        public override Task<AsyncResult<Field>> GetFields()
        {
            var type = typeof(T).GetProperty(Variable ?? string.Empty)?.PropertyType;
            type = type == null ? null : Nullable.GetUnderlyingType(type) ?? type;
            Field field = type == null ? new Field(Variable, Label, Value)
                : type == typeof(bool) ? new CheckBoxField(Variable, Label, Value.ToBool())
                : type == typeof(DateTime) || type == typeof(DateTimeOffset) ? new DateTimeField(Variable, Label, Value.IsEmpty() ? null : Value.ToDateTime())
                : type.IsNumeric() ? new NumberField(Variable, Label, Value)
                : new Field(Variable, Label, Value);
            field.IsEnabled = !IsReadOnly;
            return Task.FromResult(new AsyncResult<Field>(field));
        }
    }

    /// <summary>A custom field of a record, kept in its customFields.</summary>
    public class CustomFieldField2<T> : FormField<T> where T : Item
    {
        public CustomFieldField2(T item, MetaDataField field, string key, string value) : base(field?.displayName, key, value)
        {
            Item = item;
        }

        public T Item { get; }
    }

    /// <summary>A category (tab) of a record's form.</summary>
    public class FormCategory<T> : FormCategory where T : Item
    {
        private List<IFormField<T>> items = new();

        public FormCategory()
        {
            IsVisible = true;
        }

        public List<IFormField<T>> Items
        {
            get => items;
            set
            {
                items = value ?? new();
                FormFields = new ObservableCollection<IFormField>(items);
            }
        }
    }

    /// <summary>A field's place in a layout section.</summary>
    public class LayoutSectionField
    {
        public string Name { get; set; }
        public string Label { get; set; }
        public LayoutWidths Width { get; set; } = LayoutWidths._4;
    }

    /// <summary>A category of a form layout: its name and fields.</summary>
    public class FormLayoutCategory
    {
        public FormLayoutCategory() { }

        public FormLayoutCategory(string name)
        {
            Name = name;
        }

        public string Name { get; set; }
        public List<FormLayoutField> Fields { get; set; } = new();
    }

    /// <summary>The fields of a record's form and how each is made.</summary>
    public abstract class ItemFieldBase<T>(string name, string label) : IItemField<T> where T : Item
    {
        public string Name { get; } = name;
        public string Label { get; } = label;
        public MetaDataFieldMapping Mapping { get; private set; }
        public bool IsHiddenFromView { get; private set; }
        public bool IsEditable { get; private set; } = true;
        public LayoutWidths Width { get; private set; } = LayoutWidths._4;

        public abstract Task<IFormField<T>> Getter(T item);

        public ItemFieldBase<T> NotEditable()
        {
            IsEditable = false;
            return this;
        }

        public ItemFieldBase<T> Hidden()
        {
            IsHiddenFromView = true;
            return this;
        }

        public ItemFieldBase<T> WithMapping(MetaDataFieldMapping mapping)
        {
            Mapping = mapping;
            return this;
        }

        public ItemFieldBase<T> WithWidth(LayoutWidths width)
        {
            Width = width;
            return this;
        }
    }

    /// <summary>An Act! field as the Act! Web API describes it.</summary>
    public partial class MetaDataField : Item
    {
        public string name { get; set; }
        public string aliasName { get; set; }
        public string columnName { get; set; }
        public string displayName { get; set; }
        public string tableName { get; set; }
        public string recordType { get; set; }
        public bool isCustom { get; set; }
        public MetaDataFieldTypes fieldDataType { get; set; }
        public string pickListId { get; set; }

        public string Key() => name;

        public string Get(MetaDataFieldKeys key) => key switch
        {
            MetaDataFieldKeys.aliasName => aliasName,
            MetaDataFieldKeys.columnName => columnName,
            _ => name,
        };

        protected override DatabaseAbstract GetDatabase() => Database.INSTANCE.Value;
    }

    /// <summary>Which Act! field a form field stands for: a key and its value.</summary>
    public class MetaDataFieldMapping
    {
        public MetaDataFieldMapping() { }

        public MetaDataFieldMapping(MetaDataFieldKeys key, string value)
        {
            Key = key;
            Value = value;
        }

        public MetaDataFieldKeys Key { get; set; }
        public string Value { get; set; }
        public string Label { get; set; }

        public bool TryGet(MetaDataFieldMappings mappings, out MetaDataField field) => mappings.TryGet(Value, Key, out field);
    }

    /// <summary>The Act! fields of a record type.</summary>
    public class MetaDataFieldMappings
    {
        public MetaDataFieldMappings(IEnumerable<MetaDataField> fields)
        {
            All = fields.ToList();
        }

        public List<MetaDataField> All { get; }

        public bool TryGet(string value, MetaDataFieldKeys key, out MetaDataField field)
        {
            field = All.FirstOrDefault(f => string.Equals(f.Get(key), value, StringComparison.OrdinalIgnoreCase));
            return field != null;
        }
    }

    /// <summary>A pick list of Act!: the values a field may take.</summary>
    public class MetaDataPickList : Item
    {
        public string id { get; set; }
        public string name { get; set; }
        public string fieldName { get; set; }
        public string ItemsJson { get; set; }

        [SQLite.Ignore]
        public List<string> items
        {
            get => ItemsJson.IsEmpty() ? new() : Newtonsoft.Json.JsonConvert.DeserializeObject<List<string>>(ItemsJson);
            set => ItemsJson = Newtonsoft.Json.JsonConvert.SerializeObject(value);
        }

        protected override DatabaseAbstract GetDatabase() => Database.INSTANCE.Value;
    }
}

namespace AlnoTro.MAUI7
{
    /// <summary>A field as the layout editor shows it: its name, label and width.</summary>
    public class FieldBox
    {
        public string Name { get; set; }
        public string DisplayName { get; set; }
        public int Columns { get; set; } = 4;

        public LayoutWidths GetLayoutWidth() => (LayoutWidths)Math.Clamp(Columns, 1, 12);
    }
}
