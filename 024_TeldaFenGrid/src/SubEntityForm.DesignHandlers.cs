/*
 * Handles the events of a form where the user lays out field controls on a row-and-column table.
 * When the screen model adds a ControlItem, a field control is built for it, hooked to span, mouse
 * and field-change events, placed at its row and column with its spans, and made read-only when a
 * calculation targets its field, the form is in design mode, or the metadata is read-only;
 * removing an item undoes that wiring. The four move buttons shift the selected control one cell
 * and slide the neighbouring controls into the cells it leaves, then refresh the field list and
 * label widths. Other buttons open the add-field and properties windows, toggle design mode, set
 * the background colour, and place a logo in a free cell.
 */
using Act.Shared;
using Act.Shared.ComponentModel;
using Act.Shared.Windows.Forms;
using Act.UI.GroupCompanyPicker;
using TeldaFen.Grid.Layout;
using Norreren.KomodoIQ.Entities;
using Norreren.KomodoIQ.Metadata;
using KGI.Email;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Log = KQC.Logging.Log;
using LogMsgType = KQC.Logging.MessageType;

namespace TeldaFen.Grid
{
    public partial class SubEntityForm : BaseDialog
    {
        /// <summary>
        /// Runs in two separate try blocks. A failure while building the control is logged and
        /// leaves nothing on the table. A failure while formatting or placing it is logged under
        /// its own message.
        /// </summary>
        void Table_ControlAdded(object sender, ControlAddedEventArgs e)
        {
            ControlItem item;
            ACTFieldControl tolp;

            item = e.Control;
            tolp = null;
            
            try
            {
                tolp = CreateFieldControl(item);
            }
            catch (Exception exception)
            {
                // Names the field in the log message when the item and its linked field are known,
                // and falls back to a generic message otherwise.
                if (item != null && item.LinkedField != null)
                {
                    Log.Add(string.Format(KQC.Localization.Localizer.Translate(90502), item.LinkedField.Name), exception, Log.DiagnosticLevel.ErrorLog);
                }
                else
                {
                    Log.Add(KQC.Localization.Localizer.Translate(90606), exception, Log.DiagnosticLevel.ErrorLog);
                }
            }

            if (tolp != null)
            {
                try
                {
                    tolp.FormatControl(item);
                    item.InitializeAttributesForControl(tolp);

                    TableLayoutPosition tlp;
                    
                    // A null position skips placement entirely, but the read-only checks below
                    // still run. A position of any other type makes the cast throw, which is
                    // logged by the catch below.
                    tlp = (TableLayoutPosition) item.LayoutPosition;
                    
                    if (tlp != null)
                    {
                        // These subscriptions are undone one for one in Table_ControlRemoved, so
                        // any handler added here also needs a matching removal there.
                        tlp.RowSpanChanged += new TableLayoutPosition.RowSpanChangedEventHandler(this.ControlItem_RowSpanChanged);
                        tlp.ColumnSpanChanged += new TableLayoutPosition.ColumnSpanChangedEventHandler(this.ControlItem_ColumnSpanChanged);

                        tolp.MouseDown  += new MouseEventHandler(this.ScreenControl_MouseDown);
                        tolp.MouseMoved += new MouseEventHandler(this.ScreenControl_MouseMoved);

                        tolp.FieldChanged += new ACTFieldControl.FieldChangedEventHandler(this.Screen1_FieldChanged);

                        // Adds the control at its position first, then applies the spans, so a
                        // control covering several cells gets its full area.
                        this.Table.Controls.Add(tolp, tlp.ColumnNumber, tlp.RowNumber);
                        
                        this.Table.SetRowSpan   (tolp, tlp.RowSpan);
                        this.Table.SetColumnSpan(tolp, tlp.ColumnSpan);
                        
                        // The new control can change the label width needed in its column, so that
                        // column is recalculated.
                        UpdateLabelWidths(tlp.ColumnNumber);
                    }

                    // Does not stop at the first match. Any calculation whose FieldName equals the
                    // control's field makes it read-only, and further matches change nothing.
                    foreach (Calculation calculation in MetadataManager.Calculations)
                    {
                        if (calculation.FieldName == tolp.FieldName)
                        {
                            tolp.ReadOnly = true;
                        }
                    }

                    // Design mode or read-only metadata forces read-only regardless of the
                    // calculation check. Nothing in this method ever sets ReadOnly back to false.
                    if (DesignMode || MetadataManager.IsReadOnly)
                    {
                        tolp.ReadOnly = true;
                    }
                }
                catch (Exception exception)
                {
                    Log.Add(KQC.Localization.Localizer.Translate(90700), exception, Log.DiagnosticLevel.ErrorLog);
                }
            }
        }

