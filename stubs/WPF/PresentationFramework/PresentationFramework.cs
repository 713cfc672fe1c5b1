// Run-time stand-in of WPF's PresentationFramework for Mono: the control, application and storyboard
// types that the Dash's WPF controls (BlankPanelWPF) load. Nothing is drawn: LoadComponent loads no
// markup, so the named parts of a WPF control stay unset and its Initialized event is not raised.
using System;
using System.Collections.Generic;

[assembly: System.Reflection.AssemblyVersion("4.0.0.0")]

namespace System.Windows
{
    public partial class FrameworkElement : UIElement
    {
        public event EventHandler Initialized;
        public string Name { get; set; }
    }

    public partial class Application
    {
        public static void LoadComponent(object component, Uri resourceLocator) { }
    }

    public sealed partial class PropertyPath
    {
        public PropertyPath(object parameter, params object[] pathParameters) { Path = parameter; }
        public object Path { get; }
    }
}

namespace System.Windows.Controls
{
    public partial class Control : FrameworkElement { }
    public partial class ContentControl : Control { public object Content { get; set; } }
    public partial class UserControl : ContentControl { }
    public partial class Label : ContentControl { }
    public partial class Image : FrameworkElement { public Media.ImageSource Source { get; set; } }
}

namespace System.Windows.Media.Animation
{
    public sealed partial class Storyboard : ParallelTimeline
    {
        static readonly Dictionary<DependencyObject, string> targetNames = new Dictionary<DependencyObject, string>();
        static readonly Dictionary<DependencyObject, PropertyPath> targetProperties = new Dictionary<DependencyObject, PropertyPath>();

        public static void SetTargetName(DependencyObject element, string name) { targetNames[element] = name; }
        public static string GetTargetName(DependencyObject element) => targetNames.TryGetValue(element, out var n) ? n : null;
        public static void SetTargetProperty(DependencyObject element, PropertyPath path) { targetProperties[element] = path; }
        public static PropertyPath GetTargetProperty(DependencyObject element) => targetProperties.TryGetValue(element, out var p) ? p : null;
        public void Begin(FrameworkElement containingObject) { }
    }
}
