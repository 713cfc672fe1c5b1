using System;
using System.Windows.Forms;
using TeldaFen.Grid.Layout;
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;

namespace TeldaFen.Grid
{
	/// <summary>
	/// Field control that shows the child records of a relationship in a data grid.
	/// </summary>
	public class GridFieldControl : BaseFieldControl
	{
		System.ComponentModel.IContainer components;

		#region Instance Variables

		private CustomEntityList<CustomSubEntity> customEntityList;

		#endregion

        #region Constructors

        /// <summary>
        /// Builds the grid and label, then points the grid at the relationship's child records for
        /// the given parent. The designer default of ParentRecords is replaced here.
        /// </summary>
        public GridFieldControl(
            Relationship relationship, 
            ControlItem controlItem,
            CustomSubEntity parentRecord,
            CustomEntityList<CustomSubEntity> customEntityList)
            : base(relationship, controlItem, parentRecord)
        {
            InitializeComponent();

            this.customEntityList = customEntityList;

            // Set the label.
            lblLabel.Text = relationship.ChildTableName;

            // Must come after InitializeComponent, which creates grdData and sets its designer
            // defaults.
            this.grdData.ShowType = CSEDataGrid.ShowTypes.ChildRecords;
            this.grdData.Relationship = relationship;
            this.grdData.ParentRecord = parentRecord;

            // Create the control activator object.
            this.CtrlActivator = new CtrlActivator(this, this.grdData);

            // Hook up the data grid's subentity form closed event.
            this.grdData.SubEntityFormClosed += 
                new CSEDataGrid.SubEntityFormClosedEventHandler(this.OnSubEntityFormClosed);

            // Hook up the ctrl activator's Click event.
            this.CtrlActivator.Click +=
                new CtrlActivator.ClickEventHandler(this.OnCtrlActivated);

            this.CtrlActivator.MouseMove +=
                new CtrlActivator.MouseMoveEventHandler(this.OnCtrlActivatorMouseMove);

            // Replaces the designer names "grdData" and "lblLabel" with the names taken from the
            // control item.
            grdData.Name = this.control_item_input.InputFieldName;
            lblLabel.Name = this.control_item_label.LabelName;

        }

        /// <summary>
        /// This overload passes no ControlItem to the base and sets the metadata manager before the
        /// grid is built.
        /// </summary>
        public GridFieldControl(
            Relationship relationship,
            MetaDataManager metaDataManager,
            CustomSubEntity parentRecord,
            CustomEntityList<CustomSubEntity> customEntityList)
            : base(relationship, null, parentRecord)
        {
            this.MetadataManager = metaDataManager;

            InitializeComponent();

            this.customEntityList = customEntityList;

            // Set the label.
            lblLabel.Text = relationship.ChildTableName;

            this.grdData.ShowType = CSEDataGrid.ShowTypes.ChildRecords;
            this.grdData.Relationship = relationship;
            this.grdData.ParentRecord = parentRecord;

            // Create the control activator object.
            this.CtrlActivator = new CtrlActivator(this, this.grdData);

            // Hook up the data grid's subentity form closed event.
            this.grdData.SubEntityFormClosed +=
                new CSEDataGrid.SubEntityFormClosedEventHandler(this.OnSubEntityFormClosed);

            // Hook up the ctrl activator's Click event.
            this.CtrlActivator.Click +=
                new CtrlActivator.ClickEventHandler(this.OnCtrlActivated);

            this.CtrlActivator.MouseMove +=
                new CtrlActivator.MouseMoveEventHandler(this.OnCtrlActivatorMouseMove);

            grdData.Name = this.control_item_input.InputFieldName;
            lblLabel.Name = this.control_item_label.LabelName;
        }

        #endregion

        #region Destructor/CleanUp

        /// <summary>
        /// The base class is cleaned up first, then the activator handlers added in the constructor
        /// are removed.
        /// </summary>
        public override void CleanUp()
		{
			// Clean up the base class.
			base.CleanUp();

            // Clean up for this class.
            this.CtrlActivator.Click -=
                new CtrlActivator.ClickEventHandler(this.OnCtrlActivated);

            this.CtrlActivator.MouseMove -=
                new CtrlActivator.MouseMoveEventHandler(this.OnCtrlActivatorMouseMove);
		}

