/*
 * Builds the dashboard view tree in code and hands it back as one root Grid with four rows: a
 * header, a company and summary row, an action button, and two side-by-side lists. The root takes
 * the templated parent's BindingContext, so every string binding path below, such as "CompanyName"
 * or "Boxes", is resolved against that object. Colors, styles and item templates are read from
 * application-level resources through FindStaticResource, which yields null when no application
 * exists or the key is missing. Each child is configured and positioned before it is added to its
 * parent container.
 */
#pragma warning disable
namespace __XamlGeneratedCode__ {
    using global::AlnoTro.MAUI7;
    using global::AlnoTro.MAUI7.Controls;
    using global::Microsoft.Maui;
    using global::Microsoft.Maui.Controls;
    using global::Microsoft.Maui.Graphics;

    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary {

        private sealed partial class DashboardTemplateContent {

            /// <summary>
            /// Builds a new, independent tree on every call, so each templated control gets its own
            /// elements; the finished root is returned only after all children are attached.
            /// </summary>
            internal object CreateContent() {
                // Rows are 50, 130 and 50 device units, and the last row takes whatever is left;
                // at a height of 800 with no row spacing set, the star row gets 800 - 230 = 570
                // for the lists.
                var root = new Grid {
                    ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star)),
                    RowDefinitions = new RowDefinitionCollection(
                        new RowDefinition(new GridLength(50D)),
                        new RowDefinition(new GridLength(130D)),
                        new RowDefinition(new GridLength(50D)),
                        new RowDefinition(GridLength.Star))
                };
                // Without this binding, children would inherit whatever context the root already
                // had instead of the templated parent's, and paths like "HeaderText1" could
                // resolve against the wrong object.
                root.SetBinding(BindableObject.BindingContextProperty, new Binding("BindingContext", source: RelativeBindingSource.TemplatedParent));

                var header = new VerticalStackLayout {
                    Padding = new Thickness(0D),
                    Spacing = 0D
                };
                // Attached row values only take effect once the element is added to a Grid; here
                // that is the root's first, 50-unit row.
                Grid.SetRow(header, 0);

                // Bold first heading; its text comes from the bound context, not a literal.
                var headerText1 = new Label {
                    FontSize = 14D,
                    FontFamily = FontNames.Poppins_SemiBold
                };
                headerText1.SetBinding(Label.TextProperty, "HeaderText1");
                header.Children.Add(headerText1);

                var headerText2 = new Label {
                    FontSize = 22D,
                    Margin = new Thickness(0, 30, 0, 0)
                };
                // Its 30-unit top margin pushes it below the first label, so the pair can overflow
                // the 50-unit header row they share.
                headerText2.SetBinding(Label.TextProperty, "HeaderText2");
                header.Children.Add(headerText2);
                root.Children.Add(header);

                // The left column is fixed at 400 for the company block, and the right column
                // takes the remaining width for the box strip.
                var topRow = new Grid {
                    ColumnDefinitions = new ColumnDefinitionCollection(
                        new ColumnDefinition(new GridLength(400D)),
                        new ColumnDefinition(GridLength.Star)),
                    RowDefinitions = new RowDefinitionCollection(new RowDefinition(GridLength.Auto))
                };
                Grid.SetRow(topRow, 1);

                // A 120-wide logo column beside a details column, in a single 100-high row; with
                // its 10-unit top margin the block needs 110 of the 130 available.
                var companyGrid = new Grid {
                    ColumnDefinitions = new ColumnDefinitionCollection(
                        new ColumnDefinition(new GridLength(120D)),
                        new ColumnDefinition(GridLength.Star)),
                    Margin = new Thickness(0, 10, 0, 0),
                    RowDefinitions = new RowDefinitionCollection(new RowDefinition(new GridLength(100D)))
                };
                Grid.SetColumn(companyGrid, 0);
                Grid.SetRow(companyGrid, 0);

                var logo = new Image {
                    WidthRequest = 100D,
                    HeightRequest = 100D,
                    HorizontalOptions = LayoutOptions.Start,
                    VerticalOptions = LayoutOptions.Start
                };
                Grid.SetColumn(logo, 0);
                Grid.SetRow(logo, 0);
                // The logo is drawn as a font glyph rather than a bitmap, so its glyph, color and
                // size are set on the source.
                var logoSource = new FontImageSource {
                    FontFamily = FontNames.Font_Awesome_6_Free___Regular_400
                };
                // With "as", a missing resource or one that is not a string leaves the glyph null
                // instead of throwing.
                logoSource.Glyph = FindStaticResource("primary") as string;
                // An explicit cast returns null if the key is missing, but throws
                // InvalidCastException if the resource exists and is not a Color.
                logoSource.Color = (Color)FindStaticResource("primary");
                logoSource.Size = 100D;
                logo.Source = logoSource;
                companyGrid.Children.Add(logo);

                var companyDetails = new StackLayout {
                    Margin = new Thickness(0D),
                    VerticalOptions = LayoutOptions.Center
                };
                Grid.SetColumn(companyDetails, 1);
                Grid.SetRow(companyDetails, 0);

                var companyName = new Label {
                    FontSize = 14D,
                    FontFamily = FontNames.Poppins_SemiBold
                };
                companyName.SetBinding(Label.TextProperty, "CompanyName");
                companyDetails.Children.Add(companyName);

                var location = new Label {
                    FontFamily = FontNames.Poppins_Medium,
                    FontSize = 20D,
                    Margin = new Thickness(0D),
                    Padding = new Thickness(0D),
                    CharacterSpacing = 0D
                };
                location.SetBinding(Label.TextProperty, "Location");
                companyDetails.Children.Add(location);

                // Nested inside the details stack under the location label, so the row and column
                // it sets on its own children apply only within this small grid.
                var opportunityGrid = new Grid {
                    ColumnDefinitions = new ColumnDefinitionCollection(
                        new ColumnDefinition(new GridLength(43D)),
                        new ColumnDefinition(GridLength.Star)),
                    RowDefinitions = new RowDefinitionCollection(
                        new RowDefinition(GridLength.Auto),
                        new RowDefinition(GridLength.Auto))
                };

                // A fixed-text badge sized 43 by 43 to match the 43-wide first column, with text
                // centered both ways.
                var initials = new Label {
                    Text = "JL",
                    FontSize = 10D
                };
                Grid.SetColumn(initials, 0);
                Grid.SetRow(initials, 0);
                initials.BackgroundColor = (Color)FindStaticResource("primary");
                initials.TextColor = (Color)FindStaticResource("white");
                initials.Padding = new Thickness(0D);
                initials.HorizontalTextAlignment = TextAlignment.Center;
                initials.WidthRequest = 43D;
                initials.HeightRequest = 43D;
                initials.VerticalTextAlignment = TextAlignment.Center;
                opportunityGrid.Children.Add(initials);

                var opportunityDetails = new VerticalStackLayout();
                Grid.SetColumn(opportunityDetails, 1);
                Grid.SetRow(opportunityDetails, 0);

                // Store and opportunity names stack vertically to the right of the badge in column
                // 1.
                var storeName = new Label {
                    FontSize = 10D
                };
                storeName.SetBinding(Label.TextProperty, "StoreName");
                storeName.TextColor = (Color)FindStaticResource("primary");
                storeName.FontFamily = FontNames.Poppins_SemiBold;
                opportunityDetails.Children.Add(storeName);

                var opportunityName = new Label {
                    FontSize = 16D
                };
                opportunityName.SetBinding(Label.TextProperty, "OpportunityName");
                opportunityName.TextColor = (Color)FindStaticResource("primary");
                opportunityName.FontFamily = FontNames.Poppins_Medium;
                opportunityDetails.Children.Add(opportunityName);

                opportunityGrid.Children.Add(opportunityDetails);
                companyDetails.Children.Add(opportunityGrid);
                companyGrid.Children.Add(companyDetails);
                topRow.Children.Add(companyGrid);

                // No row is set, so it sits in row 0 of the top row beside the company block.
                var boxes = new CollectionView {
                    HorizontalOptions = LayoutOptions.Fill,
                    VerticalOptions = LayoutOptions.Center
                };
                Grid.SetColumn(boxes, 1);
                // Each item in "Boxes" is rendered with this shared template; if the key is
                // missing, the template is null.
                boxes.ItemTemplate = (DataTemplate)FindStaticResource("HorizCardButtonTemplate");
                // Every item is measured separately rather than assuming all share the first
                // item's size.
                boxes.ItemSizingStrategy = ItemSizingStrategy.MeasureAllItems;
                boxes.SetBinding(ItemsView.ItemsSourceProperty, "Boxes");
                // Items run left to right with 2 units between them.
                boxes.ItemsLayout = new LinearItemsLayout(ItemsLayoutOrientation.Horizontal) {
                    ItemSpacing = 2D
                };
                topRow.Children.Add(boxes);
                root.Children.Add(topRow);

                // Placed in root row 2; its command comes from the bound "EstimateCommand" and its
                // look from the "BaseButton" style.
                var estimateButton = new Button {
                    Text = "Estimate now",
                    FontSize = 12D,
                    Padding = new Thickness(7D),
                    Margin = new Thickness(15, 0)
                };
                Grid.SetRow(estimateButton, 2);
                estimateButton.SetBinding(Button.CommandProperty, "EstimateCommand");
                estimateButton.Style = (Style)FindStaticResource("BaseButton");
                root.Children.Add(estimateButton);

                // Two equal star columns split by a 15-unit gutter column; at a width of 1000, the
                // 15 margin on each side leaves 970, minus 15 for the gutter gives 955, so each
                // list is 477.5 wide.
                var lists = new Grid {
                    ColumnDefinitions = new ColumnDefinitionCollection(
                        new ColumnDefinition(GridLength.Star),
                        new ColumnDefinition(new GridLength(15D)),
                        new ColumnDefinition(GridLength.Star)),
                    RowDefinitions = new RowDefinitionCollection(
                        new RowDefinition(new GridLength(50D)),
                        new RowDefinition(GridLength.Star)),
                    Margin = new Thickness(15D),
                    ColumnSpacing = 0D,
                    RowSpacing = 0D,
                    Padding = new Thickness(0D),
                    VerticalOptions = LayoutOptions.FillAndExpand,
                    HorizontalOptions = LayoutOptions.FillAndExpand
                };
                Grid.SetRow(lists, 3);

                var activitiesTitle = new Label {
                    Text = "My Activites",
                    FontSize = 16D,
                    HorizontalTextAlignment = TextAlignment.Center,
                    FontAttributes = FontAttributes.Bold
                };
                Grid.SetColumn(activitiesTitle, 0);
                Grid.SetRow(activitiesTitle, 0);
                lists.Children.Add(activitiesTitle);

                // Left list in column 0, below its title in the 50-unit row 0.
                var activities = new CollectionView {
                    VerticalOptions = LayoutOptions.FillAndExpand
                };
                Grid.SetColumn(activities, 0);
                Grid.SetRow(activities, 1);
                activities.SetBinding(ItemsView.ItemsSourceProperty, "OpportunityActivities");
                activities.ItemTemplate = (DataTemplate)FindStaticResource("OpportunityActivityDataTemplate");
                // This text is shown in place of items when the bound source is empty or null.
                activities.EmptyView = "No Activites Found";
                activities.SelectionMode = SelectionMode.Single;
                // With single selection, the selected item binding (two-way by default) pushes the
                // tapped item into the bound property, which is how a tap reaches the context.
                activities.SetBinding(SelectableItemsView.SelectedItemProperty, "OnActivityTapped");
                lists.Children.Add(activities);

                var opportunitiesTitle = new Label {
                    Text = "My Opportunities",
                    FontSize = 16D,
                    HorizontalTextAlignment = TextAlignment.Center,
                    FontAttributes = FontAttributes.Bold
                };
                Grid.SetColumn(opportunitiesTitle, 2);
                Grid.SetRow(opportunitiesTitle, 0);
                lists.Children.Add(opportunitiesTitle);

                // Right list in column 2; it reuses the same item template as the activities list,
                // so both lists expect items that template can bind to.
                var opportunities = new CollectionView {
                    VerticalOptions = LayoutOptions.FillAndExpand
                };
                Grid.SetColumn(opportunities, 2);
                Grid.SetRow(opportunities, 1);
                opportunities.SetBinding(ItemsView.ItemsSourceProperty, "OpportunityMine");
                opportunities.ItemTemplate = (DataTemplate)FindStaticResource("OpportunityActivityDataTemplate");
                opportunities.EmptyView = "No Opportunity Found";
                opportunities.SelectionMode = SelectionMode.Single;
                opportunities.SetBinding(SelectableItemsView.SelectedItemProperty, "OnOpportunityTapped");
                lists.Children.Add(opportunities);
                root.Children.Add(lists);

                // ZIndex 4 draws the loader above its siblings; its row span of 4 covers all four
                // root rows so it can overlay the whole dashboard.
                var loader = new PageLoader {
                    ZIndex = 4,
                    HorizontalOptions = LayoutOptions.Fill,
                    VerticalOptions = LayoutOptions.Center
                };
                Grid.SetColumn(loader, 0);
                Grid.SetRow(loader, 0);
                Grid.SetColumnSpan(loader, 1);
                Grid.SetRowSpan(loader, 4);
                // The loader gets its own context from the "Loader" property instead of inheriting
                // the dashboard context.
                loader.SetBinding(BindableObject.BindingContextProperty, "Loader");
                root.Children.Add(loader);

                return root;
            }

            /// <summary>
            /// Searches only the current application's resource dictionary, not page or element
            /// resources; callers must accept null, which explicit casts pass through and "as"
            /// produces for wrong types.
            /// </summary>
            private static object FindStaticResource(string key) {
                var application = Application.Current;
                // Short-circuiting on null avoids touching Resources when there is no running
                // application.
                if (application != null && application.Resources.TryGetValue(key, out var value))
                    return value;
                return null;
            }
        }
    }
}
