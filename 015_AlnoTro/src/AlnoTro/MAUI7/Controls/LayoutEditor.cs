// The form layout editor's model (missing from the repository): the categories and fields of a form
// layout, edited and saved to the app's store and the maker's server (LayoutsRestService).
using System.Collections.ObjectModel;
using System.Windows.Input;
using Champ.Core;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Newtonsoft.Json;

namespace AlnoTro.MAUI7.Controls
{
    public partial class ItemFormLayoutEditorModel : ObservableObject
    {
        private readonly Layout layout;
        private readonly FormLayoutCategory[] defaults;
        private readonly LayoutsRestService service;
        private readonly Layouts store;

        [ObservableProperty]
        private string message;

        public ItemFormLayoutEditorModel(Layout layout, FormLayoutCategory[] defaults, LayoutsRestService service, Layouts store)
        {
            this.layout = layout;
            this.defaults = defaults;
            this.service = service;
            this.store = store;
            Categories = new ObservableCollection<FormLayoutCategory>(layout.Json.IsEmpty() ? Copy(defaults) : JsonConvert.DeserializeObject<List<FormLayoutCategory>>(layout.Json));
            SaveChangesCommand = new AsyncRelayCommand(SaveChanges);
            AddCategoryCommand = new RelayCommand(() => Categories.Add(new FormLayoutCategory("Category " + (Categories.Count + 1))));
            ResetToDefaultsCommand = new RelayCommand(() =>
            {
                Categories.Clear();
                foreach (var category in Copy(defaults)) Categories.Add(category);
            });
            CategoryFormEditor = new CollectionView { ItemsSource = Categories, ItemTemplate = new DataTemplate(() => { var name = new Label(); name.SetBinding(Label.TextProperty, nameof(FormLayoutCategory.Name)); return name; }) };
            Preview = new VerticalStackLayout();
        }

        public ObservableCollection<FormLayoutCategory> Categories { get; }
        public View CategoryFormEditor { get; }
        public View Preview { get; }
        public double Width { get; private set; }
        public ICommand SaveChangesCommand { get; }
        public ICommand AddCategoryCommand { get; }
        public ICommand ResetToDefaultsCommand { get; }

        private static List<FormLayoutCategory> Copy(IEnumerable<FormLayoutCategory> categories) =>
            JsonConvert.DeserializeObject<List<FormLayoutCategory>>(JsonConvert.SerializeObject(categories));

        public Task InitializeAsync(double width)
        {
            Width = width;
            return Task.CompletedTask;
        }

        /// <summary>Saves the layout here and on the server; a new layout takes the server's id.</summary>
        public async Task<AsyncResult> SaveChanges()
        {
            layout.Json = JsonConvert.SerializeObject(Categories);
            AsyncResult<Norreren.ContactManager.ObjectModel.LayoutInfo> sent;
            if (layout.GlobalId.IsEmpty())
            {
                sent = await service.Create(layout);
                if (sent) layout.GlobalId = sent.Data.Layout.GlobalId;
            }
            else
                sent = await service.Update(layout);
            if (!sent)
            {
                Message = sent.ErrorMessage;
                return sent;
            }
            var stored = !layout.IsStored ? await store.Insert(layout) : await store.Update(layout);
            Message = stored ? "Saved." : stored.ErrorMessage;
            return stored;
        }
    }
}
