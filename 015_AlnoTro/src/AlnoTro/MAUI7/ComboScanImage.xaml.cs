/*
 * Settings for a picker-and-image control, held as bindable properties: a title, option list,
 * selection, image source, border styling, a required flag, a cursor and a date filter. Most
 * setters write through SetValue and then raise PropertyChanged again. AttentionCue is the only
 * property with behavior here. Its change callback restyles the named borderedControl, thick and
 * orange-brown while the cue is on and thin and blue-gray when it is off, and then stops any
 * animation named "border_animation" that is running on Content. StopScan gives listeners a plain
 * EventArgs notification.
 */
using CommunityToolkit.Maui.Core;
using CommunityToolkit.Maui.Extensions;
using AlnoTro.MAUI7.Controls;
using System.Collections;
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7;

public partial class ComboScanImage : ContentView
{
    #region Events
    /// <summary>
    /// StopScan is null until something subscribes, so any code that raises it has to null-check it
    /// first.
    /// </summary>
    public event EventHandler<EventArgs> StopScan;
    #endregion
    #region BindableProperties
    /// <summary>
    /// Indicates user needs to select a spoken language first from dropdown selection
    /// Use this bool to flash borderedControl to didactic to user.
    /// </summary>
    public bool AttentionCue
    {
        get { return (bool)GetValue(AttentionCueProperty); }
        set { SetValue(AttentionCueProperty, value); OnPropertyChanged(nameof(AttentionCue)); }
    }
    /// <summary>
    /// The lambda unboxes both the old and the new value as bool. On the first change, the old
    /// value is the default false. The "as" cast succeeds because this callback is registered only
    /// on ComboScanImage. The callback fires only on a real change, so setting true twice restyles
    /// the border once.
    /// </summary>
    public static readonly BindableProperty AttentionCueProperty = BindableProperty.Create(nameof(AttentionCue),
                                                                                typeof(bool),
                                                                                typeof(ComboScanImage), false, propertyChanged: (b, o, n) => (b as ComboScanImage).AttentionCueChanged((bool)o, (bool)n));

    /// <summary>
    /// Control's name, must be unique
    /// Specifies id field in HHSQlite database table
    /// </summary>
    public string Name
    {
        get { return (string)GetValue(NameProperty); }
        set { SetValue(NameProperty, value); OnPropertyChanged(nameof(Name)); }
    }
    /// <summary>
    /// No default is given, so Name is null until it is set.
    /// </summary>
    public static readonly BindableProperty NameProperty = BindableProperty.Create(nameof(Name),
                                                                                typeof(string),
                                                                                typeof(ComboScanImage));
    /// <summary>
    /// Picker list title
    /// </summary>
    public string Title
    {
        get { return (string)GetValue(TitleProperty); }
        set { SetValue(TitleProperty, value); OnPropertyChanged(nameof(Title)); }
    }
    public static readonly BindableProperty TitleProperty = BindableProperty.Create(nameof(Title),
                                                                                typeof(string),
                                                                                typeof(ComboScanImage));