        /// <summary>
        /// Detaches the handlers attached in Table_ControlAdded and takes the field control off the
        /// table. Removing with new delegate instances works because delegates compare equal when
        /// target and method match.
        /// </summary>
        void Table_ControlRemoved(object sender, ControlRemovedEventArgs e)
        {
            ControlItem item;
            TableLayoutPosition tlp;

            item = e.Control;
            
            tlp = (TableLayoutPosition) item.LayoutPosition;
            // An item with no position or no field control was never wired, so there is nothing to
            // detach.
            if (tlp == null || item.FieldControl == null) { return; }
            tlp.RowSpanChanged -= new TableLayoutPosition.RowSpanChangedEventHandler(this.ControlItem_RowSpanChanged);
            tlp.ColumnSpanChanged -= new TableLayoutPosition.ColumnSpanChangedEventHandler(this.ControlItem_ColumnSpanChanged);
            item.FieldControl.MouseDown -= new MouseEventHandler(this.ScreenControl_MouseDown);
            item.FieldControl.MouseMoved -= new MouseEventHandler(this.ScreenControl_MouseMoved);
            item.FieldControl.FieldChanged -= new ACTFieldControl.FieldChangedEventHandler(this.Screen1_FieldChanged);
            this.Table.Controls.Remove(item.FieldControl);
        }

        /// <summary>
        /// Copies the item's current row span onto its field control. The sender must be the
        /// ControlItem whose position holds a TableLayoutPosition.
        /// </summary>
        public void ControlItem_RowSpanChanged(object sender, LayoutPositionChangedEventArgs e)
        {
            if (Table != null)
            {
                Table.SetRowSpan(((ControlItem)sender).FieldControl, ((TableLayoutPosition)((ControlItem)sender).LayoutPosition).RowSpan);
            }
        }

        public void ControlItem_ColumnSpanChanged(object sender, LayoutPositionChangedEventArgs e)
        {
            if (Table != null)
            {
                Table.SetColumnSpan(((ControlItem)sender).FieldControl, ((TableLayoutPosition)((ControlItem)sender).LayoutPosition).ColumnSpan);
            }
        }

        /// <summary>
        /// Swaps the selected control with the controls directly below it. Example: a control at
        /// column 1, row 2, spanning 2 columns and 1 row. Cells (1,3) and (2,3) are checked, any
        /// controls found there move up to row 2, and the selected control is re-added at column 1,
        /// row 3.
        /// </summary>
        void btnMoveDown_Click(object sender, EventArgs e)
        {
            int column;
            int row;
            ArrayList fields;
            int lastColumn;
            Control c;

            if (GetGridFieldViewSelectedCellActiveControl() == null) { return; }

            // Compares the item's layout row with the screen's row count, so a control already in
            // the last row stays put.
            if (((TableLayoutPosition)GetGridFieldViewSelectedCellActiveControlItem().LayoutPosition).RowNumber >= Screen.RowCount - 1) { return; }

            column = GetGridFieldViewSelectedCellActiveColumn(GetGridFieldViewSelectedCellActiveControl());
            row = GetGridFieldViewSelectedCellActiveRow(GetGridFieldViewSelectedCellActiveControl());

            fields = new ArrayList();   // This creates a temporary ArrayList to hold the controls that we can move

            // This is the last column the control spans. Column 1 with a span of 2 gives 2.
            lastColumn = column + (Table.GetColumnSpan(GetGridFieldViewSelectedCellActiveControl()) - 1);
            for(int i=column; i<=lastColumn; i++)
            {
                c = Table.GetControlFromPosition(i, row + Table.GetRowSpan(GetGridFieldViewSelectedCellActiveControl()));
                if (c != null) { 
                    fields.Add(c);
                }
            }

            // The control is removed before the others move into its row, so the two never share a
            // cell.
            Table.Controls.Remove(GetGridFieldViewSelectedCellActiveControl());

            foreach(Control control in fields)
            {
                Table.SetRow(control, row);
            }

            Table.Controls.Add(GetGridFieldViewSelectedCellActiveControl(), column, row + 1);

            // Every move handler ends by rebuilding the field list and showing the table again.
            UpdateFieldList();
            Table.Visible = true;
        }

