/*
 * Defines the bindable properties of an evidence container view: corner radius, border color and
 * thickness, a name, a data-source list and a cursor. Each one is stored through SetValue, and
 * each setter also raises PropertyChanged. FileModified lets a parent receive FileModifiedArgs
 * about changes to an attachment. Apart from InitializeComponent in the constructor, the class
 * runs no logic of its own.
 */
using CoreAVHelpers;
using AlnoTro.MAUI7.Controls;
using Microsoft.Maui.Platform;
using Plugin.LocalNotification;
using System.Collections;
using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7;

public partial class EvidenceContainerCtrl : ContentView
{
    #region Events
    /// <summary>
    /// Alert parent container there was a change to an attachment in comment field
    /// </summary>
    public event EventHandler<FileModifiedArgs> FileModified;
    #endregion
    #region BindableProperties
    /// <summary>
    /// The corner radius is stored as a Thickness, which carries four separate values.
    /// </summary>
    public Thickness CornerRadius
    {
        get { return (Thickness)GetValue(CornerRadiusProperty); }
        set { SetValue(CornerRadiusProperty, value); OnPropertyChanged(nameof(CornerRadius)); }
    }
    /// <summary>
    /// No default is given, so all four values start at zero.
    /// </summary>
    public static readonly BindableProperty CornerRadiusProperty = BindableProperty.Create(nameof(CornerRadius),
                                                                                typeof(Thickness),
                                                                                typeof(EvidenceContainerCtrl));
    /// <summary>
    /// Method override for creating border color object from string
    /// </summary>
    public Color BorderColor
    {
        get { return (Color)GetValue(BorderColorProperty); }
        // SetValue notifies bindings only on a real change. The OnPropertyChanged call after it
        // raises PropertyChanged again, even when the color is unchanged.
        set { SetValue(BorderColorProperty, value); OnPropertyChanged(nameof(BorderColor)); }
    }
    /// <summary>
    /// This default color object is created once and shared as the default by every instance.
    /// </summary>
    public static readonly BindableProperty BorderColorProperty = BindableProperty.Create(nameof(BorderColor),
                                                                                typeof(Color),
                                                                                typeof(EvidenceContainerCtrl), Color.FromRgba("#000"));
    /// <summary>
    /// Method override for creating border thickness object from string
    /// </summary>
    public Thickness BorderThickness
    {
        get { return (Thickness)GetValue(BorderThicknessProperty); }
        set { SetValue(BorderThicknessProperty, value); OnPropertyChanged(nameof(BorderThickness)); }
    }
    /// <summary>
    /// Defaults to zero thickness on every side.
    /// </summary>
    public static readonly BindableProperty BorderThicknessProperty = BindableProperty.Create(nameof(BorderThickness),
                                                                                typeof(Thickness),
                                                                                typeof(EvidenceContainerCtrl));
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
    /// Name starts as null until it is set.
    /// </summary>
    public static readonly BindableProperty NameProperty = BindableProperty.Create(nameof(Name),
                                                                                typeof(string),
                                                                                typeof(EvidenceContainerCtrl));
    /// <summary>
    /// List of items to populate suggestion box
    /// List can be strings, float/double, int, DateTime
    /// </summary>
    public IList DataSource
    {
        // Any IList can be assigned, and no element type is checked here.
        get { return (IList)GetValue(DataSourceProperty); }
        set { SetValue(DataSourceProperty, value); OnPropertyChanged(nameof(DataSource)); }
    }
    /// <summary>
    /// No defaultValueCreator is given, so DataSource is null until a list is assigned. Readers
    /// must handle that case.
    /// </summary>
    public static readonly BindableProperty DataSourceProperty = BindableProperty.Create(nameof(DataSource),
                                                                                typeof(IList),
                                                                                typeof(EvidenceContainerCtrl));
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
                                                                                typeof(EvidenceContainerCtrl), CursorIcon.Arrow);
    #endregion
    #region Constructor | Property Changed
    public EvidenceContainerCtrl()
    {
        // InitializeComponent loads the XAML half of this partial class and must run before any
        // named element in it is used.
        InitializeComponent();
        
    }
    #endregion
}
