/*
 * Builds a list-entry view in code: an outer grid wrapping an inner three-column grid with a
 * colored marker strip, a font-glyph icon and two stacked labels. The glyph and both label texts
 * are bound by path to properties of the item's data. CreateLayoutShortTemplate wraps the view
 * factory in a DataTemplate so that each created item gets its own view tree. Colors are looked up
 * by resource key in the application's resources when each view is built.
 */
using AlnoTro.MAUI7;

namespace AlnoTro.MAUI8
{
    public static class DataTemplates
    {
        public static DataTemplate CreateLayoutShortTemplate(string fontFamily, string markerColorKey, string glyphColorKey, string glyphPath, string titlePath, string captionPath)
        {
            // The lambda captures the arguments, so every view the template creates uses the same
            // font, color keys and binding paths.
            return new DataTemplate(() => CreateLayoutShortView(fontFamily, markerColorKey, glyphColorKey, glyphPath, titlePath, captionPath));
        }

        public static Grid CreateLayoutShortView(string fontFamily, string markerColorKey, string glyphColorKey, string glyphPath, string titlePath, string captionPath)
        {
            var root = new Grid
            {
                ColumnDefinitions = new ColumnDefinitionCollection(new ColumnDefinition(GridLength.Star)),
                Padding = new Thickness(0d, 5d),
                RowSpacing = 0d,
                ColumnSpacing = 0d,
                Margin = new Thickness(0d),
                HorizontalOptions = LayoutOptions.FillAndExpand
            };

            // The marker column is 5 wide and the icon column 30 wide, with a spacing of 7 between
            // columns, so the text column starts at 5 + 7 + 30 + 7 = 49 units from the left.
            var item = new Grid
            {
                ColumnDefinitions = new ColumnDefinitionCollection(
                    new ColumnDefinition(new GridLength(5d)),
                    new ColumnDefinition(new GridLength(30d)),
                    new ColumnDefinition(GridLength.Star)),
                RowDefinitions = new RowDefinitionCollection(new RowDefinition(GridLength.Auto)),
                ColumnSpacing = 7d,
                RowSpacing = 0d,
                Margin = new Thickness(0d),
                Padding = new Thickness(0d),
                HorizontalOptions = LayoutOptions.FillAndExpand
            };
            // CursorBehavior comes from AlnoTro.MAUI7; setting it on the inner grid limits
            // the hand pointer to the entry itself, not the root's 5-unit padding.
            item.SetValue(CursorBehavior.CursorProperty, CursorIcon.Hand);

            // The marker fills the single Auto row, so it stretches to the height of the taller of
            // the icon and the text stack.
            var marker = new BoxView
            {
                Color = FindColor(markerColorKey),
                VerticalOptions = LayoutOptions.FillAndExpand,
                HorizontalOptions = LayoutOptions.FillAndExpand
            };
            Grid.SetColumn(marker, 0);
            Grid.SetRow(marker, 0);
            item.Children.Add(marker);

            // The glyph is sized 40 but sits in a 30-wide column, so the Image has to scale it
            // down.
            var glyph = new FontImageSource
            {
                FontFamily = fontFamily,
                Color = FindColor(glyphColorKey),
                Size = 40d
            };
            glyph.SetBinding(FontImageSource.GlyphProperty, new Binding(glyphPath));

            var icon = new Image
            {
                HorizontalOptions = LayoutOptions.FillAndExpand,
                VerticalOptions = LayoutOptions.Start,
                Source = glyph
            };
            // No row is set here, so the icon stays in the default row 0 beside the marker.
            Grid.SetColumn(icon, 1);
            item.Children.Add(icon);

            var texts = new VerticalStackLayout
            {
                Margin = new Thickness(0d),
                Padding = new Thickness(0d),
                VerticalOptions = LayoutOptions.Center,
                Spacing = 0d
            };
            Grid.SetColumn(texts, 2);

            var title = new Label
            {
                FontSize = 11d,
                FontAttributes = FontAttributes.Bold
            };
            // The title is bold at size 11, and the caption below it is plain at size 9.
            title.SetBinding(Label.TextProperty, new Binding(titlePath));
            texts.Children.Add(title);

            var caption = new Label
            {
                FontSize = 9d
            };
            caption.SetBinding(Label.TextProperty, new Binding(captionPath));
            texts.Children.Add(caption);

            item.Children.Add(texts);
            root.Children.Add(item);

            return root;
        }

        private static Color? FindColor(string key)
        {
            // This returns null when there is no current application, when the key is missing, or
            // when the stored value is not a Color, so callers get a null color instead of an
            // exception.
            if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out var value))
                return value as Color;

            return null;
        }
    }
}
