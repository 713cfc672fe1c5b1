/*
 * Builds the item page's view tree in code. The result is a two-row grid: a page loader spans both
 * rows on top, a content presenter fills the auto-sized header row, and a scrollable wrap layout
 * in the star row lists categories from the binding context using the caller's template.
 */
using AlnoTro.MAUI7.Controls;
using AlnoTro.MAUI7.Views;
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7.Resources.Styles;

public partial class ControlTemplates : ResourceDictionary
{
    /// <summary>
    /// アイテム表示ページのテンプレート内容（ローダー・ヘッダー・カテゴリ一覧）
    /// </summary>
    public static Grid CreateItemViewContent(DataTemplate categoryTemplate)
    {
        var grid = new Grid
        {
            ColumnDefinitions = { new ColumnDefinition(GridLength.Star) },
            RowDefinitions = { new RowDefinition(GridLength.Auto), new RowDefinition(GridLength.Star) },
            HorizontalOptions = LayoutOptions.FillAndExpand,
            Margin = new Thickness(0),
            Padding = new Thickness(15),
            VerticalOptions = LayoutOptions.FillAndExpand,
            RowSpacing = 15,
        };

        // ZIndex 3 together with a row span of 2 keeps the loader above both the header and the
        // list, centred vertically over the whole grid.
        var loader = new PageLoader
        {
            ZIndex = 3,
            HorizontalOptions = LayoutOptions.Fill,
            VerticalOptions = LayoutOptions.Center,
        };
        Grid.SetColumn(loader, 0);
        Grid.SetRow(loader, 0);
        Grid.SetColumnSpan(loader, 1);
        Grid.SetRowSpan(loader, 2);
        // nameof yields just "Loader", so the loader's own context is the Loader property of
        // whatever object is the grid's binding context.
        loader.SetBinding(BindableObject.BindingContextProperty, new Binding(nameof(ItemViewViewModel2.Loader)));
        grid.Children.Add(loader);

        var presenter = new ContentPresenter
        {
            Margin = new Thickness(7),
        };
        Grid.SetColumn(presenter, 0);
        Grid.SetRow(presenter, 0);
        grid.Children.Add(presenter);

        var scroll = new ScrollView
        {
            HorizontalOptions = LayoutOptions.Fill,
        };
        Grid.SetColumn(scroll, 0);
        Grid.SetRow(scroll, 1);

        var wrap = new RadWrapLayout
        {
            HorizontalOptions = LayoutOptions.Fill,
            Margin = new Thickness(0),
            Padding = new Thickness(0),
        };
        // Each item of FormViewModel.Categories on the inherited binding context is rendered with
        // categoryTemplate.
        wrap.SetBinding(BindableLayout.ItemsSourceProperty,
            new Binding($"{nameof(ItemPageFormViewModel.FormViewModel)}.{nameof(ItemFormViewModel.Categories)}"));
        BindableLayout.SetItemTemplate(wrap, categoryTemplate);

        scroll.Content = wrap;
        grid.Children.Add(scroll);

        return grid;
    }
}
