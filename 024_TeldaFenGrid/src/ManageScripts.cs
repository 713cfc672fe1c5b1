/*
 * Lists the scripts that the script manager holds for the ACT trigger event in an Infragistics
 * grid, and lets the user open, add, delete or lock them. Script reads and changes go through
 * MetadataManager cast to MetaDataManager and its ScriptManager. Each action that changes the list
 * rebinds the grid by setting DataSource to null and then to a fresh get_Scripts(ACT) result.
 * Editing and locking happen in modal dialogs that are disposed once they close.
 * InitializeComponent builds the layout, and assigning each control through its property attaches
 * that control's click handler.
 */
#pragma warning disable CS1591,CS0108,CS8019,CS1701,CS1702,CS0105
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraBars;
using DevExpress.XtraEditors;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinExplorerBar;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinGrid.ExcelExport;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinEditors;
using TeldaFen.Grid.Scripting;


namespace TeldaFen.Grid
{
	public class ManageScripts : BaseEntityManagerPanel
	{
		public void UpdateScripts()
		{
		}

		/// <summary>
		/// Runs on the Load event, which InitializeComponent attaches as its last wiring step, so
		/// the ACT scripts are fetched only after the grid exists. This replaces the designer's
		/// BindingSource as the grid's data source.
		/// </summary>
		private void ManageScripts_Load(object sender, EventArgs e)
		{
			grdScripts.DataSource = ((MetaDataManager)MetadataManager).ScriptManager.get_Scripts(TeldaFen.Grid.Scripting.ScriptManager.Events.ACT);
		}

		private void grdScripts_DoubleClickRow(object sender, DoubleClickRowEventArgs e)
		{
			// Only the first selected row is opened. Its ListObject must implement ILockableItem
			// and be a Script. A locked script is skipped with no message to the user.
			if (grdScripts.Selected.Rows.Count > 0)
			{
				if (((ILockableItem)grdScripts.Selected.Rows[0].ListObject).IsLocked == false)
				{
					// ShowDialog(this) blocks until the editor closes and is then disposed. Unlike
					// the add and delete paths, the grid is not rebound afterwards.
					ScriptEditor f = new ScriptEditor(MetadataManager);
					((ScriptEditor)f).Script = (Script)grdScripts.Selected.Rows[0].ListObject;
					((DevExpress.XtraEditors.XtraForm)f).ShowDialog(this);
					((System.ComponentModel.Component)f).Dispose();
				}
			}
		}

		/// <summary>
		/// Opens the one script that get_Script returns for ACT. The link is hidden in
		/// InitializeComponent, so this runs only if it is made visible elsewhere.
		/// </summary>
		private void lnkGlobalScript_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			ScriptEditor f = new ScriptEditor(MetadataManager);
			((ScriptEditor)f).Script = ((MetaDataManager)MetadataManager).ScriptManager.get_Script(TeldaFen.Grid.Scripting.ScriptManager.Events.ACT);
			((DevExpress.XtraEditors.XtraForm)f).ShowDialog(this);
			((System.ComponentModel.Component)f).Dispose();
		}

		private void lnkAddGlobalScript_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			Norreren.Forms.InputForm input = new Norreren.Forms.InputForm("New Global Script", "Script Name:", "");
			if (input.ShowDialog() == DialogResult.Cancel)
			{
				return;
			}

			// The name is read before the input form is disposed.
			string scriptName = input.ReturnValue;
			input.Dispose();
			// A null or empty name ends the handler, and no script is created.
			if (string.IsNullOrEmpty(scriptName))
			{
				return;
			}

			Script newScript = new Script(MetadataManager);
			newScript.Name = scriptName;
			// Tagging the script with ACT puts it in the list that get_Scripts(ACT) returns, so it
			// appears in this grid.
			newScript.TriggerEvent = TeldaFen.Grid.Scripting.ScriptManager.Events.ACT;
			((MetaDataManager)MetadataManager).ScriptManager.AddScript(newScript);
			// Clearing DataSource first makes the grid rebind even when get_Scripts hands back the
			// same list object as before.
			grdScripts.DataSource = null;
			grdScripts.DataSource = ((MetaDataManager)MetadataManager).ScriptManager.get_Scripts(TeldaFen.Grid.Scripting.ScriptManager.Events.ACT);