    /// <summary>
    /// List of items to populate suggestion box
    /// List can be strings, float/double, int, DateTime
    /// </summary>
    public IList PickerItems
    {
        get { return (IList)GetValue(PickerItemsSourceProperty); }
        set { SetValue(PickerItemsSourceProperty, value); OnPropertyChanged(nameof(PickerItems)); }
    }
    /// <summary>
    /// No defaultValueCreator is given, so PickerItems stays null until a list is assigned. Code
    /// that reads it must allow for null. This differs from AutoCompleteField.PickerItems, which
    /// starts as an empty list.
    /// </summary>
    public static readonly BindableProperty PickerItemsSourceProperty = BindableProperty.Create(nameof(PickerItems),
                                                                                typeof(IList),
                                                                                typeof(ComboScanImage));
    /// <summary>
    /// Value returned by user selection from results
    /// </summary>
    public string PickerItemSelected
    {
        get { return (string)GetValue(PickerItemSelectedProperty); }
        set { SetValue(PickerItemSelectedProperty, value); OnPropertyChanged(nameof(PickerItemSelected)); }
    }
    /// <summary>
    /// The selection is stored as a string, with no link to the element type of PickerItems.
    /// </summary>
    public static readonly BindableProperty PickerItemSelectedProperty = BindableProperty.Create(nameof(PickerItemSelected),
                                                                                typeof(string),
                                                                                typeof(ComboScanImage));
    /// <summary>
    /// Image path
    /// </summary>
    public ImageSource ComponentImagePath
    {
        get { return (ImageSource)GetValue(ComponentImagePathProperty); }
        set { SetValue(ComponentImagePathProperty, value); OnPropertyChanged(nameof(ComponentImagePath)); }
    }
    /// <summary>
    /// Holds an ImageSource object, not a file path string. It is null until set.
    /// </summary>
    public static readonly BindableProperty ComponentImagePathProperty = BindableProperty.Create(nameof(ComponentImagePath),
                                                                                typeof(ImageSource),
                                                                                typeof(ComboScanImage));
    /// <summary>
    /// Method override for creating border color object from string
    /// </summary>
    public Color BorderColor
    {
        get { return (Color)GetValue(BorderColorProperty); }
        set { SetValue(BorderColorProperty, value); OnPropertyChanged(nameof(BorderColor)); }
    }
    /// <summary>
    /// This default color object is created once and shared as the default by every ComboScanImage.
    /// </summary>
    public static readonly BindableProperty BorderColorProperty = BindableProperty.Create(nameof(BorderColor),
                                                                                typeof(Color),
                                                                                typeof(ComboScanImage), Color.FromRgba("#000"));
    /// <summary>
    /// Method override for creating border thickness object from string
    /// </summary>
    public Thickness BorderThickness
    {
        get { return (Thickness)GetValue(BorderThicknessProperty); }
        set { SetValue(BorderThicknessProperty, value); OnPropertyChanged(nameof(BorderThickness)); }
    }
    /// <summary>
    /// With no default given, the thickness starts at zero on every side.
    /// </summary>
    public static readonly BindableProperty BorderThicknessProperty = BindableProperty.Create(nameof(BorderThickness),
                                                                                typeof(Thickness),
                                                                                typeof(ComboScanImage));
    /// <summary>
    /// Method override for creating corner radius object from string
    /// </summary>
    public Thickness CornerRadius
    {
        get { return (Thickness)GetValue(CornerRadiusProperty); }
        set { SetValue(CornerRadiusProperty, value); OnPropertyChanged(nameof(CornerRadius)); }
    }
    /// <summary>
    /// The corner radius is typed as Thickness, so it holds four values, all zero by default.
    /// </summary>
    public static readonly BindableProperty CornerRadiusProperty = BindableProperty.Create(nameof(CornerRadius),
                                                                                typeof(Thickness),
                                                                                typeof(ComboScanImage));
    /// <summary>
    /// Flag to indicate title is required. Changes Title Font Attribute
    /// </summary>
    public bool IsRequiredField
    {
        get { return (bool)GetValue(IsRequiredFieldProperty); }
        set { SetValue(IsRequiredFieldProperty, value); OnPropertyChanged(nameof(IsRequiredField)); }
    }
    /// <summary>
    /// Defaults to false.
    /// </summary>
    public static readonly BindableProperty IsRequiredFieldProperty = BindableProperty.Create(nameof(IsRequiredField),
                                                                                typeof(bool),
                                                                                typeof(ComboScanImage), false);
    /// <summary>
    /// Sets cursor behavior for Windows. MacCatalyst is Hand/Pointer.
    /// </summary>
    public CursorIcon Cursor
    {
        get { return (CursorIcon)GetValue(CursorProperty); }
        set { SetValue(CursorProperty, value); OnPropertyChanged(nameof(Cursor)); }
    }
    /// <summary>
    /// Defaults to CursorIcon.Arrow.
    /// </summary>
    public static readonly BindableProperty CursorProperty = BindableProperty.Create(nameof(Cursor),
                                                                                typeof(CursorIcon),
                                                                                typeof(ComboScanImage), CursorIcon.Arrow);
    /// <summary>
    /// Date of filtered items to look for a match
    /// </summary>
    public DateTime DateFilter
    {
        get { return (DateTime)GetValue(DateFilterProperty); }
        set { SetValue(DateFilterProperty, value); OnPropertyChanged(nameof(DateFilter)); }
    }
    /// <summary>
    /// DateTime.Today is captured once, when the static field is initialized, not each time a
    /// control is constructed.
    /// </summary>
    public static readonly BindableProperty DateFilterProperty = BindableProperty.Create(nameof(DateFilter),
                                                                                typeof(DateTime),
                                                                                typeof(ComboScanImage), defaultValue: DateTime.Today);
    #endregion

    #region Constructor | Property Changed
    public ComboScanImage()
	{
		// InitializeComponent assigns the named elements of the XAML half, including
		// borderedControl, which AttentionCueChanged restyles.
		InitializeComponent();
	}

    /// <summary>
    /// Animates border color
    /// </summary>
    /// <param name="o"></param>
    /// <param name="n"></param>
    private async void AttentionCueChanged(bool o, bool n)
    {
        // Only the new value n decides the style, and o is not read. When n is true, the border
        // gets thickness 3 and the RadOrangeBrown color. When n is false, it gets thickness 1 and
        // RadBlueGray. For example, setting AttentionCue to true and then to false leaves a border
        // of thickness 1. The AnimationIsRunning check afterwards means AbortAnimation is called
        // only when an animation named "border_animation" is running on Content.
        if (n == true)
        {
            // Color.FromArgb parses the hex string held in GlobalVariables.RadOrangeBrown.
            borderedControl.BorderColor = Color.FromArgb(GlobalVariables.RadOrangeBrown);
            borderedControl.BorderThickness = 3;           
        }
        else
        {
            borderedControl.BorderColor = Color.FromArgb(GlobalVariables.RadBlueGray);
            borderedControl.BorderThickness = 1;
        }

        // telerik fix stopped animation if cancel then re-apply filter
        if (Content.AnimationIsRunning("border_animation"))
            Content.AbortAnimation("border_animation");
    }
    #endregion
}
