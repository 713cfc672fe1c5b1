// Stand-in for more of the Infragistics WinForms controls, written from the calls of 014_TeldaFen and 002: the
// designer-generated code of their forms brackets these controls' set-up with ISupportInitialize.
using System.ComponentModel;

namespace Infragistics.Win.UltraWinEditors
{
    public partial class UltraComboEditor : ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace Infragistics.Win.UltraWinTabControl
{
    public partial class UltraTabControl : ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace Infragistics.Win.UltraWinTree
{
    public partial class UltraTree : ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
}
