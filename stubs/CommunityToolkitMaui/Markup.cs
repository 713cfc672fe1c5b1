// Stands in for CommunityToolkit.Maui.Markup (not served by NuGet): the fluent helpers the Contact
// Manager uses to set bindings, grid cells, alignment and text in code.
using System.Globalization;
using System.Windows.Input;

namespace CommunityToolkit.Maui.Markup
{
    public static partial class AppBuilderExtensions
    {
        public static MauiAppBuilder UseMauiCommunityToolkitMarkup(this MauiAppBuilder builder) => builder;
    }

    public static partial class ElementExtensions
    {
        public static TBindable Bind<TBindable>(this TBindable bindable, BindableProperty targetProperty, string path = ".", BindingMode mode = BindingMode.Default,
            IValueConverter converter = null, object converterParameter = null, string stringFormat = null, object source = null, object targetNullValue = null, object fallbackValue = null)
            where TBindable : BindableObject
        {
            bindable.SetBinding(targetProperty, new Binding(path, mode, converter, converterParameter, stringFormat, source) { TargetNullValue = targetNullValue, FallbackValue = fallbackValue });
            return bindable;
        }

        /// <summary>Binds the element's Command (and, when given, its CommandParameter) to the binding context.</summary>
        public static TBindable BindCommand<TBindable>(this TBindable bindable, string path = "Command", object source = null, string parameterPath = ".", object parameterSource = null)
            where TBindable : BindableObject
        {
            var commandProperty = DefaultCommandProperty(bindable);
            bindable.SetBinding(commandProperty, new Binding(path, source: source));
            var parameterProperty = DefaultCommandParameterProperty(bindable);
            if (parameterProperty != null && parameterSource != null)
                bindable.SetBinding(parameterProperty, new Binding(parameterPath, source: parameterSource));
            return bindable;
        }

        private static BindableProperty DefaultCommandProperty(BindableObject b) => b switch
        {
            Button => Button.CommandProperty,
            ImageButton => ImageButton.CommandProperty,
            TextCell => TextCell.CommandProperty,
            SearchBar => SearchBar.SearchCommandProperty,
            _ => throw new ArgumentException(b.GetType().Name + " has no default command property"),
        };

        private static BindableProperty DefaultCommandParameterProperty(BindableObject b) => b switch
        {
            Button => Button.CommandParameterProperty,
            ImageButton => ImageButton.CommandParameterProperty,
            TextCell => TextCell.CommandParameterProperty,
            SearchBar => SearchBar.SearchCommandParameterProperty,
            _ => null,
        };

        public static TBindable Invoke<TBindable>(this TBindable bindable, Action<TBindable> action) where TBindable : BindableObject
        {
            action?.Invoke(bindable);
            return bindable;
        }

        public static TView Text<TView>(this TView view, string text) where TView : BindableObject, IText
        {
            view.SetValue(view switch
            {
                Label => Label.TextProperty,
                Button => Button.TextProperty,
                Entry => Entry.TextProperty,
                Editor => Editor.TextProperty,
                _ => throw new ArgumentException(view.GetType().Name + " has no text property"),
            }, text);
            return view;
        }
    }

    public static partial class GridRowsColumns
    {
        public static TView Row<TView>(this TView view, int row) where TView : BindableObject
        {
            view.SetValue(Grid.RowProperty, row);
            return view;
        }

        public static TView Column<TView>(this TView view, int column) where TView : BindableObject
        {
            view.SetValue(Grid.ColumnProperty, column);
            return view;
        }

        public static TView RowSpan<TView>(this TView view, int span) where TView : BindableObject
        {
            view.SetValue(Grid.RowSpanProperty, span);
            return view;
        }

        public static TView ColumnSpan<TView>(this TView view, int span) where TView : BindableObject
        {
            view.SetValue(Grid.ColumnSpanProperty, span);
            return view;
        }
    }

    public static partial class ViewExtensions
    {
        public static TView Start<TView>(this TView view) where TView : View
        {
            view.HorizontalOptions = LayoutOptions.Start;
            return view;
        }

        public static TView Top<TView>(this TView view) where TView : View
        {
            view.VerticalOptions = LayoutOptions.Start;
            return view;
        }

        public static TView CenterVertical<TView>(this TView view) where TView : View
        {
            view.VerticalOptions = LayoutOptions.Center;
            return view;
        }

        public static TView CenterHorizontal<TView>(this TView view) where TView : View
        {
            view.HorizontalOptions = LayoutOptions.Center;
            return view;
        }

        public static TView Center<TView>(this TView view) where TView : View => view.CenterHorizontal().CenterVertical();

        public static TView Margins<TView>(this TView view, double left = 0, double top = 0, double right = 0, double bottom = 0) where TView : View
        {
            view.Margin = new Thickness(left, top, right, bottom);
            return view;
        }

        public static TView Height<TView>(this TView view, double height) where TView : VisualElement
        {
            view.HeightRequest = height;
            return view;
        }

        public static TView Width<TView>(this TView view, double width) where TView : VisualElement
        {
            view.WidthRequest = width;
            return view;
        }
    }

    /// <summary>A converter from a function.</summary>
    public partial class FuncConverter<TSource, TDest> : IValueConverter
    {
        private readonly Func<TSource, TDest> convert;
        private readonly Func<TDest, TSource> convertBack;

        public FuncConverter(Func<TSource, TDest> convert = null, Func<TDest, TSource> convertBack = null)
        {
            this.convert = convert;
            this.convertBack = convertBack;
        }

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture) => convert == null ? value : convert(value is TSource s ? s : default);
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) => convertBack == null ? value : convertBack(value is TDest d ? d : default);
    }

    public static partial class FuncConverter
    {
        public static FuncConverter<TSource, object> Create<TSource>(Func<TSource, object> convert) => new(convert);
    }
}

namespace CommunityToolkit.Maui.Markup.LeftToRight
{
    public static partial class ViewInLeftToRightExtensions
    {
        public static TView Left<TView>(this TView view) where TView : View
        {
            view.HorizontalOptions = LayoutOptions.Start;
            return view;
        }

        public static TView Right<TView>(this TView view) where TView : View
        {
            view.HorizontalOptions = LayoutOptions.End;
            return view;
        }
    }
}

namespace CommunityToolkit.Maui.Markup
{
    public static partial class LayoutExtensions
    {
        /// <summary>Adds the views to the layout.</summary>
        public static TLayout Children<TLayout>(this TLayout layout, params IView[] children) where TLayout : Layout
        {
            foreach (var child in children) layout.Children.Add(child);
            return layout;
        }
    }

    public static partial class ViewExtensions
    {
        public static TView ColumnStart<TView>(this TView view) where TView : View
        {
            view.HorizontalOptions = LayoutOptions.Start;
            return view;
        }

        public static TView FillExpand<TView>(this TView view) where TView : View
        {
            view.HorizontalOptions = LayoutOptions.FillAndExpand;
            view.VerticalOptions = LayoutOptions.FillAndExpand;
            return view;
        }
    }
}
