// The app's item model (missing from the repository): records kept in the local store.
using Champ.Core;
using Champ.Module.Search;
using SQLite;

namespace AlnoTro.MAUI7
{
    /// <summary>A record of the local store, with its local integer id.</summary>
    public abstract class Item : CommunityToolkit.Mvvm.ComponentModel.ObservableObject
    {
        [PrimaryKey, AutoIncrement, Newtonsoft.Json.JsonIgnore]
        public int Id { get; set; }

        protected abstract DatabaseAbstract GetDatabase();

        /// <summary>Whether the record is new (not stored yet).</summary>
        public virtual bool IsNew() => Id == 0;

        /// <summary>Whether the record is in the local store.</summary>
        public bool IsStored => Id != 0;

        public virtual string GetName() => ToString();

        /// <summary>Writes this record back to its store.</summary>
        public async Task UpdateAsync()
        {
            var db = GetDatabase();
            var save = typeof(DatabaseAbstract).GetMethod(nameof(DatabaseAbstract.Update)).MakeGenericMethod(GetType());
            await (Task<int>)save.Invoke(db, [this]);
        }
    }

    /// <summary>The short form of an item that lists show.</summary>
    public abstract class ShortItem : CommunityToolkit.Mvvm.ComponentModel.ObservableObject
    {
        public int Id { get; set; }

        public bool __IsSelected { get; set; }
    }

    public static class ShortItemExtensions
    {
        public static int Id(this ShortItem item) => item.Id;
    }

    /// <summary>What the screens of an item type show: titles and what may be done.</summary>
    public interface IItemViews<T> where T : Item
    {
        string GetTitleSingle();
        string GetTitlePlural();
        bool IsDeleteEnabled { get; }
        bool IsCreateEnabled { get; }
        Task<ItemFilter<T>[]> GetDefaultFilters(string key);
        ItemForm<T> GetCreateForm(T item);
        Task<ContentViewModel> GetCreatorPage(T newItem);
    }

    /// <summary>Plain views of an item type, titled by its type name.</summary>
    public class ItemViews<TMaster, T>(TMaster master) : IItemViews<T> where TMaster : IItems<T> where T : Item
    {
        public TMaster Master { get; } = master;
        public virtual string GetTitleSingle() => typeof(T).Name;
        public virtual string GetTitlePlural() => typeof(T).Name.EndsWith("y") ? typeof(T).Name[..^1] + "ies" : typeof(T).Name + "s";
        public virtual bool IsDeleteEnabled => true;
        public virtual bool IsCreateEnabled => true;
        public virtual Task<ItemFilter<T>[]> GetDefaultFilters(string key) => Task.FromResult(Array.Empty<ItemFilter<T>>());
        public virtual ItemForm<T> GetCreateForm(T item) => new(Master, item, FormContexts.Create);
        public virtual Task<ContentViewModel> GetCreatorPage(T newItem) => Task.FromResult<ContentViewModel>(new ItemFormViewModel<T>(GetCreateForm(newItem)));
    }

    /// <summary>The view model of a page showing one record's form: its categories, saved with SaveCommand.</summary>
    public class ItemFormViewModel<T> : ContentViewModel where T : Item
    {
        public ItemFormViewModel(ItemForm<T> form)
        {
            Form = form;
            Title = form.Master.Views.GetTitleSingle();
            SaveCommand = new CommunityToolkit.Mvvm.Input.AsyncRelayCommand(async () => LastSave = await Form.SaveChanges());
        }

        public ItemForm<T> Form { get; }
        public AsyncResult LastSave { get; private set; }
        public System.Windows.Input.ICommand SaveCommand { get; }
    }

    public class LogsViews(Logs master) : ItemViews<Logs, Log>(master)
    {
        public override bool IsDeleteEnabled => false;
    }

    /// <summary>Items of one type in the local store.</summary>
    public abstract class Items<T> : Items, IItems<T> where T : Item, new()
    {
        private readonly DatabaseAbstract database;
        private IItemViews<T> views;
        private bool refreshRequired = true;

        protected Items(DatabaseAbstract database)
        {
            this.database = database;
        }

        public DatabaseAbstract Database => database;

