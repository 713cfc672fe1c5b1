/*
 * Maps field controls to and from the cells of the dialog's layout table. It builds
 * ACTFieldControl wrappers for bound fields, unbound form fields, labels and spacers, and writes
 * each wrapper's grid cell back into its layout item. It also converts a screen point into a
 * column and row index of the table, and toggles the enabled state of named child controls.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Act.Framework.CustomEntities;
using Act.UI;
using TeldaFen.Grid.Layout;

namespace TeldaFen.Grid
{
  public partial class SubEntityForm : BaseDialog
  {
    #region Methods

    int GetControlRow(Control control)
    {
      for (int col = 0; col <= Table.ColumnCount; col++)
      {
        for (int row = 0; row <= Table.RowCount; row++)
        {
          if (Table.GetControlFromPosition(col, row) == control)
            return col;
        }
      }
      return 0;
    }

    void GetAllControls()
    {
      var list = new ArrayList();

      var rowCount = Table.RowCount;

      for (int row = 0; row <= rowCount; row++)
      {
        for (int col = 0; col <= Table.ColumnCount; col++)
        {
          var obj = Table.GetControlFromPosition(col, row);

          if (obj == null)
            continue;

          // An exact type comparison, so subclasses of ACTFieldControl are skipped.
          if (obj.GetType() != typeof(ACTFieldControl))
            continue;

          var c = (ACTFieldControl)obj;

          // A control spanning several cells is met once per cell; keeping the first hit in this
          // row-by-row scan records its top-left cell.
          if (list.Contains(c))
            continue;

          list.Add(c);
          c.Control.Position.Column = col;
          c.Control.Position.Row = row;
        }
      }
    }

    /// <summary>
    /// Returns null for an unbound form field with no underlying field, or for an item that is
    /// neither a form field, label nor spacer.
    /// </summary>
    ACTFieldControl GetFieldControl(ControlItem control)
    {
      ACTFieldControl cnt = null;

      if (control.Field == null)  //Unbound Control
      {
        if (control.Control != null)  //Unbound Form Field
        {
          if (control.Control.Field == null)
            return null;

          cnt = new ACTFieldControl();
          cnt.Control = control;

          if (SubEntity != null)
            cnt.EntityList = SubEntityList;

          cnt.Entity = SubEntity;
          cnt.FormControl = control.Control;
          cnt.AllowedRangeMinimum = 200;
          cnt.Text = control.Control.DisplayName;
        }
        else if (control.IsLabel)  //Unbound Label
        {
          cnt = new ACTFieldControl();
          cnt.Control = control;

          if (SubEntity != null)
            cnt.EntityList = SubEntityList;

          cnt.EntityList = SubEntityList;
          cnt.Entity = SubEntity;
          cnt.AllowedRangeMinimum = 200;
          cnt.LabelText = control.DisplayName;
        }
        else if (control.IsSpacer)  //Unbound Spacer
        {
          cnt = new ACTFieldControl();
          cnt.Control = control;

          if (SubEntity != null)
            cnt.EntityList = SubEntityList;

          cnt.EntityList = SubEntityList;
          cnt.Entity = SubEntity;
          cnt.AllowedRangeMinimum = 200;
          cnt.BackColor = BackColor;
        }
        else
          return null;
      }
      else //Field Control
      {
        cnt = new ACTFieldControl();
        cnt.Control = control;

        if (SubEntity != null)
          cnt.EntityList = SubEntityList;

        cnt.Entity = SubEntity;
        cnt.BoundField = control.Field;
        cnt.AllowedRangeMinimum = 200;
        cnt.Text = control.Field.DisplayName;

        // The tooltip text comes from the bound field's own tooltip display name.
        new ToolTip().SetToolTip(cnt, control.Field.Tooltip.DisplayName);
      }

      return cnt;
    }

    /// <summary>
    /// Treats col and row as screen coordinates and returns the index of the first column and row
    /// whose far edge lies past them, or -1 if the point is beyond the table.
    /// </summary>
    Point GetFieldPostion(int col, int row)
    {
      var c = -1;
      var r = -1;

      //Get Row

      var location = PointToScreen(Table.Bounds.Location);
      var y = location.Y + Table.DisplayRectangle.Y;
      for (int row1 = 0; row1 <= Table.GetRowHeights().Length - 1; row1++)
      {
        y += Table.GetRowHeights()[row1];
        // With the table's top at screen y 100 and rows 20 and 30 high, a y of 125 fails after row
        // 0 (edge 120) and matches row 1 (edge 150).
        if (row < y)
        {
          r = row1;
          break;
        }
      }

      //Get Column

      location = PointToScreen(Table.Bounds.Location);
      var x = location.X + Table.DisplayRectangle.X;
      for (int col1 = 0; col1 <= Table.GetColumnWidths().Length - 1; col1++)
      {
        x += Table.GetColumnWidths()[col1];
        if (col < x)
        {
          c = col1;
          break;
        }
      }

      return new Point(c, r);
    }

    public void EnableControl(string controlName, bool enabled)
    {
      Control[] ctls = null;

      if (controlName == null)
        return;

      if (controlName.Equals(""))
        return;

      // The true argument searches all nested children, and every control with that name is
      // changed, not only the first.
      ctls = Controls.Find(controlName, true);

      for (var i = 0; i < ctls.Length; i++)
        ctls[i].Enabled = enabled;
    }

    [System.Diagnostics.DebuggerNonUserCode]
    protected override void Dispose(bool disposing)
    {
      try
      {
        // The components container is released only on the explicit dispose path, not from a
        // finalizer.
        if (disposing && components != null)
          components.Dispose();
      }
      finally
      {
        // Runs in finally so base disposal happens even if components.Dispose throws.
        base.Dispose(disposing);
      }
    }

    #endregion
  }
}
