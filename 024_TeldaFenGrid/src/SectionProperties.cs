/*
 * A fixed-size dialog edits one section's settings: its label text, whether the label is shown, a
 * label width, and a column count. Callers set the public properties before showing the form and
 * read them back afterwards. Each property reads or writes its control directly, so the form keeps
 * no separate copy of the values. The Close button closes with OK, but its click handler sets
 * DialogResult back to None when the width fails validation, which keeps the dialog open.
 */
#region Using
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
#endregion

namespace TeldaFen.Grid
{
    public class SectionProperties : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button _btnClose;

        internal System.Windows.Forms.Panel pnlButton;
        internal System.Windows.Forms.GroupBox grpSection;
        internal System.Windows.Forms.PictureBox pbx10;
        internal System.Windows.Forms.PictureBox pbx8;
        internal System.Windows.Forms.PictureBox pbx6;
        internal System.Windows.Forms.PictureBox pbx4;
        internal System.Windows.Forms.RadioButton rdo4;
        internal System.Windows.Forms.RadioButton rdo3;
        internal System.Windows.Forms.RadioButton rdo2;
        internal System.Windows.Forms.RadioButton rdo1;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.TextBox txtSectionLabel;
        internal System.Windows.Forms.CheckBox ckbShowHeader;
        internal System.Windows.Forms.TextBox txtLabelWidth;
        internal System.Windows.Forms.Label Label2;
        /// <summary>
        /// Its range is 1 to 8, set in InitializeComponent. It supplies the column count only while
        /// rdoSpan is checked.
        /// </summary>
        internal System.Windows.Forms.NumericUpDown nudSpancolumns;
        internal System.Windows.Forms.RadioButton rdoSpan;

        public SectionProperties()
        {
            // This runs before InitializeComponent, so no designer control exists yet when it is
            // called.
            WindowsFormsSpell.ControlAPI.LoadSystemControls(this);

            //This call is required by the Windows Form Designer.
            InitializeComponent();

            // This replaces the name "btnClose" that InitializeComponent assigned, so it must stay
            // after that call.
            this.btnClose.Name = "STR_BTNCLOSE";
        }
        public String SectionLabel
        {
            get { return txtSectionLabel.Text; }
            set { txtSectionLabel.Text = value; }
        }
        public Boolean ShowHeader
        {
            get { return ckbShowHeader.Checked; }
            set { ckbShowHeader.Checked = value; }
        }
        public int LabelWidth
        {
            // The text is parsed again on every read, so the value follows whatever is currently
            // typed in the box.
            get { return Parser.GetIntValue(txtLabelWidth.Text); }
            set { txtLabelWidth.Text = value.ToString(); }
        }