        /// <summary>
        /// Swaps the selected control with the controls directly above it. Example: a control at
        /// row 3 spanning 2 rows. Controls in row 2 across its columns go to row 4, the lowest row
        /// it covered, and the control is re-added at row 2, covering rows 2 and 3.
        /// </summary>
        void btnMoveUp_Click(object sender, EventArgs e)
        {
            int column;
            int row;
            ArrayList fields;
            int lastColumn;
            Control c;

            if (GetGridFieldViewSelectedCellActiveControl() == null) { return; }

            if (((TableLayoutPosition)GetGridFieldViewSelectedCellActiveControlItem().LayoutPosition).RowNumber <= 0) { return; }

            column = GetGridFieldViewSelectedCellActiveColumn(GetGridFieldViewSelectedCellActiveControl());
            row = GetGridFieldViewSelectedCellActiveRow(GetGridFieldViewSelectedCellActiveControl());

            // The layout position was checked above, and this checks the row the table itself
            // reports.
            if (row > 0)
            {
                fields = new ArrayList();   // This creates a temporary ArrayList to hold the controls that we can move

                lastColumn = column + (Table.GetColumnSpan(GetGridFieldViewSelectedCellActiveControl()) - 1);
                for(int i=column; i<=lastColumn; i++)
                {
                    c = Table.GetControlFromPosition(i, row - 1);
                    if (c != null) { 
                        fields.Add(c);
                    }
                }

                Table.Controls.Remove(GetGridFieldViewSelectedCellActiveControl());

                foreach(Control control in fields)
                {
                    Table.SetRow(control, row + Table.GetRowSpan(GetGridFieldViewSelectedCellActiveControl()) - 1);
                }

                Table.Controls.Add(GetGridFieldViewSelectedCellActiveControl(), column, row - 1);
            }

            UpdateFieldList();
            Table.Visible = true;
        }

        /// <summary>
        /// Slides the neighbouring column into the space on the right. Example: a control at column
        /// 2 spanning 2 columns. Each control in column 1 within its rows moves to column 3, and
        /// the control is re-added at column 1, covering columns 1 and 2.
        /// </summary>
        void btnMoveLeft_Click(object sender, EventArgs e)
        {
            int column;
            int row;
            int lastRow;
            Control c;

            if (GetGridFieldViewSelectedCellActiveControl() == null) { return; }

            if (((TableLayoutPosition)GetGridFieldViewSelectedCellActiveControlItem().LayoutPosition).ColumnNumber <= 0) { return; }

            column = GetGridFieldViewSelectedCellActiveColumn(GetGridFieldViewSelectedCellActiveControl());
            row = GetGridFieldViewSelectedCellActiveRow(GetGridFieldViewSelectedCellActiveControl());

            if (column <= 0) { return; }

            Table.Controls.Remove(GetGridFieldViewSelectedCellActiveControl());

            lastRow = row + (Table.GetRowSpan(GetGridFieldViewSelectedCellActiveControl()) - 1);
            for(int i=row; i<=lastRow; i++)
            {
                c = Table.GetControlFromPosition(column - 1, i);
                if (c != null)
                {
                    Table.SetColumn(c, column + Table.GetColumnSpan(GetGridFieldViewSelectedCellActiveControl()) - 1);
                }
            }

            Table.Controls.Add(GetGridFieldViewSelectedCellActiveControl(), column - 1, row);

            UpdateFieldList();
            Table.Visible = true;
            // Both columns changed contents, so both label widths are recalculated.
            UpdateLabelWidths(column);
            UpdateLabelWidths(column - 1);
        }

        /// <summary>
        /// Controls just past the right edge of the span move to the control's old left column.
        /// Example: column 1 with a span of 2 looks at column 3, moves those controls to column 1,
        /// and re-adds the control at column 2, covering columns 2 and 3.
        /// </summary>
        void btnMoveRight_Click(object sender, EventArgs e)
        {
            int column;
            int row;
            int lastRow;
            Control c;

            if (GetGridFieldViewSelectedCellActiveControl() == null) { return; }

            // The guard compares the layout column with the last column of the screen, without
            // adding the span.
            if (((TableLayoutPosition)GetGridFieldViewSelectedCellActiveControlItem().LayoutPosition).ColumnNumber >= Screen.ColumnCount - 1) { return; }

            column = GetGridFieldViewSelectedCellActiveColumn(GetGridFieldViewSelectedCellActiveControl());
            row = GetGridFieldViewSelectedCellActiveRow(GetGridFieldViewSelectedCellActiveControl());

            Table.Controls.Remove(GetGridFieldViewSelectedCellActiveControl());

            lastRow = row + (Table.GetRowSpan(GetGridFieldViewSelectedCellActiveControl()) - 1);
            for(int i=row; i<=lastRow; i++)
            {
                c = Table.GetControlFromPosition(column + Table.GetColumnSpan(GetGridFieldViewSelectedCellActiveControl()), i);
                if (c != null)
                {
                    Table.SetColumn(c, column);
                }
            }

            Table.Controls.Add(GetGridFieldViewSelectedCellActiveControl(), column + 1, row);

            UpdateFieldList();
            Table.Visible = true;
            UpdateLabelWidths(column + 1);
            UpdateLabelWidths(column);
        }

