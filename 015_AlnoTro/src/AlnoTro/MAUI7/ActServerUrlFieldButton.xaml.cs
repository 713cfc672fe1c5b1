/*
 * Defines a content view with two bindable properties, Label and Color, whose change callbacks
 * forward each new value to bMainButton: Label sets its text directly and Color goes through
 * SetColor.
 */
namespace AlnoTro.MAUI7;

public partial class ActServerUrlFieldButton : ContentView
{
    #region label

    /// <summary>
    /// Registered as propertyChanging, so the callback runs before the new value is stored.
    /// </summary>
    public static readonly BindableProperty LabelProperty = BindableProperty.Create("Label", typeof(string), typeof(ActServerUrlFieldButton), null, propertyChanging: LabelPropertyChanged);

    public string Label
    {
        get => (string)GetValue(LabelProperty);
        set => SetValue(LabelProperty, value);
    }

    private static void LabelPropertyChanged(BindableObject bindable, object oldvalue, object newvalue)
    {
        var self = (ActServerUrlFieldButton)bindable;

        // Both values are typed object, so this is a reference check, not string equality.
        if (oldvalue != newvalue)
        {
            // If bMainButton is still null the button is not updated, but the property value is
            // still stored.
            if (self == null || self.bMainButton == null)
                return;

            self.bMainButton.Text = (string)newvalue;
        }
    }

    #endregion

    #region color

    /// <summary>
    /// Holds an ImageSource, which is passed unchanged to SetColor.
    /// </summary>
    public static readonly BindableProperty ColorProperty = BindableProperty.Create("Color", typeof(ImageSource), typeof(ActServerUrlFieldButton), null, propertyChanging: ColorPropertyChanged);

    public ImageSource Color
    {
        get => (ImageSource)GetValue(ColorProperty);
        set => SetValue(ColorProperty, value);
    }

    private static void ColorPropertyChanged(BindableObject bindable, object oldvalue, object newvalue)
    {
        var self = (ActServerUrlFieldButton)bindable;

        if (oldvalue != newvalue)
        {
            if (self == null || self.bMainButton == null)
                return;

            self.SetColor((ImageSource)newvalue);
        }
    }

    #endregion
}
