#pragma warning disable

#region Using Directives

using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

#endregion

namespace TeldaFen.Grid
{
    #region Begin Form: UltraFieldProperties

    public class UltraFieldProperties : Form
    {
        #region Designer Fields

        private DesignerControl designerControl;
        private System.Windows.Forms.ColorDialog colorDialog1 = new System.Windows.Forms.ColorDialog();
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.TextBox txtLabel;
        internal System.Windows.Forms.Label lblLabelText;
        internal System.Windows.Forms.Panel pnlButtons;
        private System.Windows.Forms.Button _btnClose;
        internal System.Windows.Forms.Label lblControlBackgroundColor;
        private System.Windows.Forms.PictureBox _picControlBackgroundColor;
        internal System.Windows.Forms.Label lblControlTextColor;
        private System.Windows.Forms.PictureBox _picFieldColor;
        internal System.Windows.Forms.Label lblTextColor;
        private System.Windows.Forms.PictureBox _picTextColor;
        internal System.Windows.Forms.Label lblLabelTextColor;
        private System.Windows.Forms.PictureBox _picControlTextColor;
        private System.Windows.Forms.CheckBox _chkLabelVisible;
        private System.Windows.Forms.NumericUpDown _txtHeight;
        internal System.Windows.Forms.GroupBox gbxControlSize;
        internal System.Windows.Forms.FlowLayoutPanel pnlSubProps;
        internal System.Windows.Forms.Label lblFieldType;
        internal System.Windows.Forms.GroupBox gbxLabel;
        internal System.Windows.Forms.GroupBox gbxBackgroundColors;

        #endregion

        #region Constructors and Destructors

        public UltraFieldProperties(DesignerControl c)
        {
            InitializeComponent();
            designerControl = c;
            btnClose.Name = "btnClose";
            picControlBackgroundColor.Name = "picControlBackgroundColor";
            picFieldColor.Name = "picFieldColor";
            picTextColor.Name = "picTextColor";
            picControlTextColor.Name = "picControlTextColor";
            chkLabelVisible.Name = "chkLabelVisible";
            txtHeight.Name = "txtHeight";
        }

        public UltraFieldProperties()
        {
            InitializeComponent();
            btnClose.Name = "btnClose";
            picControlBackgroundColor.Name = "picControlBackgroundColor";
            picFieldColor.Name = "picFieldColor";
            picTextColor.Name = "picTextColor";
            picControlTextColor.Name = "picControlTextColor";
            chkLabelVisible.Name = "chkLabelVisible";
            txtHeight.Name = "txtHeight";
        }

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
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

        #endregion

        #region Event Handlers

        private void cFieldProperties_Load(object sender, EventArgs e)
        {
            gbxControlSize.Visible = false;
            if (designerControl.Field != null)
            {
                if (designerControl.Field.ACTFieldType == FieldDataTypes.Memo || designerControl.Field.ACTFieldType == FieldDataTypes.Picture)
                {
                    gbxControlSize.Visible = true;
                }
            }
            if (designerControl.Relationship != null)
            {
                gbxControlSize.Visible = true;
            }
            txtLabel.Text = designerControl.LabelText;
            picControlBackgroundColor.BackColor = designerControl.ControlBackColor;
            picFieldColor.BackColor = designerControl.FieldBackColor;
            picControlTextColor.BackColor = designerControl.ControlTextColor;
            picTextColor.BackColor = designerControl.LabelTextColor;
            chkLabelVisible.Checked = designerControl.LabelVisible;
            // Heights outside the box's 1 to 20 rows show the nearest end, and loading does not
            // resize the field.
            txtHeight.ValueChanged -= txtHeight_ValueChanged;
            txtHeight.Value = Math.Min(txtHeight.Maximum, Math.Max(txtHeight.Minimum, (decimal)(designerControl.ControlHeight / 22d)));
            txtHeight.ValueChanged += txtHeight_ValueChanged;
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            designerControl.LabelText = txtLabel.Text;
        }

        private void picControlBackgroundColor_Click(object sender, EventArgs e)
        {
            colorDialog1.Color = designerControl.ControlBackColor;
            if (colorDialog1.ShowDialog(this) == DialogResult.OK)
            {
                picControlBackgroundColor.BackColor = colorDialog1.Color;
                designerControl.ControlBackColor = colorDialog1.Color;
            }
            colorDialog1.Dispose();
        }

