// Run-time stand-in of WPF's PresentationCore for Mono, more of it: what the start window plug-in (003)
// sets on its elements. Values are held, nothing is drawn.
namespace System.Windows
{
    public enum Visibility { Visible, Hidden, Collapsed }

    public delegate void RoutedEventHandler(object sender, RoutedEventArgs e);

    public partial class UIElement
    {
        public Visibility Visibility { get; set; }
    }
}
