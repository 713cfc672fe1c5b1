/*
 * Builds a splash screen's view tree in code and hands it back from a resource dictionary as a
 * template body. The root grid takes its BindingContext from the templated parent, so every
 * path-only binding below (SubText, IsProcessing, PhoneState values, the commands and progress
 * flags) resolves against the templated control's context. Inner elements are assembled bottom-up
 * and attached to their parents, then to the root. Colors and styles come from FindResource, which
 * checks this dictionary first and then the application's resources.
 */
namespace __XamlGeneratedCode__
{
    using AlnoTro.MAUI7.Controls;
    using Microsoft.Maui;
    using Microsoft.Maui.Controls;
    using Microsoft.Maui.Graphics;

    public partial class __TypeF0CBCE1B5A3FF770 : global::Microsoft.Maui.Controls.ResourceDictionary
    {
        /// <summary>
        /// Each call builds a new, unshared tree of controls, so the template can be applied to
        /// more than one control.
        /// </summary>
        internal object CreateSplashPageTemplate()
        {
            var root = new Grid
            {
                ColumnDefinitions = { new ColumnDefinition(GridLength.Star) },
                RowDefinitions = { new RowDefinition(GridLength.Star) },
                HorizontalOptions = LayoutOptions.Fill,
                VerticalOptions = LayoutOptions.Fill,
            };
            // Without this relative binding, descendants would inherit whatever context the root
            // happened to get, and paths like "PhoneState.StatusText" would not find the templated
            // control's view model.
            root.SetBinding(BindableObject.BindingContextProperty, new Binding("BindingContext", source: RelativeBindingSource.TemplatedParent));

            // The rows are 60 units fixed for the logo, Auto for the message stack and 15 units
            // for the progress bar. MaximumWidthRequest keeps wide screens from stretching the
            // centered block past 600.
            var content = new Grid
            {
                ColumnDefinitions = { new ColumnDefinition(GridLength.Star) },
                RowDefinitions =
                {
                    new RowDefinition(new GridLength(60)),
                    new RowDefinition(GridLength.Auto),
                    new RowDefinition(new GridLength(15)),
                },
                VerticalOptions = LayoutOptions.Center,
                MaximumWidthRequest = 600,
                HorizontalOptions = LayoutOptions.Center,
            };

            var logo = new Logo();
            logo.SetValue(Grid.ColumnProperty, 0);
            logo.SetValue(Grid.RowProperty, 0);
            logo.SetValue(View.HorizontalOptionsProperty, LayoutOptions.Center);
            content.Add(logo);

            var messageStack = new VerticalStackLayout
            {
                HorizontalOptions = LayoutOptions.Fill,
                Spacing = 15,
            };
            messageStack.SetValue(Grid.ColumnProperty, 0);
            messageStack.SetValue(Grid.RowProperty, 1);

            var subTextLabel = new Label();
            subTextLabel.SetBinding(Label.TextProperty, "SubText");
            subTextLabel.FontSize = 14;
            // The as-cast yields null when the key is absent or the value is not a Color.
            subTextLabel.TextColor = FindResource("SplashTextColor") as Color;
            subTextLabel.HorizontalOptions = LayoutOptions.Fill;
            subTextLabel.HorizontalTextAlignment = TextAlignment.Center;
            subTextLabel.VerticalOptions = LayoutOptions.Center;
            messageStack.Add(subTextLabel);

            var statusPanel = new VerticalStackLayout
            {
                HorizontalOptions = LayoutOptions.Fill,
            };
            // Nested visibility applies here: the status border and retry button appear only when
            // IsProcessing and their own PhoneState flag are both true.
            statusPanel.SetBinding(VisualElement.IsVisibleProperty, "IsProcessing");

            var statusBorder = new Border();
            statusBorder.BackgroundColor = FindResource("SplashStatusColor") as Color;
            statusBorder.Padding = new Thickness(3);
            statusBorder.Margin = new Thickness(0, 7, 0, 7);
            statusBorder.SetBinding(VisualElement.IsVisibleProperty, "PhoneState.HasStatus");

            var statusLabel = new Label();
            statusLabel.SetBinding(Label.TextProperty, "PhoneState.StatusText");
            statusLabel.FontAttributes = FontAttributes.Italic;
            statusLabel.Padding = new Thickness(7);
            statusLabel.FontSize = 11;
            statusBorder.Content = statusLabel;
            statusPanel.Add(statusBorder);

            // No binding is set on this view, so it works from the inherited context.
            statusPanel.Add(new SyncProgressCollectionView());

            var retryButton = new Button();
            retryButton.Text = "Retry";
            retryButton.SetBinding(VisualElement.IsVisibleProperty, "PhoneState.CanRetry");
            retryButton.SetBinding(Button.CommandProperty, "RetryCommand");
            retryButton.Style = FindResource("SplashButtonStyle") as Style;
            statusPanel.Add(retryButton);

            messageStack.Add(statusPanel);

            var quitButton = new Button();
            quitButton.Text = "Quit App";
            quitButton.SetBinding(VisualElement.IsVisibleProperty, "ShowQuit");
            quitButton.Style = FindResource("SplashButtonStyle") as Style;
            quitButton.SetBinding(Button.CommandProperty, "QuitCommand");
            // The quit button sits outside the status panel, so ShowQuit alone controls it even
            // while IsProcessing is false.
            messageStack.Add(quitButton);

            content.Add(messageStack);

            var progressBar = new ProgressBar();
            progressBar.SetValue(Grid.ColumnProperty, 0);
            progressBar.SetValue(Grid.RowProperty, 2);
            progressBar.SetBinding(VisualElement.IsVisibleProperty, "ShowProgress");
            // Progress uses a 0 to 1 scale, so a LoadProgress of 0.25 fills a quarter of the bar.
            progressBar.SetBinding(ProgressBar.ProgressProperty, "LoadProgress");
            progressBar.ProgressColor = FindResource("SplashProgressColor") as Color;
            progressBar.HorizontalOptions = LayoutOptions.Fill;
            progressBar.VerticalOptions = LayoutOptions.Fill;
            content.Add(progressBar);

            root.Add(content);
            return root;
        }

        /// <summary>
        /// On a duplicate key the local entry wins over the application's. The method returns null
        /// when neither dictionary has the key or when Application.Current is null.
        /// </summary>
        private object FindResource(string key)
        {
            if (TryGetValue(key, out var value))
                return value;
            if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out value))
                return value;
            return null;
        }
    }
}
