/*
 * Runs a four-page wizard dialog that creates a new layout screen for a CustomTable, or edits the
 * Screen passed in. SetTabPageValues sets PreviousTab and NextTab for the page just selected and
 * relabels the Next button. btnNext_Click runs ValidateTabPage before moving forward. Once the
 * button reads "&Finish", it calls SaveLayoutSettings and closes the dialog. Callers set
 * CustomTable, and optionally Screen, before showing the dialog.
 */
using System;
using System.Windows.Forms;

using Infragistics.Win;
using Infragistics.Win.UltraWinExplorerBar;
using Infragistics.Win.UltraWinTabControl;

using TeldaFen.Grid.Layout;

using Screen = TeldaFen.Grid.Layout.Screen;

namespace TeldaFen.Grid
{
	public class ScreenWizard : BaseDialog
	{
		private MetaDataManager m_metaDataManager;
		/// <summary>
		/// Null means there is no page in that direction; a null NextTab is what turns Next into
		/// Finish.
		/// </summary>
		private UltraTab m_previousTab;
		private UltraTab m_nextTab;

		/// <summary>
		/// SaveLayoutSettings does nothing while this is null.
		/// </summary>
		public CustomTable CustomTable;

		/// <summary>
		/// Null means a new screen is created; otherwise this screen is edited in place and the
		/// layout page is prefilled from it.
		/// </summary>
		public Screen Screen;

		private System.ComponentModel.IContainer components;
		internal System.Windows.Forms.Panel pnlButtons;
		internal UltraTabControl ultraTabControl;
		internal UltraTabSharedControlsPage ultraTabSharedControlsPage1;
		internal UltraTabPageControl tabPageGeneral;
		internal UltraTabPageControl tabPageLayout;
		internal UltraTabPageControl tabPageScreenOptions;
		internal UltraTabPageControl tabPageFinish;
		internal System.Windows.Forms.Button btnPrevious;
		internal System.Windows.Forms.Button btnNext;
		internal System.Windows.Forms.Button btnClose;
		internal System.Windows.Forms.TextBox txtScreenName;
		internal System.Windows.Forms.Label lblScreenName;
		internal System.Windows.Forms.Label lblTabOrder;
		internal System.Windows.Forms.Label lblSize;
		internal System.Windows.Forms.Label lblFinish;
		internal UltraExplorerBar ultraExplorerBarLayout;
		internal UltraExplorerBarContainerControl containerName;
		internal UltraExplorerBarContainerControl containerSize;
		internal UltraExplorerBar ultraExplorerBarScreenOptions;
		internal UltraExplorerBarContainerControl containerTabOrder;
		internal UltraExplorerBar ultraExplorerBarFinish;
		internal UltraExplorerBarContainerControl containerFinish;
		internal UltraExplorerBar ultraExplorerBarGeneral;
		internal UltraExplorerBarContainerControl containerGeneral;
		internal System.Windows.Forms.Label lblWelcome;
		internal System.Windows.Forms.Label lblColumns;
		internal System.Windows.Forms.Label lblRows;
		internal System.Windows.Forms.NumericUpDown numCols;
		internal System.Windows.Forms.NumericUpDown numRows;
		internal System.Windows.Forms.RadioButton radVertical;
		internal System.Windows.Forms.RadioButton radHorizontal;

		#region Properties
		private  MetaDataManager MetadataManager
		{
			get { return m_metaDataManager; }
		}

		public UltraTab PreviousTab
		{
			get { return m_previousTab; }
			set { m_previousTab = value; }
		}

		public UltraTab NextTab
		{
			get { return m_nextTab; }
			set { m_nextTab = value; }
		}
		#endregion

		#region Events

		/// <summary>
		/// Calling btnNext_Click directly moves at once from General to Layout, because General is
		/// not validated and the button still reads "&amp;Next".
		/// </summary>
		private void ScreenWizard_Load(object sender, EventArgs e)
		{
			SetTabPageValues("tabGeneral");
			btnNext_Click(null, null);
		}

		private void btnPrevious_Click(object sender, EventArgs e)
		{
			ultraTabControl.SelectedTab = PreviousTab;
			SetTabPageValues(ultraTabControl.SelectedTab.Key);
		}

