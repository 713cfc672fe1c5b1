// The view models of a record's view and editor pages (missing from the repository).
using System.Collections.ObjectModel;
using System.Globalization;
using System.Windows.Input;
using AlnoTro.MAUI7.Controls;
using Champ.Core;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;

namespace AlnoTro.MAUI7
{
    /// <summary>A record shown on a page: its form and its id. The page presents it, so it is a view.</summary>
    public class ItemViewModel : ContentView
    {
        public ItemViewModel(IItemForm form, int id, string title)
        {
            Form = form;
            Id = id;
            Title = title;
            Sys2.Id = id;
        }

        public IItemForm Form { get; }
        public int Id { get; }
        public string Title { get; }
    }

    /// <summary>The categories of a record's form, loaded by InitializeAsync.</summary>
    public partial class ItemFormViewModel : ObservableObject
    {
        private static readonly List<WeakReference<ItemFormViewModel>> open = new();

        [ObservableProperty]
        private ObservableCollection<FormCategory> categories = new();

        public ItemFormViewModel(ItemViewModel item)
        {
            Item = item;
            lock (open) open.Add(new WeakReference<ItemFormViewModel>(this));
        }

        public ItemViewModel Item { get; }
        public LoaderViewModel Loader { get; set; } = new();

        public async Task InitializeAsync(CancellationToken token)
        {
            await Loader.LoaderStart(Item.Title);
            Categories = new ObservableCollection<FormCategory>(await Item.Form.GetCategories());
            await Loader.LoaderFinish();
        }

        /// <summary>The form of the record with this id that is open.</summary>
        internal static ItemFormViewModel Find(int id)
        {
            lock (open)
                return open.Select(w => w.TryGetTarget(out var vm) ? vm : null).LastOrDefault(vm => vm?.Item.Id == id);
        }
    }

    /// <summary>The record the app shows last.</summary>
    public static class Sys2
    {
        public static int Id { get; set; }
    }

    /// <summary>The view model of a page with a loader.</summary>
    public abstract class PageViewModel : ContentViewModel
    {
        public LoaderViewModel Loader { get; set; } = new();

        /// <summary>The categories of the open form of the record with the id.</summary>
        protected Task<IEnumerable<FormCategory>> GetDataAsyncHelper(string key, string id)
        {
            var form = int.TryParse(id, out var recordId) ? ItemFormViewModel.Find(recordId) : null;
            this.Log($"{key} = {id}");
            return Task.FromResult<IEnumerable<FormCategory>>(form?.Categories ?? []);
        }
    }

    /// <summary>True where the text is not empty.</summary>
    public class StringNotEmptyToBoolConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture) => !string.IsNullOrEmpty(value as string);
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) => throw new NotSupportedException();
    }
}

namespace AlnoTro.MAUI7.Views
{
    /// <summary>The view of one record: its form and the loader.</summary>
    public class ItemViewViewModel2 : ObservableObject
    {
        public ItemViewViewModel2(ItemViewModel item)
        {
            FormViewModel = new ItemFormViewModel(item) { Loader = Loader };
        }

        public LoaderViewModel Loader { get; } = new();
        public ItemFormViewModel FormViewModel { get; }
    }

    /// <summary>The editor of one record: its form, saved with SaveChangesCommand.</summary>
    public partial class ItemEditorViewModel3 : ObservableObject
    {
        [ObservableProperty]
        private string saveChangesButtonText = "Save";

        public ItemEditorViewModel3(IItemForm form)
        {
            Form = form;
            SaveChangesCommand = new AsyncRelayCommand(SaveChanges);
        }

        public IItemForm Form { get; }
        public LoaderViewModel Loader { get; } = new();
        public ICommand SaveChangesCommand { get; }
        public AsyncResult LastSave { get; private set; }

        private async Task SaveChanges()
        {
            await Loader.LoaderStart(SaveChangesButtonText);
            LastSave = await Form.SaveChanges();
            await Loader.LoaderFinish();
        }
    }
}

namespace AlnoTro.MAUI7.Views
{
    /// <summary>The content of the record view (its XAML is missing): the record's presenter and its form.</summary>
    public partial class ItemViewPage
    {
        public ItemViewPage()
        {
            var names = new Microsoft.Maui.Controls.Internals.NameScope();
            Microsoft.Maui.Controls.Internals.NameScope.SetNameScope(this, names);
            var container = new ContentPresenter();
            ((Microsoft.Maui.Controls.Internals.INameScope)names).RegisterName("ivmContainer", container);
            var form = new FormViewerView();
            form.SetBinding(FormViewerView.ViewModelProperty, nameof(ItemPageFormViewModel.FormViewModel));
            Content = new VerticalStackLayout { Children = { container, form } };
        }
    }
}

