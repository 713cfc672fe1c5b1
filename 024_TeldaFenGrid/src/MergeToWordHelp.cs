/*
 * Shows a fixed-size help dialog before a mail merge, with rich-text help loaded from resources
 * above an illustration and OK and Cancel buttons in the inherited footer.
 */
namespace TeldaFen.Grid
{
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.Windows.Forms;

    public class MergeToWordHelp : BaseDialog
    {
        // Fields
        private IContainer components;
        internal PictureBox pictureBox12;
        internal RichTextBox rtfMergeToWordHelp;

        // Methods
        public MergeToWordHelp()
        {
            this.InitializeComponent();
            // The Rtf property parses the resource as RTF markup, so formatting is kept rather
            // than shown as raw text.
            this.rtfMergeToWordHelp.Rtf = Properties.Resources.mmg_word_merge_help;
        }

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // Child components are released only on explicit disposal, not from the finalizer.
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.pictureBox12 = new PictureBox();
            this.rtfMergeToWordHelp = new RichTextBox();
            ((ISupportInitialize)this.pictureBox12).BeginInit();
            base.SuspendLayout();
            base.pnlFooter.Location = new Point(0, 549);
            base.pnlFooter.Size = new Size(699, 35);
            this.pictureBox12.Image = Properties.Resources.MergeData2Word;
            this.pictureBox12.Location = new Point(0, 220);
            this.pictureBox12.Name = "pictureBox12";
            this.pictureBox12.Size = new Size(700, 323);
            this.pictureBox12.SizeMode = PictureBoxSizeMode.AutoSize;
            this.pictureBox12.TabIndex = 3;
            this.pictureBox12.TabStop = false;
            this.rtfMergeToWordHelp.Dock = DockStyle.Top;
            this.rtfMergeToWordHelp.Location = new Point(0, 36);
            this.rtfMergeToWordHelp.Name = "rtfMergeToWordHelp";
            this.rtfMergeToWordHelp.Size = new Size(699, 186);
            this.rtfMergeToWordHelp.TabIndex = 4;
            this.rtfMergeToWordHelp.Text = "";
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.ClientSize = new Size(699, 584);
            base.Controls.Add(this.rtfMergeToWordHelp);
            base.Controls.Add(this.pictureBox12);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            base.Name = "MergeToWordHelp";
            base.ShowCancelButton = true;
            base.ShowOKButton = true;
            this.Text = "Important! - Please Read Before Performing Mail Merge";
            this.Title = "Important! - Please Read Before Performing Mail Merge";
            base.Load += new EventHandler(this.RtfMergeToWordHelp_Load);
            base.Controls.SetChildIndex(this.pictureBox12, 0);
            base.Controls.SetChildIndex(this.rtfMergeToWordHelp, 0);
            base.Controls.SetChildIndex(base.pnlFooter, 0);
            ((ISupportInitialize)this.pictureBox12).EndInit();
            base.ResumeLayout(false);
            base.PerformLayout();
        }

        /// <summary>
        /// Runs on the form's Load event, wired in InitializeComponent, and assigns the same help
        /// resource again.
        /// </summary>
        private void RtfMergeToWordHelp_Load(object sender, EventArgs e)
        {
            this.rtfMergeToWordHelp.Rtf = Properties.Resources.mmg_word_merge_help;
        }
    }
}
