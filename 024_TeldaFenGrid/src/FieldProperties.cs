/*
 * Binds a field-properties dialog to one ControlItem and writes each edit straight back to it as
 * the user makes it; there is no pending state and no cancel step. The constructor attaches all
 * change and click handlers, then loading (on the form's Load event or when the ControlItem
 * property is set) enables the rows that apply to the item and copies its values into the
 * controls. Because the handlers are attached before loading, assigning control values during a
 * load can fire them and write normalized values back to the item. Colors and fonts are picked
 * through dialogs and stored only when the user confirms with OK.
 */
using TeldaFen.Grid.Layout;
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    /// <summary>Allows end users to configure the layout designer's field properties</summary>
    public partial class FieldProperties : Form
    {
        #region Fields

        /// <summary>
        /// The item every handler reads from and writes to; it is set by the constructor or the
        /// ControlItem property.
        /// </summary>
        private ControlItem controlItem;

        #endregion

        #region Constructor(s)

        /// <summary>Main constructor</summary>
        /// <param name="c">ControlItem</param>
        public FieldProperties(ControlItem c)
        {
            this.InitializeComponent();

            this.controlItem = c;

            // Handlers are attached before Load, so the values assigned in LoadPropertyValues go
            // through them too.
            this.txtFieldWidth.ValueChanged += this.UpdateSelectedControlItem;
            this.txtRowSpan.ValueChanged += this.updateRowSpan;
            this.txtColumnSpan.ValueChanged += this.updateColumnSpan;
            this.txtNumLines.ValueChanged += this.updateNumLines;

            this.picTextColor.Click += this.updateTextColor;
            this.picFieldColor.Click += this.updateBackColor;
            this.picFieldTextColor.Click += this.updateFieldTextColor;
            this.picFieldBackgroundColor.Click += this.updateFieldBackColor;

            this.txtLabelText.TextChanged += this.updateLabelText;
            this.btnLabelFont.Click += this.btnLabelFont_Click;

            this.btnOK.Click += this.btnOK_Click;

            // The first load is deferred to Load, so it runs after construction, when the form is
            // first shown.
            this.Load += this.LoadPropertyValues;
        }

        #endregion

        #region Properties

        /// <summary>Main control item</summary>
        /// <value>New value</value>
        /// <returns>Control item</returns>
        public ControlItem ControlItem
        {
            get
            {
                return this.controlItem;
            }

            set
            {
                this.controlItem = value;

                // A null item disables the whole editing panel and skips loading, so no property
                // is read from it.
                if ( ControlItem != null )
                {
                    this.flowPanelMain.Enabled = true;
                    this.LoadPropertyValues();
                }
                else
                    this.flowPanelMain.Enabled = false;
            }
        }

        #endregion

        #region Methods

        #region LoadPropertyValues

        /// <summary>Initialize controls using control item properties</summary>
        /// <param name="c">Sender</param>
        /// <param name="e">Event args</param>
        private void LoadPropertyValues(Object c, EventArgs e)
        {
            this.LoadPropertyValues();
        }

        /// <summary>Initialize controls using control item properties</summary>
        private void LoadPropertyValues()
        {
            // Memo and Picture fields, as well as labels, cannot take the line count, so that row
            // is disabled for them.
            if ( this.ControlItem.Field != null && ( ( (FieldClass)this.ControlItem.Field ).ACTFieldType == FieldDataTypes.Memo || ( (FieldClass)this.ControlItem.Field ).ACTFieldType == FieldDataTypes.Picture ) )
                this.fpNumLines.Enabled = false;
            else if ( this.ControlItem.IsLabel )
                this.fpNumLines.Enabled = false;
            else
                this.fpNumLines.Enabled = true;

            // Picture items keep only the width and span rows editable; every other item gets all
            // rows enabled.
            if ( this.ControlItem.IsPicture )
            {
                this.fpLabelText.Enabled = false;
                this.fpWidth.Enabled = true;
                this.fpRowSpan.Enabled = true;
                this.fpColumnSpan.Enabled = true;
                this.fpLabelFont.Enabled = false;
                this.fpTextColor.Enabled = false;
                this.fpBackColor.Enabled = false;
                this.fpFieldTextColor.Enabled = false;
                this.fpFieldBackColor.Enabled = false;
            }
            else
            {
                this.fpLabelText.Enabled = true;
                this.fpWidth.Enabled = true;
                this.fpRowSpan.Enabled = true;
                this.fpColumnSpan.Enabled = true;
                this.fpLabelFont.Enabled = true;
                this.fpTextColor.Enabled = true;
                this.fpBackColor.Enabled = true;
                this.fpFieldTextColor.Enabled = true;
                this.fpFieldBackColor.Enabled = true;
            }

            // The item's width is clamped into the spinner's range of 20 to 2000 before being
            // assigned, because setting NumericUpDown.Value outside Minimum and Maximum throws; a
            // stored width of 5 becomes 20 on the item itself.
            if ( this.ControlItem.FieldControlWidth < this.txtFieldWidth.Minimum )
                this.ControlItem.FieldControlWidth = (int)Math.Round( this.txtFieldWidth.Minimum );

            if ( this.ControlItem.FieldControlWidth > this.txtFieldWidth.Maximum )
                this.ControlItem.FieldControlWidth = (int)Math.Round( this.txtFieldWidth.Maximum );

            this.txtFieldWidth.Value = this.ControlItem.FieldControlWidth;

            // Converts the stored height back to a line count: each line beyond the first adds 28
            // to Constants.DEFAULTFIELDCONTROLHEIGHT. A height of default plus 40 gives round(40 /
            // 28) + 1 = 2 lines, and if that changes the spinner, updateNumLines stores default
            // plus 28 back.
            this.txtNumLines.Value = (int)Math.Round( ( this.ControlItem.FieldControlHeight - Constants.DEFAULTFIELDCONTROLHEIGHT ) / 28d ) + 1;

            // The layout position is cast to TableLayoutPosition here and in the span handlers, so
            // the spans are read and written on that type.
            this.txtRowSpan.Value = ( (TableLayoutPosition)this.ControlItem.LayoutPosition ).RowSpan;
            this.txtColumnSpan.Value = ( (TableLayoutPosition)this.ControlItem.LayoutPosition ).ColumnSpan;

            this.picTextColor.BackColor = this.ControlItem.LabelTextColor;
            this.picFieldColor.BackColor = this.ControlItem.FieldBackColor;

            this.picFieldTextColor.BackColor = this.ControlItem.FieldTextColor;
            this.picFieldBackgroundColor.BackColor = this.ControlItem.FieldBackgroundColor;

            // Assigning the text raises TextChanged, which writes the same text back through
            // updateLabelText.
            this.txtLabelText.Text = (String)this.ControlItem.LabelText;
        }

        #endregion LoadPropertyValues

        #region UpdateControlItemProperties

        /// <summary>Update the field width</summary>
        /// <param name="c">Sender</param>
        /// <param name="e">Event args</param>
        private void UpdateSelectedControlItem(Object c, EventArgs e)
        {
            // Writes the rounded width only when an item is bound and the spinner text passes
            // Parser.IsNumeric; the row-span, column-span and line-count handlers use the same
            // guard.
            if ( this.ControlItem != null && Parser.IsNumeric( this.txtFieldWidth.Text ) )
                this.ControlItem.FieldControlWidth = (int)Math.Round( this.txtFieldWidth.Value );
        }

        /// <summary>Update the label text</summary>
        /// <param name="c">Sender</param>
        /// <param name="e">Event args</param>
        private void updateLabelText(Object c, EventArgs e)
        {
            // Copies the text on every keystroke, with no null check on the item.
            this.ControlItem.LabelText = this.txtLabelText.Text;
        }

        /// <summary>Update the row span</summary>
        /// <param name="c">Sender</param>
        /// <param name="e">Event args</param>
        private void updateRowSpan(Object c, EventArgs e)
        {
            if ( this.ControlItem != null && Parser.IsNumeric( this.txtRowSpan.Text ) )
                ( (TableLayoutPosition)this.ControlItem.LayoutPosition ).RowSpan = (int)Math.Round( this.txtRowSpan.Value );
        }

        /// <summary>Update the column span</summary>
        /// <param name="c">Sender</param>
        /// <param name="e">Event args</param>
        private void updateColumnSpan(Object c, EventArgs e)
        {
            if ( this.ControlItem != null && Parser.IsNumeric( this.txtColumnSpan.Text ) )
                ( (TableLayoutPosition)this.ControlItem.LayoutPosition ).ColumnSpan = (int)Math.Round( this.txtColumnSpan.Value );

        }

        /// <summary>Update the number of lines (increase the height)</summary>
        /// <param name="c">Sender</param>
        /// <param name="e">Event args</param>
        private void updateNumLines(Object c, EventArgs e)
        {
            // Inverse of the load formula: 3 lines give (3 - 1) * 28 + DEFAULTFIELDCONTROLHEIGHT,
            // which is the default height plus 56.
            if ( this.ControlItem != null && Parser.IsNumeric( this.txtNumLines.Text ) )
                this.ControlItem.FieldControlHeight = (int)Math.Round( ( ( this.txtNumLines.Value - 1 ) * 28 ) + Constants.DEFAULTFIELDCONTROLHEIGHT );
        }

        /// <summary>Update the label text color</summary>
        /// <param name="c">Sender</param>
        /// <param name="e">Event args</param>
        private void updateTextColor(Object c, EventArgs e)
        {

            // The dialog opens on the item's current color; on OK both the item and the swatch
            // take the new color, and on cancel neither changes. The other three color handlers
            // follow the same steps for their own property and swatch.
            this.colorSelector.Color = this.ControlItem.LabelTextColor;

            if ( this.colorSelector.ShowDialog( this ) == DialogResult.OK )
            {
                this.ControlItem.LabelTextColor = this.colorSelector.Color;
                this.picTextColor.BackColor = this.colorSelector.Color;
            }

            this.colorSelector.Dispose();
        }

        /// <summary>Update the back color</summary>
        /// <param name="c">Sender</param>
        /// <param name="e">Event args</param>
        private void updateBackColor(Object c, EventArgs e)
        {
            // Edits the item's FieldBackColor, which is shown in the picFieldColor swatch.
            this.colorSelector.Color = this.ControlItem.FieldBackColor;

            if ( this.colorSelector.ShowDialog( this ) == DialogResult.OK )
            {
                this.ControlItem.FieldBackColor = this.colorSelector.Color;
                this.picFieldColor.BackColor = this.colorSelector.Color;
            }

            this.colorSelector.Dispose();

        }

        /// <summary>Update the field text color</summary>
        /// <param name="c">Sender</param>
        /// <param name="e">Event args</param>
        private void updateFieldTextColor(Object c, EventArgs e)
        {
            this.colorSelector.Color = this.ControlItem.FieldTextColor;

            if ( this.colorSelector.ShowDialog( this ) == DialogResult.OK )
            {
                this.ControlItem.FieldTextColor = this.colorSelector.Color;
                this.picFieldTextColor.BackColor = this.colorSelector.Color;
            }

            this.colorSelector.Dispose();
        }

        /// <summary>Update the field back color</summary>
        /// <param name="c">Sender</param>
        /// <param name="e">Event args</param>
        private void updateFieldBackColor(Object c, EventArgs e)
        {
            // Edits FieldBackgroundColor, which is a separate property from FieldBackColor and has
            // its own swatch.
            this.colorSelector.Color = this.ControlItem.FieldBackgroundColor;

            if ( this.colorSelector.ShowDialog( this ) == DialogResult.OK )
            {
                this.ControlItem.FieldBackgroundColor = this.colorSelector.Color;
                this.picFieldBackgroundColor.BackColor = this.colorSelector.Color;
            }

            this.colorSelector.Dispose();
        }

        #endregion UpdateControlItemProperties

        #endregion

        #region Events

        /// <summary>Event handler: Update the label font by opening a font dialog and assigning the selected font to the label</summary>
        /// <param name="sender">Sender</param>
        /// <param name="e">Event args</param>
        private void btnLabelFont_Click(Object sender, EventArgs e)
        {
            FontDialog fontDialog;

            // The dialog starts from the item's own label font if it has one; otherwise it starts
            // from the font of the label inside the item's field control. The casts to
            // ACTFieldControl and BaseFieldControl throw InvalidCastException if the objects are
            // not of those types.
            if ( this.ControlItem.LabelFont != null )
                fontDialog = new FontDialog() { Font = this.ControlItem.LabelFont };
            else
                fontDialog = new FontDialog() { Font = ( (BaseFieldControl)( (ACTFieldControl)this.ControlItem.FieldControl ).FieldControl ).Label.Font };

            // The font is stored only on OK; unlike the colors, no control in this form shows it.
            if ( fontDialog.ShowDialog() == DialogResult.OK )
            {
                this.ControlItem.LabelFont = fontDialog.Font;
            }

            // The font dialog is created for each click, so it is disposed here after use.
            fontDialog.Dispose();
        }

        /// <summary>Event handler: Close the form</summary>
        /// <param name="sender">Sender</param>
        /// <param name="e">Event args</param>
        private void btnOK_Click(Object sender, EventArgs e)
        {
            // The designer also sets this button's DialogResult to OK, so a modal caller sees OK;
            // the edits are already applied to the item before this point.
            this.Close();
        }

        #endregion
    }
}
