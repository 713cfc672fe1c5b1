/*
 * Builds the search header in code as a three-row grid: a search bar, a filter row, and a toolbar.
 * The grid takes its binding context from a property of the templated parent, and every child
 * binding without its own source resolves against that object. The filter row holds a tappable
 * bordered filter button with pointer-over colouring, next to a horizontally scrolling wrap list
 * of filter items. Colours, the glyph and the item template come from FindStaticResource, which
 * searches this dictionary and then the application's resources.
 */
using System.Collections.Generic;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Telerik.Maui;
using Telerik.Maui.Controls;
using Colors = Microsoft.Maui.Graphics.Colors;

namespace AlnoTro.MAUI7.Resources.Styles;

public partial class ControlTemplates
{
	/// <summary>
	/// Binding paths. Apart from HeaderContextPath, which is read from the templated parent, these
	/// are resolved against the root grid's binding context.
	/// </summary>
	private const string HeaderContextPath = "HeaderContextPath";
	private const string SearchPlaceholderPath = "SearchPlaceholderPath";
	private const string SearchTextPath = "SearchTextPath";
	private const string FilterVisiblePath = "FilterVisiblePath";
	private const string FilterCommandPath = "FilterCommandPath";
	private const string FiltersPath = "FiltersPath";
	private const string ToolbarItemsPath = "ToolbarItemsPath";

	/// <summary>
	/// Resource keys passed to FindStaticResource. The results are cast to Color or string at the
	/// call sites, so a resource of another type makes those casts throw.
	/// </summary>
	private const string FilterBackgroundKey = "FilterBackgroundKey";
	private const string FilterPointerOverKey = "FilterPointerOverKey";
	private const string FilterIconGlyphKey = "FilterIconGlyphKey";
	private const string FilterIconColorKey = "FilterIconColorKey";
	private const string FilterLabelColorKey = "FilterLabelColorKey";
	private const string FilterItemTemplateKey = "FilterItemTemplateKey";

	/// <summary>
	/// Names under which the filter button's visual state group and its two states are registered.
	/// </summary>
	private const string CommonStatesName = "CommonStatesName";
	private const string NormalStateName = "NormalStateName";
	private const string PointerOverStateName = "PointerOverStateName";

	/// <summary>
	/// Used as given: the first names the font family for the filter glyph, and the second is the
	/// literal text of the filter label.
	/// </summary>
	private const string FilterIconFontFamily = "FilterIconFontFamily";
	private const string FilterLabelText = "FilterLabelText";

	public ControlTemplates()
	{
		// Loads the XAML-declared entries into this dictionary, which is the first place
		// FindStaticResource looks.
		InitializeComponent();
	}