        /// <summary>Whether the list of these items is refreshed when asked to.</summary>
        public bool IsRefreshEnabled { get; protected set; } = true;

        public IItemViews<T> Views => views ??= GetViews();

        protected virtual IItemViews<T> GetViews() => new ItemViews<IItems<T>, T>(this);

        public abstract string GetIcon();

        public virtual string[] SearchColumns() => [];

        /// <summary>The where clause of a named query ("sp…") and its values; null where the name is unknown.</summary>
        protected virtual (string Where, object[] Args)? NamedQuery(string name) => null;

        public virtual Task<AsyncResult<List<T>>> All() => Query(null);

        public virtual async Task<AsyncResult<List<T>>> Query(string query)
        {
            try
            {
                if (query != null && query.StartsWith("sp", StringComparison.Ordinal))
                {
                    var named = NamedQuery(query);
                    if (named == null)
                        return new AsyncResult<List<T>>("No query named " + query);
                    return new AsyncResult<List<T>>(await Database.Query<T>(named.Value.Where, named.Value.Args));
                }
                return new AsyncResult<List<T>>(await Database.Query<T>(query));
            }
            catch (Exception ex)
            {
                return new AsyncResult<List<T>>(ex.Message);
            }
        }

        public virtual async Task<AsyncResult<T>> Get(int id)
        {
            var item = await Database.Get<T>(id);
            return item == null ? new AsyncResult<T>(typeof(T).Name + " " + id + " not found") : new AsyncResult<T>(item);
        }

        public async Task<int> GetCount() => (await Database.Query<T>(null)).Count;

        public Task<bool> IsRefreshRequired() => Task.FromResult(refreshRequired);

        public Task SetRefreshRequired(bool isRequired)
        {
            refreshRequired = isRequired;
            return Task.CompletedTask;
        }

        public virtual void Invalidate() => refreshRequired = true;

        public virtual Phrases GetPhrases(T item) => new(SearchColumns().Select(c => typeof(T).GetProperty(c)?.GetValue(item)?.ToString()));

        public virtual Task<AsyncResult<T>> Create(T item) => Insert(item);

        public virtual async Task<AsyncResult<T>> Update(T item)
        {
            try
            {
                await Database.Update(item);
                Invalidate();
                return new AsyncResult<T>(item);
            }
            catch (Exception ex)
            {
                return new AsyncResult<T>(ex.Message);
            }
        }

        public virtual async Task<AsyncResult> Delete(T item)
        {
            try
            {
                await Database.Delete(item);
                Invalidate();
                return new AsyncResult(true);
            }
            catch (Exception ex)
            {
                return new AsyncResult(ex.Message);
            }
        }

        public async Task<AsyncResult> Delete(T[] items)
        {
            foreach (var item in items)
            {
                var result = await Delete(item);
                if (!result) return result;
            }
            return new AsyncResult(true);
        }

        public virtual Task<T> GetCreatorItem() => Task.FromResult(new T());

        public virtual async Task<AsyncResult<IItemFiltersResponse<T>>> GetPage(IItemFiltersRequest<T> filters)
        {
            var all = await All();
            if (!all) return new AsyncResult<IItemFiltersResponse<T>>(all.ErrorMessage);
            return new AsyncResult<IItemFiltersResponse<T>>(filters.ToResponse(new QueryResult<T>(all.Data, GetPhrases)));
        }

        public async Task<AsyncResult<T>> Insert(T item)
        {
            try
            {
                await Database.Insert(item);
                Invalidate();
                return new AsyncResult<T>(item);
            }
            catch (Exception ex)
            {
                return new AsyncResult<T>(ex.Message);
            }
        }

        public async Task<AsyncResult> InsertMany(T[] items)
        {
            foreach (var item in items)
            {
                var result = await Insert(item);
                if (!result) return result;
            }
            return new AsyncResult(true);
        }
    }
}

namespace Champ.Module.Search
{
    /// <summary>Words an item is searched by.</summary>
    public class Phrases : List<string>
    {
        public Phrases() { }
        public Phrases(IEnumerable<string> words) : base(words.Where(w => !string.IsNullOrEmpty(w))) { }
    }
}
