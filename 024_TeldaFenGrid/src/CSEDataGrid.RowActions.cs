/*
 * Handles context-menu and button actions on the grid's selected rows: copying their IDs to the
 * clipboard, pasting them back as new records, and opening the linked contacts, companies, groups
 * or opportunities in the host application. Copy writes a pipe-separated text that paste parses,
 * so the two must keep the same format. Each linked-record handler collects IDs from the selected
 * rows and reloads them in one batch by ID. It then shows a detail view for a single result or a
 * list view for several. The contact handler also starts an email to the contacts it finds.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;
using Act.Framework;
using Act.Framework.Companies;
using Act.Framework.Contacts;
using Act.Framework.CustomEntities;
using Act.Framework.Groups;
using Act.Framework.MutableEntities;
using Act.Framework.Opportunities;
using Act.UI;
using EVLEVAN.Logging;

namespace TeldaFen.Grid
{
	public partial class CSEDataGrid : System.Windows.Forms.UserControl
	{
		private void DataGridCopy_Click(object sender, EventArgs e)
		{
			// Text has the form "Table:<name>" followed by "|ID:<id>" for each selected row, so
			// table Orders with two rows gives "Table:Orders|ID:a|ID:b".
			string text = "Table:" + PrimaryTable.Name;
			int[] rows = gridViewCSE.GetSelectedRows();

			for (int i = 0; i < rows.Length; i++)
			{
				object row = gridViewCSE.GetRow(rows[i]);
				// Rows for which GetRow returns null add nothing to the text.
				if (row != null)
				{
					CustomSubEntity data = (CustomSubEntity)row;
					text = text + "|ID:" + data.ID.ToString();
				}
			}

			Clipboard.SetText(text);
		}

		private void DataGridPaste_Click(object sender, EventArgs e)
		{
			string text = Clipboard.GetText();
			ArrayList ids = new ArrayList();

			try
			{
				string tableName;
				// Text not in the copy format throws here, for example a part with no ':'. The
				// error is logged and the method returns, but the outer finally still refreshes
				// the grid.
				try
				{
					string[] parts = text.Split('|');
					tableName = parts[0].Split(':')[1];
					for (int i = 1; i <= parts.Length - 1; i++)
					{
						ids.Add(parts[i].Split(':')[1]);
					}
				}
				catch (Exception ex)
				{
					Log.WriteLine(ex.ToString(), Log.DiagnosticLevel.ErrorLog, false);
					return;
				}

				// Records are pasted only into the same table they were copied from. For any other
				// table nothing is created, though the grid is still refreshed.
				if (string.Equals(PrimaryTable.Name ?? "", tableName ?? ""))
				{
					// IDs are processed in the reverse of their copied order.
					ids.Reverse();
					int count = 0;
					foreach (string id in ids)
					{
						count++;
						CustomSubEntity source = (CustomSubEntity)PrimaryTable.GetEntityByID(id);
						// IDs that no longer resolve to an entity are skipped.
						if (source != null)
						{
							CustomSubEntity target = CreateNewEntity(false);
							foreach (FieldClass field in PrimaryTable.FieldDescriptors)
							{
								try
								{
									// Primary key and read-only fields keep whatever value the new
									// entity was created with.
									if (!field.IsPrimaryKey && !field.IsReadOnly)
									{
										if (field.IsLinkField)
										{
											try
											{
												// A link field named like the parent table's primary
												// key is pointed at the current parent record, so
												// the copy attaches to the record now shown. Other
												// link fields take the source's value read through
												// LinkedField.
												if (ParentTable != null && ParentRecord != null && ParentTable.PrimaryKeyField != null
													&& string.Equals(ParentTable.PrimaryKeyField.Name ?? "", field.Name ?? ""))
												{
													field.SetValue(target, ParentRecord.ID.ToString());
												}
												else
												{
													object value = field.LinkedField.GetValue(source);
													field.SetValue(target, value);
												}
											}
											catch (Exception ex)
											{
												Log.WriteException("Unable to copy linked field value.", ex, Log.DiagnosticLevel.ErrorLog, 1, false);
											}
										}
										else
										{
											field.SetValue(target, field.GetValue(source));
										}
									}
								}
								catch (Exception ex)
								{
									// A failing field is logged and skipped so the rest of the
									// fields are still copied.
									Log.WriteException("Unable to copy field value.", ex, Log.DiagnosticLevel.ErrorLog, 1, false);
								}
							}
							// The new record is saved even if some of its fields could not be
							// copied.
							target.Update();
						}
					}
				}
			}
			catch (Exception ex)
			{
				Log.WriteException("Unable to paste records.", ex, Log.DiagnosticLevel.ErrorLog);
			}
			finally
			{
				// Runs on every path, including the early return after a parse failure.
				UpdateGrid();
			}
		}

		private void DataGridCEmail_Click(object sender, EventArgs e)
		{
			// Contacts from every selected row are gathered through GetSelectedRowValues. The same
			// contact may be added more than once.
			if (gridViewCSE.RowCount > 0 && PrimaryTable != null && PrimaryTable.IsContactLinked)
			{
				ArrayList contactList = new ArrayList();
				foreach (MutableEntity entity in GetSelectedRowValues())
				{
					ContactList list = ((CustomSubEntity)(object)entity).GetContacts(null);
					if (list != null)
					{
						foreach (Contact contact in list)
						{
							contactList.Add(contact.ID);
						}
					}
				}

				ContactList recipients = MetadataManager.ActFramework.Contacts.GetContactsByID(null, (Guid[])contactList.ToArray(typeof(Guid)));
				if (recipients != null && recipients.Count > 0)
				{
					// SendEmail is found by reflection as a public instance method taking exactly
					// a ContactList and an IContactSource. It is invoked on the current
					// application state.
					typeof(ActApplicationState).GetMethod("SendEmail",
						BindingFlags.Public |
						BindingFlags.Instance,
						null,
						new Type[] { typeof(ContactList), typeof(IContactSource) },
						null)
						.Invoke(MetadataManager.ActApp.ApplicationState, new object[] { recipients, MetadataManager.ActFramework.Lookups.LookupContacts(recipients) });

					// A single recipient opens the contact detail view, and several open the list
					// view.
					if (recipients.Count == 1)
					{
						MetadataManager.ActApp.UIContactManager.ShowDetailView();
					}
					else
					{
						MetadataManager.ActApp.UIContactManager.ShowListView();
					}
				}
			}
		}

		private void DataGridComE_Click(object sender, EventArgs e)
		{
			// The selected rows' linked companies are gathered the same way as contacts. One
			// result becomes the current company in a detail view, and several become the current
			// company list.
			if (gridViewCSE.RowCount > 0 && PrimaryTable.IsCompanyLinked)
			{
				ArrayList companyList = new ArrayList();
				int[] rows = gridViewCSE.GetSelectedRows();
				for (int i = 0; i < rows.Length; i++)
				{
					int row = rows[i];
					CompanyList list = ((CustomSubEntity)this.gridViewCSE.GetRow(row)).GetCompanies(null);
					if (list != null)
					{
						foreach (Company company in list)
						{
							companyList.Add(company.ID);
						}
					}
				}

				CompanyList recipients = MetadataManager.ActFramework.Companies.GetCompaniesByID(null, (Guid[])companyList.ToArray(typeof(Guid)));
				if (recipients != null && recipients.Count > 0)
				{
					if (recipients.Count == 1)
					{
						MetadataManager.ActApp.UICompanyManager.SetCurrentCompany(recipients[0]);
						MetadataManager.ActApp.UICompanyManager.ShowDetailView();
					}
					else
					{
						MetadataManager.ActApp.ApplicationState.SetCurrentCompanyList(recipients);
						MetadataManager.ActApp.UICompanyManager.ShowListView();
					}
				}
			}
		}

		private void DataGridGroupE_Click(object sender, EventArgs e)
		{
			// Same flow as the company handler, applied to linked groups.
			if (gridViewCSE.RowCount > 0 && PrimaryTable.IsGroupLinked)
			{
				ArrayList groupList = new ArrayList();
				int[] rows = gridViewCSE.GetSelectedRows();
				for (int i = 0; i < rows.Length; i++)
				{
					int row = rows[i];
					GroupList list = ((CustomSubEntity)this.gridViewCSE.GetRow(row)).GetGroups(null);
					if (list != null)
					{
						foreach (Group group in list)
						{
							groupList.Add(group.ID);
						}
					}
				}

				GroupList recipients = MetadataManager.ActFramework.Groups.GetGroupsByID(null, (Guid[])groupList.ToArray(typeof(Guid)));
				if (recipients != null && recipients.Count > 0)
				{
					if (recipients.Count == 1)
					{
						MetadataManager.ActApp.UIGroupManager.SetCurrentGroup(recipients[0]);
						MetadataManager.ActApp.UIGroupManager.ShowDetailView();
					}
					else
					{
						MetadataManager.ActApp.ApplicationState.SetCurrentGroupList(recipients);
						MetadataManager.ActApp.UIGroupManager.ShowListView();
					}
				}
			}
		}

		private void DataGridOE_Click(object sender, EventArgs e)
		{
			// Same flow as the company handler, applied to linked opportunities.
			if (gridViewCSE.RowCount > 0 && PrimaryTable.IsOpportunityLinked)
			{
				ArrayList opportList = new ArrayList();
				int[] rows = gridViewCSE.GetSelectedRows();
				for (int i = 0; i < rows.Length; i++)
				{
					int row = rows[i];
					OpportunityList list = ((CustomSubEntity)this.gridViewCSE.GetRow(row)).GetOpportunities(null);
					if (list != null)
					{
						foreach (Opportunity opportunity in list)
						{
							opportList.Add(opportunity.ID);
						}
					}
				}

				OpportunityList recipients = MetadataManager.ActFramework.Opportunities.GetOpportunitiesByID(null, (Guid[])opportList.ToArray(typeof(Guid)));
				if (recipients != null && recipients.Count > 0)
				{
					if (recipients.Count == 1)
					{
						MetadataManager.ActApp.UIOpportunityManager.SetCurrentOpportunity(recipients[0]);
						MetadataManager.ActApp.UIOpportunityManager.ShowDetailView();
					}
					else
					{
						MetadataManager.ActApp.ApplicationState.SetCurrentOpportunityList(recipients);
						MetadataManager.ActApp.UIOpportunityManager.ShowListView();
					}
				}
			}
		}

		private void DataGridConExport_Click(object sender, EventArgs e)
		{
			// The dialog receives the selected entities reloaded by ID through the table's
			// manager. It is shown modally and disposed after it closes, and then the host's
			// current view is refreshed.
			ReplaceField replaceField = new ReplaceField(MetadataManager);
			replaceField.PrimaryTable = PrimaryTable;

			List<Guid> customEntityGuids = new List<Guid>();
			int[] rows = gridViewCSE.GetSelectedRows();

			for (int i = 0; i < rows.Length; i++)
			{
				var data = gridViewCSE.GetRow(rows[i]);
				customEntityGuids.Add(((CustomSubEntity)data).ID);
			}

			// This cast requires the table's manager to be a CustomEntityManager of
			// CustomSubEntity.
			replaceField.Entities = ((CustomEntityManager<CustomSubEntity>)PrimaryTable.Manager).GetCustomEntitiesByID(null, customEntityGuids.ToArray());
			replaceField.ShowDialog();
			replaceField.Dispose();
			metadataManager.ActApp.RefreshCurrentView();
		}

		private void RecordActionMenuItem_Click(object sender, EventArgs e)
		{
			// The menu item and the button both run the same record action, with the original
			// sender passed through.
			RecordAction_Click(sender, e);
		}

		private void RecordActionButton_Click(object sender, EventArgs e)
		{
			RecordAction_Click(sender, e);
		}
	}
}
