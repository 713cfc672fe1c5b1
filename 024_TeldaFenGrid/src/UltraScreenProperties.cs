/*
 * A dialog that edits an UltraScreen's title and background color. On load it copies the screen's
 * title and back color into the text box and the swatch. Clicking the swatch opens a color dialog
 * seeded with the screen's current color, and on OK applies the chosen color to the swatch and the
 * screen at once. The close button writes the title back. UltraScreen must be set before the form
 * loads, since the load handler and both click handlers read it.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    public partial class UltraScreenProperties : Form
    {
        UltraScreen _ultraScreen;
        private ColorDialog colorDialog;
        private IContainer components;
        internal Panel pnlButtons;
        private Button _btnClose;
        internal Label lblBackgroundColor;
        private PictureBox _picBackgroundColor;
        internal TextBox txtTitle;
        internal Label lblTitle;

        public UltraScreen UltraScreen
        {
            get { return this._ultraScreen; }
            set { this._ultraScreen = value; }
        }

        /// <summary>
        /// Swapping the button through this property moves the Click handler from the old button to
        /// the new one; assigning null only detaches it.
        /// </summary>
        internal Button btnClose
        {
            get { return this._btnClose; }
            set
            {
                if (this._btnClose != null)
                {
                    this._btnClose.Click -= new EventHandler(btnClose_Click);
                }
                this._btnClose = value;
                if (this._btnClose != null)
                {
                    this._btnClose.Click += new EventHandler(btnClose_Click);
                }
            }
        }

        internal PictureBox picBackgroundColor
        {
            get { return this._picBackgroundColor; }
            set
            {
                if (this._picBackgroundColor != null)
                {
                    this._picBackgroundColor.Click -= new EventHandler(picBackgroundColor_Click);
                }
                this._picBackgroundColor = value;
                if (this._picBackgroundColor != null)
                {
                    this._picBackgroundColor.Click += new EventHandler(picBackgroundColor_Click);
                }
            }
        }

        public UltraScreenProperties()
        {
            colorDialog = new ColorDialog();
            PrepareForm(this);
            // The controls exist only after InitializeComponent, so their names can be cleared
            // only after this call.
            InitializeComponent();
            this._btnClose.Name = "";
            this._picBackgroundColor.Name = "";
        }
        /// <summary>
        /// The title reaches the screen only here. Because the button's DialogResult is OK, the
        /// click also closes the form when it is shown modally.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {

            //Update title.
            UltraScreen.ScreenTitle = txtTitle.Text;
        }

        private void UsctrlScreenProperties_Load(object sender, EventArgs e)
        {
            this.txtTitle.Text = UltraScreen.ScreenTitle;
            picBackgroundColor.BackColor = UltraScreen.BackColor;
        }

        private void picBackgroundColor_Click(object sender, EventArgs e)
        {


            //Setup color dialog
            colorDialog.Color = UltraScreen.BackColor;

            // Cancel leaves both the swatch and the screen unchanged.
            if (colorDialog.ShowDialog(this) == DialogResult.OK)
            {
                //Update background color of picture box.
                picBackgroundColor.BackColor = colorDialog.Color;

                //Update background color of screen and custom screen.
                UltraScreen.UpdateBackgroundColors(colorDialog.Color);
            }

            colorDialog.Dispose();
        }

        /// <summary>
        /// Releases the designer container's components before the base form disposes itself.
        /// </summary>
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

        private void InitializeComponent()
        {
            this.pnlButtons = new Panel();
            this._btnClose = new Button();
            this.lblBackgroundColor = new Label();
            this._picBackgroundColor = new PictureBox();
            this.txtTitle = new TextBox();
            this.lblTitle = new Label();
            this.pnlButtons.SuspendLayout();
            ((ISupportInitialize)this._picBackgroundColor).BeginInit();
            this.SuspendLayout();
            // 
            // pnlButtons
            // 
            this.pnlButtons.Controls.Add(this._btnClose);
            this.pnlButtons.Dock = DockStyle.Bottom;
            this.pnlButtons.Location = new Point(0, 328);
            this.pnlButtons.Name = "";
            this.pnlButtons.Size = new Size(275, 30);
            this.pnlButtons.TabIndex = 8;
            // 
            // btnClose
            // 
            this._btnClose.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this._btnClose.DialogResult = DialogResult.OK;
            this._btnClose.Location = new Point(198, 4);
            this._btnClose.Name = "";
            this._btnClose.Size = new Size(75, 23);
            this._btnClose.TabIndex = 0;
            this._btnClose.Text = "";
            this._btnClose.UseVisualStyleBackColor = true;
            this._btnClose.Click += new EventHandler(this.btnClose_Click);
            // 
            // lblBackgroundColor
            // 
            this.lblBackgroundColor.Location = new Point(12, 42);
            this.lblBackgroundColor.Margin = new Padding(3);
            this.lblBackgroundColor.Name = "";
            this.lblBackgroundColor.Padding = new Padding(0, 4, 0, 0);
            this.lblBackgroundColor.Size = new Size(98, 21);
            this.lblBackgroundColor.TabIndex = 14;
            this.lblBackgroundColor.Text = "";
            // 
            // picBackgroundColor
            // 
            this._picBackgroundColor.BorderStyle = BorderStyle.FixedSingle;
            this._picBackgroundColor.Location = new Point(116, 41);
            this._picBackgroundColor.Name = "";
            this._picBackgroundColor.Size = new Size(22, 22);
            this._picBackgroundColor.TabIndex = 15;
            this._picBackgroundColor.TabStop = false;
            this._picBackgroundColor.Click += new EventHandler(this.picBackgroundColor_Click);
            // 
            // txtTitle
            // 
            this.txtTitle.Location = new Point(82, 12);
            this.txtTitle.Name = "";
            this.txtTitle.Size = new Size(181, 20);
            this.txtTitle.TabIndex = 17;
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSize = true;
            this.lblTitle.Location = new Point(12, 15);
            this.lblTitle.Name = "";
            this.lblTitle.Size = new Size(64, 13);
            this.lblTitle.TabIndex = 16;
            this.lblTitle.Text = "";
            // 
            // UltraScreenProperties
            // 
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(275, 358);
            this.ControlBox = false;
            this.Controls.Add(this.txtTitle);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.lblBackgroundColor);
            this.Controls.Add(this._picBackgroundColor);
            this.Controls.Add(this.pnlButtons);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "";
            this.Load += new EventHandler(this.UsctrlScreenProperties_Load);
            this.pnlButtons.ResumeLayout(false);
            ((ISupportInitialize)this._picBackgroundColor).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
