/*
 * Lays out one column of a section as a top-down, non-wrapping panel of DesignerControl field
 * editors, keeping the Fields list and the panel's child controls in step. Fields arrive in two
 * ways: dragged explorer-bar items whose Tag is a FieldClass or Relationship, or DesignerControls
 * moved from another column. Each add, insert or remove asks the owning SectionControl to
 * recompute its height. Edit mode gates drag and drop and is pushed down to every field, and
 * record changes are passed on to all fields.
 */
using Act.Data;
using Act.Data.ActDb;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Data;
using Act.Framework.Design.CustomControls;
using Act.Framework.Model;
using Infragistics.Win.UltraWinExplorerBar;
using Infragistics.Win.UltraWinGrid;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    public class SectionColumn : FlowLayoutPanel
    {
        private bool _editMode = false;
        /// <summary>
        /// Holds the DesignerControls in display order; GetTotalHeight counts these apart from any
        /// other children in Controls.
        /// </summary>
        private List<DesignerControl> _fields;

        public SectionColumn()
        {
            InitializeComponent();
        }

        public List<DesignerControl> Fields { get => _fields; set => _fields = value; }
        /// <summary>
        /// Casts the grandparent, so it throws unless the column sits inside a container inside a
        /// SectionControl; AddField and the remove paths need this.
        /// </summary>
        public SectionControl SectionControl { get => (SectionControl)Parent.Parent; }
        public bool EditMode
        {
            get => _editMode;
            // Loops over Fields, which the constructor has already created, and shows a border
            // only while editing.
            set
            {
                _editMode = value;
                foreach (DesignerControl ctrl in Fields)
                    ctrl.EditMode = value;

                if (this.EditMode == true)
                {
                    this.BorderStyle = BorderStyle.FixedSingle;
                }
                else
                {
                    this.BorderStyle = BorderStyle.None;
                }
            }
        }

        #region Initialization
        /// <summary>
        /// Fields is created here, and the resize handler stretches every field to the new column
        /// width.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();

            // This
            this.AllowDrop = true;
            this.BackColor = System.Drawing.Color.Transparent;
            this.FlowDirection = FlowDirection.TopDown;
            this.WrapContents = false;

            this.ResumeLayout(false);

            this.Fields = new List<DesignerControl>();

            this.Resize += (o, e) =>
            {
                foreach (DesignerControl ctrl in this.Fields)
                {
                    ctrl.Width = this.Width;
                    ctrl.ResizeField();
                }
            };
            this.DragEnter += TeldaFen_Grid_DragEnter;
            this.DragDrop += TeldaFen_Grid_DragDrop;
        }
        #endregion

        #region Record
        /// <summary>
        /// Hands the same section list and current section to each field in turn.
        /// </summary>
        public void SetRecord(CustomEntityList<CustomSubEntity> sections, CustomSubEntity section)
        {
            foreach (DesignerControl ctrl in this.Fields)
            {
                ctrl.SetRecord(sections, section);
            }
        }
        #endregion

        #region Add,Remove Field
        public DesignerControl AddField(FieldClass field)
        {
            DesignerControl ctrl = new DesignerControl();
            // The control goes into both Fields and Controls before its Field is set; its label
            // width comes from the SectionControl so every column lines up.
            this.Fields.Add(ctrl);
            this.Controls.Add(ctrl);
            ctrl.Field = field;
            ctrl.EditMode = this.EditMode;
            ctrl.LabelWidth = this.SectionControl.LabelWidth;
            ctrl.Width = this.Width;
            ctrl.ResizeField();
            // Runs after every change to the field set so the section's height tracks its columns.
            this.SectionControl.SetSectionHeight();
            return ctrl;
        }

        public void InsertField(DesignerControl ctrl, int index)
        {
            this.Fields.Insert(index, ctrl);
            this.Controls.Add(ctrl);
            // Moves the control to the same position in Controls as in Fields, so the flow order
            // matches the list; index must be between 0 and Fields.Count.
            this.Controls.SetChildIndex(ctrl, index);
            this.SectionControl.SetSectionHeight();
        }

        public void RemoveField(DesignerControl ctrl)
        {
            this.Fields.Remove(ctrl);
            this.Controls.Remove(ctrl);
            this.SectionControl.SetSectionHeight();
        }

        /// <summary>
        /// Follows the same steps as AddField but binds a Relationship instead of a FieldClass.
        /// </summary>
        public DesignerControl AddRelationship(Relationship relationship)
        {
            DesignerControl ctrl = new DesignerControl();
            this.Fields.Add(ctrl);
            this.Controls.Add(ctrl);
            ctrl.Relationship = relationship;
            ctrl.EditMode = this.EditMode;
            ctrl.LabelWidth = this.SectionControl.LabelWidth;
            ctrl.Width = this.Width;
            ctrl.ResizeField();
            this.SectionControl.SetSectionHeight();
            return ctrl;
        }

        public void UpdateFieldLabelWidths()
        {
            foreach (DesignerControl ctrl in this.Fields)
            {
                ctrl.LabelWidth = this.SectionControl.LabelWidth;
            }
        }
        #endregion

        private void TeldaFen_Grid_DragDrop(object sender, DragEventArgs e)
        {
            if (EditMode == false) return;

            if (IsItemInArr(e.Data.GetFormats(), "DataGridViewColumn"))
            {
                // The data is checked for the "DataGridViewColumn" format but read as a
                // DesignerControl, removed from its current column (which may be this one) and
                // appended at the end.
                DesignerControl ctrl = ((DesignerControl)e.Data.GetData(typeof(DesignerControl)));
                ((SectionColumn)ctrl.Parent).RemoveField(ctrl);
                InsertField(ctrl, this.Fields.Count);
                ctrl.Width = this.Width;
                ctrl.ResizeField();
            }
            else if (IsItemInArr(e.Data.GetFormats(), typeof(UltraExplorerBarItem).FullName))
            {
                UltraExplorerBarItem item = ((UltraExplorerBarItem)e.Data.GetData(typeof(UltraExplorerBarItem)));
                // Compares exact types, so a Tag of any other type adds nothing, yet the item is
                // still removed below.
                if (item.Tag.GetType() == typeof(FieldClass))
                {
                    FieldClass field = (FieldClass)item.Tag;
                    AddField(field);
                }
                else if (item.Tag.GetType() == typeof(Relationship))
                {
                    Relationship r = (Relationship)item.Tag;
                    AddRelationship(r);
                }
                // Taking the item out of its explorer-bar group means the same field can't be
                // dropped twice.
                item.Group.Items.Remove(item);
            }
        }

        private void TeldaFen_Grid_DragEnter(object sender, DragEventArgs e)
        {
            // Outside edit mode the handler returns without setting Effect, leaving whatever value
            // it already had.
            if (EditMode == false)
            {
                return;
            }

            if (IsItemInArr(e.Data.GetFormats(), "DataGridViewColumn"))
            {
                e.Effect = DragDropEffects.Move;
            }
            else if (IsItemInArr(e.Data.GetFormats(), typeof(UltraExplorerBarItem).FullName))
            {
                e.Effect = DragDropEffects.Move;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }

        #region Helper Functions
        /// <summary>
        /// Scans the array in order and treats nulls as empty strings, so a null item matches a
        /// null or "" entry.
        /// </summary>
        private bool IsItemInArr(string[] arr, string item)
        {
            string[] s = arr as string[];
            int i = 0;
            while (i < s.Length)
            {
                string value = s[i] ?? "";
                if (value == (item ?? ""))
                    return true;

                i++;
            }
            return false;
        }
        #endregion

        /// <summary>
        /// Returns a boxed int. Two visible fields with ControlHeight 20 and VerticalSpacing 3 give
        /// 2 × (20 + 6) = 52; every non-DesignerControl child adds its Height plus 6, and an empty
        /// total becomes 28.
        /// </summary>
        public object GetTotalHeight()
        {
            int height = 0;
            foreach (DesignerControl ctrl in this.Fields)
            {
                if (ctrl.Visible == false) continue;
                height += ctrl.ControlHeight + ctrl.VerticalSpacing * 2;
            }
            foreach (Control ctrl in this.Controls)
            {
                if (ctrl.GetType() == typeof(DesignerControl)) continue;
                height += ctrl.Height + 6;
            }
            if (height == 0)
            {
                height = 28;
            }
            return height;
        }
    }
}
