/*
 * A text box that doubles as a drag handle and a watermark field. Pressing the mouse on it starts
 * a move drag that carries the box itself. Dropping it onto another such box moves the source
 * box's parent SMTipControl to the target's position among its siblings. When the text becomes
 * empty, the box shows the "msg.tip.description" resource string in gray italics; entering the box
 * while that string is shown clears it and restores regular black text.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Norreren.SalesCloser.Shared;
using Norreren.Logging;

namespace Norreren.SalesCloser.WinUI.BaseControls
{
    public class SMTextBox: TextBox
    {
        private static ILogger log = LogManager.GetLogger("SalesCloser");

        public SMTextBox()
        {
            // Without AllowDrop the control receives no DragEnter or DragDrop events.
            AllowDrop = true;
            this.MouseDown += new MouseEventHandler(SMTextBox_MouseDown);
            this.DragEnter += new DragEventHandler(SMTextBox_DragEnter);
            this.DragDrop += new DragEventHandler(SMTextBox_DragDrop);
            this.TextChanged += new EventHandler(SMTextBox_TextChanged);
            this.Enter += new EventHandler(SMTextBox_Enter);
        }
        
        private void SMTextBox_MouseDown(object sender, MouseEventArgs e)
        {
            // Every mouse press begins a drag whose payload is this control, so drop targets read
            // it back by its type.
            DoDragDrop(this, DragDropEffects.Move);
        }
        
        private void SMTextBox_DragEnter(object sender, DragEventArgs e)
        {
            // Only payloads of type SMTextBox are accepted; anything else gets the no-drop effect.
            if (e.Data.GetDataPresent(typeof(SMTextBox)))
                e.Effect = DragDropEffects.Move;
            else
                e.Effect = DragDropEffects.None;
        }

        private void SMTextBox_DragDrop(object sender, DragEventArgs e)
        {
            try
            {
                // Both boxes must sit directly in SMTipControls; otherwise a cast throws and the
                // drop is only logged.
                SMTipControl src = (SMTipControl)((SMTextBox)(e.Data.GetData(typeof(SMTextBox)))).Parent;
                SMTipControl dst = (SMTipControl)((SMTextBox)sender).Parent;
                int targetIndex = dst.Parent.Controls.GetChildIndex(dst, false);
                // Moves the source tip to the target's index: with tips at 0, 1 and 2, dropping
                // tip 2 on tip 0 puts it at 0 and shifts the others to 1 and 2.
                dst.Parent.Controls.SetChildIndex(src, targetIndex);
                dst.Invalidate();
            }
            catch (Exception ex)
            {
                log.Error("Error smTextBox dragDrop: " + ex.Message, ex);
            }            
        }

        private void SMTextBox_Enter(object sender, EventArgs e)
        {
            if (this.Text == GlobalUtils.getResourceString("msg.tip.description"))
            {
                // The handlers are detached so that clearing Text does not fire TextChanged, which
                // would reapply the watermark at once.
                this.TextChanged -= new EventHandler(SMTextBox_TextChanged);
                this.Enter -= new EventHandler(SMTextBox_Enter);
                this.Text = "";
                this.Font = new Font(this.Font, FontStyle.Regular);
                this.ForeColor = Color.Black;
                this.TextChanged += new EventHandler(SMTextBox_TextChanged);
                this.Enter += new EventHandler(SMTextBox_Enter);
            }
        }

        private void SMTextBox_TextChanged(object sender, EventArgs e)
        {
            if (Text == "") ChangeTextBoxtoWatermark();
        }

        private void ChangeTextBoxtoWatermark()
        {
            // Detaching stops the Text assignment below from re-entering the TextChanged handler.
            this.TextChanged -= new EventHandler(SMTextBox_TextChanged);
            this.Enter -= new EventHandler(SMTextBox_Enter);
            this.Font = new Font(this.Font, FontStyle.Italic);
            Text = GlobalUtils.getResourceString("msg.tip.description");
            this.ForeColor = Color.Gray;
            this.TextChanged += new EventHandler(SMTextBox_TextChanged);
            this.Enter += new EventHandler(SMTextBox_Enter);
        }

        }

    public delegate void DelegateAssetDeleted(object sender, EventArgs e);
        public delegate void DelegateStepDeleted(object sender, EventArgs e);
        public delegate void DelegateTipDeleted(object sender, EventArgs e);
}
