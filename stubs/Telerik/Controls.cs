// Stands in for Telerik UI for .NET MAUI (not served by NuGet): plain MAUI controls with the members the
// Contact Manager uses, holding their values and showing their content through MAUI's own controls.
namespace Telerik.Maui.Controls
{
    /// <summary>A border around content.</summary>
    public partial class RadBorder : Border
    {
        public static readonly BindableProperty BorderColorProperty = BindableProperty.Create(nameof(BorderColor), typeof(Color), typeof(RadBorder), null,
            propertyChanged: (b, o, n) => ((RadBorder)b).Stroke = (Color)n);
        public static readonly BindableProperty BorderThicknessProperty = BindableProperty.Create(nameof(BorderThickness), typeof(Thickness), typeof(RadBorder), default(Thickness),
            propertyChanged: (b, o, n) => ((RadBorder)b).StrokeThickness = ((Thickness)n).Left);
        public static readonly BindableProperty CornerRadiusProperty = BindableProperty.Create(nameof(CornerRadius), typeof(Thickness), typeof(RadBorder), default(Thickness),
            propertyChanged: (b, o, n) => ((RadBorder)b).StrokeShape = new Microsoft.Maui.Controls.Shapes.RoundRectangle { CornerRadius = new CornerRadius(((Thickness)n).Left, ((Thickness)n).Top, ((Thickness)n).Bottom, ((Thickness)n).Right) });

        public Color BorderColor { get => (Color)GetValue(BorderColorProperty); set => SetValue(BorderColorProperty, value); }
        public Thickness BorderThickness { get => (Thickness)GetValue(BorderThicknessProperty); set => SetValue(BorderThicknessProperty, value); }
        public Thickness CornerRadius { get => (Thickness)GetValue(CornerRadiusProperty); set => SetValue(CornerRadiusProperty, value); }
        public bool IsClippedToBounds { get; set; }
    }

    public partial class RadBorderContentView : ContentView
    {
        public static readonly BindableProperty CornerRadiusProperty = BindableProperty.Create(nameof(CornerRadius), typeof(Thickness), typeof(RadBorderContentView), default(Thickness));
        public Thickness CornerRadius { get => (Thickness)GetValue(CornerRadiusProperty); set => SetValue(CornerRadiusProperty, value); }
    }

    /// <summary>Lays its children out in rows that wrap.</summary>
    public partial class RadWrapLayout : FlexLayout
    {
        public RadWrapLayout()
        {
            Wrap = Microsoft.Maui.Layouts.FlexWrap.Wrap;
        }

        public static readonly BindableProperty OrientationProperty = BindableProperty.Create(nameof(Orientation), typeof(Telerik.Maui.Orientation), typeof(RadWrapLayout), Telerik.Maui.Orientation.Horizontal,
            propertyChanged: (b, o, n) => ((RadWrapLayout)b).Direction = (Telerik.Maui.Orientation)n == Telerik.Maui.Orientation.Horizontal ? Microsoft.Maui.Layouts.FlexDirection.Row : Microsoft.Maui.Layouts.FlexDirection.Column);

        public Telerik.Maui.Orientation Orientation { get => (Telerik.Maui.Orientation)GetValue(OrientationProperty); set => SetValue(OrientationProperty, value); }
    }

    public enum ToolbarItemPlacementOptions
    {
        Toolbar,
        Overflow
    }

    /// <summary>An item of a RadToolbar.</summary>
    public partial class ToolbarItem : View
    {
        public static readonly BindableProperty TextProperty = BindableProperty.Create(nameof(Text), typeof(string), typeof(ToolbarItem));
        public static readonly BindableProperty ImageSourceProperty = BindableProperty.Create(nameof(ImageSource), typeof(ImageSource), typeof(ToolbarItem));
        public static readonly BindableProperty CommandProperty = BindableProperty.Create(nameof(Command), typeof(System.Windows.Input.ICommand), typeof(ToolbarItem));
        public static readonly BindableProperty CommandParameterProperty = BindableProperty.Create(nameof(CommandParameter), typeof(object), typeof(ToolbarItem));

