


/*
 * Shows the injected model's category form editor on the left and its preview on the right, binds
 * the page to that model, and initializes the model with the page's width on each navigation to
 * it.
 */
namespace AlnoTro.MAUI7.Controls;

public partial class ItemFormLayoutEditor3 : ContentPage
    {
        private readonly ItemFormLayoutEditorModel model;

        public ItemFormLayoutEditor3(ItemFormLayoutEditorModel model)
        {
            // Must run first, so the XAML-declared Left and Right exist before their content is
            // set.
            InitializeComponent();
            this.model = model;
            BindingContext = Model;

            Left.Content  = Model.CategoryFormEditor;
            Right.Content = Model.Preview;
        }

        private ItemFormLayoutEditorModel Model => model;

        protected override async void OnNavigatedTo(NavigatedToEventArgs args)
        {
            base.OnNavigatedTo(args);
            this.Log($"[OnNavigatedTo] Width: {Width}");

            // The width is passed as measured at navigation time.
            await Model.InitializeAsync(Width);
        }

        protected override void OnNavigatedFrom(NavigatedFromEventArgs args)
        {
            this.Log("[OnNavigatedFrom]");
            base.OnNavigatedFrom(args);
        }

    }
