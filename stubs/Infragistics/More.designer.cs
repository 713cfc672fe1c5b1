// Stand-in for more of the Infragistics WinForms controls, written from the calls of 014_TeldaFen.
using System.ComponentModel;

namespace Infragistics.Win.UltraWinGrid
{
    public partial class UltraGrid
    {
        /// <summary>Raised when the user starts to drag the selected rows; Cancel stops the drag.</summary>
        public event CancelEventHandler SelectionDrag;
    }
}