        public string Text { get => (string)GetValue(TextProperty); set => SetValue(TextProperty, value); }
        public ImageSource ImageSource { get => (ImageSource)GetValue(ImageSourceProperty); set => SetValue(ImageSourceProperty, value); }
        public System.Windows.Input.ICommand Command { get => (System.Windows.Input.ICommand)GetValue(CommandProperty); set => SetValue(CommandProperty, value); }
        public object CommandParameter { get => GetValue(CommandParameterProperty); set => SetValue(CommandParameterProperty, value); }
        public ToolbarItemPlacementOptions PlacementOptions { get; set; }

        /// <summary>Runs the item's command, as a tap does.</summary>
        public void Tap()
        {
            if (Command?.CanExecute(CommandParameter) == true) Command.Execute(CommandParameter);
        }
    }

    public partial class ButtonToolbarItem : ToolbarItem { }

    public partial class SeparatorToolbarItem : ToolbarItem { }

    /// <summary>A row of toolbar items.</summary>
    [ContentProperty(nameof(Items))]
    public partial class RadToolbar : HorizontalStackLayout
    {
        public static readonly BindableProperty ItemsSourceProperty = BindableProperty.Create(nameof(ItemsSource), typeof(System.Collections.IEnumerable), typeof(RadToolbar),
            propertyChanged: (b, o, n) => ((RadToolbar)b).Show((System.Collections.IEnumerable)n));

        public System.Collections.IEnumerable ItemsSource { get => (System.Collections.IEnumerable)GetValue(ItemsSourceProperty); set => SetValue(ItemsSourceProperty, value); }

        public IList<IView> Items => Children;

        private void Show(System.Collections.IEnumerable items)
        {
            Children.Clear();
            if (items == null) return;
            foreach (var item in items.OfType<ToolbarItem>()) Children.Add(item);
        }
    }
}

namespace Telerik.Maui
{
    public enum Orientation
    {
        Horizontal,
        Vertical
    }
}

namespace Telerik.Maui.Data
{
    public enum TextOperator
    {
        IsEqualTo,
        IsNotEqualTo,
        StartsWith,
        EndsWith,
        Contains,
        DoesNotContain,
        IsEmpty,
        IsNotEmpty
    }

    public enum NumericalOperator
    {
        IsEqualTo,
        IsNotEqualTo,
        IsLessThan,
        IsLessThanOrEqualTo,
        IsGreaterThan,
        IsGreaterThanOrEqualTo
    }
}

namespace Telerik.Maui.Controls.Compatibility
{
    public static partial class HostingExtensions
    {
        /// <summary>Registers the controls (nothing to register for the stand-ins).</summary>
        public static MauiAppBuilder UseTelerik(this MauiAppBuilder builder) => builder;
    }
}

namespace Telerik.Maui.Controls
{
    /// <summary>A slider over a range with a start and an end thumb.</summary>
    public partial class RadRangeSlider : View
    {
        public static readonly BindableProperty RangeStartProperty = BindableProperty.Create(nameof(RangeStart), typeof(double), typeof(RadRangeSlider), 0d,
            coerceValue: (b, v) => Math.Clamp((double)v, ((RadRangeSlider)b).Minimum, ((RadRangeSlider)b).Maximum));
        public static readonly BindableProperty RangeEndProperty = BindableProperty.Create(nameof(RangeEnd), typeof(double), typeof(RadRangeSlider), 0d,
            coerceValue: (b, v) => Math.Clamp((double)v, ((RadRangeSlider)b).Minimum, ((RadRangeSlider)b).Maximum));

        public double Minimum { get; set; }
        public double Maximum { get; set; } = 1;
        public RangeSlider.RangeSliderDragMode DragMode { get; set; }
        public double RangeStart { get => (double)GetValue(RangeStartProperty); set => SetValue(RangeStartProperty, value); }
        public double RangeEnd { get => (double)GetValue(RangeEndProperty); set => SetValue(RangeEndProperty, value); }
    }
}