        /// <summary>
        /// The getter checks the radio buttons in a fixed order and returns 2 if none is checked.
        /// For Span it rounds the spin-box value, so with rdoSpan checked and 6 in the box it
        /// returns 6.
        /// </summary>
        public int NumColumns
        {
            get
            {
                if (rdo1.Checked == true)
                    return 1;
                else if (rdo2.Checked == true)
                    return 2;
                else if (rdo3.Checked == true)
                    return 3;
                else if (rdo4.Checked == true)
                    return 4;
                else if (rdoSpan.Checked == true)
                {
                    return (int)Math.Round(nudSpancolumns.Value);
                }
                else
                    return 2;
            }
            set
            {
                // Every radio button sits in grpSection, so checking one clears the others. Values
                // 5 to 8 select Span and round-trip through the getter, so 5 reads back as 5. Any
                // other value, including 0 or a negative, falls back to two columns.
                switch (value)
                {
                    case 1:
                        rdo1.Checked = true;
                        break;
                    case 2:
                        rdo2.Checked = true;
                        break;
                    case 3:
                        rdo3.Checked = true;
                        break;
                    case 4:
                        rdo4.Checked = true;
                        break;
                    case 5:
                    case 6:
                    case 7:
                    case 8:
                        rdoSpan.Checked = true;
                        // Only 5 to 8 reach this line, which lies inside the spin box's 1 to 8
                        // range.
                        nudSpancolumns.Value = (decimal)value;
                        break;
                    default:
                        rdo2.Checked = true;
                        break;
                }
            }
        }
        /// <summary>
        /// Resetting DialogResult to None cancels the OK close. The numeric check does not return
        /// early, so the range checks still run after it. A width is accepted only from 20 to 499,
        /// so 500 is rejected.
        /// </summary>
        private void buttonClose_Click(System.Object sender, System.EventArgs e)
        {
            if (!Parser.IsNumeric(txtLabelWidth.Text))
            {
                MessageBox.Show("STR_SECTIONPROP_ERROR1", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information);
                ((Form)(this)).DialogResult = DialogResult.None;
            }

            if (LabelWidth < 20)
            {
                MessageBox.Show("STR_SECTIONPROP_ERROR2", AppInfo.AppName,MessageBoxButtons.OK,  MessageBoxIcon.Information);
                ((Form)(this)).DialogResult = DialogResult.None;
            }
            else if (LabelWidth >= 500)
            { 
                MessageBox.Show("STR_SECTIONPROP_ERROR2", AppInfo.AppName, MessageBoxButtons.OK,MessageBoxIcon.Information);
                ((Form)(this)).DialogResult = DialogResult.None;
            }
        }
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // Managed components are released only on an explicit dispose. The finally block
                // makes sure the base cleanup always runs.
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
        /// <summary>
        /// The Click handler is attached through the backing field here, not through the btnClose
        /// setter.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this._btnClose = new System.Windows.Forms.Button();
            this._btnClose.Click += new System.EventHandler(this.buttonClose_Click);
            this.txtSectionLabel = new System.Windows.Forms.TextBox();
            this.pnlButton = new System.Windows.Forms.Panel();
            this.grpSection = new System.Windows.Forms.GroupBox();
            this.pbx10 = new System.Windows.Forms.PictureBox();
            this.pbx8 = new System.Windows.Forms.PictureBox();
            this.pbx6 = new System.Windows.Forms.PictureBox();
            this.pbx4 = new System.Windows.Forms.PictureBox();
            this.rdoSpan = new System.Windows.Forms.RadioButton();
            this.rdo4 = new System.Windows.Forms.RadioButton();
            this.rdo3 = new System.Windows.Forms.RadioButton();
            this.rdo2 = new System.Windows.Forms.RadioButton();
            this.rdo1 = new System.Windows.Forms.RadioButton();
            this.Label1 = new System.Windows.Forms.Label();
            this.ckbShowHeader = new System.Windows.Forms.CheckBox();
            this.txtLabelWidth = new System.Windows.Forms.TextBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.nudSpancolumns = new System.Windows.Forms.NumericUpDown();
            this.pnlButton.SuspendLayout();
            this.grpSection.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbx4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbx6)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbx8)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbx10)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudSpancolumns)).BeginInit();
            this.SuspendLayout();
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnClose.Location = new System.Drawing.Point(207, 4);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 0;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.txtSectionLabel.Location = new System.Drawing.Point(90, 10);
            this.txtSectionLabel.Name = "txtSectionLabel";
            this.txtSectionLabel.Size = new System.Drawing.Size(170, 20);
            this.txtSectionLabel.TabIndex = 4;
            this.pnlButton.Controls.Add(this.btnClose);
            this.pnlButton.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButton.Location = new System.Drawing.Point(0, 462);
            this.pnlButton.Name = "pnlButton";
            this.pnlButton.Size = new System.Drawing.Size(284, 30);
            this.pnlButton.TabIndex = 1;
            this.grpSection.Controls.Add(this.nudSpancolumns);
            this.grpSection.Controls.Add(this.rdoSpan);
            this.grpSection.Controls.Add(this.pbx4);
            this.grpSection.Controls.Add(this.pbx6);
            this.grpSection.Controls.Add(this.pbx8);
            this.grpSection.Controls.Add(this.pbx10);
            this.grpSection.Controls.Add(this.rdo1);
            this.grpSection.Controls.Add(this.rdo2);
            this.grpSection.Controls.Add(this.rdo3);
            this.grpSection.Controls.Add(this.rdo4);
            this.grpSection.Location = new System.Drawing.Point(15, 145);
            this.grpSection.Name = "grpSection";
            this.grpSection.Size = new System.Drawing.Size(248, 311);
            this.grpSection.TabIndex = 2;
            this.grpSection.TabStop = false;
            this.grpSection.Text = "Columns layout";
            this.pbx10.Image = (System.Drawing.Image)(Properties.Resources.ssm());
            this.pbx10.Location = new System.Drawing.Point(127, 19);
            this.pbx10.Name = "pbx10";
            this.pbx10.Size = new System.Drawing.Size(75, 36);
            this.pbx10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pbx10.TabIndex = 12;
            this.pbx10.TabStop = false;
            this.pbx8.Image = (System.Drawing.Image)(Properties.Resources.sua());
            this.pbx8.Location = new System.Drawing.Point(127, 73);
            this.pbx8.Name = "pbx8";
            this.pbx8.Size = new System.Drawing.Size(75, 36);
            this.pbx8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pbx8.TabIndex = 13;
            this.pbx8.TabStop = false;
            this.pbx6.Image = (System.Drawing.Image)(Properties.Resources.stq());
            this.pbx6.Location = new System.Drawing.Point(127, 134);
            this.pbx6.Name = "pbx6";
            this.pbx6.Size = new System.Drawing.Size(75, 36);
            this.pbx6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pbx6.TabIndex = 14;
            this.pbx6.TabStop = false;
            this.pbx4.Image = (System.Drawing.Image)(Properties.Resources.sqw());
            this.pbx4.Location = new System.Drawing.Point(127, 196);
            this.pbx4.Name = "pbx4";
            this.pbx4.Size = new System.Drawing.Size(75, 36);
            this.pbx4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pbx4.TabIndex = 15;
            this.pbx4.TabStop = false;
            this.rdoSpan.AutoSize = true;
            this.rdoSpan.Location = new System.Drawing.Point(7, 261);
            this.rdoSpan.Name = "rdoSpan";
            this.rdoSpan.Size = new System.Drawing.Size(51, 17);
            this.rdoSpan.TabIndex = 16;
            this.rdoSpan.TabStop = true;
            this.rdoSpan.Text = "Span";
            this.rdoSpan.UseVisualStyleBackColor = true;
            this.rdo4.AutoSize = true;
            this.rdo4.Location = new System.Drawing.Point(6, 196);
            this.rdo4.Name = "rdo4";
            this.rdo4.Size = new System.Drawing.Size(89, 17);
            this.rdo4.TabIndex = 11;
            this.rdo4.Text = "Four columns";
            this.rdo4.UseVisualStyleBackColor = true;
            this.rdo3.AutoSize = true;
            this.rdo3.Location = new System.Drawing.Point(6, 134);
            this.rdo3.Name = "rdo3";
            this.rdo3.Size = new System.Drawing.Size(96, 17);
            this.rdo3.TabIndex = 10;
            this.rdo3.Text = "Three columns";
            this.rdo3.UseVisualStyleBackColor = true;
            this.rdo2.AutoSize = true;
            this.rdo2.Checked = true;
            this.rdo2.Location = new System.Drawing.Point(6, 73);
            this.rdo2.Name = "rdo2";
            this.rdo2.Size = new System.Drawing.Size(89, 17);
            this.rdo2.TabIndex = 9;
            this.rdo2.TabStop = true;
            this.rdo2.Text = "Two columns(default)";
            this.rdo2.UseVisualStyleBackColor = true;
            this.rdo1.AutoSize = true;
            this.rdo1.Location = new System.Drawing.Point(6, 19);
            this.rdo1.Name = "rdo1";
            this.rdo1.Size = new System.Drawing.Size(83, 17);
            this.rdo1.TabIndex = 8;
            this.rdo1.Text = "One column";
            this.rdo1.UseVisualStyleBackColor = true;
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(12, 13);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(72, 13);
            this.Label1.TabIndex = 3;
            this.Label1.Text = "Section label:";
            this.ckbShowHeader.AutoSize = true;
            this.ckbShowHeader.Location = new System.Drawing.Point(18, 39);
            this.ckbShowHeader.Name = "ckbShowHeader";
            this.ckbShowHeader.Size = new System.Drawing.Size(121, 17);
            this.ckbShowHeader.TabIndex = 5;
            this.ckbShowHeader.Text = "Show section label";
            this.ckbShowHeader.UseVisualStyleBackColor = true;
            this.txtLabelWidth.Location = new System.Drawing.Point(90, 73);
            this.txtLabelWidth.Name = "txtLabelWidth";
            this.txtLabelWidth.Size = new System.Drawing.Size(170, 20);
            this.txtLabelWidth.TabIndex = 7;
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(12, 76);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(64, 13);
            this.Label2.TabIndex = 6;
            this.Label2.Text = "Label width:";
            this.nudSpancolumns.Location = new System.Drawing.Point(127, 261);
            this.nudSpancolumns.Maximum = new decimal(new int[] {
            8,
            0,
            0,
            0});
            this.nudSpancolumns.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nudSpancolumns.Name = "nudSpancolumns";
            this.nudSpancolumns.Size = new System.Drawing.Size(75, 20);
            this.nudSpancolumns.TabIndex = 17;
            this.nudSpancolumns.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 492);
            this.ControlBox = false;
            this.Controls.Add(this.txtLabelWidth);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.ckbShowHeader);
            this.Controls.Add(this.txtSectionLabel);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.grpSection);
            this.Controls.Add(this.pnlButton);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "SectionProperties";
            this.Text = "Section properties";
            this.pnlButton.ResumeLayout(false);
            this.grpSection.ResumeLayout(false);
            this.grpSection.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbx4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbx6)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbx8)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbx10)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudSpancolumns)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        internal Button btnClose
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _btnClose;
            }
            // The setter moves the Click handler from the old button to the new one, so a replaced
            // button does not keep firing this form's validation.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_btnClose != null)
                {
                    _btnClose.Click -= new EventHandler(buttonClose_Click);
                }

                _btnClose = value;
                if (_btnClose != null)
                {
                    _btnClose.Click += new EventHandler(buttonClose_Click);
                }
            }
        }
    }
}
