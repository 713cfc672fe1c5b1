/*
 * Styles data cells and builds a card layout in code for a MAUI resource dictionary. Each cell
 * view overrides OnPropertyChanged and, when its type property changes, calls one of the two
 * OnIndicatorColour overloads to set its indicator border. One overload gives the border a green
 * or red shadow glow, and the other makes the shadow transparent. Both overloads give header cells
 * a WhiteSmoke background and every other cell a White one. FeatureLabelModel relies on the
 * PropertyChanged weaver for change notification.
 */
using AlnoTro.SqLiteCore;
using PropertyChanged;

namespace AlnoTro.MAUI7;

public partial class DataTemplates : ResourceDictionary {
    /// <summary>
    /// When the border has a Shadow, true makes it glow green and false makes it glow red, both
    /// with radius 10 and full opacity. The background is set even without a Shadow, and a null
    /// cellView counts as a non-header cell.
    /// </summary>
    internal static void OnIndicatorColour(Border? border, CellView? cellView, bool value) {
        if (border?.Shadow != null) {
            border.Shadow.Brush = value switch {
                true => Brush.Green,
                false => Brush.Red
            };

            border.Shadow.Radius = 10;
            border.Shadow.Opacity = 1;
        }

        if (border != null) {
            border.BackgroundColor = cellView?.CellTypeEnum == CellType.Header
                ? Colors.WhiteSmoke
                : Colors.White;
        }
    }

    /// <summary>
    /// Hides the glow instead of colouring it, and takes the header test from the type passed in
    /// rather than from a view.
    /// </summary>
    internal static void OnIndicatorColour(Border? border, CellType type) {
        border.Shadow.Brush = Brush.Transparent;
        border.BackgroundColor = type == CellType.Header ? Colors.WhiteSmoke : Colors.White;
    }

    /// <summary>
    /// Entries in this dictionary win over application-wide resources that use the same key.
    /// </summary>
    private object FindStaticResource(string key) =>
        TryGetValue(key, out var value) ? value : Application.Current!.Resources[key];

    /// <summary>
    /// Builds a card as a one-row grid: a 60-unit column holds the 50x50 glyph image, and the
    /// remaining width holds a 12-point title above a 9-point detail line.
    /// </summary>
    private Border CreateOpportunityStageShortView() {
        var glyph = new FontImageSource {
            FontFamily = "",
            Color = (Color)FindStaticResource(""),
            Size = 50
        };
        // The glyph is bound, so each bound item supplies its own icon.
        glyph.SetBinding(FontImageSource.GlyphProperty, new Binding(""));

        var stageImage = new Image {
            WidthRequest = 50,
            HeightRequest = 50,
            HorizontalOptions = LayoutOptions.Start,
            VerticalOptions = LayoutOptions.Start,
            Source = glyph
        };
        Grid.SetColumn(stageImage, 0);

        var titleLabel = new Label { FontSize = 12 };
        titleLabel.SetBinding(Label.TextProperty, new Binding(""));

        var detailLabel = new Label { FontSize = 9 };
        detailLabel.SetBinding(Label.TextProperty, new Binding(""));

        var textStack = new VerticalStackLayout {
            Margin = new Thickness(0),
            Padding = new Thickness(0),
            VerticalOptions = LayoutOptions.Center,
            Children = { titleLabel, detailLabel }
        };
        Grid.SetColumn(textStack, 1);

        var grid = new Grid {
            ColumnDefinitions = { new ColumnDefinition(new GridLength(60)), new ColumnDefinition(GridLength.Star) },
            RowDefinitions = { new RowDefinition(GridLength.Auto) },
            ColumnSpacing = 0,
            RowSpacing = 0,
            Margin = new Thickness(0),
            Padding = new Thickness(0),
            Children = { stageImage, textStack }
        };

        return new Border {
            Style = (Style)FindStaticResource(""),
            Content = grid
        };
    }
}

[AddINotifyPropertyChangedInterface]
public partial class FeatureLabelModel {
    /// <summary>
    /// Because the property is required, object initializers must set Feature, and the attribute
    /// makes its setter raise PropertyChanged.
    /// </summary>
    public required string Feature { get; set; }
}

public partial class CellView {
    #region Overrides of BindableObject

    /// <summary>
    /// Only the "CellType" property triggers restyling. DisplayName cells also get a bold
    /// orange-red top label, and cell types other than DisplayName and Header keep their current
    /// styling.
    /// </summary>
    protected override void OnPropertyChanged(string? propertyName = null) {
        if (propertyName is "CellType") {
            switch (CellTypeEnum) {
                case CellType.DisplayName:
                    TopLabel.TextColor = Colors.OrangeRed;
                    TopLabel.FontAttributes = FontAttributes.Bold;
                    DataTemplates.OnIndicatorColour(BorderIndicator, this, false);
                    break;
                case CellType.Header:
                    DataTemplates.OnIndicatorColour(BorderIndicator, this, false);
                    break;
            }
        }

        // The base call keeps the normal bindable-property notification running for every
        // property.
        base.OnPropertyChanged(propertyName);
    }

    #endregion
}

public partial class CellStaticStringView {
    #region Overrides of BindableObject

    /// <summary>
    /// On a "CellType" change, the indicator glow is cleared and the background is set from the
    /// type.
    /// </summary>
    protected override void OnPropertyChanged(string? propertyName = null) {
        if (propertyName is "CellType") {
            if (CellTypeEnum == CellType.Header) {
                DataTemplates.OnIndicatorColour(BorderIndicator, CellTypeEnum);
            }

            DataTemplates.OnIndicatorColour(BorderIndicator, CellTypeEnum);
        }

        base.OnPropertyChanged(propertyName);
    }

    #endregion
}

public partial class CellViewPhoto {
    #region Overrides of BindableObject

    /// <summary>
    /// This view reacts to the property named "Type" rather than "CellType".
    /// </summary>
    protected override async void OnPropertyChanged(string? propertyName = null) {
        if (propertyName is "Type") {
            if (CellTypeEnum == CellType.Header) {
                DataTemplates.OnIndicatorColour(BorderIndicator, CellTypeEnum);
            }

            DataTemplates.OnIndicatorColour(BorderIndicator, CellTypeEnum);
        }

        base.OnPropertyChanged(propertyName);
    }
    #endregion
}
