/*
 * Dialog that asks whether to record history for a mail merge, plus a filename and a regarding
 * text. The checkbox starts checked, and its CheckedChanged handler enables both text boxes only
 * while it is checked. Callers read or preset the three values through the public properties.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    public class MailMergeRecordHistoryForm : BaseDialog
    {
        #region Fields
        private IContainer components;
        private CheckBox _chkRecordHistory;
        internal Label lblRecordHistoryFilename;
        internal TextBox txtRecordHistoryFilename;
        internal Label lblRecordHistoryRegarding;
        internal TextBox txtRecordHistoryRegarding;
        #endregion

        #region Event Handlers
        /// <summary>
        /// Both text boxes follow the checkbox, so unchecking it locks the filename and regarding
        /// fields.
        /// </summary>
        private void chkRecordHistory_CheckedChanged(object sender, EventArgs e)
        {
            txtRecordHistoryFilename.Enabled = chkRecordHistory.Checked;
            txtRecordHistoryRegarding.Enabled = chkRecordHistory.Checked;
        }

        /// <summary>
        /// TopMost is already set in InitializeComponent; it is set again on either side of Focus
        /// when the form is first shown.
        /// </summary>
        private void OnShown(object sender, EventArgs e)
        {
            TopMost = true;
            Focus();
            TopMost = true;
        }
        #endregion

        #region Public Properties
        public bool RecordHistory
        {
            get { return chkRecordHistory.Checked; }
            set { chkRecordHistory.Checked = value; }
        }

        /// <summary>
        /// Returns the text box contents as typed, which may be empty.
        /// </summary>
        public string Filename
        {
            get { return (string)txtRecordHistoryFilename.Text; }
            set { txtRecordHistoryFilename.Text = value; }
        }

        public string Regarding
        {
            get { return (string)txtRecordHistoryRegarding.Text; }
            set { txtRecordHistoryRegarding.Text = value; }
        }
        #endregion

        #region Controls
        /// <summary>
        /// The setter moves the CheckedChanged subscription from the old checkbox to the new one,
        /// so only one checkbox drives the text boxes.
        /// </summary>
        internal CheckBox chkRecordHistory
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get { return _chkRecordHistory; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_chkRecordHistory != null)
                    _chkRecordHistory.CheckedChanged -= chkRecordHistory_CheckedChanged;
                _chkRecordHistory = value;
                if (_chkRecordHistory != null)
                    _chkRecordHistory.CheckedChanged += chkRecordHistory_CheckedChanged;
            }
        }
        #endregion

        #region Designer
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // Runs inside try so base.Dispose in finally still runs if disposing components
                // throws.
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Each SetChildIndex call to 0 moves that control to the front, so pnlFooter, set last,
        /// ends up in front.
        /// </summary>
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            _chkRecordHistory = new CheckBox();
            lblRecordHistoryFilename = new Label();
            txtRecordHistoryFilename = new TextBox();
            lblRecordHistoryRegarding = new Label();
            txtRecordHistoryRegarding = new TextBox();
            SuspendLayout();
            //
            // pnlFooter
            //
            pnlFooter.Location = new Point(0, 134);
            //
            // chkRecordHistory
            //
            _chkRecordHistory.AutoSize = true;
            _chkRecordHistory.Checked = true;
            _chkRecordHistory.CheckState = CheckState.Checked;
            _chkRecordHistory.Location = new Point(13, 43);
            _chkRecordHistory.Name = "";
            _chkRecordHistory.Size = new Size(96, 17);
            _chkRecordHistory.TabIndex = 3;
            _chkRecordHistory.Text = "";
            _chkRecordHistory.UseVisualStyleBackColor = true;
            _chkRecordHistory.CheckedChanged += new EventHandler(chkRecordHistory_CheckedChanged);
            //
            // lblRecordHistoryFilename
            //
            lblRecordHistoryFilename.AutoSize = true;
            lblRecordHistoryFilename.Location = new Point(33, 70);
            lblRecordHistoryFilename.Name = "";
            lblRecordHistoryFilename.Size = new Size(49, 13);
            lblRecordHistoryFilename.TabIndex = 4;
            lblRecordHistoryFilename.Text = "";
            //
            // txtRecordHistoryFilename
            //
            txtRecordHistoryFilename.Location = new Point(128, 67);
            txtRecordHistoryFilename.Name = "";
            txtRecordHistoryFilename.Size = new Size(152, 20);
            txtRecordHistoryFilename.TabIndex = 5;
            txtRecordHistoryFilename.Text = "";
            //
            // lblRecordHistoryRegarding
            //
            lblRecordHistoryRegarding.AutoSize = true;
            lblRecordHistoryRegarding.Location = new Point(33, 94);
            lblRecordHistoryRegarding.Name = "";
            lblRecordHistoryRegarding.Size = new Size(91, 13);
            lblRecordHistoryRegarding.TabIndex = 6;
            lblRecordHistoryRegarding.Text = "";
            //
            // txtRecordHistoryRegarding
            //
            txtRecordHistoryRegarding.Location = new Point(128, 91);
            txtRecordHistoryRegarding.Name = "";
            txtRecordHistoryRegarding.Size = new Size(342, 20);
            txtRecordHistoryRegarding.TabIndex = 7;
            txtRecordHistoryRegarding.Text = "";
            //
            // MailMergeRecordHistoryForm
            //
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(485, 166);
            Controls.Add(_chkRecordHistory);
            Controls.Add(txtRecordHistoryFilename);
            Controls.Add(lblRecordHistoryRegarding);
            Controls.Add(txtRecordHistoryRegarding);
            Controls.Add(lblRecordHistoryFilename);
            FormBorderStyle = FormBorderStyle.Fixed3D;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "";
            ShowOKButton = true;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "";
            Title = "";
            TopMost = true;
            Shown += new EventHandler(OnShown);
            Controls.SetChildIndex(lblRecordHistoryFilename, 0);
            Controls.SetChildIndex(txtRecordHistoryRegarding, 0);
            Controls.SetChildIndex(lblRecordHistoryRegarding, 0);
            Controls.SetChildIndex(txtRecordHistoryFilename, 0);
            Controls.SetChildIndex(_chkRecordHistory, 0);
            Controls.SetChildIndex(pnlFooter, 0);
            ResumeLayout(false);
            PerformLayout();
        }
        #endregion
    }
}