        private void picFieldColor_Click(object sender, EventArgs e)
        {
            colorDialog1.Color = designerControl.FieldBackColor;
            if (colorDialog1.ShowDialog(this) == DialogResult.OK)
            {
                picFieldColor.BackColor = colorDialog1.Color;
                designerControl.FieldBackColor = colorDialog1.Color;
            }
            colorDialog1.Dispose();
        }

        private void picControlTextColor_Click(object sender, EventArgs e)
        {
            colorDialog1.Color = designerControl.ControlTextColor;
            if (colorDialog1.ShowDialog(this) == DialogResult.OK)
            {
                picControlTextColor.BackColor = colorDialog1.Color;
                designerControl.ControlTextColor = colorDialog1.Color;
            }
            colorDialog1.Dispose();
        }

        private void picTextColor_Click(object sender, EventArgs e)
        {
            colorDialog1.Color = designerControl.LabelTextColor;
            if (colorDialog1.ShowDialog(this) == DialogResult.OK)
            {
                picTextColor.BackColor = colorDialog1.Color;
                designerControl.LabelTextColor = colorDialog1.Color;
            }
            colorDialog1.Dispose();
        }

        private void chkLabelVisible_CheckedChanged(object sender, EventArgs e)
        {
            designerControl.LabelVisible = chkLabelVisible.Checked;
        }

        private void txtHeight_ValueChanged(object sender, EventArgs e)
        {
            if (designerControl != null)
            {
                designerControl.ControlHeight = (int)Math.Round(22m * txtHeight.Value);
            }
        }

        #endregion

