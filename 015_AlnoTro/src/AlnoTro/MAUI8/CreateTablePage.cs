/*
 * Builds a ContentPageBase page for CreateTableVM, taken from the view-models namespace. Each list
 * row gets a picker plus Add and Remove buttons bound to the view model's commands. Add is fed the
 * picker's choice, and Remove is fed the inner list's selection.
 */
using AlnoTro.MAUI8.ViewModels;

namespace AlnoTro.MAUI8
{
	public partial class CreateTablePage : ContentPageBase
	{
		#region Field Template
		DataTemplate configTemplate;
		#endregion

		public CreateTablePage(CreateTableVM vm)
		{
			InitializeComponent();

			this.configTemplate = new DataTemplate(() =>
			{
				var pickerSelectTable = new ExtendedFreeEntryPicker { };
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
				 .Bind(Button.CommandParameterProperty, source: this.pickerSelectTable, path: nameof(Picker.SelectedItem))
				 .Bind(IsEnabledProperty, source: this.pickerSelectTable, path: nameof(Picker.SelectedItem), converter: FuncConverter.Create<object>(value => value != null));
				var removeButton = new Button
				{
					Text = "Remove",
					TextColor = Colors.Red
				}.Bind(Button.CommandProperty, nameof(CreateTableVM.RemoveCommand), source: vm)
				 .Bind(Button.CommandParameterProperty, path: nameof(ListView.SelectedItem), source: listview)
				 .Bind(IsEnabledProperty, path: nameof(ListView.SelectedItem), source: listview, converter: FuncConverter.Create<object>(value => value != null));
				// The grid has a single 75-unit row. The list spans all three columns and is added
				// first, so the picker in the star column and the two 80-unit button columns are
				// laid over it.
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

			// The row template is assigned before BindingContext is set, and its bindings name vm
			// as their source, so they do not rely on that context.
			ListView.ItemTemplate = configTemplate;
			BindingContext = vm;
		}
	}
}
