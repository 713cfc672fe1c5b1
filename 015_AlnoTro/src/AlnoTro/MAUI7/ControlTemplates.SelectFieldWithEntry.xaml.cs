/*
 * Builds a ContentView wrapping a two-column grid: an entry two-way bound to Text, and a picker
 * bound to ItemsSource and two-way to SelectedItem. The grid's chrome comes from a control
 * template that is looked up by key in the application's resources.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI7;

public partial class ControlTemplates : ResourceDictionary
{
	private sealed partial class SelectFieldWithEntryTemplate
	{
		internal object LoadTemplate()
		{
			var entry = new Entry();
			var picker = new Picker();
			var grid = new Grid();
			var contentView = new ContentView();

			// If the key isn't found, this assigns null, and the grid shows without that template.
			contentView.ControlTemplate = FindControlTemplate("FormLongEntryTemplate");

			// The star column takes whatever width the fixed 100-unit picker column leaves, so a
			// 300-wide grid gives the entry 200.
			grid.ColumnDefinitions = new ColumnDefinitionCollection(
				new ColumnDefinition(GridLength.Star),
				new ColumnDefinition(new GridLength(100.0)));

			Grid.SetColumn(entry, 0);
			entry.SetBinding(Entry.TextProperty, new Binding("Text", BindingMode.TwoWay));
			grid.Children.Add(entry);

			Grid.SetColumn(picker, 1);
			picker.SetBinding(Picker.ItemsSourceProperty, new Binding("ItemsSource"));
			// Each picker item is displayed through its "Do" property.
			picker.ItemDisplayBinding = new Binding("Do");
			picker.SetBinding(Picker.SelectedItemProperty, new Binding("SelectedItem", BindingMode.TwoWay));
			grid.Children.Add(picker);

			contentView.Content = grid;
			return contentView;
		}

		private static ControlTemplate FindControlTemplate(string key)
		{
			// With no current application, or a resource that isn't a ControlTemplate, this
			// returns null.
			if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out var value))
			{
				return value as ControlTemplate;
			}
			return null;
		}
	}
}
