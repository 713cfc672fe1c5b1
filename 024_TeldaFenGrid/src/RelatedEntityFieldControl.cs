/*
 * Shows one field of a sub entity as read-only text in a multiline text box, with a label docked
 * to its left. The constructor reads the value through the field, disables the text box, and hooks
 * up a CtrlActivator. A handler then keeps the text box disabled whenever its Enabled state
 * changes. Clicks and mouse moves from the label and the activator are passed to the base
 * OnClicked and OnMouseMoved, and text box resizes are passed to OnResized. RefreshValue reads the
 * value again after base refresh, and CleanUp detaches the activator handlers.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Act.Framework.CustomEntities;
using Act.Framework.MetaData;
using Act.Shared.Windows.Forms;
using TeldaFen.Grid.Layout;
using System.ComponentModel;

namespace TeldaFen.Grid
{
	/// <summary>
	/// A FieldControl that represent one-to-one relationship field
	/// </summary>
	public class RelatedEntityFieldControl:BaseFieldControl
	{
		#region Private Instance Variables..
		/// <summary>
		/// Set only by the constructor and exposed read-only through CustomEntityList.
		/// </summary>
		private CustomEntityList<CustomSubEntity> _customEntityList;
		private IContainer components;
		private Label _lblLabel;
		private TextBox _txtText;
		#endregion

		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="field">The Field class</param>
		/// <param name="itemCtrl">The item control</param>
		/// <param name="customEntity">The sub entity whose value is shown</param>
		/// <param name="customEntityList">The list of related sub entities</param>
		public RelatedEntityFieldControl(FieldClass field, ControlItem itemCtrl, Act.Framework.CustomEntities.CustomSubEntity customEntity, Act.Framework.CustomEntities.CustomEntityList<Act.Framework.CustomEntities.CustomSubEntity> customEntityList):base(field, itemCtrl, customEntity)
		{
			// Must run first, because the lines below use txtText and lblLabel, which are created
			// here.
			InitializeComponent();

			_customEntityList = customEntityList;

			txtText.BorderStyle = BorderStyle.Fixed3D;

			// A null value leaves the text box with the empty text set by the designer.
			object o = field.GetValue(customEntity);

			if(o != null) 
				txtText.Text = o.ToString();

            // readonly 
            txtText.Enabled = false;
            
            // hidden and readonly
            if ( field != null && field.Field != null && (field.Field.AccessType == Column.AccessTypeNum.Hidden || field.Field.AccessType == Column.AccessTypeNum.ReadOnly) )
                InputControl.Enabled = false; 

            // Init ctrlactivator and register events
            this.CtrlActivator = new CtrlActivator(this, this.txtText);
			// Activator clicks and moves go to the base class in the same way as the label's mouse
			// events.
			this.CtrlActivator.Click += new CtrlActivator.ClickEventHandler(this.CtrlActivator_Click);
			this.CtrlActivator.MouseMove += new CtrlActivator.MouseMoveEventHandler(this.CtrlActivator_MouseMove);

			#region Internal Name
			lblLabel.Name = "lblLabel";
			txtText.Name = "txtText";
			#endregion Internal Name
		}
		#endregion

		/// <summary>
		/// Runs base cleanup, then detaches the two activator handlers; the label and text box
		/// handlers stay attached.
		/// </summary>
		public override void CleanUp() 
		{
			base.CleanUp();
			this.CtrlActivator.Click -= new CtrlActivator.ClickEventHandler(this.CtrlActivator_Click);
			this.CtrlActivator.MouseMove -= new CtrlActivator.MouseMoveEventHandler(this.CtrlActivator_MouseMove);
		}

		#region CtrlActivator Events handling
		private void CtrlActivator_Click(object sender, System.EventArgs e)
		{
			OnClicked(sender, e);
		}
		private void CtrlActivator_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			OnMouseMoved(sender, e);
		}
		#endregion CtrlActivator Events handling

		#region Public Properties

		public CustomEntityList<CustomSubEntity> CustomEntityList
		{
			get { return _customEntityList; }
		}

		public override Control InputControl
		{
			get	{ return txtText; }
		}

		public override int TotalWidth
		{
			// Passes the label width plus the text box width, and 50 when HasError is set, else 0;
			// with designer sizes 50 and 47 that is 97 and 50.
			get	{ return Parser.GetIntValue((lblLabel.Width + txtText.Width), (this.HasError ? 50 : 0)); }
		}
		/// <summary>
		/// Gets the total height in points of the text box and label
		/// </summary>
		public override int TotalHeight
		{
			// Only the text box height counts, since the label sits beside it rather than above
			// it; both are 27 in the designer.
			get { return txtText.Height; }
		}

		public override Color FieldBackColor
		{
			get { return txtText.BackColor; }
			set
			{
				// Guards against setting the color before the text box exists or after it has been
				// replaced with null.
				if(txtText != null) 
					txtText.BackColor = value;
			}
		}

		public override Control Label
		{
			get { return lblLabel;	}
		}
		#endregion Public Properties
		
		#region Events handling
		/// <summary>
		/// Undoes any change to the text box's Enabled state, so it stays disabled even when
		/// InputControl or the parent control is enabled; setting false when it is already false
		/// raises no further event.
		/// </summary>
		private void TextBox_EnabledChanged(object sender, System.EventArgs e)
		{
	        txtText.Enabled = false;
		}
		private void TextBox_Resize(object sender, System.EventArgs e)
		{
			// Raised with the text box as sender so the container can react to the new size.
			OnResized(txtText, new EventArgs());
		}
		private void lblLabel_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			OnClicked(sender, e);
		}
		private void lblLabel_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			OnMouseMoved(sender, e);
		}
		#endregion Events handling

		#region RefreshValue
		/// <summary>
		/// After base refresh, reads the value through this.CustomEntity; a null value clears the
		/// text.
		/// </summary>
		public override void RefreshValue(Act.Framework.CustomEntities.CustomSubEntity subEntity)
		{
			base.RefreshValue (subEntity);

			object value = this.Field.GetValue(this.CustomEntity);

			if (value != null)
                this.txtText.Text = value.ToString();
            else
                this.txtText.Text = null;
		}
		#endregion RefreshValue
		
		#region Enable Control
		/// <summary>
		/// Enables the whole control, not the text box, which TextBox_EnabledChanged keeps
		/// disabled.
		/// </summary>
		public void EnableControl() 
		{
			this.Enabled = true;
		}
		#endregion

		#region Disable Control
		public void DisableControl() 
		{
			this.Enabled = false;
		}
		#endregion

		/// <summary>
		/// Detaches the activator Click handler, disposes designer components only when disposing
		/// is true, then calls base disposal.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			this.CtrlActivator.Click -=new CtrlActivator.ClickEventHandler(this.CtrlActivator_Click);
			
			if( disposing )
			{
                if (components != null )
                    components.Dispose();
			}

			base.Dispose( disposing );
		}


		#region Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this._lblLabel = new System.Windows.Forms.Label();
			this._txtText = new System.Windows.Forms.TextBox();
			this.SuspendLayout();
			// 
			// lblLabel
			// 
			this.lblLabel.Dock = System.Windows.Forms.DockStyle.Left;
			this.lblLabel.Location = new System.Drawing.Point(0, 0);
			this.lblLabel.Name = "lblLabel";
			this.lblLabel.Size = new System.Drawing.Size(50, 27);
			this.lblLabel.TabIndex = 0;
			this.lblLabel.Text = "";
			this.lblLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.lblLabel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseDown);
			this.lblLabel.MouseMove += new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseMove);
			// 
			// txtText
			// 
			this.txtText.Dock = System.Windows.Forms.DockStyle.Left;
			this.txtText.Location = new System.Drawing.Point(50, 0);
			this.txtText.Multiline = true;
			this.txtText.Name = "txtText";
			this.txtText.Size = new System.Drawing.Size(47, 27);
			this.txtText.TabIndex = 3;
			this.txtText.EnabledChanged += new System.EventHandler(this.TextBox_EnabledChanged);
			this.txtText.Resize += new System.EventHandler(this.TextBox_Resize);
			// 
			// RelatedEntityFieldControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.Controls.Add(this.txtText);
			this.Controls.Add(this.lblLabel);
			this.Name = "RelatedEntityFieldControl";
			this.ResumeLayout(false);
            this.PerformLayout();

		}
		internal System.Windows.Forms.Label lblLabel
		{
			[System.Diagnostics.DebuggerStepThrough()]
			get
			{
				return this._lblLabel;
			}
			[System.Diagnostics.DebuggerStepThrough()]
			set
			{
				// Moves the mouse handlers from the old label to the new one, so replacing the
				// label keeps exactly one set of handlers attached.
				if (this._lblLabel != null)
				{
					this._lblLabel.MouseDown -= new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseDown);
					this._lblLabel.MouseMove -= new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseMove);
				}
				this._lblLabel = value;
				if (this._lblLabel != null)
				{
					this._lblLabel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseDown);
					this._lblLabel.MouseMove += new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseMove);
				}
			}
		}
		internal System.Windows.Forms.TextBox txtText
		{
			[System.Diagnostics.DebuggerStepThrough()]
			get
			{
				return this._txtText;
			}
			[System.Diagnostics.DebuggerStepThrough()]
			set
			{
				// Same swap for the text box, moving the EnabledChanged and Resize handlers, so
				// the read-only and resize behaviour follows any replacement.
				if (this._txtText != null)
				{
					this._txtText.EnabledChanged -= new System.EventHandler(this.TextBox_EnabledChanged);
					this._txtText.Resize -= new System.EventHandler(this.TextBox_Resize);
				}
				this._txtText = value;
				if (this._txtText != null)
				{
					this._txtText.EnabledChanged += new System.EventHandler(this.TextBox_EnabledChanged);
					this._txtText.Resize += new System.EventHandler(this.TextBox_Resize);
				}
			}
		}
		#endregion
	}
}
