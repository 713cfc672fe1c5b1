/*
 * Shows a single-selection tile list whose items, item template and selected item all come from an
 * ITilesViewModel in the BindingContext, wrapped in the shared "NoContentView" control template.
 */
using CommunityToolkit.Maui.Markup;
using AlnoTro.MAUI7.Controls;
using Microsoft.Maui.Controls;
using System;
using System.Linq;

namespace AlnoTro.Views.ControlTemplates
{
    #region TilesView
    public class TilesView : ContentView
    {
        public TilesView()
        {
            #region ::VIEW::
            // Needs Application.Current and the "NoContentView" resource to exist when the view is
            // constructed.
            ControlTemplate = (ControlTemplate)Application.Current.Resources["NoContentView"];
            SetBinding(BindingContextProperty, new TemplateBinding("BindingContext"));

            // The selected item is bound two-way, so taps write back to the view model and its
            // changes move the highlight.
            Content = new CollectionView () 
            {
                HorizontalOptions=LayoutOptions.FillAndExpand,
                VerticalOptions = LayoutOptions.FillAndExpand,
                SelectionMode = SelectionMode.Single,
                ItemSizingStrategy = ItemSizingStrategy.MeasureAllItems
            }
            .Bind(ItemsView.ItemsSourceProperty, nameof(ITilesViewModel.ItemsSource))
            .Bind(ItemsView.ItemTemplateProperty, nameof(ITilesViewModel.ItemTemplate))
            .Bind(SelectableItemsView.SelectedItemProperty, nameof(ITilesViewModel.SelectedItem), mode: BindingMode.TwoWay);
            #endregion
        }
    }
    #endregion
}