	private Grid CreateSearchHeaderContent()
	{
		// Row heights are a fixed 50 for the search bar, Auto so the filter row sizes to its
		// content, and a fixed 50 for the toolbar.
		var root = new Grid
		{
			ColumnDefinitions = { new ColumnDefinition(GridLength.Star) },
			RowDefinitions =
			{
				new RowDefinition(new GridLength(50)),
				new RowDefinition(GridLength.Auto),
				new RowDefinition(new GridLength(50))
			},
			Margin = new Thickness(0),
			Padding = new Thickness(0),
			HorizontalOptions = LayoutOptions.FillAndExpand,
			VerticalOptions = LayoutOptions.FillAndExpand
		};
		// Rebinds the whole header to the object at HeaderContextPath on the templated parent, so
		// the paths below are relative to that object and not to the control itself.
		root.SetBinding(BindableObject.BindingContextProperty, new Binding(HeaderContextPath, source: RelativeBindingSource.TemplatedParent));

		var searchBar = new SearchBar
		{
			VerticalOptions = LayoutOptions.FillAndExpand,
			HorizontalOptions = LayoutOptions.FillAndExpand,
			Margin = new Thickness(0)
		};
		Grid.SetColumn(searchBar, 0);
		Grid.SetRow(searchBar, 0);
		searchBar.SetBinding(SearchBar.PlaceholderProperty, new Binding(SearchPlaceholderPath));
		// TwoWay, so text typed by the user is written back to the context's property, and changes
		// made there show in the bar.
		searchBar.SetBinding(SearchBar.TextProperty, new Binding(SearchTextPath, BindingMode.TwoWay));
		root.Children.Add(searchBar);

		var filterRow = new Grid
		{
			ColumnDefinitions =
			{
				new ColumnDefinition(GridLength.Auto),
				new ColumnDefinition(GridLength.Star)
			},
			VerticalOptions = LayoutOptions.Fill,
			HorizontalOptions = LayoutOptions.Fill
		};
		Grid.SetColumn(filterRow, 0);
		Grid.SetRow(filterRow, 1);

		var filterButton = new RadBorder();
		Grid.SetColumn(filterButton, 0);
		// The button is hidden whenever the bound value is false. The scroll column beside it is
		// Auto-sized, so it can take the freed space.
		filterButton.SetBinding(VisualElement.IsVisibleProperty, new Binding(FilterVisiblePath));
		filterButton.SetValue(RadBorder.CornerRadiusProperty, new Thickness(7));
		// The colour is set directly as well as in the Normal state below. The Normal setter is
		// what restores it once the pointer leaves.
		filterButton.BackgroundColor = (Microsoft.Maui.Graphics.Color)FindStaticResource(FilterBackgroundKey);
		filterButton.SetValue(Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty, new Thickness(15, 0));
		filterButton.Margin = new Thickness(0);
		filterButton.VerticalOptions = LayoutOptions.FillAndExpand;
		filterButton.SetValue(CursorBehavior.CursorProperty, CursorIcon.Hand);

		var commonStates = new VisualStateGroup { Name = CommonStatesName };
		var normalState = new VisualState { Name = NormalStateName };
		normalState.Setters.Add(new Setter
		{
			Property = VisualElement.BackgroundColorProperty,
			Value = FindStaticResource(FilterBackgroundKey)
		});
		commonStates.States.Add(normalState);
		var pointerOverState = new VisualState { Name = PointerOverStateName };
		pointerOverState.Setters.Add(new Setter
		{
			Property = VisualElement.BackgroundColorProperty,
			Value = FindStaticResource(FilterPointerOverKey)
		});
		commonStates.States.Add(pointerOverState);
		var stateGroups = new VisualStateGroupList();
		stateGroups.Add(commonStates);
		// The group is attached as a value, so the Normal and PointerOver setters switch the
		// border's BackgroundColor between the two resources.
		filterButton.SetValue(VisualStateManager.VisualStateGroupsProperty, stateGroups);

		var filterTap = new TapGestureRecognizer();
		// Tapping anywhere on the border runs the bound command. No CommandParameter is set, so
		// the command receives none.
		filterTap.SetBinding(TapGestureRecognizer.CommandProperty, new Binding(FilterCommandPath));
		filterButton.GestureRecognizers.Add(filterTap);

		// The first column is a fixed 15 units, matching the icon's WidthRequest and glyph Size.
		// The second column sizes to the label.
		var filterContent = new Grid
		{
			ColumnDefinitions =
			{
				new ColumnDefinition(new GridLength(15)),
				new ColumnDefinition(GridLength.Auto)
			},
			RowDefinitions = { new RowDefinition(GridLength.Star) }
		};

		var filterIcon = new Image
		{
			VerticalOptions = LayoutOptions.Center,
			HorizontalOptions = LayoutOptions.Start,
			WidthRequest = 15
		};
		Grid.SetColumn(filterIcon, 0);
		Grid.SetRow(filterIcon, 0);
		var filterIconSource = new FontImageSource
		{
			FontFamily = FilterIconFontFamily,
			Glyph = (string)FindStaticResource(FilterIconGlyphKey),
			Color = (Microsoft.Maui.Graphics.Color)FindStaticResource(FilterIconColorKey),
			Size = 15
		};
		filterIcon.Source = filterIconSource;
		filterContent.Children.Add(filterIcon);

		var filterLabelStack = new VerticalStackLayout
		{
			Spacing = 0,
			Margin = new Thickness(0),
			Padding = new Thickness(0),
			VerticalOptions = LayoutOptions.Center
		};
		Grid.SetColumn(filterLabelStack, 1);
		Grid.SetRow(filterLabelStack, 0);
		var filterLabel = new Label
		{
			FontSize = 9,
			TextColor = (Microsoft.Maui.Graphics.Color)FindStaticResource(FilterLabelColorKey),
			FontAttributes = FontAttributes.Italic,
			Text = FilterLabelText,
			Margin = new Thickness(0),
			Padding = new Thickness(0)
		};
		filterLabelStack.Children.Add(filterLabel);
		filterContent.Children.Add(filterLabelStack);

		filterButton.Content = filterContent;
		filterRow.Children.Add(filterButton);

		// Horizontal scrolling lets the filter items extend past the width that the Star column
		// gives them.
		var filterScroll = new ScrollView
		{
			VerticalOptions = LayoutOptions.FillAndExpand,
			HorizontalOptions = LayoutOptions.FillAndExpand,
			Orientation = ScrollOrientation.Horizontal
		};
		Grid.SetColumn(filterScroll, 1);
		Grid.SetRow(filterScroll, 0);

		var filterList = new RadWrapLayout();
		filterList.SetBinding(BindableLayout.ItemsSourceProperty, new Binding(FiltersPath));
		// The item template is looked up once, when the header is built. Swapping the resource
		// later does not affect lists that already exist.
		filterList.SetValue(BindableLayout.ItemTemplateProperty, FindStaticResource(FilterItemTemplateKey));
		filterList.VerticalOptions = LayoutOptions.FillAndExpand;
		filterList.SetValue(RadWrapLayout.OrientationProperty, Telerik.Maui.Orientation.Horizontal);
		filterScroll.Content = filterList;
		filterRow.Children.Add(filterScroll);
		root.Children.Add(filterRow);

		var toolbar = new RadToolbar
		{
			VerticalOptions = LayoutOptions.FillAndExpand,
			HorizontalOptions = LayoutOptions.FillAndExpand
		};
		Grid.SetColumn(toolbar, 0);
		Grid.SetRow(toolbar, 2);
		toolbar.SetValue(RadBorderContentView.CornerRadiusProperty, new Thickness(7));
		// Toolbar items come from the bound collection on the header context, through the attached
		// ItemsSource property.
		toolbar.SetBinding(RadToolbarExtensions.ItemsSourceProperty, new Binding(ToolbarItemsPath));
		root.Children.Add(toolbar);

		return root;
	}

	/// <summary>
	/// A key found in this dictionary shadows the same key in Application.Current.Resources. It
	/// throws KeyNotFoundException when neither dictionary has the key, including when there is no
	/// current application and the local lookup misses.
	/// </summary>
	private object FindStaticResource(string key)
	{
		if (TryGetValue(key, out var value))
			return value;
		if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out value))
			return value;
		throw new KeyNotFoundException($"StaticResource not found for key {key}");
	}
}
