// Run-time stand-in of WPF's PresentationFramework for Mono, more of it: the panels, lists, boxes and
// buttons of the start window plug-in (003). Nothing is drawn; they hold their values and items. No
// markup is loaded either, so a component made from markup gets its named parts here, each a new
// element of the field's type (the root's name: the component), as the markup would give them.
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace System.Windows
{
    public partial class FrameworkElement
    {
        public FrameworkElement()
        {
            if (GetType().GetInterface("System.Windows.Markup.IComponentConnector") == null) return;
            for (var t = GetType(); t.Assembly != typeof(FrameworkElement).Assembly; t = t.BaseType)
                foreach (var f in t.GetFields(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.DeclaredOnly))
                {
                    var named = f.GetCustomAttribute<AccessedThroughPropertyAttribute>();
                    if (named == null || !typeof(UIElement).IsAssignableFrom(f.FieldType)) continue;
                    // A name on the markup's root names the component itself.
                    var part = f.FieldType.IsInstanceOfType(this) ? this : Activator.CreateInstance(f.FieldType);
                    var property = t.GetProperty(named.PropertyName, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.DeclaredOnly);
                    if (property != null) property.SetValue(this, part); else f.SetValue(this, part);
                }
        }

        public event RoutedEventHandler Loaded;
        public object DataContext { get; set; }
    }
}

namespace System.Windows.Markup
{
    public partial interface IStyleConnector
    {
        void Connect(int connectionId, object target);
    }
}

namespace System.Windows.Controls
{
    public partial class ItemCollection : IEnumerable
    {
        readonly ArrayList items = new ArrayList();
        public int Add(object newItem) => items.Add(newItem);
        public void Clear() { items.Clear(); }
        public bool Contains(object containItem) => items.Contains(containItem);
        public int Count => items.Count;
        public object this[int index] => items[index];
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public partial class ItemsControl : Control
    {
        public ItemCollection Items { get; } = new ItemCollection();
        public IEnumerable ItemsSource { get; set; }
    }

    public partial class UIElementCollection : IEnumerable
    {
        readonly List<UIElement> items = new List<UIElement>();
        public int Add(UIElement element) { items.Add(element); return items.Count - 1; }
        public void Insert(int index, UIElement element) { items.Insert(index, element); }
        public void Clear() { items.Clear(); }
        public int Count => items.Count;
        public UIElement this[int index] => items[index];
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public partial class Panel : FrameworkElement
    {
        public UIElementCollection Children { get; } = new UIElementCollection();
    }

    public partial class StackPanel : Panel { }
    public partial class WrapPanel : Panel { }
    public partial class Grid : Panel { }
    public partial class ScrollViewer : ContentControl { }
    public partial class ListBox : Primitives.Selector { }
    public partial class ListBoxItem : ContentControl { }

    public partial class ComboBox : Primitives.Selector
    {
        public bool IsDropDownOpen { get; set; }
        public string Text { get; set; } = "";
    }

    public partial class TextBox : Primitives.TextBoxBase
    {
        public string Text { get; set; } = "";
    }
}

namespace System.Windows.Controls.Primitives
{
    /// <summary>The selected item is one of the items, or nothing.</summary>
    public partial class Selector : ItemsControl
    {
        object selectedItem;
        public object SelectedItem
        {
            get => selectedItem;
            set => selectedItem = value != null && Items.Contains(value) ? value : null;
        }
        public object SelectedValue { get; set; }
    }

    public abstract partial class TextBoxBase : Control { }
    public abstract partial class ButtonBase : ContentControl { }
    public partial class ToggleButton : ButtonBase
    {
        public bool? IsChecked { get; set; } = false;
    }
}
