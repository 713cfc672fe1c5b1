/*
 * Displays one section as a header strip (title label plus edit and delete buttons) above a flow
 * panel that lays SectionColumn controls side by side. Column count, edit mode, label width and
 * records are pushed down to every column, while height changes travel up: SetSectionHeight sizes
 * the section from its tallest column and then asks the owning TabControl to recompute its own
 * height. In edit mode, pressing on the header and moving the mouse drags the section. Dropping it
 * on another section's header either reorders it within the same TabControl or moves it to a
 * different one.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Drawing;
using Act.Framework.CustomEntities;

namespace TeldaFen.Grid
{
    public partial class SectionControl : UserControl
    {
        
        /// <summary>
        /// Kept in step with mainPanel.Controls by AddColumn and RemoveColumn; assigning a new list
        /// through Columns does not change the panel.
        /// </summary>
        private List<SectionColumn> _columns = new List<SectionColumn>();
        private bool _showHeader = true;
        private bool _editMode = false;
        private int _labelWidth = 100;
        /// <summary>
        /// Set by a header mouse-down in edit mode and cleared on the next mouse move, so a drag
        /// starts only from a press that began on the header.
        /// </summary>
        private bool _clickedDrag = false;

        public SectionControl()
        {
            InitializeComponent();

            lblHeader.AllowDrop = true;
            this.Margin = new Padding(0);
            // A new section starts with one column.
            AddColumn();
        }

        public List<SectionColumn> Columns
        {
            get { return _columns; }
            set { _columns = value; }
        }

        /// <summary>
        /// Each column gets the same list and record; with no columns nothing happens.
        /// </summary>
        public void SetRecord(CustomEntityList<Act.Framework.CustomEntities.CustomSubEntity> list, Act.Framework.CustomEntities.CustomSubEntity record)
        {
            foreach (SectionColumn sectionColumn in Columns)
            {
                sectionColumn.SetRecord(list, record);
            }
        }

        public TabControl TabControl
        {
            // The section is expected to sit in a panel whose parent is the owning TabControl.
            // With no parent this is null, and the explicit cast throws if the grandparent is
            // another type.
            get { return (this.Parent != null) ? ((TabControl)this.Parent.Parent) : null; }
        }

        /// <summary>
        /// Returns null for an out-of-range index such as -1 or Count instead of throwing.
        /// </summary>
        public SectionColumn get_Column(int index)
        {
            if ((index >= 0) && (index < Columns.Count))
                return Columns[index];
            else
                return null;
        }

        public int NumColumns
        {
            get
            {
                return Columns.Count;
            }
            set
            {
                // Growing appends columns one at a time, each resized as it is added.
                if (value > NumColumns)
                {
                    while (value > Columns.Count)
                    {
                        AddColumn();
                    }
                }
                else if (value < Columns.Count)
                {
                    // Shrinking happens only if the user answers Yes; on No the column count is
                    // unchanged.
                    if (MessageBox.Show("Add a new column?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        // Going from 3 to 1, for example, removes the last column twice.
                        while (value != Columns.Count)
                        {
                            RemoveColumn();
                        }
                    }
                }
            }
        }


        public bool ShowHeader
        {
            get { return _showHeader; }
            set
            {
                _showHeader = value;
                // In edit mode the header is always shown at 30 pixels so the edit and delete
                // buttons stay reachable; the stored flag takes effect again once edit mode ends.
                if (this.EditMode)
                {
                    panelHeader.Height = 30;
                    panelHeader.Visible = true;
                }
                else
                {
                    if (this.ShowHeader)
                    {
                        panelHeader.Height = 30;
                        panelHeader.Visible = true;
                    }
                    else
                    {
                        panelHeader.Height = 0;
                        panelHeader.Visible = false;
                    }
                }
            }
        }

        public bool EditMode
        {
            get { return _editMode; }
            set
            {
                _editMode = value;

                // Assigning ShowHeader to itself reapplies the header's visibility for the new
                // mode.
                this.ShowHeader = this.ShowHeader;

                if (value)
                {
                    pnlDelete.Visible = true;
                    pnlEdit.Visible = true;
                }
                else
                {
                    pnlDelete.Visible = false;
                    pnlEdit.Visible = false;
                }

                foreach (var column in this.Columns)
                {
                    column.EditMode = value;
                }

                // Runs last, because the header height and the column heights may have just
                // changed.
                SetSectionHeight();
            }
        }

        public int HeaderHeight
        {
            // This is the panel's actual height, so it is 0 when the header is hidden outside edit
            // mode.
            get { return panelHeader.Height; }
        }

        public int LabelWidth
        {
            get
            {
                return _labelWidth;
            }
            set
            {
                // The value is stored first, and then each column is asked to update its field
                // labels.
                _labelWidth = value;

                foreach (SectionColumn column in Columns)
                {
                    column.UpdateFieldLabelWidths();
                }
            }
        }

        public object Title
        {
            get { return lblHeader.Text; }
            // The getter returns the label's string, and the setter converts any value through
            // Parser.GetString.
            set { lblHeader.Text = Parser.GetString(value); }
        }

        public override Color BackColor
        {
            get
            {
                return base.BackColor;
            }
            set
            {
                base.BackColor = value;
            }

        }

        public SectionColumn AddColumn()
        {
            SectionColumn newColumn = new SectionColumn();

            Columns.Add(newColumn);
            newColumn.EditMode = this.EditMode;
            mainPanel.Controls.Add(newColumn);
            // Every column is resized again, so the widths stay equal after the addition.
            _ResizeColumns();

            return newColumn;
        }

        public void RemoveColumn()
        {
            // Always removes the last column; with an empty list the index is -1 and the List
            // indexer throws ArgumentOutOfRangeException.
            SectionColumn columnToRemove = Columns[Columns.Count - 1];

            mainPanel.Controls.Remove(columnToRemove);
            columnToRemove.Dispose();
            Columns.Remove(columnToRemove);
            _ResizeColumns();
        }

        private void _ResizeColumns()
        {
            // 8 pixels per column are reserved. For example, with a panel 428 wide and 2 columns,
            // 412 remains and each column becomes 206 wide.
            int totalMarginSpace = Columns.Count * 8;

            int tabWidth = mainPanel.Width - totalMarginSpace;

            foreach (SectionColumn column in Columns)
            {
                column.Width = (int)Math.Round((double)tabWidth / (double)Columns.Count);
                column.Height = mainPanel.Height - 4;
            }
        }

        public void SetSectionHeight()
        {
            int maxColumn = 0;

            // Get tallest column in this section and set the height to that
            foreach (SectionColumn column in Columns)
            {
                // The maximum is 0 when there are no columns.
                maxColumn = Math.Max(maxColumn, Convert.ToInt32(column.GetTotalHeight()));
            }
            // For example, a tallest column of 200, a header of 30, and the bottom padding of 4
            // set on Load, plus 6, give 240.
            this.Height = maxColumn + HeaderHeight + this.Padding.Bottom + this.Padding.Top + 6;

            if (this.TabControl != null)
                this.TabControl.SetTabHeight();

        }

        private void SectionControl_Load(object sender, EventArgs e)
        {
            this.Padding = new Padding(0, 0, 0, 4);
        }

        private void SectionControl_Resize(object sender, EventArgs e)
        {
            // Wired to mainPanel.Resize, so columns follow the panel's size.
            _ResizeColumns();
        }

        private void panelDelete_Click(object sender, MouseEventArgs e)
        {
            // Wired to pnlDelete's MouseUp; pnlDelete is visible only in edit mode.
            this.TabControl.RemoveSection(this);
        }

        private void lblHeader_Click(object sender, MouseEventArgs e)
        {
            // Wired to pnlEdit's MouseUp. All four values are copied back after ShowDialog,
            // whatever button closed the dialog.
            SectionProperties frm = new SectionProperties();

            frm.NumColumns = Columns.Count;
            frm.SectionLabel = Parser.GetString(Title);
            frm.ShowHeader = ShowHeader;
            frm.LabelWidth = LabelWidth;

            frm.ShowDialog();

            Title = frm.SectionLabel;
            ShowHeader = frm.ShowHeader;
            LabelWidth = frm.LabelWidth;
            // Applied last, because it may prompt the user and add or remove columns.
            NumColumns = frm.NumColumns;

            frm.Dispose();
        }

        private void lblHeader_DragDrop(object sender, DragEventArgs e)
        {
            // A drop is accepted only when the data holds a SectionControl; anything else is
            // ignored.
            if (e.Data.GetDataPresent(typeof(SectionControl)) == false) return;

            var soucrce = (SectionControl)e.Data.GetData(typeof(SectionControl));
            // The header label sits in panelHeader, whose parent is the target SectionControl.
            var destination = (SectionControl)((Label)sender).Parent.Parent;

            var sourceTabControl = soucrce.TabControl;
            var destinationTabControl = destination.TabControl;

            // This holds the target section's position in the target tab's panel.
            var sourceIndex = destinationTabControl.MainPanel.Controls.GetChildIndex(destination);

            if (sourceTabControl == destinationTabControl)
            {
                // Within one tab, the dragged section moves to the target's position in both the
                // panel and the Sections list, so the two orders stay aligned.
                destinationTabControl.MainPanel.Controls.SetChildIndex(soucrce, sourceIndex);

                this.TabControl.Sections.Remove(soucrce);

                this.TabControl.Sections.Insert(sourceIndex, soucrce);
            }
            else
            {
                // Across tabs, the move stops if the source tab refuses to remove the section.
                if (sourceTabControl.RemoveSection(soucrce) == false) return;

                destinationTabControl.InsertSection(soucrce, sourceIndex);

                _ResizeColumns();
            }
        }

        private void lblHeader_DragEnter(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(typeof(SectionControl)))
            {
                // Only SectionControl data is shown as a move; anything else gets None.
                e.Effect = DragDropEffects.Move;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }


        private void lblHeader_MouseDown(object sender, MouseEventArgs e)
        {
            if (EditMode)
            {
                _clickedDrag = true;
            }
        }

        private void lblHeader_MouseMove(object sender, MouseEventArgs e)
        {
            if (_clickedDrag)
            {
                // The section itself is the drag data that lblHeader_DragDrop reads back with
                // GetData(typeof(SectionControl)).
                DoDragDrop(this, DragDropEffects.Move);
            }

            // Cleared on every move, so only the first move after a press can start a drag.
            _clickedDrag = false;
        }
    }
}
