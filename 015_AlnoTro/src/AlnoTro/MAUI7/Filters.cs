// The app's list filters, sorters and pages (missing from the repository).
using System.Reflection;
using Champ.Module.Search;
using Telerik.Maui.Data;

namespace AlnoTro.MAUI7
{
    /// <summary>A filter of a list: its variable (what it filters on) and its label.</summary>
    public abstract class ItemFilter
    {
        protected ItemFilter(string variable, string label)
        {
            Variable = variable;
            Label = label;
        }

        public string Variable { get; }
        public string Label { get; }
        public virtual string SelectedValueLabel => Label;

        /// <summary>The settings this filter is saved as.</summary>
        public virtual ItemFilterSettings Get() => new() { Variable = Variable, Label = Label, Value = SelectedValueLabel };
    }

    /// <summary>A filter of a list of T: the test an item passes.</summary>
    public abstract class ItemFilter<T>(string variable, string label) : ItemFilter(variable, label) where T : Item
    {

        public abstract bool Matches(T item);
    }

    public class ItemFilterSettings
    {
        public string Variable { get; set; }
        public string Label { get; set; }
        public string Value { get; set; }
    }

    /// <summary>Text search over the item's searched words.</summary>
    public class SearchFilter<T>(string text, Func<T, Phrases> phrases) : ItemFilter<T>("Search", "Search") where T : Item
    {
        public string Text { get; } = text;
        public override string SelectedValueLabel => Text;

        public override bool Matches(T item) =>
            string.IsNullOrEmpty(Text) || phrases(item).Any(p => p.Contains(Text, StringComparison.OrdinalIgnoreCase));
    }

    /// <summary>A search over every word of the items, asked for from the menu's search.</summary>
    public class ExhaustiveSearchFilter<T>(IItems<T> master, string text) : SearchFilter<T>(text, master.GetPhrases) where T : Item { }

    /// <summary>Compares one property of the item with a value.</summary>
    public abstract class PropertyFilter<T>(PropertyInfo property, string variable) : ItemFilter<T>(variable, variable) where T : Item
    {
        public PropertyInfo Property { get; } = property;
        protected object ValueOf(T item) => Property.GetValue(item);
    }

    public class PropertySearchFilter<T>(PropertyInfo property, string variable, string text, TextOperator op) : PropertyFilter<T>(property, variable) where T : Item
    {
        public string Text { get; } = text;
        public TextOperator Operator { get; } = op;
        public override string SelectedValueLabel => Text;

        public override bool Matches(T item)
        {
            var value = ValueOf(item)?.ToString() ?? string.Empty;
            return Operator switch
            {
                TextOperator.Contains => value.Contains(Text, StringComparison.OrdinalIgnoreCase),
                TextOperator.StartsWith => value.StartsWith(Text, StringComparison.OrdinalIgnoreCase),
                TextOperator.EndsWith => value.EndsWith(Text, StringComparison.OrdinalIgnoreCase),
                TextOperator.DoesNotContain => !value.Contains(Text, StringComparison.OrdinalIgnoreCase),
                TextOperator.IsNotEqualTo => !string.Equals(value, Text, StringComparison.OrdinalIgnoreCase),
                _ => string.Equals(value, Text, StringComparison.OrdinalIgnoreCase),
            };
        }
    }

    internal static class NumericalOperatorExtensions
    {
        public static bool Compare(this NumericalOperator op, int sign) => op switch
        {
            NumericalOperator.IsEqualTo => sign == 0,
            NumericalOperator.IsNotEqualTo => sign != 0,
            NumericalOperator.IsGreaterThan => sign > 0,
            NumericalOperator.IsGreaterThanOrEqualTo => sign >= 0,
            NumericalOperator.IsLessThan => sign < 0,
            NumericalOperator.IsLessThanOrEqualTo => sign <= 0,
            _ => false,
        };
    }

    public class PropertyNumericalOperatorFilter<T>(PropertyInfo property, string variable, double number, NumericalOperator op) : PropertyFilter<T>(property, variable) where T : Item
    {
        public double Number { get; } = number;
        public NumericalOperator Operator { get; } = op;
        public override string SelectedValueLabel => Number.ToString();

        public override bool Matches(T item) =>
            ValueOf(item) is object v && Operator.Compare(Convert.ToDouble(v).CompareTo(Number));
    }

