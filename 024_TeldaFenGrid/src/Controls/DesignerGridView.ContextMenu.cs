/*
 * Handles the grid's context-menu and view events for a custom table's records. Most actions start
 * the same way: they read the selected grid rows and take column 0 of each bound DataRow as the
 * record ID. The lookup items pass those IDs to _lookupEngine and then to OpenForm, which shows
 * the resulting contacts, companies, groups or opportunities through _act. Copy writes the table
 * name and record IDs to the clipboard as text, and paste parses that text back, clones each
 * record into a new sub-entity of the current table and reloads the grid. Other handlers replace
 * field values through a dialog, attach chosen records as relationships, and turn stored relation
 * IDs into readable cell text.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Act.Framework;
using Act.Framework.Entities;
using Act.Framework.Contacts;
using Act.Framework.Companies;
using Act.Framework.Groups;
using Act.Framework.Opportunities;
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;
using Act.Framework.ComponentModel;
using Act.Shared.Collections;
using Act.Shared.Diagnostics;
using TeldaFen.Helpers;
using TeldaFen.Grid.Forms;
using TeldaFen.Core.Lookups;

namespace TeldaFen.Grid.Controls
{
    public partial class DesignerGridView : UserControl
    {
        #region Event Handlers
        /// <summary>
        /// Collects the IDs of the selected rows, maps them through _lookupEngine to the related
        /// contacts for TableName and opens those contacts. The group, company and opportunity
        /// handlers below follow the same steps with a different RecordType.
        /// </summary>
        private void LookupContactsMenuItem_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            try
            {
                // This local gridView is read from gridControl.MainView on each click. It is
                // separate from the gridView field used by the copy and replace handlers.
                DevExpress.XtraGrid.Views.Grid.GridView gridView = gridControl.MainView as DevExpress.XtraGrid.Views.Grid.GridView;

                // The return sits inside the try, so the finally block still calls ResetWaitCursor
                // even though SetWaitCursor was never reached.
                if (gridView.SelectedRowsCount <= 0)
                    return;

                SetWaitCursor(this);

                // The HashSet drops duplicate IDs. Column 0 must hold boxed Guid values, because
                // the unboxing cast throws otherwise and that error ends up in the message box
                // below.
                HashSet<Guid> selectedRecords = new HashSet<Guid>();
                int[] selectedRows = gridView.GetSelectedRows();

                foreach (int rw in selectedRows)
                {
                    System.Data.DataRow dr = (System.Data.DataRow)gridView.GetRow(rw);
                    selectedRecords.Add((Guid)dr[0]);
                }

                List<Guid> entityList = _lookupEngine.LookupMainEntities(RecordType.Contact, selectedRecords, TableName);
                OpenForm(entityList, RecordType.Contact);
            }
            catch (Exception ex)
            {
                // Any failure, from reading rows through opening the form, is only shown to the
                // user and is not logged.
                MessageBox.Show(ex.Message);
            }
            finally
            {
                ResetWaitCursor();
            }
        }

        /// <summary>
        /// Same flow as the contact lookup, but the selection is resolved to groups.
        /// </summary>
        private void LookupGroupsMenuItem_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            try
            {
                DevExpress.XtraGrid.Views.Grid.GridView gridView = gridControl.MainView as DevExpress.XtraGrid.Views.Grid.GridView;

                if (gridView.SelectedRowsCount <= 0)
                    return;

                SetWaitCursor(this);

                HashSet<Guid> selectedRecords = new HashSet<Guid>();
                int[] selectedRows = gridView.GetSelectedRows();

                foreach (int rw in selectedRows)
                {
                    System.Data.DataRow dr = (System.Data.DataRow)gridView.GetRow(rw);
                    selectedRecords.Add((Guid)dr[0]);
                }

                List<Guid> entityList = _lookupEngine.LookupMainEntities(RecordType.Group, selectedRecords, TableName);

                OpenForm(entityList, RecordType.Group);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                ResetWaitCursor();
            }
        }

        /// <summary>
        /// Same flow as the contact lookup, but the selection is resolved to companies.
        /// </summary>
        private void LookupCompaniesMenuItem_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            try
            {
                DevExpress.XtraGrid.Views.Grid.GridView gridView = gridControl.MainView as DevExpress.XtraGrid.Views.Grid.GridView;

                if (gridView.SelectedRowsCount <= 0)
                    return;

                SetWaitCursor(this);

                HashSet<Guid> selectedRecords = new HashSet<Guid>();
                int[] selectedRows = gridView.GetSelectedRows();

                foreach (int rw in selectedRows)
                {
                    System.Data.DataRow dr = (System.Data.DataRow)gridView.GetRow(rw);
                    selectedRecords.Add((Guid)dr[0]);
                }

                List<Guid> entityList = _lookupEngine.LookupMainEntities(RecordType.Company, selectedRecords, TableName);
                OpenForm(entityList, RecordType.Company);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                ResetWaitCursor();
            }
        }

        /// <summary>
        /// Same flow as the contact lookup, but the selection is resolved to opportunities.
        /// </summary>
        private void LookupOpportunitiesMenuItem_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            try
            {
                DevExpress.XtraGrid.Views.Grid.GridView gridView = gridControl.MainView as DevExpress.XtraGrid.Views.Grid.GridView;

                if (gridView.SelectedRowsCount <= 0)
                    return;

                SetWaitCursor(this);

                HashSet<Guid> selectedRecords = new HashSet<Guid>();
                int[] selectedRows = gridView.GetSelectedRows();

                foreach (int rw in selectedRows)
                {
                    System.Data.DataRow dr = (System.Data.DataRow)gridView.GetRow(rw);

                    selectedRecords.Add((Guid)dr[0]);
                }

                List<Guid> entityList = _lookupEngine.LookupMainEntities(RecordType.Opportunity, selectedRecords, TableName);

                OpenForm(entityList, RecordType.Opportunity);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                ResetWaitCursor();
            }
        }

        /// <summary>
        /// Splits the clipboard text on '|'. The part after ':' in the first segment is taken as
        /// the source table name, and the part after ':' in each later segment as a record ID. Each
        /// of those records is then cloned into a new row of the current table. For example, the
        /// text "A:Orders|B:id1|B:id2" yields table "Orders" and IDs id1 and id2.
        /// </summary>
        private void PasteRecordsMenuItem_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            ArrayList fields = new ArrayList();
            string _selectedRows = Clipboard.GetText();

            try
            {
                string tableName;

                // Clipboard text that is empty or has a segment without ':' throws
                // IndexOutOfRangeException here. The error is logged and the method returns, and
                // the outer finally still reloads the grid.
                try
                {
                    string[] values = _selectedRows.Split(new char[] { '|' });
                    tableName = values[0].Split(new char[] { ':' })[1];

                    for (int j = 1; j < values.Length; j++)
                    {
                        string[] name = values[j].Split(new char[] { ':' });
                        fields.Add(name[1]);
                    }
                }
                catch (Exception ex)
                {
                    HelperInstanceFunctions.Error(ex.ToString(), Log.DiagnosticLevel.ErrorLog, false);
                    return;
                }

                // Records are pasted only when the copied table name equals the current table's
                // name, with null treated as empty on both sides. Any other text leaves the table
                // unchanged apart from the reload.
                if (string.Equals(_table.Name ?? "", tableName ?? ""))
                {
                    // Reversing turns [id1, id2] into [id2, id1], so the new records are created
                    // from the last copied ID to the first.
                    fields.Reverse();
                    int count = 0;

                    foreach (string _fieldName in fields)
                    {
                        count += 1;
                        // IDs that no longer resolve to a record in this table give null and are
                        // skipped without a message.
                        CustomSubEntity customEntity = (CustomSubEntity)_table.GetEntity(_fieldName);
                        if (customEntity != null)
                        {
                            CustomSubEntity customSubEntity = CreateCustomSubEntity(false);
                            // Every field descriptor of the table is copied except menu and
                            // detail-only fields. A failure on one field is logged and the
                            // remaining fields are still copied, so a partly filled record can be
                            // saved.
                            foreach (Field field in _table.FieldDescriptors)
                            {
                                try
                                {
                                    if (field.IsMenu == false && field.IsDetailOnly == false)
                                    {
                                        if (field.IsRelationField)
                                        {
                                            try
                                            {
                                                // When the grid shows children of a parent record
                                                // through this same relation, the copy is linked to
                                                // that parent's ID instead of taking the source
                                                // record's link.
                                                if (Relationship != null && ParentRecord != null && Relationship.Field != null
                                                    && string.Equals(Relationship.Field.Relation ?? "", field.Relation ?? ""))
                                                {
                                                    field.SetValue(customSubEntity, ParentRecord.ID.ToString());
                                                }
                                                else
                                                {
                                                    // Otherwise the value is read through SourceField
                                                    // rather than through the descriptor itself, and it
                                                    // is stored as is.
                                                    object val = field.SourceField.GetValue(customEntity);
                                                    field.SetValue(customSubEntity, val);
                                                }
                                            }
                                            catch (Exception ex)
                                            {
                                                HelperInstanceFunctions.LogError(Constants.RelationFieldCopyError, ex, Log.DiagnosticLevel.ErrorLog, 1, false);
                                            }
                                            // Skips the plain GetValue/SetValue copy below for
                                            // relation fields, whether or not the relation copy
                                            // succeeded.
                                            continue;
                                        }

                                        field.SetValue(customSubEntity, field.GetValue(customEntity));
                                    }
                                }
                                catch (Exception ex)
                                {
                                    HelperInstanceFunctions.LogError("A field could not be copied.", ex, Log.DiagnosticLevel.ErrorLog, 1, false);
                                }
                            }
                            // Each clone is saved on its own, so records saved before a later
                            // exception stay saved.
                            customSubEntity.Save();
                        }
                    }
                }
                return;
            }
            catch (Exception ex)
            {
                HelperInstanceFunctions.LogError(Constants.PasteRecordsError, ex, Log.DiagnosticLevel.ErrorLog);
            }
            finally
            {
                // The grid reloads on every exit path, including the early return after a parse
                // failure.
                ReloadGridView();
            }
        }

        /// <summary>
        /// Builds the text the paste handler reads. It starts with Constants.CopiedTablePrefix and
        /// the table name, then adds Constants.CustomerId and the record ID for each selected row
        /// that still has a record, in selection order.
        /// </summary>
        private void CopyRecordsMenuItem_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            string msg = string.Concat(Constants.CopiedTablePrefix, _table.Name);
            int[] selectedRows = gridView.GetSelectedRows();

            for (int i = 0; i < selectedRows.Length; i++)
            {
                // Column 0 is parsed from its string form here, so it may hold a Guid or any text
                // the Guid constructor accepts. Any other text throws FormatException.
                Guid guidSelectedRecord = new Guid(((System.Data.DataRow)gridView.GetRow(selectedRows[i]))[0].ToString());
                CustomEntityList<CustomSubEntity> customEntities = _table.Manager.GetCustomEntitiesByID(new SortCriteria[0], new Guid[] { guidSelectedRecord });
                // A row whose record was deleted elsewhere since the grid loaded is left out.
                if (customEntities.Count == 0)
                    continue;
                CustomSubEntity customEntity = customEntities[0];
                msg = string.Concat(msg, Constants.CustomerId, customEntity.ID.ToString());
            }

            // The previous clipboard content is replaced even when no row yielded an ID, leaving
            // only the prefix and the table name.
            Clipboard.SetText(msg);
        }

        /// <summary>
        /// Loads the selected records, hands them to the modal ReplaceField dialog together with
        /// the current table, then disposes the dialog and refreshes the framework's metadata
        /// manager.
        /// </summary>
        private void ReplaceFieldMenuItem_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            ReplaceField replaceField = new ReplaceField(MetadataManager);
            replaceField.CustomTable = _table;
            int[] selectedRows = gridView.GetSelectedRows();
            List<Guid> guidSelectedRecords = new List<Guid>();
            foreach (int selectedRow in selectedRows)
            {
                System.Data.DataRow dataRow = (System.Data.DataRow)gridView.GetRow(selectedRow);
                guidSelectedRecords.Add(new Guid(dataRow[0].ToString()));
            }
            // All selected IDs are fetched in one call, and the dialog works on the resulting
            // list.
            CustomEntityList<CustomSubEntity> customSubEntities = _table.Manager.GetCustomEntitiesByID(null, guidSelectedRecords.ToArray());
            replaceField.Entities = customSubEntities;
            replaceField.ShowDialog();
            // Dispose is called explicitly because a form shown with ShowDialog is not disposed
            // when it closes.
            replaceField.Dispose();
            _act.ActFramework.MetaDataManager.Refresh();
        }

        /// <summary>
        /// Column changes and row changes both refresh the selection summary through
        /// UpdateSelectionInfo.
        /// </summary>
        private void GridView_ColumnChanged(object sender, DevExpress.XtraGrid.Views.Base.ColumnEventArgs e)
        {
            UpdateSelectionInfo();
        }

        private void GridView_RowChanged(object sender, DevExpress.XtraGrid.Views.Base.RowEventArgs e)
        {
            UpdateSelectionInfo();
        }

        /// <summary>
        /// Replaces a stored GUID in a relation column with the related record's display field, for
        /// each cell the grid formats. Each guard below returns early and leaves the grid's default
        /// text in place: a null or empty value, no relationship map, a column that is not a key of
        /// RelationshipsDictionary, or text that does not parse as a Guid.
        /// </summary>
        private void GridView_CustomColumnDisplayText(object sender, DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs e)
        {
            // Any exception is swallowed so the cell falls back to its unformatted value. This
            // includes a relationship whose Table is not a CustomTable, which makes table null.
            try
            {
                if (e.Value == null)
                    return;

                if (string.IsNullOrEmpty(e.Value.ToString()))
                    return;

                if (RelationshipsDictionary == null)
                    return;

                if (RelationshipsDictionary.Count == 0)
                    return;

                // This yields the column's field name only when the dictionary has a key equal to
                // it, and the indexer below then reads that relationship.
                string fieldName = RelationshipsDictionary.Keys.FirstOrDefault(k => k == e.Column.FieldName);
                if (string.IsNullOrEmpty(fieldName))
                    return;

                Guid outValue = Guid.Empty;
                if (!Guid.TryParse(e.Value.ToString(), out outValue))
                    return;

                Relationship relationship = RelationshipsDictionary[fieldName];
                CustomTable table = relationship.Table as CustomTable;
                // The display field is found by name among the related table's custom fields. If
                // none matches, null is passed on to GetDisplayText.
                MutableEntityFieldDescriptor fieldDescriptor = table.CustomFields
                    .FirstOrDefault(field => field.Name == relationship.DisplayFieldName);

                // The related record is fetched each time this event fires for the cell. A GUID
                // with no matching record keeps its raw text.
                CustomEntityList<CustomSubEntity> entities = table.Manager
                    .GetCustomEntitiesByID(new SortCriteria[0], new Guid[] { outValue });

                if (entities == null || entities.Count == 0)
                    return;

                e.DisplayText = GetDisplayText(fieldDescriptor, entities[0]);
            }
            catch
            {
            }
        }

        private void GridView_SelectionChanged(object sender, EventArgs e)
        {
            // The caption is the selected row count followed by Constants._selected; for example,
            // 3 selected rows give "3" plus that suffix.
            stateLineStaticItem.Caption = string.Concat(gridView.SelectedRowsCount.ToString(), Constants._selected);
        }

        /// <summary>
        /// The four Add*Relationship handlers differ only in the RecordType they pass to
        /// GridControl_AddRelationship.
        /// </summary>
        private void AddContactRelationship_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            GridControl_AddRelationship(RecordType.Contact);
        }

        private void AddCompanyRelationship_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            GridControl_AddRelationship(RecordType.Company);
        }

        private void AddGroupRelationship_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            GridControl_AddRelationship(RecordType.Group);
        }

        private void AddOpportunityRelationship_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            GridControl_AddRelationship(RecordType.Opportunity);
        }
        #endregion
        #region Additional Context Menu Methods

		#region Private Methods

		/// <summary>
		/// Loads the records for entityIds from the framework and switches the application to them.
		/// More than one record opens the list view, exactly one opens the detail view, and none
		/// leaves the current view unchanged. A RecordType other than these four does nothing.
		/// </summary>
		private void OpenForm(List<Guid> entityIds, RecordType recordType)
		{
			EntityList records = null;
			switch (recordType)
			{
				case RecordType.Contact:
					records = _act.ActFramework.Contacts.GetContactsByID(new SortCriteria[0], entityIds.ToArray());
					if (records == null || records.Count == 0)
						return;
					// Contacts and groups become the current lookup through UILookupManager before
					// the view switches.
					_act.UILookupManager.LookupContacts(records as ContactList);
					if (records.Count > 1)
						_act.UIContactManager.ShowListView();
					else
						_act.UIContactManager.ShowDetailView();
					break;
				case RecordType.Company:
					records = _act.ActFramework.Companies.GetCompaniesByID(new SortCriteria[0], entityIds.ToArray());
					if (records == null || records.Count == 0)
						return;
					// Companies and opportunities are set directly on ApplicationState instead,
					// and a single record is shown explicitly before the switch to its detail
					// view.
					_act.ApplicationState.CurrentCompanyList = records as CompanyList;
					if (records.Count > 1)
					{
						_act.UICompanyManager.ShowListView();
					}
					else
					{
						_act.UICompanyManager.ShowCompany((records as CompanyList)[0]);
						_act.UICompanyManager.ShowDetailView();
					}
					break;
				case RecordType.Group:
					records = _act.ActFramework.Groups.GetGroupsByID(new SortCriteria[0], entityIds.ToArray());
					if (records == null || records.Count == 0)
						return;
					_act.UILookupManager.LookupGroups(records as GroupList);
					if (records.Count > 1)
						_act.UIGroupManager.ShowListView();
					else
						_act.UIGroupManager.ShowDetailView();
					break;
				case RecordType.Opportunity:
					records = _act.ActFramework.Opportunities.GetOpportunitiesByID(new SortCriteria[0], entityIds.ToArray());
					if (records == null || records.Count == 0)
						return;
					_act.ApplicationState.CurrentOpportunities = records as OpportunityList;
					if (records.Count > 1)
					{
						_act.UIOpportunityManager.ShowListView();
					}
					else
					{
						_act.UIOpportunityManager.ShowOpportunity((records as OpportunityList)[0]);
						_act.UIOpportunityManager.ShowDetailView();
					}
					_act.ApplicationState.CurrentOpportunities = records as OpportunityList;
					break;
			}
		}
		
		/// <summary>
		/// Asks for confirmation and lets the user pick records of recordType in EntityLinkForm. It
		/// then assigns that selection to the matching relation property of each selected row's
		/// record, saves the record, and finally reports how many records were saved.
		/// </summary>
		private void GridControl_AddRelationship(RecordType recordType)
		{
			DevExpress.XtraGrid.Views.Grid.GridView gridView = gridControl.MainView as DevExpress.XtraGrid.Views.Grid.GridView;
			// This check sits before the try, so an empty selection returns without BeginUpdate
			// and needs no EndUpdate.
			if (gridView.SelectedRowsCount <= 0)
				return;
			
			try
			{
				// BeginUpdate comes before both dialogs, and every return and exception after it
				// passes through the finally block, whose EndUpdate balances it.
				gridControl.BeginUpdate();
				if (MessageBox.Show(string.Format(Constants._WillAddRelationshipsFor, gridView.SelectedRowsCount), Constants.PRODUCTNAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
				{
					return;
				}

				int[] selectedRows = gridView.GetSelectedRows();
				// The framework reference is set on the form before ShowDialog. Any result other
				// than OK cancels the whole operation with nothing saved.
				EntityLinkForm entityLinkForm = new EntityLinkForm();
				entityLinkForm._actFwk = _act.ActFramework;
				entityLinkForm.LookupType = recordType;
				if (entityLinkForm.ShowDialog() != DialogResult.OK)
				{
					return;
				}
				CustomSubEntityManager<CustomSubEntity> customEntityManager = null;

				if (Equals(gridView.DataSource, gridView.DataSource))
				{
					customEntityManager = _table.Manager;
				}

				int count = 0;

				foreach (int rw in selectedRows)
				{
					try
					{
						System.Data.DataRow dr = (System.Data.DataRow)gridView.GetRow(rw);
						Guid guidSelectedRecord = (Guid)dr[0];

						// If the row's record no longer exists, the [0] index throws and the row
						// is handled as a failed row by the catch below.
						CustomSubEntity customEntity = customEntityManager.GetCustomEntitiesByID(new SortCriteria[0], new Guid[] { guidSelectedRecord })[0];
						// The same picked records are converted and applied to every selected
						// record, once per row.
						EntityList records = ActHelper.GetRecordListFromObjectList(entityLinkForm.SelectedRecords, recordType);

						switch (recordType)
						{
							case RecordType.Contact:
								customEntity.Contacts = (ContactList)records;
								break;
							case RecordType.Company:
								customEntity.Companies = (CompanyList)records;
								break;
							case RecordType.Group:
								customEntity.Groups = (GroupList)records;
								break;
							case RecordType.Opportunity:
								customEntity.Opportunities = (OpportunityList)records;
								break;
						}

						customEntity.Save();
						count += 1;
					}
					catch (Exception ex)
					{
						// A failed row shows the error with a Yes/No prompt. Answering Yes ends
						// the loop, and No moves on to the next row.
						if (MessageBox.Show(string.Concat(Constants._ThereWasAnProblemAddingRelationshipBetweenTheseRecords, ex.Message), Constants.PRODUCTNAME, MessageBoxButtons.YesNo, MessageBoxIcon.Stop) == DialogResult.Yes)
							break;
					}
				}
				// Reports count, the number of records whose Save returned; for example, 5
				// selected rows with one failure give 4.
				MessageBox.Show(string.Format(Constants._Relationships, count), Constants.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information);
				return;
			}
			catch
			{
				// Other exceptions, such as one thrown while setting up or showing a dialog, end
				// the method without a message. The finally block still ends the grid update.
				return;
			}
			finally
			{
				gridControl.EndUpdate();
			}
		}
		
		#endregion
		#endregion
	}
}