namespace Telerik.Maui.Controls.RangeSlider
{
    public enum RangeSliderDragMode
    {
        Thumbs,
        Range,
        ThumbsAndRange
    }
}

namespace Telerik.Maui.Controls
{
    public enum ComboBoxSelectionMode
    {
        Single,
        Multiple
    }

    /// <summary>A drop-down of its items, one or several selected.</summary>
    public partial class RadComboBox : View
    {
        public static readonly BindableProperty ItemsSourceProperty = BindableProperty.Create(nameof(ItemsSource), typeof(System.Collections.IEnumerable), typeof(RadComboBox));
        public static readonly BindableProperty DisplayMemberPathProperty = BindableProperty.Create(nameof(DisplayMemberPath), typeof(string), typeof(RadComboBox));
        public static readonly BindableProperty SelectionModeProperty = BindableProperty.Create(nameof(SelectionMode), typeof(ComboBoxSelectionMode), typeof(RadComboBox), ComboBoxSelectionMode.Single);
        public static readonly BindableProperty SelectedItemsProperty = BindableProperty.Create(nameof(SelectedItems), typeof(System.Collections.IList), typeof(RadComboBox), null, BindingMode.TwoWay);
        public static readonly BindableProperty SelectedItemProperty = BindableProperty.Create(nameof(SelectedItem), typeof(object), typeof(RadComboBox), null, BindingMode.TwoWay);

        public System.Collections.IEnumerable ItemsSource { get => (System.Collections.IEnumerable)GetValue(ItemsSourceProperty); set => SetValue(ItemsSourceProperty, value); }
        public string DisplayMemberPath { get => (string)GetValue(DisplayMemberPathProperty); set => SetValue(DisplayMemberPathProperty, value); }
        public ComboBoxSelectionMode SelectionMode { get => (ComboBoxSelectionMode)GetValue(SelectionModeProperty); set => SetValue(SelectionModeProperty, value); }
        public System.Collections.IList SelectedItems { get => (System.Collections.IList)GetValue(SelectedItemsProperty); set => SetValue(SelectedItemsProperty, value); }
        public object SelectedItem { get => GetValue(SelectedItemProperty); set => SetValue(SelectedItemProperty, value); }
    }
}

namespace Telerik.Maui.Controls
{
    public static partial class RadToolbarExtensions
    {
        /// <summary>The items a toolbar shows, set on the toolbar.</summary>
        public static readonly BindableProperty ItemsSourceProperty = BindableProperty.CreateAttached("ItemsSource", typeof(System.Collections.IEnumerable), typeof(RadToolbarExtensions), null,
            propertyChanged: (b, o, n) => { if (b is RadToolbar toolbar) toolbar.ItemsSource = (System.Collections.IEnumerable)n; });
    }
}

namespace Telerik.Maui.Controls.RichTextEditor
{
    /// <summary>An HTML editor; it keeps its HTML.</summary>
    public partial class RadRichTextEditor : View
    {
        public static readonly BindableProperty SourceProperty = BindableProperty.Create(nameof(Source), typeof(string), typeof(RadRichTextEditor), string.Empty);

        public string Source { get => (string)GetValue(SourceProperty); set => SetValue(SourceProperty, value); }
    }

    /// <summary>The toolbar of a rich text editor.</summary>
    public partial class RadRichTextEditorToolbar : RadToolbar
    {
        public RadRichTextEditor RichTextEditor { get; set; }
    }

    /// <summary>A toolbar item of a rich text editor that opens a dialog.</summary>
    public partial class RichTextEditorDialogToolbarItem : ButtonToolbarItem
    {
        /// <summary>The toolbar the item is on.</summary>
        public RadToolbar Toolbar => Parent as RadToolbar;
    }
}
