/*
 * Shows an admin window with a tree of processes and their stages on the left and, on the right,
 * the steps of the selected stage as ViewStepControls. The tree is built once from the process
 * list in the configuration. Each node keeps its domain object in Tag, and stage nodes hold clones
 * of the stages. Selecting a node rebuilds the step panel and sets the stage icon by whether the
 * stage has steps. Adding a step goes through StepForm and the addon's update event, and deleting
 * a step renumbers the remaining steps and writes them back to both the clone and the stage in the
 * settings.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

using Norreren.Logging;
using Norreren.CommandManagement;
using Norreren.SalesCloser;
using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.WinUI.BaseForms;
using Norreren.SalesCloser.WinUI.Forms;
using Norreren.SalesCloser.WinUI.BaseControls;
using Norreren.SalesCloser.ConfigurationManager;

namespace Norreren.SalesCloser.WinUI.Forms
{
	public class AdminForm : BaseForm
	{
		private static ILogger log = LogManager.GetLogger("SalesCloser");

		/// <summary>
		/// Set only in OnProcesses_AfterSelect; InitPanelView and InitStagePanel read it to decide
		/// whether a stage is showing.
		/// </summary>
		private ISMNode m_selectedNode;
		/// <summary>
		/// Captured once in the constructor; InitProcessesTreeView reads this array, not the
		/// current settings.
		/// </summary>
		private SMProcess[] m_processList;
		private ACTAddon m_smAddon;
		private CommandManager m_cmdMgr;
		private System.Windows.Forms.Button btnAddStep;
		private System.Windows.Forms.Label lblDescription;
		private System.Windows.Forms.TreeView tvProcesses;
		private System.Windows.Forms.ImageList ilStageCompleted;
		private System.Windows.Forms.SplitContainer splitContainer1;
		private System.Windows.Forms.TableLayoutPanel tlpStageSteps;
		private System.Windows.Forms.ToolStrip tsToolbar;
		private System.Windows.Forms.ToolStripButton toolStripBtnSettings;
		private System.Windows.Forms.ToolStripButton toolStripBtnAbout;
		private System.Windows.Forms.ToolStripButton toolStripBtnExit;
		private System.Windows.Forms.ToolStripButton toolStripBtnHelp;
		/// <summary>
		/// Scratch list reused by OnStepDeleted and cleared on each use.
		/// </summary>
		private ArrayList alSteps = new ArrayList();
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// InitializeComponent must run before InitializeCommandManager, because the command binds
		/// btnAddStep, which is null until the designer code creates it.
		/// </summary>
		public AdminForm(ACTAddon addon)
		{
			InitializeComponent();
			InitializeCommandManager();
			m_smAddon = addon;
			m_processList = m_smAddon.ConfigManager.DataSettings.ProcessList;
			addon.ConfigurationUpdated += new DelegateConfigurationUpdated(OnConfigurationUpdated);
		}

		private void InitializeCommandManager()
		{
			m_cmdMgr = new CommandManager();
			m_cmdMgr.Commands.Add(new Command("AddStep", new Command.ExecuteHandler(OnCommandAddStep), new Command.UpdateHandler(UpdateCommandAddStep)));
			m_cmdMgr.Commands["AddStep"].CommandInstances.Add(new object[] { btnAddStep });
		}

		private void OnCommandAddStep(Command cmd)
		{
			log.Info("OnCommandAddStep");
			// Expects a stage node whose parent is a process node; UpdateCommandAddStep keeps the
			// button disabled for any other selection.
			StepForm oStepForm = new StepForm((SMStage)tvProcesses.SelectedNode.Tag, m_smAddon.ConfigManager.DataSettings, false, null, (SMProcess)tvProcesses.SelectedNode.Parent.Tag);
			if (oStepForm.ShowDialog() == DialogResult.OK)
			{
				// Raising the addon's event notifies every subscriber, including this form's own
				// OnConfigurationUpdated.
				m_smAddon.OnConfigurationUpdated(new ConfigurationDataUpdatedArgs("AddStep", m_smAddon.ConfigManager.DataSettings));
				InitStagePanel();
				// Image 2 is the not-completed icon; after a successful add the stage is shown as
				// completed (1).
				if (tvProcesses.SelectedNode.ImageIndex == 2)
				{
					tvProcesses.SelectedNode.SelectedImageIndex = 1;
					tvProcesses.SelectedNode.ImageIndex = 1;
				}
			}
			log.Info("/OnCommandAddStep");
		}

		private void UpdateCommandAddStep(Command cmd)
		{
			if (tvProcesses.SelectedNode != null && tvProcesses.SelectedNode.Tag is SMStage)
				btnAddStep.Enabled = true;
			else
				btnAddStep.Enabled = false;
		}

		protected override void OnForm_Load(object sender, EventArgs e)
		{
			InitAdminForm();
			base.OnForm_Load(sender, e);
		}

		private void InitAdminForm()
		{
			log.Debug("InitAdminForm");
			// Errors are logged and not rethrown, so the form still opens with whatever the tree
			// holds.
			try
			{
				InitProcessesTreeView();
				InitPanelView();

			}
			catch (Exception ex)
			{
				log.Error("Error initializing admin form: " + ex.Message, ex);
			}
			log.Debug("/InitAdminForm");
		}

		private void InitProcessesTreeView()
		{
			log.Debug("InitProcessesTreeView");
			try
			{
				// Clearing first lets the tree be rebuilt from scratch; BeginUpdate and EndUpdate
				// hold back redraws while nodes are added.
				tvProcesses.BeginUpdate();
				tvProcesses.Nodes.Clear();
				if (m_processList != null)
				{
					SMTreeNode tmpNode;
					for (int iCount = 0; iCount < m_processList.Length; iCount++)
					{
						// The SMTreeNode constructor adds the stage children of a process, so
						// ExpandAll shows both levels.
						tmpNode = new SMTreeNode(m_processList[iCount]);
						tmpNode.Text = m_processList[iCount].ProcessName;
						tmpNode.ImageIndex = 0;
						tvProcesses.Nodes.Add(tmpNode);
					}
				}
				tvProcesses.ExpandAll();
				tvProcesses.EndUpdate();
				tvProcesses.Select();
			}
			catch (Exception ex)
			{
				log.Error("Error initializing processTreeView: " + ex.Message, ex);
			}
			log.Debug("/InitProcessesTreeView");
		}

		private void InitPanelView()
		{
			// At load no node has been selected yet, so the panel is only emptied.
			if (m_selectedNode == null || m_selectedNode.NodeType.Equals(SMNodeType.Process))
			{
				this.tlpStageSteps.RowStyles.Clear();
				this.tlpStageSteps.Controls.Clear();
				this.tlpStageSteps.RowCount = 0;
			}
			else
			{
				InitStagePanel();
			}
		}

		private void InitStagePanel()
		{
			SMStage selectedStage = null;
			// The stage is read from the tree's selected node, which is the same node that
			// AfterSelect stored in m_selectedNode.
			if (m_selectedNode != null && m_selectedNode.NodeType.Equals(SMNodeType.Stage))
			{
				selectedStage = (SMStage)this.tvProcesses.SelectedNode.Tag;
			}
			this.tlpStageSteps.RowStyles.Clear();
			this.tlpStageSteps.Controls.Clear();
			this.tlpStageSteps.RowCount = 0;
			if (selectedStage == null || selectedStage.StageStepsList == null)
				return;

			ViewStepControl viewControl = null;
			SMStep smStep = null;
			// With one column and the default AddRows growth, each control goes into a new row, so
			// three steps give three rows.
			for (int ixCount = 0; ixCount < selectedStage.StageStepsList.Length; ++ixCount)
			{
				smStep = selectedStage.StageStepsList[ixCount];
				viewControl = new ViewStepControl(smStep, m_smAddon, selectedStage, (SMProcess)tvProcesses.SelectedNode.Parent.Tag);
				// The step is kept in Tag so OnStepDeleted can tell which step the control showed.
				viewControl.Tag = smStep;
				// Tip and asset panels are hidden when their lists are null or empty.
				if (smStep.TipList == null || smStep.TipList.Length == 0)
					viewControl.flpTips.Visible = false;

				if (smStep.AssetList == null || smStep.AssetList.Length == 0)
					viewControl.flpAssets.Visible = false;
				viewControl.Dock = DockStyle.Fill;
				viewControl.StepDeleted += new DelegateStepDeleted(OnStepDeleted);
				this.tlpStageSteps.Controls.Add(viewControl);
			}
		}

		private void OnProcesses_AfterSelect(object sender, TreeViewEventArgs e)
		{
			m_selectedNode = (SMTreeNode)this.tvProcesses.SelectedNode;
			if (m_selectedNode.NodeType.Equals(SMNodeType.Stage))
			{
				// A stage with a null or empty step list gets icon 2 (not completed); one with any
				// steps gets icon 1.
				if (((SMStage)this.tvProcesses.SelectedNode.Tag).StageStepsList == null || ((SMStage)this.tvProcesses.SelectedNode.Tag).StageStepsList.Length == 0)
				{
					tvProcesses.SelectedNode.SelectedImageIndex = 2;
					tvProcesses.SelectedNode.ImageIndex = 2;
				}
				else
				{
					tvProcesses.SelectedNode.SelectedImageIndex = 1;
					tvProcesses.SelectedNode.ImageIndex = 1;
				}
				InitStagePanel();
			}
			else
			{
				// A process node has no steps to show, so the panel is emptied.
				tvProcesses.SelectedNode.SelectedImageIndex = 0;
				this.tlpStageSteps.RowStyles.Clear();
				this.tlpStageSteps.Controls.Clear();
				this.tlpStageSteps.RowCount = 0;
			}
		}

		/// <summary>
		/// Fired by the addon after any configuration update, including this form's AddStep and
		/// Settings; only the step panel is rebuilt, not the tree.
		/// </summary>
		private void OnConfigurationUpdated(object sender, ConfigurationDataUpdatedArgs e)
		{
			log.Info("OnConfigurationUpdated");
			InitStagePanel();
			log.Info("/OnConfigurationUpdated");
		}

		private void OnStepDeleted(object sender, EventArgs e)
		{
			try
			{
				// The control is removed from view before the domain data is updated.
				this.tlpStageSteps.Controls.Remove((ViewStepControl)sender);
				this.tlpStageSteps.Refresh();
				SMStep smStep = (SMStep)((ViewStepControl)sender).Tag;
				SMStage smStage = (SMStage)tvProcesses.SelectedNode.Tag;
				// The stage's steps are copied into a list and the deleted one is dropped by
				// Equals. For example, with steps numbered 0, 1 and 2, deleting step 1 leaves two
				// steps, renumbered 0 and 1.
				alSteps.Clear();
				for (int ixCount = 0; ixCount < smStage.StageStepsList.Length; ++ixCount)
				{
					alSteps.Add(smStage.StageStepsList[ixCount]);
				}
				if (alSteps.Contains(smStep))
					alSteps.Remove(smStep);
				// The remaining steps are numbered again from 0, so a step added next gets a number of its own.
				for (int ixCount = 0; ixCount < alSteps.Count; ++ixCount)
					((SMStep)alSteps[ixCount]).StepOrderNumber = ixCount;
				// With no steps left, the list becomes null rather than an empty array, which
				// matches the null checks elsewhere, and the icon switches to not completed.
				if (alSteps.Count == 0)
				{
					((SMStage)tvProcesses.SelectedNode.Tag).StageStepsList = null;
					if (tvProcesses.SelectedNode.ImageIndex != 2)
					{
						tvProcesses.SelectedNode.SelectedImageIndex = 2;
						tvProcesses.SelectedNode.ImageIndex = 2;
					}
					this.tlpStageSteps.Controls.Clear();
				}
				else
					((SMStage)tvProcesses.SelectedNode.Tag).StageStepsList = (SMStep[])alSteps.ToArray(typeof(SMStep));

				// The node's Tag is a copy, and each save reloads the settings, so the matching
				// stage in the current settings' process is found by ID and given the same
				// remaining steps.
				SMProcess ParentProcess = Array.Find(m_smAddon.ConfigManager.DataSettings.ProcessList, p => p.Equals(tvProcesses.SelectedNode.Parent.Tag));
				SMStage s = null;
				for (int ixCount = 0; ixCount < ParentProcess.ProcessStages.Length; ++ixCount)
				{
					s = ParentProcess.ProcessStages[ixCount];
					if (s.ID.Equals(smStage.ID))
					{
						// Each call to ToArray makes a separate array, but both arrays hold the
						// same step objects.
						s.StageStepsList = (SMStep[])alSteps.ToArray(typeof(SMStep));
					}
				}
				this.tlpStageSteps.Refresh();
			}
			catch (Exception ex)
			{
				log.Error("Error deleting step: " + ex.Message, ex);
			}
		}

		/// <summary>
		/// OptionsForm edits the AppSettings object; on OK the "Settings" update is raised, and the
		/// dialog is disposed whatever the result.
		/// </summary>
		private void toolStripBtnSettings_Click(object sender, EventArgs e)
		{
			AppSettings appSettings = m_smAddon.ConfigManager.AppSettings;
			OptionsForm optionsForm = new OptionsForm(appSettings);
			if (optionsForm.ShowDialog() == DialogResult.OK)
			{
				m_smAddon.OnConfigurationUpdated(new ConfigurationDataUpdatedArgs("Settings"));
			}
			optionsForm.Dispose();
		}

		private void toolStripBtnAbout_Click(object sender, EventArgs e)
		{
			AboutForm aboutForm = new AboutForm();
			aboutForm.ShowDialog();
			aboutForm.Dispose();
		}

		private void toolStripBtnExit_Click(object sender, EventArgs e)
		{
			this.Close();
		}

		private void toolStripBtnHelp_Click(object sender, EventArgs e)
		{
			// Opens the help page with the system's default handler.
			System.Diagnostics.Process.Start("https://kb.helpdesk.example/index.php?action=show");
		}

		/// <summary>
		/// The addon's event is unsubscribed on disposal. A new delegate built from the same target
		/// and method matches the one that was added, so the removal works.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			if (disposing)
				m_smAddon.ConfigurationUpdated -= new DelegateConfigurationUpdated(OnConfigurationUpdated);
			base.Dispose(disposing);
		}

		/// <summary>
		/// The image list order sets the icon indices used throughout: 0 is the process icon, 1 is
		/// completed and 2 is not completed.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AdminForm));
			this.tvProcesses = new System.Windows.Forms.TreeView();
			this.ilStageCompleted = new System.Windows.Forms.ImageList(this.components);
			this.btnAddStep = new System.Windows.Forms.Button();
			this.lblDescription = new System.Windows.Forms.Label();
			this.splitContainer1 = new System.Windows.Forms.SplitContainer();
			this.tlpStageSteps = new System.Windows.Forms.TableLayoutPanel();
			this.tsToolbar = new System.Windows.Forms.ToolStrip();
			this.toolStripBtnSettings = new System.Windows.Forms.ToolStripButton();
			this.toolStripBtnAbout = new System.Windows.Forms.ToolStripButton();
			this.toolStripBtnHelp = new System.Windows.Forms.ToolStripButton();
			this.toolStripBtnExit = new System.Windows.Forms.ToolStripButton();
			((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
			this.splitContainer1.Panel1.SuspendLayout();
			this.splitContainer1.Panel2.SuspendLayout();
			this.splitContainer1.SuspendLayout();
			this.tsToolbar.SuspendLayout();
			this.SuspendLayout();
			// 
			// tvProcesses
			// 
			this.tvProcesses.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.tvProcesses.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tvProcesses.ImageIndex = 0;
			this.tvProcesses.ImageList = this.ilStageCompleted;
			this.tvProcesses.Location = new System.Drawing.Point(0, 0);
			this.tvProcesses.Name = "tvProcesses";
			this.tvProcesses.SelectedImageIndex = 0;
			this.tvProcesses.Size = new System.Drawing.Size(237, 548);
			this.tvProcesses.TabIndex = 0;
			this.tvProcesses.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.OnProcesses_AfterSelect);
			// 
			// ilStageCompleted
			// 
			this.ilStageCompleted.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilStageCompleted.ImageStream")));
			this.ilStageCompleted.TransparentColor = System.Drawing.Color.Transparent;
			this.ilStageCompleted.Images.SetKeyName(0, "process_16.ico");
			this.ilStageCompleted.Images.SetKeyName(1, "completed_16.ico");
			this.ilStageCompleted.Images.SetKeyName(2, "notcompleted_16.ico");
			// 
			// btnAddStep
			// 
			this.btnAddStep.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnAddStep.Location = new System.Drawing.Point(867, 25);
			this.btnAddStep.Name = "btnAddStep";
			this.btnAddStep.Size = new System.Drawing.Size(75, 23);
			this.btnAddStep.TabIndex = 2;
			this.btnAddStep.Text = "Add step";
			this.btnAddStep.UseVisualStyleBackColor = true;
			// 
			// lblDescription
			// 
			this.lblDescription.Location = new System.Drawing.Point(12, 25);
			this.lblDescription.Name = "lblDescription";
			this.lblDescription.Size = new System.Drawing.Size(642, 23);
			this.lblDescription.TabIndex = 3;
			this.lblDescription.Text = "Click on a stage on the left panel to add/change steps for each process stage";
			this.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// splitContainer1
			// 
			this.splitContainer1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
				| System.Windows.Forms.AnchorStyles.Left)
				| System.Windows.Forms.AnchorStyles.Right)));
			this.splitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.splitContainer1.Location = new System.Drawing.Point(0, 54);
			this.splitContainer1.Name = "splitContainer1";
			// 
			// splitContainer1.Panel1
			// 
			this.splitContainer1.Panel1.Controls.Add(this.tvProcesses);
			// 
			// splitContainer1.Panel2
			// 
			this.splitContainer1.Panel2.Controls.Add(this.tlpStageSteps);
			this.splitContainer1.Size = new System.Drawing.Size(954, 550);
			this.splitContainer1.SplitterDistance = 239;
			this.splitContainer1.TabIndex = 4;
			// 
			// tlpStageSteps
			// 
			this.tlpStageSteps.AutoScroll = true;
			this.tlpStageSteps.AutoSize = true;
			this.tlpStageSteps.ColumnCount = 1;
			this.tlpStageSteps.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tlpStageSteps.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tlpStageSteps.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tlpStageSteps.Location = new System.Drawing.Point(0, 0);
			this.tlpStageSteps.Name = "tlpStageSteps";
			this.tlpStageSteps.RowCount = 1;
			this.tlpStageSteps.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tlpStageSteps.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tlpStageSteps.Size = new System.Drawing.Size(709, 548);
			this.tlpStageSteps.TabIndex = 2;
			// 
			// tsToolbar
			// 
			this.tsToolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
				this.toolStripBtnSettings,
				this.toolStripBtnAbout,
				this.toolStripBtnHelp,
				this.toolStripBtnExit});
			this.tsToolbar.Location = new System.Drawing.Point(0, 0);
			this.tsToolbar.Name = "tsToolbar";
			this.tsToolbar.Size = new System.Drawing.Size(954, 25);
			this.tsToolbar.TabIndex = 5;
			this.tsToolbar.Text = "toolStrip1";
			// 
			// toolStripBtnSettings
			// 
			this.toolStripBtnSettings.Image = global::Norreren.SalesCloser.WinUI.Properties.Resources.settings_16;
			this.toolStripBtnSettings.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.toolStripBtnSettings.Name = "toolStripBtnSettings";
			this.toolStripBtnSettings.Size = new System.Drawing.Size(69, 22);
			this.toolStripBtnSettings.Text = "Settings";
			this.toolStripBtnSettings.Click += new System.EventHandler(this.toolStripBtnSettings_Click);
			// 
			// toolStripBtnAbout
			// 
			this.toolStripBtnAbout.Image = global::Norreren.SalesCloser.WinUI.Properties.Resources.about_16;
			this.toolStripBtnAbout.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.toolStripBtnAbout.Name = "toolStripBtnAbout";
			this.toolStripBtnAbout.Size = new System.Drawing.Size(60, 22);
			this.toolStripBtnAbout.Text = "About";
			this.toolStripBtnAbout.Click += new System.EventHandler(this.toolStripBtnAbout_Click);
			// 
			// toolStripBtnHelp
			// 
			this.toolStripBtnHelp.Image = global::Norreren.SalesCloser.WinUI.Properties.Resources.help_16;
			this.toolStripBtnHelp.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.toolStripBtnHelp.Name = "toolStripBtnHelp";
			this.toolStripBtnHelp.Size = new System.Drawing.Size(52, 22);
			this.toolStripBtnHelp.Text = "Help";
			this.toolStripBtnHelp.Click += new System.EventHandler(this.toolStripBtnHelp_Click);
			// 
			// toolStripBtnExit
			// 
			this.toolStripBtnExit.Image = global::Norreren.SalesCloser.WinUI.Properties.Resources.close_16;
			this.toolStripBtnExit.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.toolStripBtnExit.Name = "toolStripBtnExit";
			this.toolStripBtnExit.Size = new System.Drawing.Size(45, 22);
			this.toolStripBtnExit.Text = "Exit";
			this.toolStripBtnExit.Click += new System.EventHandler(this.toolStripBtnExit_Click);
			// 
			// AdminForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(954, 604);
			this.Controls.Add(this.tsToolbar);
			this.Controls.Add(this.splitContainer1);
			this.Controls.Add(this.lblDescription);
			this.Controls.Add(this.btnAddStep);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "AdminForm";
			this.Text = "Admin console";
			this.splitContainer1.Panel1.ResumeLayout(false);
			this.splitContainer1.Panel2.ResumeLayout(false);
			this.splitContainer1.Panel2.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
			this.splitContainer1.ResumeLayout(false);
			this.tsToolbar.ResumeLayout(false);
			this.tsToolbar.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		/// <summary>
		/// Tree node that keeps its domain object in Tag and answers NodeType by asking that
		/// object.
		/// </summary>
		private class SMTreeNode : TreeNode, ISMNode
		{
			public SMTreeNode(ISMNode oNode)
			{
				// Tag is set first because NodeType reads it.
				this.Tag = oNode;
				this.Text = oNode.NodeText;
				if (oNode.NodeType == SMNodeType.Process)
					LoadProcessNodes((SMProcess)this.Tag);
			}

			private void LoadProcessNodes(SMProcess process)
			{
				if (process.ProcessStages == null)
					return;

				SMTreeNode stageNode;
				SMStage smStage;
				for (int ixCount = 0; ixCount < process.ProcessStages.Length; ixCount++)
				{
					smStage = process.ProcessStages[ixCount];
					// Stage nodes hold clones, so changes to a node's stage reach the settings
					// only where code copies them back, as OnStepDeleted does.
					stageNode = new SMTreeNode((SMStage)smStage.Clone());
					if (smStage.StageStepsList == null || smStage.StageStepsList.Length == 0)
						stageNode.ImageIndex = 2;
					else
						stageNode.ImageIndex = 1;
					this.Nodes.Add(stageNode);
				}
			}

			public string NodeText
			{
				// Returns the node's current Text; for processes, InitProcessesTreeView overwrites
				// it with ProcessName.
				get { return this.Text; }
			}

			public SMNodeType NodeType
			{
				get { return ((ISMNode)this.Tag).NodeType; }
			}
		}
	}
}
