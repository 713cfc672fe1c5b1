/*
 * Builds a WinForms field control that pairs a label with a RecordManagerControl drop-down for a
 * CustomSubEntity row drawn from a CustomEntityList. Each constructor gives the drop-down the list
 * and metadata, positions it on the current row, and wires a CtrlActivator whose click and
 * mouse-move are relayed through the base class events. RefreshValue gives the drop-down the list
 * again and repositions it, using the stored Position when it is zero or more. CleanUp detaches
 * the activator handlers that the constructors attached.
 */
using Act.Framework.CustomEntities;
using TeldaFen.Grid.Layout;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
  public class RecordManagerFieldControl : BaseFieldControl
  {
    private CustomEntityList<CustomSubEntity> _CustomEntityList;
    /// <summary>
    /// This stays -1 unless the second constructor supplies a value. It is passed to SetPosition on
    /// refresh when it is not -1.
    /// </summary>
    public int Position = -1;

    private IContainer components = null;
    internal Label lblLabel;
    internal RecordManagerControl cboRecordManager;

    /// <summary>
    /// This constructor takes metadata from the base MetadataManager and leaves Position at -1, so
    /// each refresh uses the one-argument SetPosition.
    /// </summary>
    public RecordManagerFieldControl(FieldClass field, ControlItem item, CustomSubEntity currentRow, CustomEntityList<CustomSubEntity> cel) : base(field, item, currentRow)
    {
      InitializeComponent();

      _CustomEntityList = cel;

      this.lblLabel.Text = field.DisplayName;

      this.cboRecordManager.MetadataManager = MetadataManager;
      this.cboRecordManager.CustomEntityList = cel;
      this.cboRecordManager.SetPosition(currentRow);

      this.CtrlActivator = new CtrlActivator(this, this.cboRecordManager);
      this.CtrlActivator.Click += CtrlActivator_Click;
      this.CtrlActivator.MouseMove += CtrlActivator_MouseMove;

      // These assignments replace the names set in InitializeComponent, so any lookup by Name sees
      // the LogColumn values.
      lblLabel.Name = LogColumn.LogDate.ToString();
      cboRecordManager.Name = LogColumn.TrainingClassID.ToString();

    }

    /// <summary>
    /// The base class gets a null ControlItem, and the metadata manager is stored directly. The
    /// given Position is kept and reused by RefreshValue.
    /// </summary>
    public RecordManagerFieldControl(FieldClass field, MetaDataManager mdm, CustomSubEntity currentRow, CustomEntityList<CustomSubEntity> cel, int Position) : base(field, null, currentRow)
    {
      InitializeComponent();
      this.Position = -1;
      this._MetadataManager = mdm;

      _CustomEntityList = cel;

      this.lblLabel.Text = field.DisplayName;

      this.Position = Position;
      this.cboRecordManager.MetadataManager = mdm;
      this.cboRecordManager.CustomEntityList = cel;
      this.cboRecordManager.SetPosition(currentRow, Position);

      this.CtrlActivator = new CtrlActivator(this, this.cboRecordManager);
      this.CtrlActivator.Click += CtrlActivator_Click;
      this.CtrlActivator.MouseMove += CtrlActivator_MouseMove;


      lblLabel.Name = LogColumn.LogDate.ToString();
      cboRecordManager.Name = LogColumn.TrainingClassID.ToString();

    }

    public override void CleanUp()
    {
      base.CleanUp();
      // These remove the handlers that both constructors attach, after the base cleanup has run.
      this.CtrlActivator.Click -= CtrlActivator_Click;
      this.CtrlActivator.MouseMove -= CtrlActivator_MouseMove;
    }

    private void CtrlActivator_Click(object sender, EventArgs e)
    {
      OnClicked(sender, e);
    }
    private void CtrlActivator_MouseMove(object sender, MouseEventArgs e)
    {
      OnMouseMoved(sender, e);
    }

    public CustomEntityList<CustomSubEntity> CustomEntityList
    {
      get
      {
        return _CustomEntityList;
      }
      // Only the field changes here; the drop-down gets the new list on the next RefreshValue.
      set
      {
        _CustomEntityList = value;
      }
    }

    #region implemented abstract members of BaseFieldControl

    public override Control InputControl
    {
      get
      {
        return this.cboRecordManager;
      }
    }

    public override int TotalWidth
    {
      get
      {
        // Both children dock left side by side, so their widths add: with the designer sizes, 39 +
        // 121 = 160.
        return this.lblLabel.Width + this.cboRecordManager.Width;
      }
    }

    public override int TotalHeight
    {
      get
      {
        return this.cboRecordManager.Height;
      }
    }

    public override Color FieldBackColor
    {
      get
      {
        return cboRecordManager.BackColor;
      }
      set
      {
        // The guard skips the assignment while the drop-down does not exist yet.
        if (cboRecordManager != null)
        {
          cboRecordManager.BackColor = value;
        }
      }
    }

    public override Control Label
    {
      get
      {
        return this.lblLabel;
      }
    }

    public override void RefreshValue(CustomSubEntity currentRow)
    {
      base.RefreshValue(currentRow);

      ((RecordManagerControl)InputControl).CustomEntityList = this.CustomEntityList;
      // With Position -1 the drop-down picks its position from the row alone; with Position 3, the
      // value 3 is passed along with the row.
      if (Position < 0)
        ((RecordManagerControl)InputControl).SetPosition(currentRow);
      else
        ((RecordManagerControl)InputControl).SetPosition(currentRow, Position);
    }

    private void cboRecordManager_Resize(object sender, EventArgs e)
    {
      // The resize is relayed with the drop-down as sender and new empty EventArgs.
      OnResized(cboRecordManager, new EventArgs());
    }
    #endregion

    private void cboRecordManager_MouseDown(object sender, MouseEventArgs e)
    {
      // Label mouse-downs are routed here too, so a click on the label counts as a click on the
      // field.
      OnClicked(sender, e);
    }

    private void cboRecordManager_MouseMove(object sender, MouseEventArgs e)
    {
      OnMouseMoved(sender, e);
    }

    private void RecordManagerFieldControl_Enter(object sender, EventArgs e)
    {
      // This handler is bound to SelectedValueChanged, so each change of selection raises
      // OnExitField.
      OnExitField(sender, e);
    }

    public void EnableControl()
    {
      // Enabled on this container also affects both child controls.
      this.Enabled = true;
    }

    public void DisableControl()
    {
      this.Enabled = false;
    }

    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// The drop-down is added before the label. Left-docked controls later in the collection are
    /// placed first, so the label sits at the far left and the drop-down sits to its right.
    /// </summary>
    private void InitializeComponent()
    {
      this.lblLabel = new Label();
      this.lblLabel.MouseDown += cboRecordManager_MouseDown;
      this.lblLabel.MouseMove += cboRecordManager_MouseMove;
      this.cboRecordManager = new RecordManagerControl(null);
      this.cboRecordManager.Resize += cboRecordManager_Resize;
      this.cboRecordManager.SelectedValueChanged += RecordManagerFieldControl_Enter;
      this.SuspendLayout();
      //
      // lblLabel
      //
      this.lblLabel.Dock = DockStyle.Left;
      this.lblLabel.Location = new Point(0, 0);
      this.lblLabel.Name = "lblLabel";
      this.lblLabel.Size = new Size(39, 27);
      this.lblLabel.TabIndex = 0;
      this.lblLabel.Text = "Label";
      this.lblLabel.TextAlign = ContentAlignment.MiddleLeft;
      //
      // cboRecordManager
      //
      this.cboRecordManager.Dock = DockStyle.Left;
      this.cboRecordManager.DropDownStyle = ComboBoxStyle.DropDownList;
      this.cboRecordManager.FormattingEnabled = true;
      this.cboRecordManager.Location = new Point(39, 0);
      this.cboRecordManager.Name = "cboRecordManager";
      this.cboRecordManager.Size = new Size(121, 21);
      this.cboRecordManager.TabIndex = 1;
      //
      // RecordManagerFieldControl
      //
      this.AutoScaleDimensions = new SizeF(6F, 13F);
      this.Controls.Add(this.cboRecordManager);
      this.Controls.Add(this.lblLabel);
      this.Name = "RecordManagerFieldControl";
      this.ResumeLayout(false);
    }
  }
}
