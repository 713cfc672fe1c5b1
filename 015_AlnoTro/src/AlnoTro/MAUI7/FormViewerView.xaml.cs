/*
 * Content view holding an ItemFormViewModel in a one-way bindable property, which the property's
 * setter also installs as the binding context.
 */
namespace AlnoTro.MAUI7;

public partial class FormViewerView : ContentView
{
    public static readonly BindableProperty ViewModelProperty =
        BindableProperty.Create(nameof(ViewModel), typeof(ItemFormViewModel), typeof(FormViewerView), defaultBindingMode: BindingMode.OneWay);
    
    public FormViewerView()
    {
        InitializeComponent();
    }
    public ItemFormViewModel ViewModel
    {
        get => (ItemFormViewModel)GetValue(ViewModelProperty);
        set
        {
            SetValue(ViewModelProperty, value);
            // Bindings write through SetValue and skip this setter, so only direct assignments to
            // ViewModel update BindingContext.
            BindingContext = value;
        }
    }
}
