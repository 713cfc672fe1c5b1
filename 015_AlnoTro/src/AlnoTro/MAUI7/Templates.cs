// Parts of the app's templates that are missing from the repository.
using System.Collections.ObjectModel;
using CommunityToolkit.Mvvm.ComponentModel;

namespace AlnoTro.MAUI7
{
    /// <summary>Stands for the hidden-string holder of the compiled ControlTemplates (missing): each member returns a placeholder made from its name.</summary>
    internal static class _ControlTemplates_XamlC
    {
        public static string 젡젠() => "_ControlTemplates_XamlC.젡젠";
    }

    public partial class ControlTemplates
    {
        /// <summary>The key of the input field template in this dictionary.</summary>
        private const string InputFieldTemplateKey = "InputFieldTemplate";
    }

    /// <summary>The page of one item: its toolbar and the template of its view.</summary>
    public partial class ItemPageViewModel : ObservableObject
    {
        [ObservableProperty] private ObservableCollection<Telerik.Maui.Controls.ToolbarItem> toolbarItems = new();
        [ObservableProperty] private bool isToolbarVisible = true;
        [ObservableProperty] private ControlTemplate viewControlTemplate;
    }

    /// <summary>The bindable state of the select field.</summary>
    public partial class SelectField
    {
        public static readonly BindableProperty FontSizeProperty = BindableProperty.Create(nameof(FontSize), typeof(double), typeof(SelectField), 14d);
        public static readonly BindableProperty SelectListProperty = BindableProperty.Create(nameof(SelectList), typeof(System.Collections.IList), typeof(SelectField));
        public static readonly BindableProperty SelectedItemProperty = BindableProperty.Create(nameof(SelectedItem), typeof(object), typeof(SelectField), null, BindingMode.TwoWay);
        public static readonly BindableProperty SelectedIndexProperty = BindableProperty.Create(nameof(SelectedIndex), typeof(int), typeof(SelectField), -1, BindingMode.TwoWay);

        public double FontSize { get => (double)GetValue(FontSizeProperty); set => SetValue(FontSizeProperty, value); }
        public System.Collections.IList SelectList { get => (System.Collections.IList)GetValue(SelectListProperty); set => SetValue(SelectListProperty, value); }
        public object SelectedItem { get => GetValue(SelectedItemProperty); set => SetValue(SelectedItemProperty, value); }
        public int SelectedIndex { get => (int)GetValue(SelectedIndexProperty); set => SetValue(SelectedIndexProperty, value); }
    }
}
