/*
 * Builds a row view in code: a ContentView that takes its look from the "RowDataTemplate" control
 * template and holds a two-column grid with a text entry and a picker, both bound to the inherited
 * field. CreateContent puts the controls together and calls FindStaticResource to get the
 * template. That lookup checks the view, then ParentObjects, then application resources, and
 * throws if none has the key.
 */
#pragma warning disable

namespace __XamlGeneratedCode__
{
    using System.Collections.Generic;
    using Microsoft.Maui.Controls;
    using Microsoft.Maui.Controls.Internals;
    using AlnoTro.MAUI7;

	public partial class __Type7AE0F22F89C7085F : global::Microsoft.Maui.Controls.ResourceDictionary
	{
		private sealed partial class SelectFieldWithEntryTemplate
		{
			internal object CreateContent()
			{
				var view = new ContentView();
				NameScope.SetNameScope(view, new NameScope());
				// A missing key throws KeyNotFoundException, and a resource that is not a
				// ControlTemplate fails the cast.
				view.ControlTemplate = (ControlTemplate)FindStaticResource(view, "RowDataTemplate");
				// Binding the view's context to the inherited field lets the child bindings below
				// resolve InputValue, FieldOptions and FieldOption against the hosted field.
				view.SetBinding(BindableObject.BindingContextProperty, new Binding("."));

				// The star column gives the entry all remaining width, while the picker keeps a
				// fixed 100 units.
				var grid = new Grid
				{
					ColumnDefinitions =
					{
						new ColumnDefinition(global::Microsoft.Maui.GridLength.Star),
						new ColumnDefinition(new global::Microsoft.Maui.GridLength(100d))
					}
				};

				var entry = new Entry();
				entry.SetValue(Grid.ColumnProperty, 0);
				entry.SetBinding(Entry.TextProperty, new Binding(nameof(SelectFieldWithEntry.InputValue), BindingMode.TwoWay));
				// The entry and picker bind IsEnabled to the same FieldOptionsBinary value, so
				// they switch on and off together.
				entry.SetBinding(VisualElement.IsEnabledProperty, new Binding(nameof(SelectFieldWithEntry.FieldOptionsBinary)));
				grid.Children.Add(entry);

				var picker = new Picker();
				picker.SetValue(Grid.ColumnProperty, 1);
				picker.SetBinding(Picker.ItemsSourceProperty, new Binding(nameof(SelectFieldWithEntry.FieldOptions)));
				picker.ItemDisplayBinding = new Binding("DisplayText");
				picker.SetBinding(Picker.SelectedItemProperty, new Binding(nameof(SelectFieldWithEntry.FieldOption), BindingMode.TwoWay));
				picker.SetBinding(VisualElement.IsEnabledProperty, new Binding(nameof(SelectFieldWithEntry.FieldOptionsBinary)));
				grid.Children.Add(picker);

				view.Content = grid;
				return view;
			}

			private object FindStaticResource(VisualElement target, string key)
			{
				// The target is checked first, then ParentObjects in their order, and the first
				// match wins.
				var candidates = new List<object> { target };
				candidates.AddRange(ParentObjects);
				foreach (var candidate in candidates)
				{
					if (candidate is ResourceDictionary dictionary && dictionary.TryGetValue(key, out var value))
						return value;
					if (candidate is VisualElement element && element.Resources.TryGetValue(key, out value))
						return value;
				}
				// If Application.Current is null, the search skips to the exception.
				var application = Application.Current;
				if (application != null && application.Resources.TryGetValue(key, out var applicationValue))
					return applicationValue;
				throw new KeyNotFoundException($"StaticResource not found for key {key}");
			}
		}
	}
}