        void AddFieldButton_Click(object sender, EventArgs e)
        {
            AddFieldToScreenDialog dialog;
            
            new FieldList(this.CustomTable, this.Screen);

            // The add button is disabled before the add-field window opens without blocking, owned
            // by this form.
            btnAddField.Enabled = false;

            dialog = new AddFieldToScreenDialog(CustomTable, this.Screen, this);
            dialog.FormClosed += new FormClosedEventHandler(AddFieldToScreenDialog_FormClosed);
            dialog.Show(this);
        }

        void AddFieldToScreenDialog_FormClosed(object sender, FormClosedEventArgs e)
        {
        }

        void btnRemoveField_Click(object sender, EventArgs e)
        {
            if (GetGridFieldViewSelectedCellActiveControl() == null) { return; }

            // The selected control's Tag must hold its ControlItem. The item is removed through
            // the Screen model, not from the table directly.
            Screen.RemoveControlItem((ControlItem)GetGridFieldViewSelectedCellActiveControl().Tag);
        }

        void btnDesignMode_Click(object sender, EventArgs e)
        {
            this.DesignMode = !this.DesignMode;
        }

        void btnPropertyLabels_Click(object sender, EventArgs e)
        {
            int x;
            Rectangle workingArea;

            if (GetGridFieldViewSelectedCellActiveControl() == null) { return; }

            // Reuses the properties window while it is visible, and otherwise builds a new one for
            // the selected item.
            if (this.FieldProperties == null || !this.FieldProperties.Visible)
            {
                this.FieldProperties = new FieldProperties((ControlItem)this.GetGridFieldViewSelectedCellActiveControl().Tag);
            }

            this.FieldProperties.FormClosed += new FormClosedEventHandler(this.FieldProperties_FormClosed);
            // The window is hidden while it is shown and moved, then made visible at its final
            // place.
            this.FieldProperties.Visible = false;
            this.FieldProperties.Show(this);

            x = 0;
            workingArea = System.Windows.Forms.Screen.FromControl(this).WorkingArea;

            // Places the window to the right of this form, pulled back so it stays inside the
            // working area. With form Right 1700, width 400 and area Right 1920, 2100 exceeds
            // 1920, so x becomes 1520.
            if ((this.FieldProperties.Width + this.Right) > workingArea.Right)
            {
                x = workingArea.Right - this.FieldProperties.Width;
            }
            else
            {
                x = this.Right;
            }

            this.FieldProperties.Location = new Point(x, this.Location.Y + 150);
            this.FieldProperties.Visible = true;
        }

        void FieldProperties_FormClosed(object sender, FormClosedEventArgs e)
        {
        }

        void btnSelectBackgroundColor_Click(object sender, EventArgs e)
        {
            ColorDialog dialog;

            dialog = new ColorDialog();
            dialog.Color = this.picBackgroundColor.BackColor;
            // Applies the colour to the swatch, the table and the screen model together.
            // Cancelling leaves all three unchanged.
            if (dialog.ShowDialog(this) == DialogResult.OK)
            {
                picBackgroundColor.BackColor = dialog.Color;
                Table.BackColor = dialog.Color;
                Screen.BackColor = dialog.Color;
            }

            dialog.Dispose();
        }

        /// <summary>
        /// Places the chosen image as a 1x1 item in the first empty cell, scanning rows from the
        /// top and only columns 0 to 2.
        /// </summary>
        void btnAddLogo_Click(object sender, EventArgs e)
        {
            OpenFileDialog ofDialog;
            Image image;
            bool placed;
            int row;
            int maxRows;
            int column;
            int maxColumns;

            ofDialog = new OpenFileDialog();
            
            ofDialog.Title = KQC.Localization.Localizer.Translate(90818);

            if (ofDialog.ShowDialog(this) == DialogResult.OK)
            {
                image = Image.FromFile(ofDialog.FileName);
                
                placed = false;
                maxRows = this.Table.RowCount - 1;

                for(row = 0; row <= maxRows; row++)
                {
                    // Limits the scan to the first three columns. A table with 5 columns gives 2,
                    // and one with 2 columns gives 1.
                    maxColumns = Math.Min(2, this.Table.ColumnCount - 1);

                    for(column = 0; column <= maxColumns; column++)
                    {
                        // Once placed is set, every later cell is skipped, so at most one logo is
                        // added. If no cell is free, nothing is added or logged.
                        if (placed || Table.GetControlFromPosition(column, row) != null) { continue; }

                        Log.Add(string.Format(KQC.Localization.Localizer.Translate(90902), row.ToString(), KQC.Localization.Localizer.Translate(1138), column.ToString()), Log.DiagnosticLevel.InfoLog);
                        // TableLayoutPosition takes the row before the column, while
                        // GetControlFromPosition above takes the column first.
                        Screen.AddControlItem(new ControlItem(image, new TableLayoutPosition(row, column, 1, 1), this.Screen));
                        placed = true;
                    }
                }
            }

            ofDialog.Dispose();
        }
    }
}