		private void btnNext_Click(object sender, EventArgs e)
		{
			// The button caption doubles as the wizard state, so it must match the captions
			// SetTabPageValues assigns.
			if (btnNext.Text == "&Next")
			{
				bool cancel = false;
				ValidateTabPage(ultraTabControl.SelectedTab.Key, ref cancel);
				if (cancel)
					return;

				ultraTabControl.SelectedTab = NextTab;
				SetTabPageValues(ultraTabControl.SelectedTab.Key);
			}
			else
			{
				// The dialog closes even when SaveLayoutSettings returns early without saving, and
				// DialogResult is not set on this path.
				SaveLayoutSettings();
				Close();
			}
		}

		private void btnClose_Click(object sender, EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
			Close();
		}
		#endregion

		#region Methods

		/// <summary>
		/// The keys must equal the UltraTab Key values set in InitializeComponent; an unknown key
		/// leaves PreviousTab and NextTab unchanged.
		/// </summary>
		private void SetTabPageValues(string tabPageName)
		{
			switch (tabPageName)
			{
				case "tabGeneral":
					PreviousTab = null;
					NextTab = ultraTabControl.Tabs["tabLayout"];
					break;
				case "tabLayout":
					PreviousTab = ultraTabControl.Tabs["tabGeneral"];
					NextTab = ultraTabControl.Tabs["tabScreenOptions"];
					txtScreenName.Focus();
					if (Screen != null)
					{
						txtScreenName.Text = Screen.Name;
						numRows.Value = (decimal)Screen.NumRows;
						numCols.Value = (decimal)Screen.NumCols;
						// The current counts become the minimums, so an edited grid can only grow:
						// a 12-row screen cannot be reduced below 12 rows.
						numRows.Minimum = Screen.NumRows;
						numCols.Minimum = Screen.NumCols;
					}
					else
					{
						numRows.Minimum = Constants.MINIMUMFORMROWS;
						numCols.Minimum = Constants.MINIMUMFORMCOLUMNS;
					}
					break;
				case "tabScreenOptions":
					PreviousTab = ultraTabControl.Tabs["tabLayout"];
					NextTab = ultraTabControl.Tabs["tabFinish"];
					if (Screen != null)
					{
						// Any tab order other than Horizontal is shown as Vertical.
						if (Screen.TabOrder != Screen.TabOrderType.Horizontal)
							radVertical.Checked = true;
						else
							radHorizontal.Checked = true;
					}
					break;
				case "tabFinish":
					PreviousTab = ultraTabControl.Tabs["tabScreenOptions"];
					NextTab = null;
					break;
			}

			if (NextTab != null)
				btnNext.Text = "&Next";
			else
				btnNext.Text = "&Finish";

			btnPrevious.Enabled = PreviousTab != null;
		}

		/// <summary>
		/// Only the Layout page is checked. A failure sets cancel to true and nothing here resets
		/// it to false.
		/// </summary>
		private void ValidateTabPage(string tabPageName, ref bool cancel)
		{
			switch (tabPageName)
			{
				case "tabLayout":
					// An empty name does not return, so the duplicate loop below still runs after
					// the first message.
					if (txtScreenName.Text.Length <= 0)
					{
						cancel = true;
						MessageBox.Show("Please enter a proper screen name.");
					}

					// Screen names are checked for duplicates, case-insensitively. An
					// edited screen may keep its own name.
					{
						foreach (Screen buildScreen in ((LayoutManager)MetadataManager.LayoutManager).GetScreens)
						{
							// ReferenceEquals skips the screen being edited, so renaming "Orders"
							// to "ORDERS" passes.
							if (!ReferenceEquals(buildScreen, Screen) && txtScreenName.Text.ToLower() == buildScreen.Name.ToLower())
							{
								cancel = true;
								MessageBox.Show("A screen with this name already exists.");
								return;
							}
						}
					}
					break;
			}
		}

