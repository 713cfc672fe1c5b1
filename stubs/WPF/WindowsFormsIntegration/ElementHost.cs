// Run-time stand-in of WPF's WindowsFormsIntegration for Mono: the ElementHost that puts a WPF element
// on a WinForms form. It holds the element and draws an empty area.
[assembly: System.Reflection.AssemblyVersion("4.0.0.0")]

namespace System.Windows.Forms.Integration
{
    public partial class ElementHost : Control
    {
        public UIElement Child { get; set; }
    }
}
