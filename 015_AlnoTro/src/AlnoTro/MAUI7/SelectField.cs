/*
 * Gives a ContentView a control template made of a Picker that reads and writes the view's own
 * IsEnabled, FontSize, SelectList, SelectedItem and SelectedIndex. The picker is wrapped in the
 * shared FieldControlTemplate resource.
 */
namespace AlnoTro.MAUI7
{
	public partial class SelectField : ContentView
	{
		public SelectField()
		{
			ControlTemplate = new ControlTemplate(() =>
			{
				var picker = new Picker
				{
					FontAttributes = FontAttributes.Bold,
					ItemDisplayBinding = new Binding("DisplayValue"),
					HorizontalOptions = LayoutOptions.Fill
				};
				picker.SetBinding(VisualElement.IsEnabledProperty, nameof(IsEnabled));
				picker.SetBinding(Picker.FontSizeProperty, nameof(FontSize));
				picker.SetBinding(Picker.ItemsSourceProperty, nameof(SelectList));
				picker.SetBinding(Picker.SelectedItemProperty, nameof(SelectedItem), BindingMode.TwoWay);
				picker.SetBinding(Picker.SelectedIndexProperty, nameof(SelectedIndex), BindingMode.TwoWay);

				var content = new ContentView
				{
					ControlTemplate = (ControlTemplate)Application.Current.Resources["FieldControlTemplate"],
					Content = picker
				};
				// Makes the templated parent the binding context, so the picker's name-only
				// bindings above resolve against this SelectField and not against inherited page
				// data.
				content.SetBinding(BindableObject.BindingContextProperty, new Binding(".", source: RelativeBindingSource.TemplatedParent));
				return content;
			});
		}
	}
}
