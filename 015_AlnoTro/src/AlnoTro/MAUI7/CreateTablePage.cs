/*
 * Builds a page whose list rows each hold a picker, an Add button and a Remove button, all wired
 * to the CreateTableVM passed in. Add sends the picker's selected item to AddCommand, and Remove
 * sends the inner list's selected item to RemoveCommand. Each button is enabled only while its
 * selection is non-null.
 */
using System.Collections.Concurrent;
using SQLite;
using Champ.Module.Do;
using CommunityToolkit.Mvvm.Input;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Maui.Markup;

namespace AlnoTro.MAUI7
{
	public partial class CreateTablePage : ContentPage
	{
		#region Field Template
		/// <summary>
		/// Kept as a field so the row factory can read it when a row is built, which happens after
		/// the constructor has assigned it.
		/// </summary>
		DataTemplate configTemplate;
		#endregion

		public CreateTablePage(CreateTableVM vm)
		{
			InitializeComponent();

			this.configTemplate = new DataTemplate(() =>
			{
				var pickerSelectTable = new ExtendedFreeEntryPicker { };
				// Reads configTemplate when a row is created, by which time the field is set, so
				// this nested list lists vm.DataObjects with the same row template.
				var listview = new ListView
				{
					RowHeight = 80,
					ItemTemplate = this.configTemplate,
					HasUnevenRows = false
				}.Bind(ListView.ItemsSourceProperty, nameof(vm.DataObjects), source: vm);
				var addButton = new Button
				{
					Text = "Add",
				}.Bind(Button.CommandProperty, nameof(CreateTableVM.AddCommand), source: vm)
				 .Bind(Button.CommandParameterProperty, source: pickerSelectTable, path: nameof(Picker.SelectedItem))
				 .Bind(IsEnabledProperty, source: pickerSelectTable, path: nameof(Picker.SelectedItem), converter: FuncConverter.Create<object>(value => value != null));
				var removeButton = new Button
				{
					Text = "Remove",
					TextColor = Colors.Red
				}.Bind(Button.CommandProperty, nameof(CreateTableVM.RemoveCommand), source: vm)
				 .Bind(Button.CommandParameterProperty, path: nameof(ListView.SelectedItem), source: listview)
				 .Bind(IsEnabledProperty, path: nameof(ListView.SelectedItem), source: listview, converter: FuncConverter.Create<object>(value => value != null));
				return new Grid
				{
					ColumnSpacing = 10,
					ColumnDefinitions = 
					{
						new ColumnDefinition { Width = new GridLength(1, GridUnitType.Star) },
						new ColumnDefinition { Width = new GridLength(80, GridUnitType.Absolute) },
						new ColumnDefinition { Width = new GridLength(80, GridUnitType.Absolute) },
					},
					RowDefinitions =
					{
						new RowDefinition { Height = new GridLength(75, GridUnitType.Absolute) },
					},
					Children =
					{
						listview.Column(0).ColumnSpan(3),
						pickerSelectTable.Column(0),
						addButton.Column(1),
						removeButton.Column(2),
					}
				};
			});

			// Every binding inside the template names vm as its source, so the rows do not depend
			// on the BindingContext set below.
			ListView.ItemTemplate = configTemplate;
			BindingContext = vm;
		}
	}
}
