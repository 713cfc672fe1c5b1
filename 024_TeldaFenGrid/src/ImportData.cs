/*
 * Drives a tabbed import wizard. Each time a tab loads, Form_Load sets the tabs that the Previous
 * and Next buttons lead to, and fills that tab's pickers and grids from the import helper's source
 * data and the database field metadata. The tabs run in order: source, map, company match, contact
 * match, group match, opportunity match. On the contact-match tab, one collapsible section is
 * built at run time for each related table. Each section gets a mapping grid bound to a list in
 * the helper's MatchesMap, plus a combo stored in ParentMatchComboBox. Closing the form while the
 * cancel button is enabled asks for confirmation first.
 */
using Act.Framework;
using Act.Framework.ComponentModel;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinGrid;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Act.Framework.Database;
using Infragistics.Win.UltraWinEditors;
using Act.Data;
using Infragistics.Win.UltraWinExplorerBar;

namespace TeldaFen.Grid
{
	public partial class ImportData 
	: BaseDialog
	{
	
	#region Properties --------------------------------------------------------------------

		/// <summary>
		/// Maps a related entity's label to the combo editor built for it on the contact-match tab.
		/// The getter returns the backing table as is, so it must be non-null before that tab
		/// loads, or the Contains call there throws.
		/// </summary>
		public System.Collections.Hashtable ParentMatchComboBox
		{
			get
			{
				return _ParentMatchDropdown;
			}
			set
			{
				_ParentMatchDropdown = value;
			}
		}


	#endregion Properties -----------------------------------------------------------------

	#region BaseDialogEvents --------------------------------------------------------------

		/// <summary>
		/// Takes the name of the tab being shown. An unrecognised name leaves PreviousTab and
		/// NextTab as they were, and the button updates at the end then reflect those earlier
		/// values.
		/// </summary>
		private void Form_Load(string tabName)
		{
			if (tabName == "tabSource")
			{
				PreviousTab = null;

				NextTab = this.tabWizard.Tabs["tabMap"];
			}
			else if (tabName == "tabMap")
			{
				PreviousTab = this.tabWizard.Tabs["tabSource"];

				NextTab = this.tabWizard.Tabs["tabCompanyMatch"];
			}
			else if (tabName == "tabCompanyMatch")
			{
				PreviousTab = this.tabWizard.Tabs["tabMap"];

				NextTab = this.tabWizard.Tabs["tabContactMatch"];

				// The entity list is filled only while it is empty, so later visits to this tab
				// neither duplicate items nor reset the list.
				if (cboEntities.Items.Count == 0)
				{
					cboEntities.Items.Clear();
					cboEntities.DisplayMember = "Name";

					foreach (CustomTable ctbl in MetadataManager.CustomTables.CustomTables)
					{
						cboEntities.Items.Add(ctbl);
					}
				}
			}
			else if (tabName == "tabContactMatch")
			{
				PreviousTab = this.tabWizard.Tabs["tabCompanyMatch"];

				NextTab = this.tabWizard.Tabs["tabGroupMatch"];

				this.hmb.Items.Clear();
				// Source column names come from the first table of the loaded source data, so that
				// data must hold at least one table.
				foreach (DataColumn column in importHelper.SourceData.Tables[0].Columns)
				{
					this.hmb.Items.Add(column.ColumnName);
				}

				DBFieldDescriptor[] columns;

				this.hmc.Items.Clear();
				columns = MetadataManager.Framework.Contacts.GetFieldDescriptors();
				for (int i = 0; i < columns.Length; i++)
				{
					// Binary, blob, blob-locator and GUID fields are left out of this target list.
					// The same filter is repeated below for companies, groups and opportunities.
					if (columns[i].DataType != FieldDataType.Binary
						&& columns[i].DataType != FieldDataType.Blob
						&& columns[i].DataType != FieldDataType.BlobLoc
						&& columns[i].DataType != FieldDataType.GUID)
					{
						this.hmc.Items.Add(columns[i]);
					}
				}

				this.GridContactMatch.DataSource = importHelper.ContactMatch;
				this.GridContactMatch.DataBind();

				this.hme.Items.Clear();
				columns = MetadataManager.Framework.Companies.GetFieldDescriptors();
				for (int i = 0; i < columns.Length; i++)
				{
					if (columns[i].DataType != FieldDataType.Binary
						&& columns[i].DataType != FieldDataType.Blob
						&& columns[i].DataType != FieldDataType.BlobLoc
						&& columns[i].DataType != FieldDataType.GUID)
					{
						this.hme.Items.Add(columns[i]);
					}
				}

				this.gridCompanyMatch.DataSource = importHelper.CompanyMatch;
				this.gridCompanyMatch.DataBind();

				this.hmf.Items.Clear();
				columns = MetadataManager.Framework.Groups.GetFieldDescriptors();
				for (int i = 0; i < columns.Length; i++)
				{
					if (columns[i].DataType != FieldDataType.Binary
						&& columns[i].DataType != FieldDataType.Blob
						&& columns[i].DataType != FieldDataType.BlobLoc
						&& columns[i].DataType != FieldDataType.GUID)
					{
						this.hmf.Items.Add(columns[i]);
					}
				}

				this.gridGroupMatch.DataSource = importHelper.GroupMatch;
				this.gridGroupMatch.DataBind();

				this.hot.Items.Clear();
				columns = MetadataManager.Framework.Opportunities.GetFieldDescriptors();
				for (int i = 0; i < columns.Length; i++)
				{
					if (columns[i].DataType != FieldDataType.Binary
						&& columns[i].DataType != FieldDataType.Blob
						&& columns[i].DataType != FieldDataType.BlobLoc
						&& columns[i].DataType != FieldDataType.GUID)
					{
						this.hot.Items.Add(columns[i]);
					}
				}

				this.gridOpportunityMatch.DataSource = importHelper.OpportunityMatch;
				this.gridOpportunityMatch.DataBind();

				// Relationships whose RelatedTable is null get no section.
				foreach (Relationship relationship in importHelper.SourceEntity.Relationships)
				{
					if (relationship.RelatedTable != null)
					{
						UltraExplorerBarGroup sectionHeader;

						// A section already carrying this name is removed first, so each visit to
						// the tab rebuilds the section from scratch.
						if (this.explorerBarMatch.Groups.Exists(relationship.Name))
						{
							sectionHeader = this.explorerBarMatch.Groups[relationship.Name];
							this.explorerBarMatch.Groups.Remove(sectionHeader);
						}

						sectionHeader = this.explorerBarMatch.Groups.Add(relationship.Name, relationship.Name);

						UltraExplorerBarContainerControl barControl = new UltraExplorerBarContainerControl();
						sectionHeader.Container = barControl;
						this.explorerBarMatch.Controls.Add(barControl);
						Button btn = new Button();
						btn.Text = "addEdit";
						barControl.Controls.Add(btn);
						// The button's Tag is set to this section's grid further down, which links
						// the shared handler from the clicked button to its grid.
						btn.Click += MappingEvent;

						UltraComboEditor combo = new UltraComboEditor();
						combo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
						combo.AlwaysInEditMode = true;
						combo.Size = new System.Drawing.Size(144, 21);
						combo.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending;
						combo.AllowDrop = false;
						combo.TabStop = false;
						combo.DisplayMember = "Name";

						foreach (FieldClass column in relationship.RelatedEntity.FieldDescriptors)
						{
							// The section's combo offers display names only, sorted ascending, and
							// leaves out date, time, memo and hidden fields.
							if (column.DataType != FieldDataTypes.Date
								&& column.DataType != FieldDataTypes.DateTime
								&& column.DataType != FieldDataTypes.Time
								&& column.DataType != FieldDataTypes.Memo
								&& !column.IsHidden)
							{
								combo.Items.Add(column.DisplayName);
							}
						}

						// Replacing an existing entry, rather than calling Add again, matters
						// because Hashtable.Add throws on a duplicate key, and labels repeat when
						// the tab is revisited.
						if (ParentMatchComboBox.Contains(relationship.RelatedEntity.Label) == false)
						{
							ParentMatchComboBox.Add(relationship.RelatedEntity.Label, combo);
						}
						else
						{
							this.ParentMatchComboBox[relationship.RelatedEntity.Label] = combo;
						}

						UltraGrid importGrid = new UltraGrid();
						importGrid.DataSource = this.hmh;

						// The target column is placed first (VisiblePosition 0) and the source
						// column second, while both search columns stay hidden.
						UltraGridBand band = new UltraGridBand("ENTITY_NAME", -1);
						UltraGridColumn mapColumn = new UltraGridColumn("MapFrom");
						UltraGridColumn targetDataDescriptor = new UltraGridColumn("TargetDataDescriptor");
						UltraGridColumn gridSearch = new UltraGridColumn("GridSearch");
						UltraGridColumn gridSearchRequired = new UltraGridColumn("gridSearchRequired");

						mapColumn.EditorComponent = this.hmb;
						mapColumn.ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True;
						mapColumn.Header.Caption = "{NAME}";
						mapColumn.Header.VisiblePosition = 1;
						mapColumn.Width = 250;

						targetDataDescriptor.EditorComponent = combo;
						targetDataDescriptor.ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True;
						targetDataDescriptor.Header.Caption = "{DESCRIPTOR}";
						targetDataDescriptor.Header.VisiblePosition = 0;
						targetDataDescriptor.Width = 250;

						gridSearch.Hidden = true;

						gridSearchRequired.Hidden = true;

						band.Columns.AddRange(new object[] { mapColumn, targetDataDescriptor, gridSearch, gridSearchRequired });
						importGrid.DisplayLayout.BandsSerializer.Add(band);
						importGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True;
						importGrid.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
						importGrid.Location = new System.Drawing.Point(80, 0);
						importGrid.Size = new System.Drawing.Size(522, 96);
						importGrid.Tag = relationship;
						barControl.Controls.Add(importGrid);

						btn.Tag = importGrid;

						// Each relationship's mapping list is created only once and kept under the
						// relationship name, so mappings entered earlier survive the section being
						// rebuilt on a later visit.
						if (importHelper.MatchesMap.Contains(relationship.Name) == false)
						{
							importHelper.MatchesMap.Add(relationship.Name, new List<ImportHelper.DataMapItem>());
						}

						// The grid is bound to the shared list itself, so edits in the grid land
						// directly in importHelper.MatchesMap.
						importGrid.DataSource = importHelper.MatchesMap[relationship.Name];

						sectionHeader.Expanded = false;
					}
				}
			}
			else if (tabName == "tabGroupMatch")
			{
				PreviousTab = this.tabWizard.Tabs["tabContactMatch"];

				NextTab = this.tabWizard.Tabs["tabOpportunityMatch"];

				// Tops up DataMap so that every source column has an item; the check runs only
				// when the counts differ. For example, with 5 source columns and 3 items, the 2
				// unmatched columns each get a new item with a null target.
				if (importHelper.DataMap.Count != importHelper.SourceData.Tables[0].Columns.Count)
				{
					foreach (System.Data.DataColumn col in importHelper.SourceData.Tables[0].Columns)
					{
						bool colfound = false;

						foreach (ImportHelper.DataMapItem item in importHelper.DataMap)
						{
							// Null on either side compares as an empty string, so a null MapFrom
							// still counts as matching a column with an empty name.
							if ((item.MapFrom ?? "") == ((col.ColumnName) ?? ""))
							{
								colfound = true;
								break;
							}
						}
						if (colfound == false)
						{
							ImportHelper.DataMapItem item = new ImportHelper.DataMapItem();
							item.MapFrom = col.ColumnName;
							item.TargetDataDescriptor = null;
							importHelper.DataMap.Add(item);
						}
					}
				}

				this.hlz.Items.Clear();
				// A blank entry heads the list, followed by the source entity's fields that are
				// not primary keys, foreign keys or hidden.
				this.hlz.Items.Add(new BlankItem());
				this.hlz.DisplayMember = "Name";

				foreach (FieldClass column in importHelper.SourceEntity.FieldDescriptors)
				{
					if (!column.IsPrimaryKey
						&& !column.IsHidden
						&& !column.IsForeignKey)
					{
						this.hlz.Items.Add(column);
					}
				}

				this.gridMap.DataSource = importHelper.DataMap;
				this.gridMap.DataBind();
				// Sorts the map grid by its first column; false means ascending.
				this.gridMap.DisplayLayout.Bands[0].SortedColumns.Add(this.gridMap.DisplayLayout.Bands[0].Columns[0], false);
			}
			else if (tabName == "tabOpportunityMatch")
			{
				PreviousTab = this.tabWizard.Tabs["tabGroupMatch"];

				// This is the last tab: with no NextTab, the Next button becomes Finish below.
				NextTab = null;
			}

			// These button updates run after every branch, so each tab change refreshes the
			// Next/Finish caption and whether Previous is shown.
			if (NextTab != null)
			{
				this.btnNext.Text = "Next >";
			}
			else
			{
				this.btnNext.Text = "Finish";
			}

			if (PreviousTab != null)
			{
				this.btnPrevious.Visible = true;
			}
			else
			{
				this.btnPrevious.Visible = false;
			}
		}

		/// <summary>
		/// The close is questioned only while btnCancel, found by name on the sending form, is
		/// enabled. No is the default answer; choosing it keeps the form open. Yes lets the form
		/// close and sets Cancelled on the helper.
		/// </summary>
		private void BaseDialogForm_FormClosing(object sender, FormClosingEventArgs e)
		{
			if (((Form)sender).Controls["btnCancel"].Enabled)
			{
				if (FXMessageBox.Show("Do you want to cancel the import?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
				{
					e.Cancel = true;
				}
				else
				{
					this.importHelper.Cancelled = true;
				}
			}
		}

		#endregion BaseDialogEvents -----------------------------------------------------------
	}
}
