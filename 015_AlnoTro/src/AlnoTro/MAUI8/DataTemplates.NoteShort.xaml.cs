/*
 * Builds, in code, the view for one short-note item: a bordered grid with a 50-unit font glyph
 * icon on the left and two stacked labels for date and text on the right, all bound to the item's
 * binding context. NoteShortTemplate wraps the builder so each item gets its own view tree.
 * FindResource supplies the border style, icon color and date converter.
 */
using AlnoTro.MAUI7;
using IImage = Microsoft.Maui.Graphics.IImage;

namespace AlnoTro.MAUI8
{
    public partial class DataTemplates : ResourceDictionary
    {
        /// <summary>
        /// A new DataTemplate is returned on every read, and it calls CreateNoteShortView once for
        /// each item it renders.
        /// </summary>
        public DataTemplate NoteShortTemplate => new DataTemplate(CreateNoteShortView);

        private Border CreateNoteShortView()
        {
            var border = new Border
            {
                Style = (Style)FindResource("")
            };

            // The first column is fixed at 60 so the 50-wide image leaves a 10-unit gap before the
            // text. The star column takes the remaining width.
            var grid = new Grid
            {
                ColumnDefinitions =
                {
                    new ColumnDefinition(new GridLength(60)),
                    new ColumnDefinition(GridLength.Star)
                },
                RowDefinitions =
                {
                    new RowDefinition(GridLength.Auto)
                },
                ColumnSpacing = 0,
                RowSpacing = 0,
                Margin = new Thickness(0),
                Padding = new Thickness(0)
            };

            var image = new Image
            {
                WidthRequest = 50,
                HeightRequest = 50,
                HorizontalOptions = LayoutOptions.Start,
                VerticalOptions = LayoutOptions.Start
            };
            Grid.SetColumn(image, 0);

            var icon = new FontImageSource
            {
                FontFamily = ""
            };
            icon.SetBinding(FontImageSource.GlyphProperty, new Binding(""));
            icon.Color = (Color)FindResource("");
            icon.Size = 50;
            image.Source = icon;
            grid.Children.Add(image);

            var textStack = new VerticalStackLayout
            {
                Margin = new Thickness(0),
                Padding = new Thickness(0),
                VerticalOptions = LayoutOptions.Center
            };
            Grid.SetColumn(textStack, 1);

            var dateLabel = new Label();
            // The bound date value passes through the converter fetched from resources before it
            // is shown.
            dateLabel.SetBinding(Label.TextProperty, new Binding("", converter: (IValueConverter)FindResource("")));
            dateLabel.FontSize = 10;
            textStack.Children.Add(dateLabel);

            var textLabel = new Label();
            textLabel.SetBinding(Label.TextProperty, new Binding(""));
            textLabel.FontSize = 11;
            textStack.Children.Add(textLabel);

            grid.Children.Add(textStack);
            border.Content = grid;
            return border;
        }

        /// <summary>
        /// Checks this dictionary first, so a key defined here overrides an application-level one.
        /// Returns null when neither holds the key or no Application exists.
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