        #region Windows Form Designer generated code

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.txtLabel = new System.Windows.Forms.TextBox();
            this.lblLabelText = new System.Windows.Forms.Label();
            this.pnlButtons = new System.Windows.Forms.Panel();
            this._btnClose = new System.Windows.Forms.Button();
            this.lblControlBackgroundColor = new System.Windows.Forms.Label();
            this._picControlBackgroundColor = new System.Windows.Forms.PictureBox();
            this.lblControlTextColor = new System.Windows.Forms.Label();
            this._picFieldColor = new System.Windows.Forms.PictureBox();
            this.lblTextColor = new System.Windows.Forms.Label();
            this._picTextColor = new System.Windows.Forms.PictureBox();
            this.lblLabelTextColor = new System.Windows.Forms.Label();
            this._picControlTextColor = new System.Windows.Forms.PictureBox();
            this._chkLabelVisible = new System.Windows.Forms.CheckBox();
            this._txtHeight = new System.Windows.Forms.NumericUpDown();
            this.gbxControlSize = new System.Windows.Forms.GroupBox();
            this.lblFieldType = new System.Windows.Forms.Label();
            this.pnlSubProps = new System.Windows.Forms.FlowLayoutPanel();
            this.gbxLabel = new System.Windows.Forms.GroupBox();
            this.gbxBackgroundColors = new System.Windows.Forms.GroupBox();
            this.pnlButtons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this._picControlBackgroundColor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._picFieldColor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._picTextColor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._picControlTextColor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._txtHeight)).BeginInit();
            this.gbxControlSize.SuspendLayout();
            this.pnlSubProps.SuspendLayout();
            this.gbxLabel.SuspendLayout();
            this.gbxBackgroundColors.SuspendLayout();
            this.SuspendLayout();
            // 
            // txtLabel
            // 
            this.txtLabel.Location = new System.Drawing.Point(87, 21);
            this.txtLabel.Name = "txtLabel";
            this.txtLabel.Size = new System.Drawing.Size(170, 20);
            this.txtLabel.TabIndex = 6;
            // 
            // lblLabelText
            // 
            this.lblLabelText.AutoSize = true;
            this.lblLabelText.Location = new System.Drawing.Point(9, 24);
            this.lblLabelText.Name = "lblLabelText";
            this.lblLabelText.Size = new System.Drawing.Size(58, 13);
            this.lblLabelText.TabIndex = 5;
            this.lblLabelText.Text = "Label Text:";
            // 
            // pnlButtons
            // 
            this.pnlButtons.Controls.Add(this._btnClose);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.Location = new System.Drawing.Point(0, 276);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Size = new System.Drawing.Size(276, 30);
            this.pnlButtons.TabIndex = 7;
            // 
            // btnClose
            // 
            this._btnClose.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right));
            this._btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
            this._btnClose.Location = new System.Drawing.Point(199, 4);
            this._btnClose.Name = "btnClose";
            this._btnClose.Size = new System.Drawing.Size(75, 23);
            this._btnClose.TabIndex = 0;
            this._btnClose.Text = "Close";
            this._btnClose.UseVisualStyleBackColor = true;
            this._btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // lblControlBackgroundColor
            // 
            this.lblControlBackgroundColor.Location = new System.Drawing.Point(9, 19);
            this.lblControlBackgroundColor.Margin = new System.Windows.Forms.Padding(3);
            this.lblControlBackgroundColor.Name = "lblControlBackgroundColor";
            this.lblControlBackgroundColor.Padding = new System.Windows.Forms.Padding(0, 4, 0, 0);
            this.lblControlBackgroundColor.Size = new System.Drawing.Size(154, 21);
            this.lblControlBackgroundColor.TabIndex = 8;
            this.lblControlBackgroundColor.Text = "Field Background Color:";
            // 
            // picControlBackgroundColor
            // 
            this._picControlBackgroundColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._picControlBackgroundColor.Location = new System.Drawing.Point(169, 19);
            this._picControlBackgroundColor.Name = "picControlBackgroundColor";
            this._picControlBackgroundColor.Size = new System.Drawing.Size(22, 22);
            this._picControlBackgroundColor.TabIndex = 9;
            this._picControlBackgroundColor.TabStop = false;
            this._picControlBackgroundColor.Click += new System.EventHandler(this.picControlBackgroundColor_Click);
            // 
            // lblControlTextColor
            // 
            this.lblControlTextColor.Location = new System.Drawing.Point(9, 75);
            this.lblControlTextColor.Margin = new System.Windows.Forms.Padding(3);
            this.lblControlTextColor.Name = "lblControlTextColor";
            this.lblControlTextColor.Padding = new System.Windows.Forms.Padding(0, 4, 0, 0);
            this.lblControlTextColor.Size = new System.Drawing.Size(154, 21);
            this.lblControlTextColor.TabIndex = 10;
            this.lblControlTextColor.Text = "Label Border/Misc Text Color:";
            // 
            // picFieldColor
            // 
            this._picFieldColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._picFieldColor.Location = new System.Drawing.Point(169, 75);
            this._picFieldColor.Name = "picFieldColor";
            this._picFieldColor.Size = new System.Drawing.Size(22, 22);
            this._picFieldColor.TabIndex = 11;
            this._picFieldColor.TabStop = false;
            this._picFieldColor.Click += new System.EventHandler(this.picFieldColor_Click);
            // 
            // lblTextColor
            // 
            this.lblTextColor.Location = new System.Drawing.Point(9, 103);
            this.lblTextColor.Margin = new System.Windows.Forms.Padding(3);
            this.lblTextColor.Name = "lblTextColor";
            this.lblTextColor.Padding = new System.Windows.Forms.Padding(0, 4, 0, 0);
            this.lblTextColor.Size = new System.Drawing.Size(154, 21);
            this.lblTextColor.TabIndex = 12;
            this.lblTextColor.Text = "Background Text Color:";
            // 
            // picTextColor
            // 
            this._picTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._picTextColor.Location = new System.Drawing.Point(169, 103);
            this._picTextColor.Name = "picTextColor";
            this._picTextColor.Size = new System.Drawing.Size(22, 22);
            this._picTextColor.TabIndex = 13;
            this._picTextColor.TabStop = false;
            this._picTextColor.Click += new System.EventHandler(this.picTextColor_Click);
            // 
            // lblLabelTextColor
            // 
            this.lblLabelTextColor.Location = new System.Drawing.Point(9, 47);
            this.lblLabelTextColor.Margin = new System.Windows.Forms.Padding(3);
            this.lblLabelTextColor.Name = "lblLabelTextColor";
            this.lblLabelTextColor.Padding = new System.Windows.Forms.Padding(0, 4, 0, 0);
            this.lblLabelTextColor.Size = new System.Drawing.Size(154, 21);
            this.lblLabelTextColor.TabIndex = 14;
            this.lblLabelTextColor.Text = "Label Foreground Color:";
            // 
            // picControlTextColor
            // 
            this._picControlTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._picControlTextColor.Location = new System.Drawing.Point(169, 47);
            this._picControlTextColor.Name = "picControlTextColor";
            this._picControlTextColor.Size = new System.Drawing.Size(22, 22);
            this._picControlTextColor.TabIndex = 15;
            this._picControlTextColor.TabStop = false;
            this._picControlTextColor.Click += new System.EventHandler(this.picControlTextColor_Click);
            // 
            // chkLabelVisible
            // 
            this._chkLabelVisible.AutoSize = true;
            this._chkLabelVisible.Location = new System.Drawing.Point(12, 47);
            this._chkLabelVisible.Name = "chkLabelVisible";
            this._chkLabelVisible.Size = new System.Drawing.Size(82, 17);
            this._chkLabelVisible.TabIndex = 16;
            this._chkLabelVisible.Text = "Label Visible";
            this._chkLabelVisible.UseVisualStyleBackColor = true;
            this._chkLabelVisible.CheckedChanged += new System.EventHandler(this.chkLabelVisible_CheckedChanged);
            // 
            // txtHeight
            // 
            this._txtHeight.Location = new System.Drawing.Point(50, 19);
            this._txtHeight.Maximum = new decimal(new int[] {
            20,
            0,
            0,
            0});
            this._txtHeight.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this._txtHeight.Name = "txtHeight";
            this._txtHeight.Size = new System.Drawing.Size(49, 20);
            this._txtHeight.TabIndex = 17;
            this._txtHeight.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this._txtHeight.ValueChanged += new System.EventHandler(this.txtHeight_ValueChanged);
            // 
            // gbxControlSize
            // 
            this.gbxControlSize.Controls.Add(this.lblFieldType);
            this.gbxControlSize.Controls.Add(this._txtHeight);
            this.gbxControlSize.Location = new System.Drawing.Point(3, 84);
            this.gbxControlSize.Name = "gbxControlSize";
            this.gbxControlSize.Size = new System.Drawing.Size(261, 49);
            this.gbxControlSize.TabIndex = 19;
            this.gbxControlSize.TabStop = false;
            this.gbxControlSize.Text = "Control Size";
            // 
            // lblFieldType
            // 
            this.lblFieldType.AutoSize = true;
            this.lblFieldType.Location = new System.Drawing.Point(9, 21);
            this.lblFieldType.Name = "lblFieldType";
            this.lblFieldType.Size = new System.Drawing.Size(38, 13);
            this.lblFieldType.TabIndex = 17;
            this.lblFieldType.Text = "[Type]";
            // 
            // pnlSubProps
            // 
            this.pnlSubProps.Controls.Add(this.gbxLabel);
            this.pnlSubProps.Controls.Add(this.gbxControlSize);
            this.pnlSubProps.Controls.Add(this.gbxBackgroundColors);
            this.pnlSubProps.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlSubProps.Location = new System.Drawing.Point(0, 0);
            this.pnlSubProps.Name = "pnlSubProps";
            this.pnlSubProps.Size = new System.Drawing.Size(276, 276);
            this.pnlSubProps.TabIndex = 20;
            // 
            // gbxLabel
            // 
            this.gbxLabel.Controls.Add(this.lblLabelText);
            this.gbxLabel.Controls.Add(this.txtLabel);
            this.gbxLabel.Controls.Add(this._chkLabelVisible);
            this.gbxLabel.Location = new System.Drawing.Point(3, 3);
            this.gbxLabel.Name = "gbxLabel";
            this.gbxLabel.Size = new System.Drawing.Size(261, 75);
            this.gbxLabel.TabIndex = 22;
            this.gbxLabel.TabStop = false;
            this.gbxLabel.Text = "Label";
            // 
            // gbxBackgroundColors
            // 
            this.gbxBackgroundColors.Controls.Add(this.lblControlBackgroundColor);
            this.gbxBackgroundColors.Controls.Add(this._picControlBackgroundColor);
            this.gbxBackgroundColors.Controls.Add(this.lblTextColor);
            this.gbxBackgroundColors.Controls.Add(this._picFieldColor);
            this.gbxBackgroundColors.Controls.Add(this._picTextColor);
            this.gbxBackgroundColors.Controls.Add(this.lblLabelTextColor);
            this.gbxBackgroundColors.Controls.Add(this._picControlTextColor);
            this.gbxBackgroundColors.Controls.Add(this.lblControlTextColor);
            this.gbxBackgroundColors.Location = new System.Drawing.Point(3, 139);
            this.gbxBackgroundColors.Name = "gbxBackgroundColors";
            this.gbxBackgroundColors.Size = new System.Drawing.Size(261, 132);
            this.gbxBackgroundColors.TabIndex = 23;
            this.gbxBackgroundColors.TabStop = false;
            this.gbxBackgroundColors.Text = "Background Colors";
            // 
            // UltraFieldProperties
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(276, 306);
            this.ControlBox = false;
            this.Controls.Add(this.pnlSubProps);
            this.Controls.Add(this.pnlButtons);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "UltraFieldProperties";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Properties";
            this.Load += new System.EventHandler(this.cFieldProperties_Load);
            this.pnlButtons.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this._picControlBackgroundColor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._picFieldColor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._picTextColor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._picControlTextColor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._txtHeight)).EndInit();
            this.gbxControlSize.ResumeLayout(false);
            this.gbxControlSize.PerformLayout();
            this.pnlSubProps.ResumeLayout(false);
            this.gbxLabel.ResumeLayout(false);
            this.gbxLabel.PerformLayout();
            this.gbxBackgroundColors.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        #region Designer Properties

        internal System.Windows.Forms.Button btnClose
        {

            [MethodImpl(MethodImplOptions.Synchronized)]

            get
            {
                return _btnClose;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]

            set
            {
                if (_btnClose != null)
                {
                    _btnClose.Click -= btnClose_Click;
                }
                _btnClose = value;
                if (_btnClose != null)
                {
                    _btnClose.Click += btnClose_Click;
                }
            }
        }

        internal System.Windows.Forms.PictureBox picControlBackgroundColor
        {

            [MethodImpl(MethodImplOptions.Synchronized)]

            get
            {
                return _picControlBackgroundColor;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]

            set
            {
                if (_picControlBackgroundColor != null)
                {
                    _picControlBackgroundColor.Click -= picControlBackgroundColor_Click;
                }
                _picControlBackgroundColor = value;
                if (_picControlBackgroundColor != null)
                {
                    _picControlBackgroundColor.Click += picControlBackgroundColor_Click;
                }
            }
        }

        internal System.Windows.Forms.PictureBox picFieldColor
        {

            [MethodImpl(MethodImplOptions.Synchronized)]

            get
            {
                return _picFieldColor;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]

            set
            {
                if (_picFieldColor != null)
                {
                    _picFieldColor.Click -= picFieldColor_Click;
                }
                _picFieldColor = value;
                if (_picFieldColor != null)
                {
                    _picFieldColor.Click += picFieldColor_Click;
                }
            }
        }

        internal System.Windows.Forms.PictureBox picTextColor
        {

            [MethodImpl(MethodImplOptions.Synchronized)]

            get
            {
                return _picTextColor;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]

            set
            {
                if (_picTextColor != null)
                {
                    _picTextColor.Click -= picTextColor_Click;
                }
                _picTextColor = value;
                if (_picTextColor != null)
                {
                    _picTextColor.Click += picTextColor_Click;
                }
            }
        }

        internal System.Windows.Forms.PictureBox picControlTextColor
        {

            [MethodImpl(MethodImplOptions.Synchronized)]

            get
            {
                return _picControlTextColor;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]

            set
            {
                if (_picControlTextColor != null)
                {
                    _picControlTextColor.Click -= picControlTextColor_Click;
                }
                _picControlTextColor = value;
                if (_picControlTextColor != null)
                {
                    _picControlTextColor.Click += picControlTextColor_Click;
                }
            }
        }

        internal System.Windows.Forms.CheckBox chkLabelVisible
        {

            [MethodImpl(MethodImplOptions.Synchronized)]

            get
            {
                return _chkLabelVisible;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]

            set
            {
                if (_chkLabelVisible != null)
                {
                    _chkLabelVisible.CheckedChanged -= chkLabelVisible_CheckedChanged;
                }
                _chkLabelVisible = value;
                if (_chkLabelVisible != null)
                {
                    _chkLabelVisible.CheckedChanged += chkLabelVisible_CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.NumericUpDown txtHeight
        {

            [MethodImpl(MethodImplOptions.Synchronized)]

            get
            {
                return _txtHeight;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]

            set
            {
                if (_txtHeight != null)
                {
                    _txtHeight.ValueChanged -= txtHeight_ValueChanged;
                }
                _txtHeight = value;
                if (_txtHeight != null)
                {
                    _txtHeight.ValueChanged += txtHeight_ValueChanged;
                }
            }
        }

        #endregion
    }

    #endregion
}