		#endregion

		#region Properties

		#region ControlItem

		public override ControlItem ControlItem
		{
			get 
			{
				return base.ControlItem;
			}
			set 
			{
				// The base property is set first, then the grid gets the screen's metadata
				// manager, and only then is it refreshed. A null value throws on value.Screen.
				base.ControlItem = value;
				this.grdData.MetadataManager = value.Screen.MetadataManager;
                this.grdData.UpdateGrid();  // This will only work if the ControlItem property is set after the constructor.  Otherwise, the error occurs.
			}
		}

		#endregion

		public CustomEntityList<CustomSubEntity> CustomEntityList
		{
			get
			{
				return customEntityList;
			}
		}

		public MutableEntity ParentRecord
		{
			get
			{
				return (MutableEntity) grdData.ParentRecord;
			}
			set
			{
				// The metadata manager is copied to the grid before UpdateGrid so the refresh can
				// use it.
				grdData.ParentRecord = value;
				grdData.MetadataManager = MetadataManager;
				grdData.UpdateGrid();	// This will only work if the ParentRecord property is set after the constructor.  Otherwise, the error occurs.
			}
		}

		#region InputControl

		public override Control InputControl
		{
			get 
			{
				return this.grdData;
			}
		}

		#endregion

		#region TotalWidth

		public override int TotalWidth
		{
			get 
			{
				// The label and grid sit side by side, both docked left. With the designer sizes
				// this is 39 + 495 = 534, less than the 630 width of the control itself.
				return this.lblLabel.Width + this.grdData.Width;
			}
		}

		#endregion

		#region TotalHeight

		public override int TotalHeight
		{
			get 
			{
				// Only the grid is counted because the docked label fills the same height, 202
				// with the designer sizes.
				return this.grdData.Height;
			}
		}

		#endregion

		#region FieldBackColor

		public override System.Drawing.Color FieldBackColor
		{
			get 
			{
				return this.grdData.BackColor;
			}
			set 
			{
				// Before the grid exists, the colour is ignored.
				if(this.grdData != null)
					this.grdData.BackColor = value;
			}
		}

		#endregion

		#region Label

		public override Control Label
		{
			get 
			{
				return this.lblLabel;
			}
		}

		#endregion

		#endregion

		#region OnCtrlActivated

		/// <summary>
		/// Raises the Clicked event when the ctrl activator is clicked.
		/// </summary>
		/// <param name="sender">The sender passed on to the Clicked event.</param>
		/// <param name="e">The event args passed on to the Clicked event.</param>
		private void OnCtrlActivated(object sender, EventArgs e)
		{			
            OnClicked(sender, e);
        }
		#endregion

		#region OnMouseMoved

		/// <summary>
		/// Raises the MouseMoved event when the mouse moves over the ctrl activator.
		/// </summary>
		/// <param name="sender">The sender passed on to the MouseMoved event.</param>
		/// <param name="e">The event args passed on to the MouseMoved event.</param>
		private void OnCtrlActivatorMouseMove(object sender, MouseEventArgs e)
		{			
			OnMouseMoved(sender, e);
		}
		#endregion

		#region OnSubEntityFormClosed

		/// <summary>
		/// Raises the exit field event with the grid as the sender when the subentity form was closed with OK.
		/// </summary>
		/// <param name="sender">Ignored.</param>
		/// <param name="e">The event args from the grid's subentityform closed.</param>
		private void OnSubEntityFormClosed(object sender, SubEntityFormClosedEventArgs e)
		{
			// Exact, case-sensitive match, so any other close reason raises nothing.
			if(e.CloseReason == "OK")
			{
				// The grid, not the original sender, is passed as the sender.
				OnExitField(this.grdData, new EventArgs());
			}
		}
		#endregion

		#region OnGridExitField

		/// <summary>
		/// Raises the exit field event with the given sender and event args.
		/// </summary>
		private void OnGridExitField(object sender, EventArgs e)
		{
			OnExitField(sender, e);
		}
		#endregion

		#region EnableControl, DisableControl

		public void EnableControl()
		{
			this.Enabled = true;
		}

		public void DisableControl()
		{
			this.Enabled = false;
		}

		#endregion

