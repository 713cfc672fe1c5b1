/*
 * Builds the visual tree for a mail-merge sender template in code: a scroll view holding three
 * bordered sections for the sender, the recipients and sending progress. The scroll view's binding
 * context comes from the templated parent, and the other bindings inherit that context, so the
 * tree keeps no state of its own. Each section pairs a RadBorder from CreateSectionBorder with a
 * heading from CreateHeading. Colors, styles and the item template come from FindResource, so
 * those keys must exist in Application.Current.Resources before CreateContent runs.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace __XamlGeneratedCode__ {
    
    
    /// <summary>
    /// ControlTemplates
    /// </summary>
    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary {

        private sealed partial class MergeMailSenderTemplate {

            /// <summary>
            /// Each call builds a new, separate tree and nothing is cached, so two controls using
            /// the template never share child views.
            /// </summary>
            internal object CreateContent() {
                var scrollView = new ScrollView { HorizontalOptions = LayoutOptions.FillAndExpand };
                // Setting BindingContext from a path on the templated parent makes every
                // descendant binding below resolve against that object, not against the control
                // that hosts the template.
                scrollView.SetBinding(BindableObject.BindingContextProperty,
                    new Binding(XamlStrings.TemplateContextPath(), source: RelativeBindingSource.TemplatedParent));

                var sections = new VerticalStackLayout {
                    HorizontalOptions = LayoutOptions.FillAndExpand,
                    Spacing = 15d
                };

                // Sender
                var senderBorder = CreateSectionBorder();
                var senderStack = new VerticalStackLayout {
                    Spacing = 15d,
                    HorizontalOptions = LayoutOptions.FillAndExpand
                };
                senderStack.Children.Add(CreateHeading(XamlStrings.SenderSectionTitle()));
                var senderLabel = new Label();
                senderLabel.SetBinding(Label.TextProperty, new Binding(XamlStrings.SenderPath()));
                // Uses the same detail color key as the recipient count label further down, so
                // both kinds of secondary text match.
                senderLabel.TextColor = FindResource<Color>(XamlStrings.DetailTextColorKey());
                senderLabel.FontSize = 16d;
                senderLabel.FontAttributes = FontAttributes.Bold;
                senderStack.Children.Add(senderLabel);
                senderBorder.Content = senderStack;
                sections.Children.Add(senderBorder);

                // Recipients
                var recipientsBorder = CreateSectionBorder();
                var recipientsStack = new VerticalStackLayout {
                    Spacing = 15d,
                    HorizontalOptions = LayoutOptions.FillAndExpand
                };
                recipientsStack.Children.Add(CreateHeading(XamlStrings.RecipientsText()));

                var toolbar = new global::Telerik.Maui.Controls.RadToolbar();
                // The corner radius is given as a Thickness, so all four corners get the same
                // radius of 7.
                toolbar.SetValue(global::Telerik.Maui.Controls.RadBorderContentView.CornerRadiusProperty, new Thickness(7d));
                // ItemsSource is an attached property from RadToolbarExtensions, so the toolbar's
                // items come from a bound collection rather than being declared here.
                toolbar.SetBinding(global::AlnoTro.MAUI7.RadToolbarExtensions.ItemsSourceProperty, new Binding(XamlStrings.ToolbarItemsPath()));
                // The toolbar and the Send button bind to the same visibility path, so they appear
                // and disappear together.
                toolbar.SetBinding(VisualElement.IsVisibleProperty, new Binding(XamlStrings.ShowActionsPath()));
                recipientsStack.Children.Add(toolbar);

                var recipientsView = new CollectionView();
                Grid.SetColumn(recipientsView, 1);
                Grid.SetRow(recipientsView, 0);
                recipientsView.HorizontalOptions = LayoutOptions.FillAndExpand;
                recipientsView.VerticalOptions = LayoutOptions.FillAndExpand;
                // Capping the height at 500 makes a long recipient list scroll inside the
                // collection view instead of stretching the outer scroll view.
                recipientsView.MaximumHeightRequest = 500d;
                recipientsView.SetBinding(ItemsView.ItemsSourceProperty, new Binding(XamlStrings.RecipientsText()));
                // Every recipient row is drawn from one shared DataTemplate taken from the
                // application resources.
                recipientsView.ItemTemplate = FindResource<DataTemplate>(XamlStrings.RecipientTemplateKey());
                recipientsStack.Children.Add(recipientsView);

                var countLabel = new Label {
                    TextColor = FindResource<Color>(XamlStrings.DetailTextColorKey()),
                    FontSize = 10d
                };
                // Only the middle span is bound. For a count of 12 the label shows the fixed
                // prefix, then "12", then the fixed suffix, and only the number changes when the
                // count updates.
                var countSpan = new Span();
                countSpan.SetBinding(Span.TextProperty, new Binding(XamlStrings.RecipientCountPath()));
                var countText = new FormattedString();
                countText.Spans.Add(new Span { Text = XamlStrings.CountPrefixText() });
                countText.Spans.Add(countSpan);
                countText.Spans.Add(new Span { Text = XamlStrings.CountSuffixText() });
                countLabel.FormattedText = countText;
                recipientsStack.Children.Add(countLabel);
                recipientsBorder.Content = recipientsStack;
                sections.Children.Add(recipientsBorder);

                // Progress
                var progressBorder = CreateSectionBorder();
                // A single binding shows or hides the whole progress section, including its
                // status, bar and buttons.
                progressBorder.SetBinding(VisualElement.IsVisibleProperty, new Binding(XamlStrings.ProgressVisiblePath()));
                var progressStack = new VerticalStackLayout {
                    Spacing = 15d,
                    HorizontalOptions = LayoutOptions.FillAndExpand
                };
                progressStack.Children.Add(CreateHeading(XamlStrings.ProgressTitle()));

                var statusBorder = new global::Telerik.Maui.Controls.RadBorder {
                    CornerRadius = new Thickness(15d),
                    BorderThickness = new Thickness(1d)
                };
                statusBorder.BorderColor = FindResource<Color>(XamlStrings.BorderColorKey());
                // Horizontal padding is 15 and vertical padding is 7, giving the status text a
                // pill-shaped frame that fits the radius of 15.
                statusBorder.Padding = new Thickness(15d, 7d);
                var statusLabel = new Label();
                statusLabel.SetBinding(Label.TextProperty, new Binding(XamlStrings.StatusPath()));
                statusLabel.FontSize = 11d;
                statusLabel.FontAttributes = FontAttributes.Italic;
                statusBorder.Content = statusLabel;
                progressStack.Children.Add(statusBorder);

                var progressBar = new ProgressBar();
                // ProgressBar.Progress works on a 0 to 1 scale, so the bound value must be a
                // fraction; for example, 0.25 fills a quarter of the bar.
                progressBar.SetBinding(ProgressBar.ProgressProperty, new Binding(XamlStrings.ProgressPath()));
                progressBar.HorizontalOptions = LayoutOptions.FillAndExpand;
                progressBar.ProgressColor = FindResource<Color>(XamlStrings.ProgressColorKey());
                // The unfilled track uses the border color, so the empty part of the bar matches
                // the section outlines.
                progressBar.BackgroundColor = FindResource<Color>(XamlStrings.BorderColorKey());
                progressBar.HeightRequest = 50d;
                progressStack.Children.Add(progressBar);

                var buttons = new VerticalStackLayout {
                    HorizontalOptions = LayoutOptions.Fill,
                    Spacing = 2d
                };
                // Each button has its own visibility and command paths. The second and third share
                // the secondary style, which sets the Send button apart.
                buttons.Children.Add(CreateActionButton(XamlStrings.SendButtonText(), XamlStrings.ShowActionsPath(),
                    XamlStrings.PrimaryButtonStyleKey(), XamlStrings.SendCommandPath()));
                buttons.Children.Add(CreateActionButton(XamlStrings.SecondButtonText(), XamlStrings.SecondButtonVisiblePath(),
                    XamlStrings.SecondaryButtonStyleKey(), XamlStrings.SecondCommandPath()));
                buttons.Children.Add(CreateActionButton(XamlStrings.ThirdButtonText(), XamlStrings.ThirdButtonVisiblePath(),
                    XamlStrings.SecondaryButtonStyleKey(), XamlStrings.ThirdCommandPath()));
                progressStack.Children.Add(buttons);
                progressBorder.Content = progressStack;
                sections.Children.Add(progressBorder);

                scrollView.Content = sections;
                return scrollView;
            }

            /// <summary>
            /// Returns a new border on each call, because a view can have only one parent and each
            /// section needs its own.
            /// </summary>
            private static global::Telerik.Maui.Controls.RadBorder CreateSectionBorder() {
                var border = new global::Telerik.Maui.Controls.RadBorder {
                    HorizontalOptions = LayoutOptions.FillAndExpand,
                    Padding = new Thickness(30d),
                    CornerRadius = new Thickness(15d),
                    BorderThickness = new Thickness(1d)
                };
                border.BorderColor = FindResource<Color>(XamlStrings.BorderColorKey());
                return border;
            }

            /// <summary>
            /// Headings get a fixed size of 20 and the shared heading color, which gives all three
            /// sections the same title style.
            /// </summary>
            private static Label CreateHeading(string text) {
                return new Label {
                    Text = text,
                    TextColor = FindResource<Color>(XamlStrings.HeadingTextColorKey()),
                    FontSize = 20d
                };
            }

            /// <summary>
            /// The caption is fixed at build time. Visibility and the command are bound to paths on
            /// the inherited context, so the view model decides whether each action shows and what
            /// it runs.
            /// </summary>
            private static Button CreateActionButton(string text, string visiblePath, string styleKey, string commandPath) {
                var button = new Button { Text = text };
                button.SetBinding(VisualElement.IsVisibleProperty, new Binding(visiblePath));
                button.Style = FindResource<Style>(styleKey);
                button.SetBinding(Button.CommandProperty, new Binding(commandPath));
                return button;
            }

            /// <summary>
            /// Looks only in Application.Current.Resources and ignores any resources on the element
            /// itself. The result is cast directly, so a value of another type throws
            /// InvalidCastException.
            /// </summary>
            private static T FindResource<T>(string key) {
                return (T)Application.Current.Resources[key];
            }
        }
    }
}
