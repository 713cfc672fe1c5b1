/*
 * A formatted-text editor subclass whose Text property passes every read and write straight
 * through to the base editor, adding no behavior.
 */
using Infragistics.Win;
using Infragistics.Win.FormattedLinkLabel;

namespace TeldaFen.Grid.Controls
{
    public class ColumnLinkLabel : UltraFormattedTextEditor
    {
        public ColumnLinkLabel()
        {
        }
        #region Helper Methods
        public override string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                base.Text = value;
            }
        }
        #endregion
    }
}
