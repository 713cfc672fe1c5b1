/*
 * A text entry with autocomplete, plus picker and comment extras, whose whole state lives in
 * bindable properties: the source list, the filtered results, the chosen item and its text, a
 * minimum input length, a date filter, picker options, and comment and border settings. Each
 * getter reads its BindableProperty and each setter writes it with SetValue, and most setters then
 * raise PropertyChanged a second time. HasComment is the only property that runs code here.
 * Whether its value comes through the setter or through the property-changed callback,
 * SetCommentGlyphs swaps the icon on both comment glyph elements. Each glyph element is
 * null-checked, so a change made before the elements are assigned only stores the value.
 */
using CommunityToolkit.Maui.Core;
using AlnoTro.MAUI7.Controls;
using System.Collections;
using System.Collections.ObjectModel;

namespace AlnoTro.MAUI7;

public partial class AutoCompleteField : ContentView
{
    #region Events
    /// <summary>
    /// Carries an EntrySelectedArgs payload to listeners. The event field is null until something
    /// subscribes, so any code that raises it has to null-check it first.
    /// </summary>
    public event EventHandler<EntrySelectedArgs> EntryItemSelected;
    #endregion

    #region Bindable Properties
    /// <summary>
    /// Method override for creating border color object from string
    /// </summary>
    public Color BorderColor
    {
        get { return (Color)GetValue(BorderColorProperty); }
        // SetValue already notifies bindings when the value really changes. The extra
        // OnPropertyChanged raises PropertyChanged again, even when the new color equals the old
        // one. Most setters below repeat this pattern.
        set { SetValue(BorderColorProperty, value); OnPropertyChanged(nameof(BorderColor));}
    }
    public static readonly BindableProperty BorderColorProperty = BindableProperty.Create(nameof(BorderColor),
                                                                                typeof(Color),
                                                                                typeof(BorderedControl), Color.FromRgba("#000"));
    /// <summary>
    /// Method override for creating border thickness object from string
    /// </summary>
    public Thickness BorderThickness
    {
        get { return (Thickness)GetValue(BorderThicknessProperty); }
        set {SetValue(BorderThicknessProperty, value); OnPropertyChanged(nameof(BorderThickness));}
    }
    /// <summary>
    /// With no default value given, BorderThickness starts as default(Thickness), which is zero on
    /// every side.
    /// </summary>
    public static readonly BindableProperty BorderThicknessProperty = BindableProperty.Create(nameof(BorderThickness),
                                                                                typeof(Thickness),
                                                                                typeof(BorderedControl));
    /// <summary>
    /// Method override for creating corner radius object from string
    /// </summary>
    public Thickness CornerRadius
    {
        get { return (Thickness)GetValue(CornerRadiusProperty); }
        set { SetValue(CornerRadiusProperty, value); OnPropertyChanged(nameof(CornerRadius)); }
    }
    /// <summary>
    /// The corner radius is typed as a Thickness, so it holds four separate values. Like
    /// BorderThickness, it defaults to zero on all of them.
    /// </summary>
    public static readonly BindableProperty CornerRadiusProperty = BindableProperty.Create(nameof(CornerRadius),
                                                                                typeof(Thickness),
                                                                                typeof(BorderedControl));
    /// <summary>
    /// Control's name, must be unique
    /// Specifies id field in HHSQlite database table
    /// </summary>
    public string Name
    {
        get { return (string)GetValue(NameProperty); }
        set { SetValue(NameProperty, value); OnPropertyChanged(nameof(Name)); }
    }
    public static readonly BindableProperty NameProperty = BindableProperty.Create(nameof(Name),
                                                                                typeof(string),
                                                                                typeof(AutoCompleteField));
    /// <summary>
    /// Label to display above entry control
    /// </summary>
    public string Label
    {
        // The backing field is called LabelTextProperty, but the property is registered under the
        // name "Label" through nameof(Label).
        get { return (string)GetValue(LabelTextProperty); }
        set { SetValue(LabelTextProperty, value); OnPropertyChanged(nameof(Label)); }
    }
    public static readonly BindableProperty LabelTextProperty = BindableProperty.Create(nameof(Label),
                                                                                typeof(string),
                                                                                typeof(AutoCompleteField));
    /// <summary>
    /// List of items to populate suggestion box
    /// List can be strings, float/double, int, DateTime
    /// </summary>
    public IList Items
    {
        get { return (IList)GetValue(ItemsSourceProperty); }
        set { SetValue(ItemsSourceProperty, value); OnPropertyChanged(nameof(Items)); }
    }
    /// <summary>
    /// defaultValueCreator runs once for each control instance. Every AutoCompleteField therefore
    /// gets its own empty ObservableCollection&lt;string&gt;, instead of all of them sharing one
    /// list through a single static default.
    /// </summary>
    public static readonly BindableProperty ItemsSourceProperty = BindableProperty.Create(nameof(Items),
                                                                                typeof(IList),
                                                                                typeof(AutoCompleteField), defaultValueCreator: bindable => { return new ObservableCollection<string>(); });
    /// <summary>
    /// Returns filtered list
    /// </summary>
    public IList ItemResults
    {
        get { return (IList)GetValue(ItemResultsProperty); }
        set { SetValue(ItemResultsProperty, value); OnPropertyChanged(nameof(ItemResults)); }
    }
    /// <summary>
    /// This has the same per-instance default as Items. OnItemResultsChanged is invoked only when a
    /// different list object is assigned. Adding items to or removing items from the current list
    /// does not trigger it.
    /// </summary>
    public static readonly BindableProperty ItemResultsProperty = BindableProperty.Create(nameof(ItemResults),
                                                                                typeof(IList),
                                                                                typeof(AutoCompleteField),
                                                                                defaultValueCreator: bindable => { return new ObservableCollection<string>(); },
                                                                                propertyChanged: OnItemResultsChanged);
    /// <summary>
    /// Value returned by user selection from results
    /// </summary>
    public object ItemSelected
    {
        get { return GetValue(ItemSelectedProperty); }
        set {SetValue(ItemSelectedProperty, value); OnPropertyChanged(nameof(ItemSelected));}
    }
    /// <summary>
    /// Typed as object so it can hold any element of Items, such as a string, a number or a
    /// DateTime. Its text form is kept separately in StringValue.
    /// </summary>
    public static readonly BindableProperty ItemSelectedProperty = BindableProperty.Create(nameof(ItemSelected),
                                                                                typeof(object),
                                                                                typeof(AutoCompleteField));
    /// <summary>
    /// String value of ItemSelected
    /// </summary>
    public string StringValue
    {
        get { return (string)GetValue(StringValueProperty); }
        set {SetValue(StringValueProperty, value); OnPropertyChanged(nameof(StringValue));}
    }
    public static readonly BindableProperty StringValueProperty = BindableProperty.Create(nameof(StringValue),
                                                                                typeof(string),
                                                                                typeof(AutoCompleteField));
    /// <summary>
    /// Min number of characters needed to return filtered results. Default is 1
    /// </summary>
    public int MinLength
    {
        get { return (int)GetValue(MinLengthProperty); }
        set {SetValue(MinLengthProperty, value); OnPropertyChanged(nameof(MinLength));}
    }
    /// <summary>
    /// Defaults to 1, so a single typed character is enough to meet the minimum.
    /// </summary>
    public static readonly BindableProperty MinLengthProperty = BindableProperty.Create(nameof(MinLength),
                                                                                typeof(int),
                                                                                typeof(AutoCompleteField), 1);
    /// <summary>
    /// Show attachment icon if comments field. User can use natural keyboard Return/New Line behavior then click attachement icon to save changes.
    /// </summary>
    public bool IsCommentField
    {
        get { return (bool)GetValue(IsCommentFieldProperty); }
        set { SetValue(IsCommentFieldProperty, value); OnPropertyChanged(nameof(IsCommentField)); }
    }
    /// <summary>
    /// Defaults to false.
    /// </summary>
    public static readonly BindableProperty IsCommentFieldProperty = BindableProperty.Create(nameof(IsCommentField),
                                                                                typeof(bool),
                                                                                typeof(AutoCompleteField), false);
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
                                                                                typeof(AutoCompleteField), CursorIcon.Arrow);
    /// <summary>
    /// Flag to indicate that an attachment has been added to comment control
    /// </summary>
    public bool HasComment
    {
        get { return (bool)GetValue(HasCommentProperty); }
        // Bindings and styles call SetValue directly and skip this setter, so the property changed
        // callback also refreshes the glyph for those paths.
        set { 
            SetValue(HasCommentProperty, value);
            OnPropertyChanged(nameof(HasComment));
            // This call runs even when the value is unchanged, a case where SetValue fires no
            // callback. When the value did change, OnHasCommentChanged has already set the glyphs,
            // so they are set twice with the same icon.
            SetCommentGlyphs(value);
        }
    }
    /// <summary>
    /// Defaults to false. MAUI does not invoke the propertyChanged callback for a default value, so
    /// the glyphs keep their initial icon until HasComment actually changes.
    /// </summary>
    public static readonly BindableProperty HasCommentProperty = BindableProperty.Create(nameof(HasComment),
                                                                                typeof(bool),
                                                                                typeof(AutoCompleteField), false,
                                                                                propertyChanged: OnHasCommentChanged);
    /// <summary>
    /// The cast to AutoCompleteField holds because this callback is registered only on
    /// AutoCompleteField's HasCommentProperty.
    /// </summary>
    private static void OnHasCommentChanged(BindableObject bindable, object oldValue, object newValue)
        => ((AutoCompleteField)bindable).SetCommentGlyphs((bool)newValue);

    /// <summary>
    /// Picks MaterialDesignHelpers.Info_Circle when value is true and Add when it is false,
    /// converts that through FontAwesomeHelpers.GetIcon, and gives both glyph elements the same
    /// icon. For example, HasComment = true puts Info_Circle on ahasComment and on ahasComment2.
    /// </summary>
    private void SetCommentGlyphs(bool value)
    {
        if (ahasComment != null)
            ahasComment.Glyph = Controls.FontAwesomeHelpers.GetIcon(value ? MaterialDesignHelpers.Info_Circle : MaterialDesignHelpers.Add);

        // Need this for refreshing parent control from VisualState trigger in xaml
        if (ahasComment2 != null)
            ahasComment2.Glyph = Controls.FontAwesomeHelpers.GetIcon(value ? MaterialDesignHelpers.Info_Circle : MaterialDesignHelpers.Add);
    }
    /// <summary>
    /// Indicates there is a relationship between the controls
    /// </summary>
    public int DependencyInt
    {
        get { return (int)GetValue(DependencyIntProperty); }
        set {SetValue(DependencyIntProperty, value); OnPropertyChanged(nameof(DependencyInt));}
    }
    /// <summary>
    /// Defaults to 0.
    /// </summary>
    public static readonly BindableProperty DependencyIntProperty = BindableProperty.Create(nameof(DependencyInt),
                                                                                typeof(int),
                                                                                typeof(AutoCompleteField), 0);
    /// <summary>
    /// Accepts either String or DateTime array to populate picker entry
    /// </summary>
    public IList PickerItems
    {
        get { return (IList)GetValue(PickerItemsSourceProperty); }
        // This setter has no extra OnPropertyChanged. PropertyChanged fires only through SetValue,
        // and so only when a different list object is assigned.
        set {SetValue(PickerItemsSourceProperty, value);}
    }
    /// <summary>
    /// Each instance gets its own empty list, typed
    /// ObservableCollection&lt;AutoCompletePickerOption&gt;.
    /// </summary>
    public static readonly BindableProperty PickerItemsSourceProperty = BindableProperty.Create(nameof(PickerItems),
                                                                                typeof(IList),
                                                                                typeof(AutoCompleteField),
                                                                                defaultValueCreator: bindable => { return new ObservableCollection<AutoCompletePickerOption>(); });
    /// <summary>
    /// Return date/time string or true/false value
    /// </summary>
    public string PickerItemSelected
    {
        get { return (string)GetValue(PickerItemSelectedProperty); }
        // Like PickerItems, this setter notifies only through SetValue when the string actually
        // changes.
        set {SetValue(PickerItemSelectedProperty, value);}
    }
    public static readonly BindableProperty PickerItemSelectedProperty = BindableProperty.Create(nameof(PickerItemSelected),
                                                                                typeof(string),
                                                                                typeof(AutoCompleteField));
    /// <summary>
    /// Date of filtered items to look for a match
    /// </summary>
    public DateTime DateFilter
    {
        get { return (DateTime)GetValue(DateFilterProperty); }
        set { SetValue(DateFilterProperty, value); OnPropertyChanged(nameof(DateFilter)); }
    }
    /// <summary>
    /// DateTime.Today is read once, when the static field is initialized. The default is therefore
    /// the date on which the type was first used, not the date each control is created, and it does
    /// not move forward while the app stays open.
    /// </summary>
    public static readonly BindableProperty DateFilterProperty = BindableProperty.Create(nameof(DateFilter),
                                                                                typeof(DateTime),
                                                                                typeof(AutoCompleteField), defaultValue: DateTime.Today);

    #endregion
    #region Constructor | Property Changed
    public AutoCompleteField()
	{
		// InitializeComponent loads the XAML half of this partial class and assigns its named
		// elements, such as ahasComment and ahasComment2. Until it returns, SetCommentGlyphs finds
		// those elements null and skips them.
		InitializeComponent();
      
	}

    public static void OnItemResultsChanged(BindableObject bindable, object oldValue, object newValue)
    {
    } 

    #endregion
}