			// The editor opens only after the script is already added. Closing it without edits
			// therefore still leaves the newly named script in the list.
			ScriptEditor f = new ScriptEditor(MetadataManager);
			f.Script = newScript;
			((DevExpress.XtraEditors.XtraForm)f).ShowDialog(this);
			((System.ComponentModel.Component)f).Dispose();
		}

		private void lnkDeleteScript_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			// One confirmation covers every selected row, not just the first.
			if (grdScripts.Selected.Rows.Count > 0)
			{
				if (MessageBox.Show("Are you sure you want to remove this script?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
				{
					// Each selected row's ListObject is cast to Script and deleted in turn.
					Infragistics.Win.UltraWinGrid.RowEnumerator drcScript = (Infragistics.Win.UltraWinGrid.RowEnumerator)grdScripts.Selected.Rows.GetEnumerator();
					while (drcScript.MoveNext())
					{
						Infragistics.Win.UltraWinGrid.UltraGridRow drScript = (UltraGridRow)drcScript.Current;
						((MetaDataManager)MetadataManager).ScriptManager.DeleteScript((TeldaFen.Grid.Scripting.Script)drScript.ListObject);
					}

					// The grid is rebound only once, after all deletes are done.
					grdScripts.DataSource = null;
					grdScripts.DataSource = ((MetaDataManager)MetadataManager).ScriptManager.get_Scripts(TeldaFen.Grid.Scripting.ScriptManager.Events.ACT);
				}
			}
		}

		/// <summary>
		/// Only the first selected row's item is passed to the lock dialog, which is shown without
		/// an owner.
		/// </summary>
		private void lnkLockScript_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			if (grdScripts.Selected.Rows.Count > 0)
			{
				LockItem tLock = new LockItem();
				tLock.Item = (ILockableItem)grdScripts.Selected.Rows[0].ListObject;
				tLock.ShowDialog();
				((System.ComponentModel.Component)tLock).Dispose();
			}
		}

		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			// The finally block makes base.Dispose run even if disposing the components throws.
			try
			{
				// Components are freed only on an explicit Dispose call, not on the finalizer
				// path.
				if (disposing)
				{
					if (components != null)
					{
						components.Dispose();
					}
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		//NOTE: The following procedure is required by the Component Designer
		//It can be modified using the Component Designer
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Global", -1);
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn1 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ID");
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn2 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn3 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TriggerScript");
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn4 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ActiveScript");
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn5 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ExecutedInAllDataflows");
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn6 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("CreatedAt");
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn7 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("CreatedBy");
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn8 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ModifiedAt");
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn9 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ModifiedBy");
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn10 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TriggerEvent");
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn11 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("IsLocked");
			Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn12 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Description");
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup2 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
			UltraExplorerBarContainerControl1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
			lnkLockScript = new LinkLabel();
			lnkDeleteScript = new LinkLabel();
			grdScripts = new UltraGrid();
			BindingSource = new BindingSource(components);
			lnkAddGlobalScript = new LinkLabel();
			lnkGlobalScript = new LinkLabel();
			label1 = new Label();
			UltraExplorerBarContainerControl2 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
			label2 = new Label();
			UltraExplorerBar1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
			UltraExplorerBarContainerControl1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)grdScripts).BeginInit();
			(BindingSource as System.ComponentModel.ISupportInitialize).BeginInit();
			UltraExplorerBarContainerControl2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)UltraExplorerBar1).BeginInit();
			UltraExplorerBar1.SuspendLayout();
			this.SuspendLayout();
			// 
			// UltraExplorerBarContainerControl1
			// 
			UltraExplorerBarContainerControl1.Controls.Add(lnkLockScript);
			UltraExplorerBarContainerControl1.Controls.Add(lnkDeleteScript);
			UltraExplorerBarContainerControl1.Controls.Add(grdScripts);
			UltraExplorerBarContainerControl1.Controls.Add(lnkAddGlobalScript);
			UltraExplorerBarContainerControl1.Controls.Add(lnkGlobalScript);
			UltraExplorerBarContainerControl1.Controls.Add(label1);
			UltraExplorerBarContainerControl1.Location = new Point(28, 49);
			UltraExplorerBarContainerControl1.Name = "UltraExplorerBarContainerControl1";
			UltraExplorerBarContainerControl1.Size = new Size(625, 254);
			UltraExplorerBarContainerControl1.TabIndex = 0;
			// 
			// lnkLockScript
			// 
			lnkLockScript.AutoSize = true;
			lnkLockScript.BackColor = Color.Transparent;
			lnkLockScript.Location = new Point(205, 234);
			lnkLockScript.Name = "lnkLockScript";
			lnkLockScript.Size = new Size(94, 13);
			lnkLockScript.TabIndex = 8;
			lnkLockScript.TabStop = true;
			lnkLockScript.Text = "Lock Selected Item";
			// 
			// lnkDeleteScript
			// 
			lnkDeleteScript.AutoSize = true;
			lnkDeleteScript.BackColor = Color.Transparent;
			lnkDeleteScript.Location = new Point(98, 234);
			lnkDeleteScript.Name = "lnkDeleteScript";
			lnkDeleteScript.Size = new Size(101, 13);
			lnkDeleteScript.TabIndex = 7;
			lnkDeleteScript.TabStop = true;
			lnkDeleteScript.Text = "Delete Selected Item";
			// 
			// grdScripts
			// 
			grdScripts.DataSource = BindingSource;
			appearance1.BackColor = SystemColors.Window;
			appearance1.BorderColor = SystemColors.InactiveCaption;
			grdScripts.DisplayLayout.Appearance = appearance1;
			ultraGridColumn1.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn1.Header.VisiblePosition = 0;
			ultraGridColumn1.Hidden = true;
			ultraGridColumn2.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn2.Header.VisiblePosition = 1;
			ultraGridColumn2.Hidden = true;
			ultraGridColumn3.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn3.Header.VisiblePosition = 2;
			ultraGridColumn3.Width = 152;
			ultraGridColumn4.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn4.Header.VisiblePosition = 3;
			ultraGridColumn4.Hidden = true;
			ultraGridColumn5.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn5.Header.VisiblePosition = 4;
			ultraGridColumn5.Hidden = true;
			ultraGridColumn6.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn6.Header.VisiblePosition = 5;
			ultraGridColumn6.Width = 171;
			ultraGridColumn7.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn7.Header.VisiblePosition = 6;
			ultraGridColumn7.Hidden = true;
			ultraGridColumn8.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn8.Header.VisiblePosition = 7;
			ultraGridColumn8.Hidden = true;
			ultraGridColumn9.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn9.Header.VisiblePosition = 8;
			ultraGridColumn9.Hidden = true;
			ultraGridColumn10.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn10.Header.VisiblePosition = 9;
			ultraGridColumn11.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn11.Header.VisiblePosition = 10;
			ultraGridColumn12.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn12.Header.VisiblePosition = 11;
			ultraGridColumn12.Hidden = true;
			ultraGridBand1.Columns.AddRange(new object[] { ultraGridColumn1, ultraGridColumn2, ultraGridColumn3, ultraGridColumn4, ultraGridColumn5, ultraGridColumn6, ultraGridColumn7, ultraGridColumn8, ultraGridColumn9, ultraGridColumn10, ultraGridColumn11, ultraGridColumn12 });
			grdScripts.DisplayLayout.BandsSerializer.Add(ultraGridBand1);
			grdScripts.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			grdScripts.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
			appearance2.BackColor = SystemColors.ActiveBorder;
			appearance2.BackColor2 = SystemColors.ControlDark;
			appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			appearance2.BorderColor = SystemColors.Window;
			grdScripts.DisplayLayout.GroupByBox.Appearance = appearance2;
			appearance3.ForeColor = SystemColors.GrayText;
			grdScripts.DisplayLayout.GroupByBox.BandLabelAppearance = appearance3;
			grdScripts.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			appearance4.BackColor = SystemColors.ControlLightLight;
			appearance4.BackColor2 = SystemColors.Control;
			appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
			appearance4.ForeColor = SystemColors.GrayText;
			grdScripts.DisplayLayout.GroupByBox.PromptAppearance = appearance4;
			grdScripts.DisplayLayout.MaxColScrollRegions = 1;
			grdScripts.DisplayLayout.MaxRowScrollRegions = 1;
			appearance5.BackColor = SystemColors.Window;
			appearance5.ForeColor = SystemColors.ControlText;
			grdScripts.DisplayLayout.Override.ActiveCellAppearance = appearance5;
			appearance6.BackColor = SystemColors.Highlight;
			appearance6.ForeColor = SystemColors.HighlightText;
			grdScripts.DisplayLayout.Override.ActiveRowAppearance = appearance6;
			grdScripts.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False;
			grdScripts.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
			grdScripts.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
			appearance7.BackColor = SystemColors.Window;
			grdScripts.DisplayLayout.Override.CardAreaAppearance = appearance7;
			appearance8.BorderColor = Color.Silver;
			appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
			grdScripts.DisplayLayout.Override.CellAppearance = appearance8;
			grdScripts.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
			grdScripts.DisplayLayout.Override.CellPadding = 0;
			appearance9.BackColor = SystemColors.Control;
			appearance9.BackColor2 = SystemColors.ControlDark;
			appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
			appearance9.BorderColor = SystemColors.Window;
			grdScripts.DisplayLayout.Override.GroupByRowAppearance = appearance9;
			appearance10.TextHAlignAsString = "Left";
			grdScripts.DisplayLayout.Override.HeaderAppearance = appearance10;
			grdScripts.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
			appearance11.BackColor = SystemColors.Window;
			appearance11.BorderColor = Color.Silver;
			grdScripts.DisplayLayout.Override.RowAppearance = appearance11;
			appearance12.BackColor = SystemColors.ControlLight;
			grdScripts.DisplayLayout.Override.TemplateAddRowAppearance = appearance12;
			grdScripts.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
			grdScripts.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
			grdScripts.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
			grdScripts.Location = new Point(6, 26);
			grdScripts.Name = "grdScripts";
			grdScripts.Size = new Size(589, 205);
			grdScripts.TabIndex = 6;
			grdScripts.Text = "Scripts";
			// 
			// BindingSource
			// 
			BindingSource.DataSource = typeof(TeldaFen.Grid.Scripting.Script);
			// 
			// lnkAddGlobalScript
			// 
			lnkAddGlobalScript.AutoSize = true;
			lnkAddGlobalScript.BackColor = Color.Transparent;
			lnkAddGlobalScript.Location = new Point(3, 234);
			lnkAddGlobalScript.Name = "lnkAddGlobalScript";
			lnkAddGlobalScript.Size = new Size(89, 13);
			lnkAddGlobalScript.TabIndex = 3;
			lnkAddGlobalScript.TabStop = true;
			lnkAddGlobalScript.Text = "New Global Script";
			// 
			// lnkGlobalScript
			// 
			lnkGlobalScript.AutoSize = true;
			lnkGlobalScript.BackColor = Color.Transparent;
			lnkGlobalScript.Location = new Point(507, 13);
			lnkGlobalScript.Name = "lnkGlobalScript";
			lnkGlobalScript.Size = new Size(88, 13);
			lnkGlobalScript.TabIndex = 1;
			lnkGlobalScript.TabStop = true;
			lnkGlobalScript.Text = "Global Scripts(0)";
			lnkGlobalScript.Visible = false;
			// 
			// label1
			// 
			label1.AutoSize = true;
			label1.BackColor = Color.Transparent;
			label1.Location = new Point(3, 10);
			label1.Name = "label1";
			label1.Size = new Size(354, 13);
			label1.TabIndex = 0;
			label1.Text = "Scripts:";
			// 
			// UltraExplorerBarContainerControl2
			// 
			UltraExplorerBarContainerControl2.Controls.Add(label2);
			UltraExplorerBarContainerControl2.Location = new Point(28, 362);
			UltraExplorerBarContainerControl2.Name = "UltraExplorerBarContainerControl2";
			UltraExplorerBarContainerControl2.Size = new Size(625, 50);
			UltraExplorerBarContainerControl2.TabIndex = 1;
			// 
			// label2
			// 
			label2.BackColor = Color.Transparent;
			label2.Location = new Point(3, 9);
			label2.Name = "label2";
			label2.Size = new Size(619, 42);
			label2.TabIndex = 0;
			label2.Text = "Any script in this screen is a global script since they are not tied to any specific field. Double click or use the \"Add Global Script\" link below to create or modify a global script.";
			// 
			// UltraExplorerBar1
			// 
			appearance13.BackColor = Color.White;
			appearance13.BackColor2 = Color.White;
			UltraExplorerBar1.Appearance = appearance13;
			UltraExplorerBar1.Controls.Add(UltraExplorerBarContainerControl1);
			UltraExplorerBar1.Controls.Add(UltraExplorerBarContainerControl2);
			UltraExplorerBar1.Dock = DockStyle.Fill;
			ultraExplorerBarGroup1.Container = UltraExplorerBarContainerControl1;
			appearance14.BackColor = Color.FromArgb(234, 234, 234);
			ultraExplorerBarGroup1.Settings.AppearancesSmall.ActiveAppearance = appearance14;
			appearance15.BackColor = Color.FromArgb(234, 234, 234);
			ultraExplorerBarGroup1.Settings.AppearancesSmall.Appearance = appearance15;
			appearance16.BackColor = Color.Gainsboro;
			appearance16.BackColor2 = Color.LightGray;
			appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			ultraExplorerBarGroup1.Settings.AppearancesSmall.HeaderAppearance = appearance16;
			ultraExplorerBarGroup1.Settings.ContainerHeight = 254;
			ultraExplorerBarGroup1.Text = "Scripts";
			ultraExplorerBarGroup2.Container = UltraExplorerBarContainerControl2;
			appearance17.BackColor = Color.FromArgb(234, 234, 234);
			ultraExplorerBarGroup2.Settings.AppearancesSmall.ActiveAppearance = appearance17;
			appearance18.BackColor = Color.FromArgb(234, 234, 234);
			ultraExplorerBarGroup2.Settings.AppearancesSmall.Appearance = appearance18;
			appearance19.BackColor = Color.Gainsboro;
			appearance19.BackColor2 = Color.LightGray;
			appearance19.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			ultraExplorerBarGroup2.Settings.AppearancesSmall.HeaderAppearance = appearance19;
			ultraExplorerBarGroup2.Settings.ContainerHeight = 50;
			ultraExplorerBarGroup2.Text = "Tips";
			UltraExplorerBar1.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] { ultraExplorerBarGroup1, ultraExplorerBarGroup2 });
			UltraExplorerBar1.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
			UltraExplorerBar1.Location = new Point(0, 0);
			UltraExplorerBar1.Name = "UltraExplorerBar1";
			UltraExplorerBar1.Size = new Size(674, 441);
			UltraExplorerBar1.TabIndex = 0;
			UltraExplorerBar1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// ManageScripts
			// 
			AutoScaleDimensions = new SizeF(6f, 13f);
			Controls.Add(UltraExplorerBar1);
			Name = "ManageScripts";
			Size = new Size(674, 441);
			UltraExplorerBarContainerControl1.ResumeLayout(false);
			UltraExplorerBarContainerControl1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)grdScripts).EndInit();
			(BindingSource as System.ComponentModel.ISupportInitialize).EndInit();
			UltraExplorerBarContainerControl2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)UltraExplorerBar1).EndInit();
			UltraExplorerBar1.ResumeLayout(false);
			this.Load += ManageScripts_Load;
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Container that owns the BindingSource created with it in InitializeComponent, and is
		/// released in Dispose.
		/// </summary>
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// Wrapper properties like this one detach the handler from the old control before storing
		/// the new one, then attach it to the new one, so the panel holds one subscription per
		/// assignment. The Synchronized attribute makes each accessor lock on the instance.
		/// </summary>
		internal System.Windows.Forms.LinkLabel lnkGlobalScript
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return withEventsField_lnkGlobalScript;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (withEventsField_lnkGlobalScript != null)
				{
					withEventsField_lnkGlobalScript.LinkClicked -= lnkGlobalScript_LinkClicked;
				}

				withEventsField_lnkGlobalScript = value;
				if (withEventsField_lnkGlobalScript != null)
				{
					withEventsField_lnkGlobalScript.LinkClicked += lnkGlobalScript_LinkClicked;
				}
			}
		}
		internal System.Windows.Forms.LinkLabel lnkAddGlobalScript
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return withEventsField_lnkAddGlobalScript;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (withEventsField_lnkAddGlobalScript != null)
				{
					withEventsField_lnkAddGlobalScript.LinkClicked -= lnkAddGlobalScript_LinkClicked;
				}

				withEventsField_lnkAddGlobalScript = value;
				if (withEventsField_lnkAddGlobalScript != null)
				{
					withEventsField_lnkAddGlobalScript.LinkClicked += lnkAddGlobalScript_LinkClicked;
				}
			}
		}
		/// <summary>
		/// Same wiring pattern as the link properties, but for DoubleClickRow, which opens the
		/// editor.
		/// </summary>
		internal Infragistics.Win.UltraWinGrid.UltraGrid grdScripts
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return withEventsField_grdScripts;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (withEventsField_grdScripts != null)
				{
					withEventsField_grdScripts.DoubleClickRow -= grdScripts_DoubleClickRow;
				}

				withEventsField_grdScripts = value;
				if (withEventsField_grdScripts != null)
				{
					withEventsField_grdScripts.DoubleClickRow += grdScripts_DoubleClickRow;
				}
			}
		}
		internal System.Windows.Forms.LinkLabel lnkDeleteScript
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return withEventsField_lnkDeleteScript;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (withEventsField_lnkDeleteScript != null)
				{
					withEventsField_lnkDeleteScript.LinkClicked -= lnkDeleteScript_LinkClicked;
				}

				withEventsField_lnkDeleteScript = value;
				if (withEventsField_lnkDeleteScript != null)
				{
					withEventsField_lnkDeleteScript.LinkClicked += lnkDeleteScript_LinkClicked;
				}
			}
		}
		internal System.Windows.Forms.LinkLabel lnkLockScript
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return withEventsField_lnkLockScript;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (withEventsField_lnkLockScript != null)
				{
					withEventsField_lnkLockScript.LinkClicked -= lnkLockScript_LinkClicked;
				}

				withEventsField_lnkLockScript = value;
				if (withEventsField_lnkLockScript != null)
				{
					withEventsField_lnkLockScript.LinkClicked += lnkLockScript_LinkClicked;
				}
			}
		}

		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar UltraExplorerBar1;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl UltraExplorerBarContainerControl1;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl UltraExplorerBarContainerControl2;
		/// <summary>
		/// Typed to Script so the grid gets its column schema at design time.
		/// </summary>
		internal System.Windows.Forms.BindingSource BindingSource;
		/// <summary>
		/// These backing fields should be set only through their properties, or the handlers above
		/// are neither attached nor detached.
		/// </summary>
		private System.Windows.Forms.LinkLabel withEventsField_lnkGlobalScript;
		internal System.Windows.Forms.Label label1;
		internal System.Windows.Forms.Label label2;
		private System.Windows.Forms.LinkLabel withEventsField_lnkAddGlobalScript;
		private Infragistics.Win.UltraWinGrid.UltraGrid withEventsField_grdScripts;
		private System.Windows.Forms.LinkLabel withEventsField_lnkDeleteScript;
		private System.Windows.Forms.LinkLabel withEventsField_lnkLockScript;
	}

}
#pragma warning restore CS1591,CS0108,CS8019,CS1701,CS1702,CS0105
