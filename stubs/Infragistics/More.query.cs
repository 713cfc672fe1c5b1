// Stand-in for more of Infragistics' UltraComboEditor, as the Advanced Query dialog (002) calls it: the
// designer brackets its set-up with BeginInit and EndInit, as it does for every Infragistics editor.
using System.ComponentModel;

namespace Infragistics.Win.UltraWinEditors
{
    public partial class UltraComboEditor : ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
}