		#region Dispose

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
				// InitializeComponent never creates components, so it stays null unless assigned
				// elsewhere.
				if (components != null)
				{
					components.Dispose();
				}
			}

			base.Dispose( disposing );
		}
		#endregion

		#region InitializeComponent
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		[System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent() {
            this._grdData = new CSEDataGrid();
            this._grdData.Resize += new EventHandler(this.ctrl_Resize);
            this._lblLabel = new Label();
            this._lblLabel.MouseDown += new MouseEventHandler(this.label1_MouseDown);
            this._lblLabel.MouseMove += new MouseEventHandler(this.label1_MouseMove);
            this.SuspendLayout();
            // 
            // grdData
            // 
            this._grdData.ChildRecord = null;
            this._grdData.CustomEntityList = null;
            this._grdData.CustomTable = null;
            this._grdData.Dock = DockStyle.Left;
            this._grdData.Location = new System.Drawing.Point(39, 0);
            this._grdData.Name = "grdData";
            this._grdData.ParentRecord = null;
            this._grdData.Relationship = null;
            this._grdData.ShowAddButton = true;
            this._grdData.ShowDeleteButton = true;
            this._grdData.ShowType = CSEDataGrid.ShowTypes.ParentRecords;
            this._grdData.Size = new System.Drawing.Size(495, 202);
            this._grdData.TabIndex = 0;
            // 
            // lblLabel
            // 
            this._lblLabel.Dock = DockStyle.Left;
            this._lblLabel.Location = new System.Drawing.Point(0, 0);
            this._lblLabel.Name = "lblLabel";
            this._lblLabel.Size = new System.Drawing.Size(39, 202);
            this._lblLabel.TabIndex = 1;
            this._lblLabel.Text = "Label";
            // 
            // GridFieldControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.Controls.Add(this._grdData);
            this.Controls.Add(this._lblLabel);
            this.Name = "GridFieldControl";
            this.Size = new System.Drawing.Size(630, 202);
            this.ResumeLayout(false);
        }
		#endregion

		#region ctrl_Resize

		/// <summary>
		/// Raises the Resized event with the grid as the sender.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void ctrl_Resize(object sender, EventArgs e)
		{
			// Every grid resize reports the grid as the sender, whatever raised it.
			OnResized(this.grdData, new System.EventArgs());
		}
		#endregion

		#region OnMouseDown

		/// <summary>
		/// Raises the Clicked event when the mouse button is pressed on the label.
		/// </summary>
		/// <param name="sender">The sender passed on to the Clicked event.</param>
		/// <param name="e">The event args passed on to the Clicked event.</param>
		private void label1_MouseDown(object sender, MouseEventArgs e)
		{
			// A press on the caption counts as a click, before the button is released.
			OnClicked(sender, e);
		}

		private void label1_MouseMove(object sender, MouseEventArgs e)
		{
			OnMouseMoved(sender, e);
		}
		#endregion

        #region CSEDataGrid grdData

        private CSEDataGrid _grdData;

		/// <summary>
		/// Gets or sets the data grid for this type of control item.
		/// </summary>
		internal CSEDataGrid grdData
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			get
			{
				return _grdData;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				// Handlers move with the control, so a replaced grid keeps forwarding resizes and
				// the old one stops. Both accessors lock on this instance.
				if (_grdData != null)
				{
					_grdData.Resize -= ctrl_Resize;
				}
				_grdData = value;
				if (_grdData != null)
				{
					_grdData.Resize += ctrl_Resize;
				}
			}
		}
        #endregion

        #region Label lblLabel

        private Label _lblLabel;

        /// <summary>
		/// Gets or sets the lblLabel for this class's user interface.
		/// </summary>
		internal Label lblLabel
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			get
			{
				return _lblLabel;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				// Same pattern as grdData: the old label's mouse handlers are removed before the
				// new label's are added.
				if (_lblLabel != null)
				{
					_lblLabel.MouseDown -= label1_MouseDown;
					_lblLabel.MouseMove -= label1_MouseMove;
				}
				_lblLabel = value;
				if (_lblLabel != null)
				{
					_lblLabel.MouseDown += label1_MouseDown;
					_lblLabel.MouseMove += label1_MouseMove;
				}
			}
		}
        #endregion
    }
}
