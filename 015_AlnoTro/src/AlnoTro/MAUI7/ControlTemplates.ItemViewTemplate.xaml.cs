/*
 * Builds the visual tree for an item view in code: a padded three-row grid holding a toolbar, a
 * loader overlay, a content presenter and a scrolling wrap layout of form categories. Static
 * typed-binding delegates read values from an ItemViewViewModel2 binding context. The loader's
 * context comes from Loader, and the wrap layout's items come from FormViewModel.Categories. The
 * category item template is looked up by key, and each call returns a new grid.
 */
using System;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using Telerik.Maui.Controls;
using AlnoTro.MAUI7.Controls;
using AlnoTro.MAUI7.Views;
namespace AlnoTro.MAUI7 {
    public partial class ControlTemplates : global::Microsoft.Maui.Controls.ResourceDictionary {
        /// <summary>
        /// Returns (Loader, true) when the view model exists; for a null view model it returns
        /// default, and the false flag tells the binding that no value was found.
        /// </summary>
        static global::System.Func<global::AlnoTro.MAUI7.Views.ItemViewViewModel2, global::System.ValueTuple<global::AlnoTro.MAUI7.Controls.LoaderViewModel, bool>> LoaderGetter = 
        a => 
        {
            return a is not null ? new global::System.ValueTuple<global::AlnoTro.MAUI7.Controls.LoaderViewModel, bool>(a.Loader, true) : default;
        };
        /// <summary>
        /// Makes the binding watch the view model itself for changes to the property named next to
        /// it, so a new Loader instance re-evaluates the binding.
        /// </summary>
        static global::System.Func<global::AlnoTro.MAUI7.Views.ItemViewViewModel2, object> LoaderHandler = 
        a => a;
        static global::System.Func<global::AlnoTro.MAUI7.Views.ItemViewViewModel2, global::System.ValueTuple<global::System.Collections.ObjectModel.ObservableCollection<global::AlnoTro.MAUI7.FormCategory>, bool>> CategoriesGetter = 
        a => 
        {
            // A null view model or a null form view model both fall through to default (null,
            // false).
            var form = a?.FormViewModel;
            return form is not null ? new global::System.ValueTuple<global::System.Collections.ObjectModel.ObservableCollection<global::AlnoTro.MAUI7.FormCategory>, bool>(form.Categories, true) : default;
        };
        static global::System.Action<global::AlnoTro.MAUI7.Views.ItemViewViewModel2, global::System.Collections.ObjectModel.ObservableCollection<global::AlnoTro.MAUI7.FormCategory>> CategoriesSetter = 
        (a, b) => 
        {
            // The written value is dropped when no form view model is present.
            var form = a?.FormViewModel;
            if (form is not null)
            {
                form.Categories = b;
                return;
            }
        };
        /// <summary>
        /// Watches the view model, so replacing FormViewModel re-evaluates the binding.
        /// </summary>
        static global::System.Func<global::AlnoTro.MAUI7.Views.ItemViewViewModel2, object> FormViewModelHandler = 
        a => a;
        /// <summary>
        /// Watches the form view model for Categories changes, the second link in the two-level
        /// chain.
        /// </summary>
        static global::System.Func<global::AlnoTro.MAUI7.Views.ItemViewViewModel2, object> CategoriesHandler = 
        a => a.FormViewModel;

        internal object CreateItemViewTemplateContent(string itemTemplateKey)
        {
            // Row 0 is a fixed 50 units for the toolbar, row 1 sizes to the presenter's content,
            // and row 2 takes the remaining height; rows are 15 apart inside 15 units of padding.
            var grid = new Grid
            {
                ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star)),
                RowDefinitions = new RowDefinitionCollection(
                    new RowDefinition(new GridLength(50d)),
                    new RowDefinition(GridLength.Auto),
                    new RowDefinition(GridLength.Star)),
                HorizontalOptions = LayoutOptions.FillAndExpand,
                Margin = new Thickness(0d),
                Padding = new Thickness(15d),
                VerticalOptions = LayoutOptions.FillAndExpand,
                RowSpacing = 15d,
            };

            var toolbar = new RadToolbar
            {
                HorizontalOptions = LayoutOptions.FillAndExpand,
                VerticalOptions = LayoutOptions.FillAndExpand,
            };
            Grid.SetRow(toolbar, 0);
            grid.Children.Add(toolbar);

            // ZIndex 3 and a row span of 3 place the loader over all three rows, vertically
            // centred across them.
            var loader = new PageLoader
            {
                ZIndex = 3,
                HorizontalOptions = LayoutOptions.Fill,
                VerticalOptions = LayoutOptions.Center,
            };
            Grid.SetColumn(loader, 0);
            Grid.SetRow(loader, 0);
            Grid.SetColumnSpan(loader, 1);
            Grid.SetRowSpan(loader, 3);
            // With no setter passed, the binding only reads Loader into the loader's binding
            // context.
            loader.SetBinding(BindableObject.BindingContextProperty,
                new TypedBinding<ItemViewViewModel2, LoaderViewModel>(
                    LoaderGetter,
                    null,
                    new[]
                    {
                        new Tuple<Func<ItemViewViewModel2, object>, string>(LoaderHandler, nameof(ItemViewViewModel2.Loader)),
                    }));
            grid.Children.Add(loader);

            var presenter = new ContentPresenter
            {
                HorizontalOptions = LayoutOptions.Fill,
            };
            Grid.SetColumn(presenter, 0);
            Grid.SetRow(presenter, 1);
            grid.Children.Add(presenter);

            var scrollView = new ScrollView
            {
                HorizontalOptions = LayoutOptions.Fill,
                VerticalOptions = LayoutOptions.FillAndExpand,
            };
            Grid.SetColumn(scrollView, 0);
            Grid.SetRow(scrollView, 2);

            var wrapLayout = new RadWrapLayout();
            wrapLayout.SetBinding(BindableLayout.ItemsSourceProperty,
                new TypedBinding<ItemViewViewModel2, global::System.Collections.ObjectModel.ObservableCollection<FormCategory>>(
                    CategoriesGetter,
                    CategoriesSetter,
                    new[]
                    {
                        new Tuple<Func<ItemViewViewModel2, object>, string>(FormViewModelHandler, nameof(ItemViewViewModel2.FormViewModel)),
                        new Tuple<Func<ItemViewViewModel2, object>, string>(CategoriesHandler, nameof(ItemFormViewModel.Categories)),
                    }));

            // This dictionary is searched first, and the application resources only on a miss. If
            // neither has the key, itemTemplate stays null.
            object itemTemplate = null;
            if (!TryGetValue(itemTemplateKey, out itemTemplate))
                Application.Current?.Resources.TryGetValue(itemTemplateKey, out itemTemplate);
            wrapLayout.SetValue(BindableLayout.ItemTemplateProperty, itemTemplate);

            wrapLayout.HorizontalOptions = LayoutOptions.Fill;
            wrapLayout.Margin = new Thickness(0d);
            wrapLayout.Padding = new Thickness(0d);

            // The wrap layout becomes the scroll view's content, and the scroll view is added as
            // the grid's last child.
            scrollView.Content = wrapLayout;
            grid.Children.Add(scrollView);
            return grid;
        }
    }
}