    public class PropertyDateOperatorFilter<T>(PropertyInfo property, string variable, DateTime? date, NumericalOperator op) : PropertyFilter<T>(property, variable) where T : Item
    {
        public DateTime? Date { get; } = date;
        public NumericalOperator Operator { get; } = op;
        public override string SelectedValueLabel => Date?.ToString() ?? string.Empty;

        public override bool Matches(T item)
        {
            DateTime? value = ValueOf(item) switch
            {
                DateTime d => d,
                DateTimeOffset o => o.LocalDateTime,
                _ => null,
            };
            return value.HasValue && Date.HasValue && Operator.Compare(value.Value.CompareTo(Date.Value));
        }
    }

    /// <summary>How a list is sorted: by a property, ascending or descending.</summary>
    public class ItemSorter<T> where T : Item
    {
        public string PropertyName { get; set; }
        public bool IsDescending { get; set; }

        public IEnumerable<T> Sort(IEnumerable<T> items)
        {
            var property = PropertyName == null ? null : typeof(T).GetProperty(PropertyName);
            if (property == null) return items;
            return IsDescending ? items.OrderByDescending(property.GetValue) : items.OrderBy(property.GetValue);
        }

        public ItemSorterGroup<T> GroupOf(T item)
        {
            var property = PropertyName == null ? null : typeof(T).GetProperty(PropertyName);
            var title = property?.GetValue(item)?.ToString() ?? string.Empty;
            return new ItemSorterGroup<T>(title.Length > 0 ? title.Substring(0, 1).ToUpperInvariant() : "#");
        }
    }

    public class ItemSorterGroup<T>(string title) : List<T>, IItemSorterGroup where T : Item
    {
        public string Title { get; } = title;
        public string IndexLabel => Title;
        public double IndexFontSize => 12;
    }

    /// <summary>The items a query found, with the words each is searched by.</summary>
    public class QueryResult<T>(List<T> items, Func<T, Phrases> phrases) where T : Item
    {
        public List<T> Items { get; } = items;
        public Func<T, Phrases> Phrases { get; } = phrases;
    }

    /// <summary>A page request: the filters, the search, the sorter and the page.</summary>
    public class ItemFiltersRequest<T> : IItemFiltersRequest<T> where T : Item
    {
        private readonly List<ItemFilter<T>> filters = new();

        public ItemFiltersRequest(int page = 0, int perPage = Items.PerPage, ItemSorter<T> sorter = null, string search = null)
        {
            Page = page;
            PerPage = perPage;
            Sorter = sorter ?? new ItemSorter<T>();
            Search = search;
        }

        public int Page { get; }
        public int PerPage { get; }
        public string Search { get; }
        public ItemSorter<T> Sorter { get; }

        public IItemFiltersRequest<T> WithDownstreamFilter(ItemFilter<T> filter)
        {
            filters.Add(filter);
            return this;
        }

        public Dictionary<string, string> GetQueryFilters() => filters.ToDictionary(f => f.Variable, f => f.SelectedValueLabel);

        public bool GetSearchFilter(out SearchFilter<T> filter)
        {
            filter = filters.OfType<SearchFilter<T>>().FirstOrDefault();
            return filter != null;
        }

        public int Skip() => Page * PerPage;

        public IItemFiltersResponse<T> ToResponse(QueryResult<T> result)
        {
            IEnumerable<T> items = result.Items.Where(i => filters.All(f => f.Matches(i)));
            if (!string.IsNullOrEmpty(Search))
                items = items.Where(new SearchFilter<T>(Search, result.Phrases).Matches);
            return new ItemFiltersResponse<T>(Sorter.Sort(items).ToList(), this);
        }
    }

    public class ItemFiltersResponse<T>(List<T> all, ItemFiltersRequest<T> request) : IItemFiltersResponse<T> where T : Item
    {
        public List<T> All { get; } = all;
        public int AllCount => All.Count;
        public int Total => AllCount;

        public List<ItemSorterGroup<T>> Grouped
        {
            get
            {
                var groups = new List<ItemSorterGroup<T>>();
                foreach (var item in All)
                {
                    var group = request.Sorter.GroupOf(item);
                    var existing = groups.FirstOrDefault(g => g.Title == group.Title);
                    if (existing == null) groups.Add(existing = group);
                    existing.Add(item);
                }
                return groups;
            }
        }

        public List<T> GetPage(int page) => All.Skip(page * request.PerPage).Take(request.PerPage).ToList();
    }
}
