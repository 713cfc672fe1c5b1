// Stands in for Infragistics.Win.UltraWinExplorerBar (NetAdvantage): the one more member of the explorer
// bar that the Dash's Panel Wizard designer calls (BeginInit/EndInit through ISupportInitialize).
using System.ComponentModel;

namespace Infragistics.Win.UltraWinExplorerBar
{
    public partial class UltraExplorerBar : ISupportInitialize
    {
        public void BeginInit() { SuspendLayout(); }
        public void EndInit() { ResumeLayout(); }
    }
}
