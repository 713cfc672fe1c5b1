/*
 * Lets the arrow keys resize or move the dialog's selected field while the form is being edited.
 * The filter sees each key-down message before it is dispatched and reads the modifier state. Ctrl
 * alone changes the field's row or column span by one. Shift alone changes its control height by
 * 28 or width by 5. Otherwise it calls the matching move button handler.
 */
using System.Windows.Forms;
using Act.UI;

using TeldaFen.Grid.Layout;

namespace TeldaFen.Grid
{
    public partial class SubEntityForm : BaseDialog {
        public class KeyboardMessageFilter : IMessageFilter {
            /// <summary>
            /// Must be assigned before the filter is registered, because every message reads
            /// sef.SelectedField first.
            /// </summary>
            public SubEntityForm sef;
            public bool PreFilterMessage(ref Message m) {
                const int WM_KEYDOWN = 0x100;
                int keyCode;
                Keys k;

                // With no field selected, every message passes through untouched.
                ControlItem ci = sef.SelectedField;
                if (ci == null) {
                    return false;
                }

                if (m.Msg == WM_KEYDOWN) {
                    // For WM_KEYDOWN, WParam holds the virtual-key code, which is compared
                    // directly against the Keys arrow values.
                    keyCode = m.WParam.ToInt32();
                    switch (keyCode) {
                        case (int)Keys.Up:
                            // The equality test matches only Ctrl or Shift held alone; for
                            // example, Ctrl+Shift+Up falls through to the plain button handler.
                            k = ModifierKeys;
                            if (k == Keys.Control) {
                                ((TableLayoutPosition)ci.LayoutPosition).RowSpan = ((TableLayoutPosition)ci.LayoutPosition).RowSpan - 1;
                            }
                            else if (k == Keys.Shift) {
                                ci.FieldControlHeight = ci.FieldControlHeight - 28;
                            }
                            else {
                                // The click handlers are called with null sender and arguments, so
                                // they must not depend on either.
                                sef.btnControlVertDecrease_Click(null, null);
                            }
                            break;
                        case (int)Keys.Down:
                            k = ModifierKeys;
                            if (k == Keys.Control) {
                                ((TableLayoutPosition)ci.LayoutPosition).RowSpan = ((TableLayoutPosition)ci.LayoutPosition).RowSpan + 1;
                            }
                            else if (k == Keys.Shift) {
                                ci.FieldControlHeight = ci.FieldControlHeight + 28;
                            }
                            else {
                                sef.btnControlVertIncrease_Click(null, null);
                            }
                            break;
                        case (int)Keys.Left:
                            k = ModifierKeys;
                            if (k == Keys.Control) {
                                ((TableLayoutPosition)ci.LayoutPosition).ColumnSpan = ((TableLayoutPosition)ci.LayoutPosition).ColumnSpan - 1;
                            }
                            else if (k == Keys.Shift) {
                                ci.FieldControlWidth = ci.FieldControlWidth - 5;
                            }
                            else {
                                sef.btnControlHorizDecrease_Click(null, null);
                            }
                            break;
                        case (int)Keys.Right:
                            k = ModifierKeys;
                            if (k == Keys.Control) {
                                ((TableLayoutPosition)ci.LayoutPosition).ColumnSpan = ((TableLayoutPosition)ci.LayoutPosition).ColumnSpan + 1;
                            }
                            else if (k == Keys.Shift) {
                                ci.FieldControlWidth = ci.FieldControlWidth + 5;
                            }
                            else {
                                sef.btnControlHorizIncrease_Click(null, null);
                            }
                            break;
                        default:
                            break;
                    }
                }

                // Returning false leaves the key message to be dispatched as usual, so the focused
                // control still receives the arrow key.
                return false;
            }
        }
    }
}