		/// <summary>
		/// Returns silently on a null table, an empty name, or a new name that already exists.
		/// </summary>
		private void SaveLayoutSettings()
		{
			if (this.CustomTable == null)
				return;

			if (txtScreenName.Text.Length <= 0)
				return;

			if (Screen != null)
			{
				// The screen is taken out of the layout manager before its name and size change
				// and is added back afterwards.
				MetadataManager.LayoutManager.RemoveScreen(Screen);

				// The old name is kept so that relationships pointing at it can be moved to the
				// new name.
				string currentScreenName = Screen.Name;
				Screen.Name = txtScreenName.Text;

				// Math.Round on a decimal rounds halves to even, so 2.5 gives 2 and 3.5 gives 4.
				Screen.NumRows = Convert.ToInt32(Math.Round(numRows.Value));
				Screen.NumCols = Convert.ToInt32(Math.Round(numCols.Value));
				numRows.Minimum = Screen.NumRows;
				numCols.Minimum = Screen.NumCols;

				// The two checks are independent; if neither radio button is checked, the existing
				// tab order is kept.
				if (radHorizontal.Checked)
					Screen.TabOrder = Screen.TabOrderType.Horizontal;
				if (radVertical.Checked)
					Screen.TabOrder = Screen.TabOrderType.Vertical;

				MetadataManager.LayoutManager.AddScreen(Screen);

				foreach (Relationship tempTable in this.CustomTable.Relationships)
				{
					// Nulls compare as empty strings. A relationship named after the old screen,
					// or one with no screen name, is moved to the new name.
					if ((tempTable.ScreenName ?? "") == (currentScreenName ?? "") || string.IsNullOrEmpty(tempTable.ScreenName))
						tempTable.ScreenName = txtScreenName.Text;
				}
			}
			else
			{
				bool screenExists = false;
				// The same case-insensitive check as in ValidateTabPage, repeated here as a guard
				// for new screens.
				foreach (Screen buildScreen in ((LayoutManager)MetadataManager.LayoutManager).GetScreens)
				{
					if (txtScreenName.Text.ToLower() == buildScreen.Name.ToLower())
					{
						screenExists = true;
						break;
					}
				}

				if (screenExists)
					return;

				// Holding Ctrl when Finish is clicked takes the plain AddScreen path instead of
				// CreateNewUltraScreen. Either takes the rows, columns and tab order chosen on the
				// wizard's pages.
				Screen newScreen;
				if (Control.ModifierKeys == Keys.Control)
				{
					newScreen = MetadataManager.LayoutManager.AddScreen(txtScreenName.Text);
					newScreen.Table = CustomTable;
				}
				else
				{
					newScreen = MetadataManager.LayoutManager.CreateNewUltraScreen(txtScreenName.Text, CustomTable);
				}
				// Both creation paths are followed by the same size and tab-order assignments.
				newScreen.NumRows = Convert.ToInt32(Math.Round(numRows.Value));
				newScreen.NumCols = Convert.ToInt32(Math.Round(numCols.Value));
				if (radHorizontal.Checked)
					newScreen.TabOrder = Screen.TabOrderType.Horizontal;
				if (radVertical.Checked)
					newScreen.TabOrder = Screen.TabOrderType.Vertical;
			}
		}
		#endregion
		#region Dispose
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		#endregion

