/*
 * Builds, in code, a view tree: a scroll view around a vertical stack that holds a two-label
 * header, a profile summary beside a horizontal shortcut list, a command button, two side-by-side
 * lists with headers, and a loader control. The scroll view takes its binding context from the
 * templated parent, and every plain Binding below resolves against that inherited context. So the
 * parent must supply an object exposing those paths. Glyphs, colors, styles and item templates are
 * read from the application's resources through FindStaticResource, so those resources must be
 * registered before 졣 runs.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__
{
	public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary 
	{
		private sealed partial class 젂 
		{
			/// <summary>
			/// Every call creates a new, independent tree and returns its root scroll view; nothing
			/// is cached between calls.
			/// </summary>
			internal object 졣() 
			{
				var scrollView = new ScrollView
				{
					HorizontalOptions = LayoutOptions.FillAndExpand,
					VerticalOptions = LayoutOptions.FillAndExpand
				};
				// A TemplateBinding resolves against the control the template is applied to, and
				// the children inherit this context.
				scrollView.SetBinding(BindableObject.BindingContextProperty, new TemplateBinding(aa.aop.젡젠()));

				var content = new VerticalStackLayout
				{
					HorizontalOptions = LayoutOptions.FillAndExpand,
					Spacing = 15
				};

				// Greeting header
				var header = new VerticalStackLayout
				{
					Spacing = 0,
					HorizontalOptions = LayoutOptions.FillAndExpand
				};
				var greetingLabel = new Label
				{
					FontSize = 14,
					FontFamily = aa.aop.졫졯()
				};
				greetingLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.졠졡()));
				header.Children.Add(greetingLabel);
				var titleLabel = new Label
				{
					FontSize = 22,
					Margin = new Thickness(0, 30, 0, 0)
				};
				titleLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.졡젋()));
				header.Children.Add(titleLabel);
				content.Children.Add(header);

				// Profile summary and shortcut buttons
				var summaryGrid = new Grid
				{
					ColumnDefinitions = new ColumnDefinitionCollection(
						new ColumnDefinition(new GridLength(400)),
						new ColumnDefinition(GridLength.Star)),
					RowDefinitions = new RowDefinitionCollection(
						new RowDefinition(GridLength.Auto)),
					HorizontalOptions = LayoutOptions.FillAndExpand
				};

				// The 120-unit first column holds a 100-unit image, leaving a 20-unit gap before
				// the details column.
				var profileGrid = new Grid
				{
					ColumnDefinitions = new ColumnDefinitionCollection(
						new ColumnDefinition(new GridLength(120)),
						new ColumnDefinition(GridLength.Star)),
					Margin = new Thickness(0, 10, 0, 0),
					RowDefinitions = new RowDefinitionCollection(
						new RowDefinition(new GridLength(100)))
				};
				// The 400-unit first column of summaryGrid is fixed, and its Star column takes the
				// rest. For example, a 1000-unit width leaves 600 for the shortcut list.
				Grid.SetColumn(profileGrid, 0);
				Grid.SetRow(profileGrid, 0);

				var profileImage = new Image
				{
					WidthRequest = 100,
					HeightRequest = 100,
					HorizontalOptions = LayoutOptions.Start,
					VerticalOptions = LayoutOptions.Start
				};
				Grid.SetColumn(profileImage, 0);
				Grid.SetRow(profileImage, 0);
				var profileIcon = new FontImageSource
				{
					FontFamily = aa.aop.졏쟽()
				};
				// The glyph and color come from application resources. If there is no current
				// application or the key is absent, both receive null.
				profileIcon.Glyph = (string)FindStaticResource(aa.aop.졑젪());
				profileIcon.Color = (Color)FindStaticResource(aa.aop.졑());
				profileIcon.Size = 100;
				profileImage.Source = profileIcon;
				profileGrid.Children.Add(profileImage);

				var profileDetails = new StackLayout
				{
					Margin = new Thickness(0),
					VerticalOptions = LayoutOptions.Center
				};
				Grid.SetColumn(profileDetails, 1);
				Grid.SetRow(profileDetails, 0);

				var captionLabel = new Label
				{
					FontSize = 14,
					FontFamily = aa.aop.졫졯()
				};
				captionLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.젌젶()));
				profileDetails.Children.Add(captionLabel);

				var nameLabel = new Label
				{
					FontFamily = aa.aop.젩젉(),
					FontSize = 20,
					Margin = new Thickness(0),
					Padding = new Thickness(0),
					CharacterSpacing = 0
				};
				nameLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.졠젌()));
				profileDetails.Children.Add(nameLabel);

				// The 43-unit first column matches the badge label's 43×43 size below, so the
				// badge is square and the details start right after it.
				var badgeGrid = new Grid
				{
					ColumnDefinitions = new ColumnDefinitionCollection(
						new ColumnDefinition(new GridLength(43)),
						new ColumnDefinition(GridLength.Star)),
					RowDefinitions = new RowDefinitionCollection(
						new RowDefinition(GridLength.Auto),
						new RowDefinition(GridLength.Auto))
				};

				var badgeLabel = new Label
				{
					Text = aa.aop.졠젉(),
					FontSize = 10
				};
				Grid.SetColumn(badgeLabel, 0);
				Grid.SetRow(badgeLabel, 0);
				// The badge background and the caption text below share one resource key, so the
				// two change color together.
				badgeLabel.BackgroundColor = (Color)FindStaticResource(aa.aop.젆());
				badgeLabel.TextColor = (Color)FindStaticResource(aa.aop.졂());
				badgeLabel.Padding = new Thickness(0);
				badgeLabel.HorizontalTextAlignment = TextAlignment.Center;
				badgeLabel.WidthRequest = 43;
				badgeLabel.HeightRequest = 43;
				badgeLabel.VerticalTextAlignment = TextAlignment.Center;
				badgeGrid.Children.Add(badgeLabel);

				var badgeDetails = new VerticalStackLayout();
				Grid.SetColumn(badgeDetails, 1);
				Grid.SetRow(badgeDetails, 0);

				var badgeCaptionLabel = new Label
				{
					FontSize = 10
				};
				badgeCaptionLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.졠졏()));
				badgeCaptionLabel.TextColor = (Color)FindStaticResource(aa.aop.젆());
				badgeCaptionLabel.FontFamily = aa.aop.졫졯();
				badgeDetails.Children.Add(badgeCaptionLabel);

				var badgeValueLabel = new Label
				{
					FontSize = 16
				};
				badgeValueLabel.SetBinding(Label.TextProperty, new Binding(aa.aop.졠제()));
				badgeValueLabel.TextColor = (Color)FindStaticResource(aa.aop.졑());
				badgeValueLabel.FontFamily = aa.aop.젩젉();
				badgeDetails.Children.Add(badgeValueLabel);

				badgeGrid.Children.Add(badgeDetails);
				profileDetails.Children.Add(badgeGrid);
				profileGrid.Children.Add(profileDetails);
				summaryGrid.Children.Add(profileGrid);

				var shortcutsView = new CollectionView
				{
					HorizontalOptions = LayoutOptions.Fill,
					VerticalOptions = LayoutOptions.Center
				};
				// No row is set, so the list falls into row 0, the only row of summaryGrid.
				Grid.SetColumn(shortcutsView, 1);
				shortcutsView.ItemTemplate = (DataTemplate)FindStaticResource(aa.aop.젏졂());
				// Each shortcut item is measured on its own, so items of different widths are laid
				// out correctly in the horizontal row.
				shortcutsView.ItemSizingStrategy = ItemSizingStrategy.MeasureAllItems;
				shortcutsView.SetBinding(ItemsView.ItemsSourceProperty, new Binding(aa.aop.졠졫()));
				shortcutsView.ItemsLayout = new LinearItemsLayout(ItemsLayoutOrientation.Horizontal)
				{
					ItemSpacing = 2
				};
				summaryGrid.Children.Add(shortcutsView);
				content.Children.Add(summaryGrid);

				// Action button
				var actionButton = new Button
				{
					Text = aa.aop.졠졛(),
					FontSize = 12,
					Padding = new Thickness(7),
					Margin = new Thickness(15, 0)
				};
				// The button runs the bound command on tap, and its enabled state follows that
				// command's CanExecute.
				actionButton.SetBinding(Button.CommandProperty, new Binding(aa.aop.졫졛()));
				actionButton.Style = (Style)FindStaticResource(aa.aop.젩젅());
				actionButton.HorizontalOptions = LayoutOptions.FillAndExpand;
				content.Children.Add(actionButton);

				// Activities and opportunities
				var listsGrid = new Grid
				{
					ColumnDefinitions = new ColumnDefinitionCollection(
						new ColumnDefinition(GridLength.Star),
						new ColumnDefinition(new GridLength(15)),
						new ColumnDefinition(GridLength.Star)),
					RowDefinitions = new RowDefinitionCollection(
						new RowDefinition(new GridLength(50)),
						new RowDefinition(new GridLength(300))),
					Margin = new Thickness(15),
					ColumnSpacing = 0,
					RowSpacing = 0,
					Padding = new Thickness(0),
					HorizontalOptions = LayoutOptions.FillAndExpand
				};

				// listsGrid has a 15-unit spacer column between two Star columns, so the lists
				// share the remaining width equally. For example, a grid width of 815 gives each
				// list 400. The rows are 50 units for headers and 300 for lists.
				var activitiesHeader = new Label
				{
					Text = aa.aop.졠졓(),
					FontSize = 16,
					HorizontalTextAlignment = TextAlignment.Center,
					FontAttributes = FontAttributes.Bold
				};
				Grid.SetColumn(activitiesHeader, 0);
				Grid.SetRow(activitiesHeader, 0);
				listsGrid.Children.Add(activitiesHeader);

				// Filling a fixed 300-unit row caps the list's height, so longer content scrolls
				// inside the list rather than stretching the page.
				var activitiesView = new CollectionView
				{
					VerticalOptions = LayoutOptions.FillAndExpand
				};
				Grid.SetColumn(activitiesView, 0);
				Grid.SetRow(activitiesView, 1);
				activitiesView.SetBinding(ItemsView.ItemsSourceProperty, new Binding(aa.aop.졠젓()));
				activitiesView.ItemTemplate = (DataTemplate)FindStaticResource(aa.aop.젏졪());
				// This value is displayed in place of items whenever the bound source yields no
				// items.
				activitiesView.EmptyView = aa.aop.졠졒();
				activitiesView.SelectionMode = SelectionMode.Single;
				// Single selection lets the bound selected-item property follow one tapped entry
				// in this list.
				activitiesView.SetBinding(SelectableItemsView.SelectedItemProperty, new Binding(aa.aop.졠졜()));
				listsGrid.Children.Add(activitiesView);

				var opportunitiesHeader = new Label
				{
					Text = aa.aop.졠젡(),
					FontSize = 16,
					HorizontalTextAlignment = TextAlignment.Center,
					FontAttributes = FontAttributes.Bold
				};
				Grid.SetColumn(opportunitiesHeader, 2);
				Grid.SetRow(opportunitiesHeader, 0);
				listsGrid.Children.Add(opportunitiesHeader);

				var opportunitiesView = new CollectionView
				{
					VerticalOptions = LayoutOptions.FillAndExpand
				};
				Grid.SetColumn(opportunitiesView, 2);
				Grid.SetRow(opportunitiesView, 1);
				opportunitiesView.SetBinding(ItemsView.ItemsSourceProperty, new Binding(aa.aop.졠졠()));
				opportunitiesView.ItemTemplate = (DataTemplate)FindStaticResource(aa.aop.젏젉());
				opportunitiesView.EmptyView = aa.aop.졠쟸();
				opportunitiesView.SelectionMode = SelectionMode.Single;
				// This mirrors the left list, with its own source, template, empty text and
				// selected-item path.
				opportunitiesView.SetBinding(SelectableItemsView.SelectedItemProperty, new Binding(aa.aop.졠젅()));
				listsGrid.Children.Add(opportunitiesView);

				content.Children.Add(listsGrid);

				// Loading overlay
				var loader = new global::AlnoTro.MAUI7.Controls.PageLoader
				{
					ZIndex = 4,
					HorizontalOptions = LayoutOptions.Fill,
					VerticalOptions = LayoutOptions.Center
				};
				Grid.SetColumnSpan(loader, 1);
				Grid.SetRowSpan(loader, 4);
				// The loader gets its own binding context from a path on the inherited context, so
				// its internal bindings resolve against that sub-object.
				loader.SetBinding(BindableObject.BindingContextProperty, new Binding(aa.aop.젡졍()));
				content.Children.Add(loader);

				// All sections are already added to the stack, so assigning it here shows them in
				// order from header to loader.
				scrollView.Content = content;
				return scrollView;
			}

			/// <summary>
			/// Looks a key up only in the application-level resource dictionary, not in this
			/// template's own dictionary.
			/// </summary>
			private static object FindStaticResource(string key)
			{
				object value = null;
				// When no application exists yet, the lookup is skipped and null is returned.
				var application = Application.Current;
				if (application != null)
				{
					// A missing key leaves value as null. The caller's cast then receives null
					// rather than a failed lookup.
					application.Resources.TryGetValue(key, out value);
				}
				return value;
			}
		}
	}
}
