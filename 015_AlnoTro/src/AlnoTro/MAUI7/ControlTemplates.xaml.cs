/*
 * Builds in code the visual tree for an item page template: a full-width grid with a fixed 50-unit
 * top row and a star-sized row filling the rest, 15 units apart. The grid takes its binding
 * context from the templated parent, and the toolbar and content view inherit it. Their bindings
 * therefore resolve by name against ItemPageViewModel properties on that context.
 */
using AlnoTro.MAUI7.Views;
using Telerik.Maui.Controls;
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7;

public partial class ControlTemplates : ResourceDictionary
{
	private sealed class ItemPageTemplate
	{
		internal object CreateContent()
		{
			var grid = new Grid
			{
				ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star)),
				RowDefinitions = new RowDefinitionCollection(
					new RowDefinition(new GridLength(50)),
					new RowDefinition(GridLength.Star)),
				HorizontalOptions = LayoutOptions.Fill,
				Margin = new Thickness(0),
				Padding = new Thickness(0),
				VerticalOptions = LayoutOptions.FillAndExpand,
				RowSpacing = 15
			};
			// The path comes from _ControlTemplates_XamlC.젡젠(); both children below rely on the
			// context this binding sets.
			grid.SetBinding(BindableObject.BindingContextProperty,
				new Binding(_ControlTemplates_XamlC.젡젠(), source: RelativeBindingSource.TemplatedParent));

			var toolbar = new Telerik.Maui.Controls.RadToolbar
			{
				HorizontalOptions = LayoutOptions.FillAndExpand,
				VerticalOptions = LayoutOptions.FillAndExpand,
				Margin = new Thickness(0)
			};
			Grid.SetColumn(toolbar, 0);
			Grid.SetRow(toolbar, 0);
			toolbar.SetValue(Telerik.Maui.Controls.RadBorderContentView.CornerRadiusProperty, new Thickness(0));
			toolbar.SetValue(Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new Thickness(0));
			// The toolbar's items and visibility follow the view model, so hiding it leaves the
			// 50-unit row empty.
			toolbar.SetBinding(RadToolbarExtensions.ItemsSourceProperty, new Binding(nameof(ItemPageViewModel.ToolbarItems)));
			toolbar.SetBinding(VisualElement.IsVisibleProperty, new Binding(nameof(ItemPageViewModel.IsToolbarVisible)));
			grid.Children.Add(toolbar);

			var content = new ContentView
			{
				HorizontalOptions = LayoutOptions.FillAndExpand,
				VerticalOptions = LayoutOptions.FillAndExpand,
				Margin = new Thickness(0)
			};
			Grid.SetColumn(content, 0);
			Grid.SetRow(content, 1);
			// The lower row shows whatever control template the view model currently supplies.
			content.SetBinding(TemplatedView.ControlTemplateProperty, new Binding(nameof(ItemPageViewModel.ViewControlTemplate)));
			grid.Children.Add(content);

			return grid;
		}
	}
}
