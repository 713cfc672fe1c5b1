/*
 * Builds in code the item template for picker options: a rounded chip that holds a round action
 * button, an icon and a caption. Each time the template is instantiated for an item,
 * CreatePickerOptionView creates fresh views. It binds the caption to the item's Text and the icon
 * to its Glyph, and it wires the button to the PickerOptionCommand of the nearest
 * AutoCompleteField ancestor, passing the item itself as the parameter. Colors and the button
 * glyph come from FindResource, which looks in this dictionary first and then in the application
 * resources.
 */
using CommunityToolkit.Maui.Core;
using AlnoTro.MAUI7.Controls;
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7;

public partial class DataTemplates : ResourceDictionary
{
    /// <summary>
    /// Picker option chip: action button, icon and caption inside a rounded border
    /// </summary>
    public DataTemplate PickerOptionTemplate => new DataTemplate(CreatePickerOptionView);

    /// <summary>
    /// Called once for each item the template realizes, so no view here is shared between items.
    /// Resource lookups happen at each call, not once when the template is created.
    /// </summary>
    private View CreatePickerOptionView()
    {
        var actionButton = new ImageButton
        {
            WidthRequest = 15,
            HorizontalOptions = LayoutOptions.Center,
            VerticalOptions = LayoutOptions.Center
        };
        // FindAncestor walks up the visual tree from the chip to the first AutoCompleteField. The
        // command binding resolves only when the chip sits inside such a control.
        actionButton.SetBinding(ImageButton.CommandProperty,
            new Binding("PickerOptionCommand", source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(AutoCompleteField))));
        // The "." path binds to the item itself, so the command receives the whole option object
        // rather than one of its fields.
        actionButton.SetBinding(ImageButton.CommandParameterProperty, new Binding("."));
        actionButton.SetValue(CursorBehavior.CursorProperty, CursorIcon.Hand);
        actionButton.Source = new FontImageSource
        {
            FontFamily = "IconFont",
            Glyph = (string)FindResource("PickerOptionButtonGlyph"),
            Size = 15,
            Color = (Color)FindResource("PickerOptionButtonColor")
        };

        // A 30 by 30 border with a corner radius of 15 is a circle, because the radius is half the
        // side length.
        var buttonBorder = new RadBorder
        {
            WidthRequest = 30,
            HeightRequest = 30,
            BorderColor = (Color)FindResource("PickerOptionAccentColor"),
            BorderThickness = new Thickness(0.5),
            CornerRadius = new Thickness(15)
        };
        buttonBorder.SetValue(CursorBehavior.CursorProperty, CursorIcon.Hand);
        // The group name "CommonStates" and the state names "Normal" and "PointerOver" must match
        // the names MAUI sets itself. On hover the background changes from
        // PickerOptionBackgroundColor to the accent color, and it goes back when the pointer
        // leaves.
        VisualStateManager.SetVisualStateGroups(buttonBorder, new VisualStateGroupList
        {
            new VisualStateGroup
            {
                Name = "CommonStates",
                States =
                {
                    new VisualState
                    {
                        Name = "Normal",
                        Setters = { new Setter { Property = VisualElement.BackgroundColorProperty, Value = FindResource("PickerOptionBackgroundColor") } }
                    },
                    new VisualState
                    {
                        Name = "PointerOver",
                        Setters = { new Setter { Property = VisualElement.BackgroundColorProperty, Value = FindResource("PickerOptionAccentColor") } }
                    }
                }
            }
        });
        buttonBorder.Content = actionButton;

        var iconSource = new FontImageSource
        {
            FontFamily = "IconFont",
            Size = 15,
            Color = (Color)FindResource("PickerOptionAccentColor")
        };
        // The glyph comes from the item's Glyph property, while the font, size and accent color
        // stay fixed for every item.
        iconSource.SetBinding(FontImageSource.GlyphProperty, new Binding("Glyph"));
        var icon = new Image
        {
            WidthRequest = 15,
            HeightRequest = 15,
            Source = iconSource
        };

        var caption = new Label
        {
            FontSize = 10,
            HorizontalOptions = LayoutOptions.Center,
            VerticalOptions = LayoutOptions.Center,
            Margin = new Thickness(10, 2)
        };
        caption.SetBinding(Label.TextProperty, new Binding("Text"));

        // The three columns hold the 30-wide button circle, the 15-wide icon, and then the
        // caption, which is sized to its text by Auto.
        var grid = new Grid
        {
            ColumnDefinitions =
            {
                new ColumnDefinition(new GridLength(30)),
                new ColumnDefinition(new GridLength(15)),
                new ColumnDefinition(GridLength.Auto)
            },
            RowDefinitions = { new RowDefinition(GridLength.Auto) },
            RowSpacing = 0,
            ColumnSpacing = 0,
            Padding = new Thickness(0),
            Margin = new Thickness(0),
            HorizontalOptions = LayoutOptions.Start
        };
        grid.Add(buttonBorder, 0, 0);
        grid.Add(icon, 1, 0);
        grid.Add(caption, 2, 0);

        // MinimumWidthRequest of 70 keeps a chip with a short caption at least 70 units wide.
        return new RadBorder
        {
            BorderColor = (Color)FindResource("PickerOptionBorderColor"),
            BorderThickness = new Thickness(1),
            Margin = new Thickness(2),
            CornerRadius = new Thickness(15),
            MinimumWidthRequest = 70,
            Content = grid
        };
    }

    /// <summary>
    /// Looks the key up in this dictionary first, then in the application resources, and returns
    /// null when neither has it. For a missing key, the (Color) and (string) casts at the call
    /// sites then yield null, and the Setter values become null.
    /// </summary>
    private object FindResource(string key)
    {
        if (TryGetValue(key, out var value))
            return value;
        // Application.Current is checked because it can be null when no application is running.
        // Without the check, this second lookup would throw.
        if (Application.Current != null && Application.Current.Resources.TryGetValue(key, out value))
            return value;
        return null;
    }
}
