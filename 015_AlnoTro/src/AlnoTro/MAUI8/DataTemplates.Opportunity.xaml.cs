/*
 * Builds the view for each opportunity item: a padded grid with a 32-pixel icon in the auto-width
 * left column and stacked labels in the right column, each bound by property name to the item's
 * binding context.
 */
using AlnoTro.MAUI7;
using Microsoft.Maui.Controls;

namespace AlnoTro.MAUI8
{
    public partial class DataTemplates : ResourceDictionary
    {
        /// <summary>
        /// The getter builds a new DataTemplate on every read, and its factory builds a fresh grid
        /// for each item.
        /// </summary>
        public DataTemplate OpportunityTemplate => new DataTemplate(() =>
        {
            Grid grid = new Grid
            {
                ColumnDefinitions =
                {
                    new ColumnDefinition(GridLength.Auto),
                    new ColumnDefinition(GridLength.Star)
                },
                Padding = new Thickness(5)
            };

            Image icon = new Image { WidthRequest = 32, HeightRequest = 32 };
            icon.SetBinding(Image.SourceProperty, nameof(OpportunityShort.Icon));
            grid.Add(icon, 0, 0);

            VerticalStackLayout details = new VerticalStackLayout();
            // Only the name label is bold; the rest get FontAttributes.None by default.
            details.Add(CreateLabel(nameof(OpportunityShort.name), FontAttributes.Bold));
            details.Add(CreateLabel(nameof(OpportunityShort.EstimatedCloseDateFormatted)));
            details.Add(CreateLabel(nameof(OpportunityShort.contactNames)));
            details.Add(CreateLabel(nameof(OpportunityShort.ProcessName)));
            details.Add(CreateLabel(nameof(OpportunityShort.StageName)));
            details.Add(CreateLabel(nameof(OpportunityShort.recordManager)));
            details.Add(CreateLabel(nameof(OpportunityShort.ProductTotalFormatted)));
            grid.Add(details, 1, 0);

            return grid;
        });

        /// <summary>
        /// Binds Text to the given path on the binding context that the label inherits from its
        /// parent.
        /// </summary>
        private static Label CreateLabel(string path, FontAttributes attributes = FontAttributes.None)
        {
            Label label = new Label { FontAttributes = attributes };
            label.SetBinding(Label.TextProperty, path);
            return label;
        }
    }
}
