/*
 * Read-only view of one step of a stage: its title, description, required or optional state, and
 * labels for its tips and files. The constructor only stores the step, addon, stage and process;
 * the display is filled on Load. Edit opens a StepForm for the same step, and Delete asks for
 * confirmation. Each change the user accepts is reported to the addon through
 * OnConfigurationUpdated with an action name and the addon's current data settings.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.WinUI.Forms;
using Norreren.SalesCloser.Shared;

using Norreren.Logging;

namespace Norreren.SalesCloser.WinUI.BaseControls
{
	/// <summary>
	/// Summary description for ViewStepControl.
	/// </summary>
	public class ViewStepControl : System.Windows.Forms.UserControl
	{
		#region "Events"
		/// <summary>
		/// Raised on a confirmed delete, before the addon is told of the change.
		/// </summary>
		public event DelegateStepDeleted StepDeleted;
		#endregion

		#region Logging Declaration
		static ILogger log = LogManager.GetLogger("SalesCloser");
		#endregion

		#region "Windows Form Items"
		private System.Windows.Forms.TableLayoutPanel tlpStep;
		private System.Windows.Forms.Panel pnlStepTitle;
		private System.Windows.Forms.Button btnDeleteStep;
		private System.Windows.Forms.Button btnEditStep;
		private System.Windows.Forms.Label lblStepName;
		private System.Windows.Forms.Label lblDescription;
		private System.Windows.Forms.CheckBox cbRequired;
		private System.Windows.Forms.Label lblTips;
		/// <summary>
		/// Public, so outside code can reach the asset labels added on Load.
		/// </summary>
		public System.Windows.Forms.FlowLayoutPanel flpAssets;
		private System.Windows.Forms.Label lblAssets;
		public System.Windows.Forms.FlowLayoutPanel flpTips;
		#endregion

		#region Class Data
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		/// <summary>
		/// The step shown; InitControl reads it on Load, so it must be non-null by then.
		/// </summary>
		private SMStep m_step = null;
		/// <summary>
		/// Source of the data settings passed to StepForm and receiver of every change notice.
		/// </summary>
		private ACTAddon m_addon = null;
		/// <summary>
		/// The stage and process are only passed on to StepForm.
		/// </summary>
		private SMStage m_stage = null;
		private SMProcess m_process = null;
		private System.Windows.Forms.GroupBox gbLine;
		#endregion

		/// <summary>
		/// Class constructor.
		/// </summary>
		public ViewStepControl(SMStep step, ACTAddon addon, SMStage stage, SMProcess process )
		{
			InitializeComponent();

			m_step = step;
			m_addon = addon;
			m_stage = stage;
			m_process = process;
		} //ViewStepControl

		private void OnViewStepControl_Load(object sender, System.EventArgs e)
		{
			// Any failure while filling is logged, leaving the control partly filled.
			try
			{
				InitControl();
			} //try
			catch ( Exception ex )
			{
				log.Error( "OnViewStepControl_Load: " + ex.Message, ex );
			} //catch
		} //OnViewStepControl_Load

		private void InitControl()
		{
			// The checkbox text and check state both follow IsRequired; no handler on it is
			// attached in this class, so ticking it does not change the step.
			if ( m_step.IsRequired )
			{
				cbRequired.Text = GlobalUtils.getResourceString( "msg.step.required" );
				cbRequired.Checked = true;
			} //if
			else
			{
				cbRequired.Text = GlobalUtils.getResourceString( "msg.step.optional" );
				cbRequired.Checked = false;
			} //else

			lblStepName.Text = m_step.StepTitle;
			lblDescription.Text = m_step.StepDescription;
			// A null or zero-length list replaces the heading text with a no-tips message;
			// otherwise one label per tip is added.
			if ( ( m_step.TipList == null ) || ( m_step.TipList.Length == 0 ) )
			{
				lblTips.Text = "No tips for this step.";
				tlpStep.Controls.Remove( flpTips );
			} //if
			else
			{
				AddTips();
			} //else

			// Same rule for files: a message when there are none, otherwise one label per asset.
			if ( ( m_step.AssetList == null ) || ( m_step.AssetList.Length == 0 ) )
			{
				lblAssets.Text = "No files for this step.";
				tlpStep.Controls.Remove( flpAssets );
			} //if
			else
			{
				AddAssets();
			} //else
		} //InitControl

		private void AddTips()
		{
			SMTip[] stepTips = m_step.TipList;
			// Checked again so the method also holds when called on its own.
			if ( stepTips == null )
				return;

			foreach ( SMTip stepTip in stepTips )
			{
				// Null entries in the array are skipped without a label.
				if ( stepTip != null )
				{
					log.Debug( "Add tip: " + stepTip.TipDetails );
					Label lblTip = new Label();
					// Labels are 10 pixels narrower than the panel; at the designed width of 625
					// they are 615 wide.
					lblTip.Width = flpTips.Width - 10;
					lblTip.Text = stepTip.TipDetails;
					flpTips.Controls.Add( lblTip );
					log.Debug( "Tip added: " );
				} //if
			} //foreach
		} //AddTips

		private void AddAssets()
		{
			SMAsset[] stepAssets = m_step.AssetList;
			if ( stepAssets == null )
				return;

			foreach ( SMAsset smAsset in stepAssets )
			{
				if ( smAsset != null )
				{
					Label lblAsset = new Label();
					lblAsset.Width = flpAssets.Width - 10;
					log.Debug( "Asset name: " + smAsset.AssetFileName );
					log.Debug( "Asset location: " + smAsset.AssetLocation );
					// An asset with an empty location shows its file name; any other location is
					// shown instead of the name.
					if ( smAsset.AssetLocation == "" )
						lblAsset.Text = smAsset.AssetFileName;
					else
						lblAsset.Text = smAsset.AssetLocation;
					flpAssets.Controls.Add( lblAsset );
				} //if
			} //foreach
		} //AddAssets

		#region "OnClick Events"
		private void OnEditStep_Click(object sender, System.EventArgs e)
		{
			StepForm editStepForm =	new StepForm( m_stage, m_addon.ConfigManager.DataSettings, true, m_step, m_process );
			// Only an OK result sends the "EditStep" notice; cancelling sends nothing.
			if ( editStepForm.ShowDialog() == DialogResult.OK )
				// Notify the host of the configuration change.
				m_addon.OnConfigurationUpdated( new ConfigurationDataUpdatedArgs( "EditStep", m_addon.ConfigManager.DataSettings ) );

		} //OnEditStep_Click

		private void OnDeleteStep_Click(object sender, System.EventArgs e)
		{
			DialogResult dlgRsp = GlobalUtils.Dialog( GlobalUtils.getResourceString( "warn.delete.step" ), MessageBoxButtons.OKCancel, MessageBoxIcon.Warning );

			if ( dlgRsp == DialogResult.OK )
			{
				// Subscribers are told first, then the addon gets "DeleteStep"; this control
				// changes no step data itself.
				OnStepDeleted( e );
				// Notify the host of the configuration change.
				m_addon.OnConfigurationUpdated( new ConfigurationDataUpdatedArgs( "DeleteStep", m_addon.ConfigManager.DataSettings ) );
			} //if
		} //OnDeleteStep_Click
		#endregion

		#region "Event Triggers"
		private void OnStepDeleted( EventArgs e )
		{
			// Without subscribers the addon is still notified.
			if ( StepDeleted != null )
				StepDeleted(this, e);
		} //OnStepDeleted
		#endregion

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				} //if
			} //if

			base.Dispose( disposing );
		} //Dispose
		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.tlpStep = new System.Windows.Forms.TableLayoutPanel();
			this.pnlStepTitle = new System.Windows.Forms.Panel();
			this.gbLine = new System.Windows.Forms.GroupBox();
			this.flpAssets = new System.Windows.Forms.FlowLayoutPanel();
			this.lblAssets = new System.Windows.Forms.Label();
			this.flpTips = new System.Windows.Forms.FlowLayoutPanel();
			this.lblTips = new System.Windows.Forms.Label();
			this.cbRequired = new System.Windows.Forms.CheckBox();
			this.lblDescription = new System.Windows.Forms.Label();
			this.btnDeleteStep = new System.Windows.Forms.Button();
			this.btnEditStep = new System.Windows.Forms.Button();
			this.lblStepName = new System.Windows.Forms.Label();
			this.tlpStep.SuspendLayout();
			this.pnlStepTitle.SuspendLayout();
			this.SuspendLayout();
			// 
			// tlpStep
			// 
			this.tlpStep.ColumnCount = 1;
			this.tlpStep.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tlpStep.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tlpStep.Controls.Add(this.pnlStepTitle, 0, 0);
			this.tlpStep.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tlpStep.Location = new System.Drawing.Point(0, 0);
			this.tlpStep.Name = "tlpStep";
			this.tlpStep.RowCount = 1;
			this.tlpStep.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tlpStep.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tlpStep.Size = new System.Drawing.Size(643, 360);
			this.tlpStep.TabIndex = 0;
			// 
			// pnlStepTitle
			// 
			this.pnlStepTitle.AutoScroll = true;
			this.pnlStepTitle.BackColor = System.Drawing.SystemColors.Control;
			this.pnlStepTitle.Controls.Add(this.gbLine);
			this.pnlStepTitle.Controls.Add(this.flpAssets);
			this.pnlStepTitle.Controls.Add(this.lblAssets);
			this.pnlStepTitle.Controls.Add(this.flpTips);
			this.pnlStepTitle.Controls.Add(this.lblTips);
			this.pnlStepTitle.Controls.Add(this.cbRequired);
			this.pnlStepTitle.Controls.Add(this.lblDescription);
			this.pnlStepTitle.Controls.Add(this.btnDeleteStep);
			this.pnlStepTitle.Controls.Add(this.btnEditStep);
			this.pnlStepTitle.Controls.Add(this.lblStepName);
			this.pnlStepTitle.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlStepTitle.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.pnlStepTitle.Location = new System.Drawing.Point(3, 3);
			this.pnlStepTitle.Name = "pnlStepTitle";
			this.pnlStepTitle.Size = new System.Drawing.Size(637, 354);
			this.pnlStepTitle.TabIndex = 0;
			// 
			// gbLine
			// 
			this.gbLine.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.gbLine.Location = new System.Drawing.Point(3, 338);
			this.gbLine.Name = "gbLine";
			this.gbLine.Size = new System.Drawing.Size(625, 2);
			this.gbLine.TabIndex = 9;
			this.gbLine.TabStop = false;
			// 
			// flpAssets
			// 
			this.flpAssets.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.flpAssets.AutoScroll = true;
			this.flpAssets.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.flpAssets.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.flpAssets.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
			this.flpAssets.Location = new System.Drawing.Point(3, 232);
			this.flpAssets.Name = "flpAssets";
			this.flpAssets.Size = new System.Drawing.Size(625, 100);
			this.flpAssets.TabIndex = 8;
			this.flpAssets.WrapContents = false;
			// 
			// lblAssets
			// 
			this.lblAssets.AutoSize = true;
			this.lblAssets.Location = new System.Drawing.Point(3, 216);
			this.lblAssets.Name = "lblAssets";
			this.lblAssets.Size = new System.Drawing.Size(43, 13);
			this.lblAssets.TabIndex = 7;
			this.lblAssets.Text = "Assets:";
			// 
			// flpTips
			// 
			this.flpTips.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.flpTips.AutoScroll = true;
			this.flpTips.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.flpTips.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.flpTips.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
			this.flpTips.Location = new System.Drawing.Point(3, 109);
			this.flpTips.Name = "flpTips";
			this.flpTips.Size = new System.Drawing.Size(625, 100);
			this.flpTips.TabIndex = 6;
			this.flpTips.WrapContents = false;
			// 
			// lblTips
			// 
			this.lblTips.AutoSize = true;
			this.lblTips.Location = new System.Drawing.Point(3, 93);
			this.lblTips.Name = "lblTips";
			this.lblTips.Size = new System.Drawing.Size(30, 13);
			this.lblTips.TabIndex = 5;
			this.lblTips.Text = "Tips:";
			// 
			// cbRequired
			// 
			this.cbRequired.AutoSize = true;
			this.cbRequired.Location = new System.Drawing.Point(3, 64);
			this.cbRequired.Name = "cbRequired";
			this.cbRequired.Size = new System.Drawing.Size(122, 17);
			this.cbRequired.TabIndex = 4;
			this.cbRequired.Text = "This step is required";
			this.cbRequired.UseVisualStyleBackColor = true;
			// 
			// lblDescription
			// 
			this.lblDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.lblDescription.Location = new System.Drawing.Point(3, 34);
			this.lblDescription.Name = "lblDescription";
			this.lblDescription.Size = new System.Drawing.Size(628, 27);
			this.lblDescription.TabIndex = 3;
			this.lblDescription.Text = "Description";
			this.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// btnDeleteStep
			// 
			this.btnDeleteStep.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnDeleteStep.Location = new System.Drawing.Point(559, 8);
			this.btnDeleteStep.Name = "btnDeleteStep";
			this.btnDeleteStep.Size = new System.Drawing.Size(75, 23);
			this.btnDeleteStep.TabIndex = 2;
			this.btnDeleteStep.Text = "Delete...";
			this.btnDeleteStep.UseVisualStyleBackColor = true;
			this.btnDeleteStep.Click += new System.EventHandler(this.OnDeleteStep_Click);
			// 
			// btnEditStep
			// 
			this.btnEditStep.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnEditStep.Location = new System.Drawing.Point(471, 8);
			this.btnEditStep.Name = "btnEditStep";
			this.btnEditStep.Size = new System.Drawing.Size(73, 23);
			this.btnEditStep.TabIndex = 1;
			this.btnEditStep.Text = "Edit...";
			this.btnEditStep.UseVisualStyleBackColor = true;
			this.btnEditStep.Click += new System.EventHandler(this.OnEditStep_Click);
			// 
			// lblStepName
			// 
			this.lblStepName.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblStepName.Location = new System.Drawing.Point(3, 8);
			this.lblStepName.Name = "lblStepName";
			this.lblStepName.Size = new System.Drawing.Size(460, 23);
			this.lblStepName.TabIndex = 0;
			this.lblStepName.Text = "Name";
			this.lblStepName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// ViewStepControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.tlpStep);
			this.Name = "ViewStepControl";
			this.Size = new System.Drawing.Size(643, 360);
			this.Load += new System.EventHandler(this.OnViewStepControl_Load);
			this.tlpStep.ResumeLayout(false);
			this.pnlStepTitle.ResumeLayout(false);
			this.pnlStepTitle.PerformLayout();
			this.ResumeLayout(false);
		} //InitializeComponent
		#endregion
	} //ViewStepControl
} //Norreren.SalesCloser.WinUI.BaseControls