		#region Windows Form Designer generated code
		/// <summary>
		/// Sets numRows to 10–50 and numCols to 6–20, and limits names to 26 characters. The tab
		/// keys set here are the strings the navigation methods switch on.
		/// </summary>
		private void InitializeComponent()
		{
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			UltraExplorerBarGroup ultraExplorerBarGroup1 = new UltraExplorerBarGroup();
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			UltraExplorerBarGroup ultraExplorerBarGroup2 = new UltraExplorerBarGroup();
			UltraExplorerBarGroup ultraExplorerBarGroup3 = new UltraExplorerBarGroup();
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			UltraExplorerBarGroup ultraExplorerBarGroup4 = new UltraExplorerBarGroup();
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			UltraExplorerBarGroup ultraExplorerBarGroup5 = new UltraExplorerBarGroup();
			UltraTab ultraTab1 = new UltraTab();
			UltraTab ultraTab2 = new UltraTab();
			UltraTab ultraTab3 = new UltraTab();
			UltraTab ultraTab4 = new UltraTab();
			this.containerGeneral = new UltraExplorerBarContainerControl();
			this.lblWelcome = new System.Windows.Forms.Label();
			this.containerName = new UltraExplorerBarContainerControl();
			this.lblScreenName = new System.Windows.Forms.Label();
			this.txtScreenName = new System.Windows.Forms.TextBox();
			this.containerSize = new UltraExplorerBarContainerControl();
			this.numCols = new System.Windows.Forms.NumericUpDown();
			this.numRows = new System.Windows.Forms.NumericUpDown();
			this.lblSize = new System.Windows.Forms.Label();
			this.lblColumns = new System.Windows.Forms.Label();
			this.lblRows = new System.Windows.Forms.Label();
			this.containerTabOrder = new UltraExplorerBarContainerControl();
			this.radVertical = new System.Windows.Forms.RadioButton();
			this.radHorizontal = new System.Windows.Forms.RadioButton();
			this.lblTabOrder = new System.Windows.Forms.Label();
			this.containerFinish = new UltraExplorerBarContainerControl();
			this.lblFinish = new System.Windows.Forms.Label();
			this.tabPageGeneral = new UltraTabPageControl();
			this.ultraExplorerBarGeneral = new UltraExplorerBar();
			this.tabPageLayout = new UltraTabPageControl();
			this.ultraExplorerBarLayout = new UltraExplorerBar();
			this.tabPageScreenOptions = new UltraTabPageControl();
			this.ultraExplorerBarScreenOptions = new UltraExplorerBar();
			this.tabPageFinish = new UltraTabPageControl();
			this.ultraExplorerBarFinish = new UltraExplorerBar();
			this.pnlButtons = new System.Windows.Forms.Panel();
			this.btnClose = new System.Windows.Forms.Button();
			this.btnPrevious = new System.Windows.Forms.Button();
			this.btnNext = new System.Windows.Forms.Button();
			this.ultraTabControl = new UltraTabControl();
			this.ultraTabSharedControlsPage1 = new UltraTabSharedControlsPage();
			this.containerGeneral.SuspendLayout();
			this.containerName.SuspendLayout();
			this.containerSize.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numCols)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numRows)).BeginInit();
			this.containerTabOrder.SuspendLayout();
			this.containerFinish.SuspendLayout();
			this.tabPageGeneral.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBarGeneral)).BeginInit();
			this.ultraExplorerBarGeneral.SuspendLayout();
			this.tabPageLayout.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBarLayout)).BeginInit();
			this.ultraExplorerBarLayout.SuspendLayout();
			this.tabPageScreenOptions.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBarScreenOptions)).BeginInit();
			this.ultraExplorerBarScreenOptions.SuspendLayout();
			this.tabPageFinish.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBarFinish)).BeginInit();
			this.ultraExplorerBarFinish.SuspendLayout();
			this.pnlButtons.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraTabControl)).BeginInit();
			this.ultraTabControl.SuspendLayout();
			this.SuspendLayout();
			// 
			// pnlFooter
			// 
			this.pnlFooter.Location = new System.Drawing.Point(0, 442);
			this.pnlFooter.Size = new System.Drawing.Size(634, 34);
			this.pnlFooter.TabIndex = 0;
			this.pnlFooter.Visible = false;
			// 
			// containerGeneral
			// 
			this.containerGeneral.Controls.Add(this.lblWelcome);
			this.containerGeneral.Location = new System.Drawing.Point(28, 47);
			this.containerGeneral.Name = "containerGeneral";
			this.containerGeneral.Size = new System.Drawing.Size(585, 150);
			this.containerGeneral.TabIndex = 0;
			// 
			// lblWelcome
			// 
			this.lblWelcome.BackColor = System.Drawing.Color.Transparent;
			this.lblWelcome.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblWelcome.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblWelcome.Location = new System.Drawing.Point(0, 0);
			this.lblWelcome.Name = "lblWelcome";
			this.lblWelcome.Size = new System.Drawing.Size(585, 150);
			this.lblWelcome.TabIndex = 1;
			this.lblWelcome.Text = "Create a new screen";
			this.lblWelcome.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// containerName
			// 
			this.containerName.Controls.Add(this.lblScreenName);
			this.containerName.Controls.Add(this.txtScreenName);
			this.containerName.Location = new System.Drawing.Point(28, 47);
			this.containerName.Name = "containerName";
			this.containerName.Size = new System.Drawing.Size(585, 58);
			this.containerName.TabIndex = 0;
			// 
			// lblScreenName
			// 
			this.lblScreenName.BackColor = System.Drawing.Color.Transparent;
			this.lblScreenName.Dock = System.Windows.Forms.DockStyle.Top;
			this.lblScreenName.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblScreenName.Location = new System.Drawing.Point(0, 0);
			this.lblScreenName.Name = "lblScreenName";
			this.lblScreenName.Size = new System.Drawing.Size(585, 24);
			this.lblScreenName.TabIndex = 1;
			this.lblScreenName.Text = "Enter a name for the screen";
			this.lblScreenName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// txtScreenName
			// 
			this.txtScreenName.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.txtScreenName.Location = new System.Drawing.Point(80, 27);
			this.txtScreenName.MaxLength = 26;
			this.txtScreenName.Name = "txtScreenName";
			this.txtScreenName.Size = new System.Drawing.Size(393, 23);
			this.txtScreenName.TabIndex = 0;
			// 
			// containerSize
			// 
			this.containerSize.Controls.Add(this.numCols);
			this.containerSize.Controls.Add(this.numRows);
			this.containerSize.Controls.Add(this.lblSize);
			this.containerSize.Controls.Add(this.lblColumns);
			this.containerSize.Controls.Add(this.lblRows);
			this.containerSize.Location = new System.Drawing.Point(28, 162);
			this.containerSize.Name = "containerSize";
			this.containerSize.Size = new System.Drawing.Size(585, 78);
			this.containerSize.TabIndex = 1;
			// 
			// numCols
			// 
			this.numCols.Location = new System.Drawing.Point(288, 46);
			this.numCols.Maximum = new decimal(new int[] { 20, 0, 0, 0 });
			this.numCols.Minimum = new decimal(new int[] { 6, 0, 0, 0 });
			this.numCols.Name = "numCols";
			this.numCols.Size = new System.Drawing.Size(39, 20);
			this.numCols.TabIndex = 6;
			this.numCols.Value = new decimal(new int[] { 6, 0, 0, 0 });
			// 
			// numRows
			// 
			this.numRows.Location = new System.Drawing.Point(209, 46);
			this.numRows.Maximum = new decimal(new int[] { 50, 0, 0, 0 });
			this.numRows.Minimum = new decimal(new int[] { 10, 0, 0, 0 });
			this.numRows.Name = "numRows";
			this.numRows.Size = new System.Drawing.Size(39, 20);
			this.numRows.TabIndex = 5;
			this.numRows.Value = new decimal(new int[] { 10, 0, 0, 0 });
			// 
			// lblSize
			// 
			this.lblSize.BackColor = System.Drawing.Color.Transparent;
			this.lblSize.Dock = System.Windows.Forms.DockStyle.Top;
			this.lblSize.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblSize.Location = new System.Drawing.Point(0, 0);
			this.lblSize.Name = "lblSize";
			this.lblSize.Size = new System.Drawing.Size(585, 20);
			this.lblSize.TabIndex = 4;
			this.lblSize.Text = "Number of rows and columns";
			this.lblSize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblColumns
			// 
			this.lblColumns.AutoSize = true;
			this.lblColumns.BackColor = System.Drawing.Color.Transparent;
			this.lblColumns.Location = new System.Drawing.Point(285, 30);
			this.lblColumns.Name = "lblColumns";
			this.lblColumns.Size = new System.Drawing.Size(47, 13);
			this.lblColumns.TabIndex = 8;
			this.lblColumns.Text = "Columns";
			// 
			// lblRows
			// 
			this.lblRows.AutoSize = true;
			this.lblRows.BackColor = System.Drawing.Color.Transparent;
			this.lblRows.Location = new System.Drawing.Point(206, 30);
			this.lblRows.Name = "lblRows";
			this.lblRows.Size = new System.Drawing.Size(34, 13);
			this.lblRows.TabIndex = 7;
			this.lblRows.Text = "Rows";
			// 
			// containerTabOrder
			// 
			this.containerTabOrder.Controls.Add(this.radVertical);
			this.containerTabOrder.Controls.Add(this.radHorizontal);
			this.containerTabOrder.Controls.Add(this.lblTabOrder);
			this.containerTabOrder.Location = new System.Drawing.Point(28, 47);
			this.containerTabOrder.Name = "containerTabOrder";
			this.containerTabOrder.Size = new System.Drawing.Size(585, 67);
			this.containerTabOrder.TabIndex = 0;
			// 
			// radVertical
			// 
			this.radVertical.AutoSize = true;
			this.radVertical.BackColor = System.Drawing.Color.Transparent;
			this.radVertical.Location = new System.Drawing.Point(327, 47);
			this.radVertical.Name = "radVertical";
			this.radVertical.Size = new System.Drawing.Size(60, 17);
			this.radVertical.TabIndex = 3;
			this.radVertical.Text = "Vertical";
			this.radVertical.UseVisualStyleBackColor = false;
			// 
			// radHorizontal
			// 
			this.radHorizontal.AutoSize = true;
			this.radHorizontal.BackColor = System.Drawing.Color.Transparent;
			this.radHorizontal.Checked = true;
			this.radHorizontal.Location = new System.Drawing.Point(136, 47);
			this.radHorizontal.Name = "radHorizontal";
			this.radHorizontal.Size = new System.Drawing.Size(72, 17);
			this.radHorizontal.TabIndex = 2;
			this.radHorizontal.TabStop = true;
			this.radHorizontal.Text = "Horizontal";
			this.radHorizontal.UseVisualStyleBackColor = false;
			// 
			// lblTabOrder
			// 
			this.lblTabOrder.AutoSize = true;
			this.lblTabOrder.BackColor = System.Drawing.Color.Transparent;
			this.lblTabOrder.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblTabOrder.Location = new System.Drawing.Point(-3, 0);
			this.lblTabOrder.Name = "lblTabOrder";
			this.lblTabOrder.Size = new System.Drawing.Size(590, 17);
			this.lblTabOrder.TabIndex = 1;
			this.lblTabOrder.Text = "Select the tab order of the fields on the screen";
			// 
			// containerFinish
			// 
			this.containerFinish.Controls.Add(this.lblFinish);
			this.containerFinish.Location = new System.Drawing.Point(28, 47);
			this.containerFinish.Name = "containerFinish";
			this.containerFinish.Size = new System.Drawing.Size(585, 150);
			this.containerFinish.TabIndex = 0;
			// 
			// lblFinish
			// 
			this.lblFinish.BackColor = System.Drawing.Color.Transparent;
			this.lblFinish.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblFinish.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblFinish.Location = new System.Drawing.Point(0, 0);
			this.lblFinish.Name = "lblFinish";
			this.lblFinish.Size = new System.Drawing.Size(585, 150);
			this.lblFinish.TabIndex = 0;
			this.lblFinish.Text = "Click Finish to save the screen.";
			this.lblFinish.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// tabPageGeneral
			// 
			this.tabPageGeneral.Controls.Add(this.ultraExplorerBarGeneral);
			this.tabPageGeneral.Location = new System.Drawing.Point(0, 0);
			this.tabPageGeneral.Name = "tabPageGeneral";
			this.tabPageGeneral.Size = new System.Drawing.Size(634, 376);
			// 
			// ultraExplorerBarGeneral
			// 
			appearance1.BackColor = System.Drawing.Color.Transparent;
			appearance1.BackColor2 = System.Drawing.Color.Transparent;
			this.ultraExplorerBarGeneral.Appearance = appearance1;
			this.ultraExplorerBarGeneral.Controls.Add(this.containerGeneral);
			this.ultraExplorerBarGeneral.Dock = System.Windows.Forms.DockStyle.Fill;
			ultraExplorerBarGroup1.Container = this.containerGeneral;
			ultraExplorerBarGroup1.Text = "Create a new screen";
			this.ultraExplorerBarGeneral.Groups.AddRange(new UltraExplorerBarGroup[] { ultraExplorerBarGroup1 });
			this.ultraExplorerBarGeneral.GroupSettings.Style = GroupStyle.ControlContainer;
			this.ultraExplorerBarGeneral.Location = new System.Drawing.Point(0, 0);
			this.ultraExplorerBarGeneral.Name = "ultraExplorerBarGeneral";
			this.ultraExplorerBarGeneral.Size = new System.Drawing.Size(634, 376);
			this.ultraExplorerBarGeneral.TabIndex = 0;
			// 
			// tabPageLayout
			// 
			this.tabPageLayout.Controls.Add(this.ultraExplorerBarLayout);
			this.tabPageLayout.Location = new System.Drawing.Point(-10000, -10000);
			this.tabPageLayout.Name = "tabPageLayout";
			this.tabPageLayout.Size = new System.Drawing.Size(634, 385);
			// 
			// ultraExplorerBarLayout
			// 
			appearance2.BackColor = System.Drawing.Color.Transparent;
			appearance2.BackColor2 = System.Drawing.Color.Transparent;
			this.ultraExplorerBarLayout.Appearance = appearance2;
			this.ultraExplorerBarLayout.Controls.Add(this.containerName);
			this.ultraExplorerBarLayout.Controls.Add(this.containerSize);
			this.ultraExplorerBarLayout.Dock = System.Windows.Forms.DockStyle.Fill;
			ultraExplorerBarGroup2.Container = this.containerName;
			ultraExplorerBarGroup2.Settings.ContainerHeight = 58;
			ultraExplorerBarGroup2.Text = "Name";
			ultraExplorerBarGroup3.Container = this.containerSize;
			ultraExplorerBarGroup3.Settings.ContainerHeight = 78;
			ultraExplorerBarGroup3.Text = "Size";
			this.ultraExplorerBarLayout.Groups.AddRange(new UltraExplorerBarGroup[] { ultraExplorerBarGroup2, ultraExplorerBarGroup3 });
			this.ultraExplorerBarLayout.GroupSettings.Style = GroupStyle.ControlContainer;
			this.ultraExplorerBarLayout.Location = new System.Drawing.Point(0, 0);
			this.ultraExplorerBarLayout.Name = "ultraExplorerBarLayout";
			this.ultraExplorerBarLayout.Size = new System.Drawing.Size(634, 385);
			this.ultraExplorerBarLayout.TabIndex = 0;
			// 
			// tabPageScreenOptions
			// 
			this.tabPageScreenOptions.Controls.Add(this.ultraExplorerBarScreenOptions);
			this.tabPageScreenOptions.Location = new System.Drawing.Point(-10000, -10000);
			this.tabPageScreenOptions.Name = "tabPageScreenOptions";
			this.tabPageScreenOptions.Size = new System.Drawing.Size(634, 385);
			// 
			// ultraExplorerBarScreenOptions
			// 
			appearance3.BackColor = System.Drawing.Color.Transparent;
			appearance3.BackColor2 = System.Drawing.Color.Transparent;
			this.ultraExplorerBarScreenOptions.Appearance = appearance3;
			this.ultraExplorerBarScreenOptions.Controls.Add(this.containerTabOrder);
			this.ultraExplorerBarScreenOptions.Dock = System.Windows.Forms.DockStyle.Fill;
			ultraExplorerBarGroup4.Container = this.containerTabOrder;
			ultraExplorerBarGroup4.Settings.ContainerHeight = 67;
			ultraExplorerBarGroup4.Text = "Tab order";
			this.ultraExplorerBarScreenOptions.Groups.AddRange(new UltraExplorerBarGroup[] { ultraExplorerBarGroup4 });
			this.ultraExplorerBarScreenOptions.GroupSettings.Style = GroupStyle.ControlContainer;
			this.ultraExplorerBarScreenOptions.GroupSpacing = 0;
			this.ultraExplorerBarScreenOptions.Location = new System.Drawing.Point(0, 0);
			this.ultraExplorerBarScreenOptions.Name = "ultraExplorerBarScreenOptions";
			this.ultraExplorerBarScreenOptions.Size = new System.Drawing.Size(634, 385);
			this.ultraExplorerBarScreenOptions.TabIndex = 0;
			// 
			// tabPageFinish
			// 
			this.tabPageFinish.Controls.Add(this.ultraExplorerBarFinish);
			this.tabPageFinish.Location = new System.Drawing.Point(-10000, -10000);
			this.tabPageFinish.Name = "tabPageFinish";
			this.tabPageFinish.Size = new System.Drawing.Size(634, 385);
			// 
			// ultraExplorerBarFinish
			// 
			appearance4.BackColor = System.Drawing.Color.Transparent;
			appearance4.BackColor2 = System.Drawing.Color.Transparent;
			this.ultraExplorerBarFinish.Appearance = appearance4;
			this.ultraExplorerBarFinish.Controls.Add(this.containerFinish);
			this.ultraExplorerBarFinish.Dock = System.Windows.Forms.DockStyle.Fill;
			ultraExplorerBarGroup5.Container = this.containerFinish;
			ultraExplorerBarGroup5.Text = "Summary";
			this.ultraExplorerBarFinish.Groups.AddRange(new UltraExplorerBarGroup[] { ultraExplorerBarGroup5 });
			this.ultraExplorerBarFinish.GroupSettings.Style = GroupStyle.ControlContainer;
			this.ultraExplorerBarFinish.Location = new System.Drawing.Point(0, 0);
			this.ultraExplorerBarFinish.Name = "ultraExplorerBarFinish";
			this.ultraExplorerBarFinish.Size = new System.Drawing.Size(634, 385);
			this.ultraExplorerBarFinish.TabIndex = 3;
			// 
			// pnlButtons
			// 
			this.pnlButtons.BackColor = System.Drawing.Color.WhiteSmoke;
			this.pnlButtons.Controls.Add(this.btnClose);
			this.pnlButtons.Controls.Add(this.btnPrevious);
			this.pnlButtons.Controls.Add(this.btnNext);
			this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.pnlButtons.Location = new System.Drawing.Point(0, 412);
			this.pnlButtons.Name = "pnlButtons";
			this.pnlButtons.Size = new System.Drawing.Size(634, 30);
			this.pnlButtons.TabIndex = 1;
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(388, 3);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 2;
			this.btnClose.Text = "&Cancel";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// btnPrevious
			// 
			this.btnPrevious.Enabled = false;
			this.btnPrevious.Location = new System.Drawing.Point(468, 3);
			this.btnPrevious.Name = "btnPrevious";
			this.btnPrevious.Size = new System.Drawing.Size(78, 23);
			this.btnPrevious.TabIndex = 1;
			this.btnPrevious.Text = "&Previous";
			this.btnPrevious.UseVisualStyleBackColor = true;
			this.btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
			// 
			// btnNext
			// 
			this.btnNext.Location = new System.Drawing.Point(552, 3);
			this.btnNext.Name = "btnNext";
			this.btnNext.Size = new System.Drawing.Size(75, 23);
			this.btnNext.TabIndex = 0;
			this.btnNext.Text = "&Next";
			this.btnNext.UseVisualStyleBackColor = true;
			this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
			// 
			// ultraTabControl
			// 
			this.ultraTabControl.Controls.Add(this.ultraTabSharedControlsPage1);
			this.ultraTabControl.Controls.Add(this.tabPageGeneral);
			this.ultraTabControl.Controls.Add(this.tabPageLayout);
			this.ultraTabControl.Controls.Add(this.tabPageScreenOptions);
			this.ultraTabControl.Controls.Add(this.tabPageFinish);
			this.ultraTabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraTabControl.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.ultraTabControl.Location = new System.Drawing.Point(0, 36);
			this.ultraTabControl.Name = "ultraTabControl";
			this.ultraTabControl.SharedControlsPage = this.ultraTabSharedControlsPage1;
			this.ultraTabControl.ShowTabListButton = DefaultableBoolean.False;
			this.ultraTabControl.Size = new System.Drawing.Size(634, 376);
			this.ultraTabControl.Style = UltraTabControlStyle.Wizard;
			this.ultraTabControl.TabIndex = 4;
			ultraTab1.Key = "tabGeneral";
			ultraTab1.TabPage = this.tabPageGeneral;
			ultraTab1.Text = "General";
			ultraTab2.Key = "tabLayout";
			ultraTab2.TabPage = this.tabPageLayout;
			ultraTab2.Text = "Layout";
			ultraTab3.Key = "tabScreenOptions";
			ultraTab3.TabPage = this.tabPageScreenOptions;
			ultraTab3.Text = "Options";
			ultraTab4.Key = "tabFinish";
			ultraTab4.TabPage = this.tabPageFinish;
			ultraTab4.Text = "Finish";
			this.ultraTabControl.Tabs.AddRange(new UltraTab[] { ultraTab1, ultraTab2, ultraTab3, ultraTab4 });
			// 
			// ultraTabSharedControlsPage1
			// 
			this.ultraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
			this.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
			this.ultraTabSharedControlsPage1.Size = new System.Drawing.Size(634, 376);
			// 
			// ScreenWizard
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.ClientSize = new System.Drawing.Size(634, 476);
			this.Controls.Add(this.ultraTabControl);
			this.Controls.Add(this.pnlButtons);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ScreenWizard";
			this.ShowCancelButton = true;
			this.ShowOKButton = true;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Screen Wizard";
			this.Title = "Screen Wizard";
			this.Load += new System.EventHandler(this.ScreenWizard_Load);
			this.Controls.SetChildIndex(this.pnlFooter, 0);
			this.Controls.SetChildIndex(this.pnlButtons, 0);
			this.Controls.SetChildIndex(this.ultraTabControl, 0);
			this.containerGeneral.ResumeLayout(false);
			this.containerName.ResumeLayout(false);
			this.containerName.PerformLayout();
			this.containerSize.ResumeLayout(false);
			this.containerSize.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numCols)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numRows)).EndInit();
			this.containerTabOrder.ResumeLayout(false);
			this.containerTabOrder.PerformLayout();
			this.containerFinish.ResumeLayout(false);
			this.tabPageGeneral.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBarGeneral)).EndInit();
			this.ultraExplorerBarGeneral.ResumeLayout(false);
			this.tabPageLayout.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBarLayout)).EndInit();
			this.ultraExplorerBarLayout.ResumeLayout(false);
			this.tabPageScreenOptions.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBarScreenOptions)).EndInit();
			this.ultraExplorerBarScreenOptions.ResumeLayout(false);
			this.tabPageFinish.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBarFinish)).EndInit();
			this.ultraExplorerBarFinish.ResumeLayout(false);
			this.pnlButtons.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraTabControl)).EndInit();
			this.ultraTabControl.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion
	}
}
