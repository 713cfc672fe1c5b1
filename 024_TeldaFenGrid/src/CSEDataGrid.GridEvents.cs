/*
 * Handles events of a DevExpress grid that lists custom sub-entities. A double-click style load on
 * a focused row either opens the linked contacts in the host application or opens an edit dialog
 * for the row and copies the saved values back into its cells. When the primary table links
 * contacts or companies and the focused column has an empty field name, the contacts of all
 * selected rows are made the active row set, and the view switches to a detail or list view. The
 * remaining handlers update a row-count label and release components on disposal.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Windows.Forms;
using Act.Framework.Companies;
using Act.Framework.Contacts;
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;
using Act.UI;
using DevExpress.XtraGrid.Columns;

namespace TeldaFen.Grid
{
    public partial class CSEDataGrid : UserControl
    {
        #region OnCSELoad

        private void OnCSELoad(object sender, EventArgs e)
        {
            // A negative handle means no data row has focus, so nothing is opened or edited.
            if (gridViewCSE.FocusedRowHandle < 0)
                return;

            if (PrimaryTable != null && (PrimaryTable.HasContacts || PrimaryTable.HasCompanies))
            {
                string fieldName = gridViewCSE.FocusedColumn.FieldName;
                if (fieldName == "")
                {
                    // Contact IDs from every selected row are gathered first and then looked up in
                    // one call; duplicates are kept, so two rows linked to the same contact add
                    // its ID twice.
                    ArrayList contactIds = new ArrayList();
                    foreach (MutableEntity customSubEntity in GetSelectedRowValues())
                    {
                        ContactList contactlist = (ContactList)((CustomSubEntity)customSubEntity).GetContacts(null);
                        if (contactlist != null)
                        {
                            foreach (Contact contact in contactlist)
                            {
                                contactIds.Add(contact.ID);
                            }
                        }
                    }

                    // If no selected row had contacts, the ID array is empty, and a null or empty
                    // result returns without changing the application's view.
                    ContactList contacts = (ContactList)MetadataManager.ActFramework.Contacts.GetContactsByID(null, (Guid[])contactIds.ToArray(typeof(Guid)));
                    if (contacts == null || contacts.Count <= 0)
                        return;

                    BindingFlags bindingFlags = BindingFlags.Instance | BindingFlags.Public;
                    // SetActiveRowSet is looked up among public instance methods by its exact
                    // parameter types, ContactList and IContactSource. It is then invoked on the
                    // application state with the contact source built for the same list.
                    MethodInfo methodInfo = typeof(ActApplicationState).GetMethod("SetActiveRowSet", bindingFlags, null, new[] { typeof(ContactList), typeof(IContactSource) }, null);
                    methodInfo.Invoke(MetadataManager.ActApplication.ApplicationState,
                        new object[] { contacts, MetadataManager.ActFramework.Lookups.GetContactSource(contacts) });

                    // One contact opens the detail view; two or more open the list view over the
                    // row set just made active.
                    if (contacts.Count == 1)
                        MetadataManager.ActApplication.ContactViews.ShowDetailView();
                    else
                        MetadataManager.ActApplication.ContactViews.ShowListView();
                    // Returning here keeps the edit path below from running once contacts have
                    // been shown.
                    return;
                }

                if (fieldName == "")
                {
                    if (!PrimaryTable.HasCompanies)
                        return;

                    ArrayList companyIds = new ArrayList();
                    int[] selectedRows = gridViewCSE.GetSelectedRows();
                    for (int i = 0; i < selectedRows.Length; i++)
                    {
                        CompanyList companies = (CompanyList)((CustomSubEntity)gridViewCSE.GetRow(selectedRows[i])).GetCompanies(null);
                        if (companies == null)
                            continue;
                        foreach (Company company in companies)
                        {
                            companyIds.Add(company.ID);
                        }
                    }

                    CompanyList companyList = (CompanyList)MetadataManager.ActFramework.Companies.GetCompaniesByID(null, (Guid[])companyIds.ToArray(typeof(Guid)));
                    if (companyList == null || companyList.Count <= 0)
                        return;

                    if (companyList.Count == 1)
                    {
                        MetadataManager.ActApplication.CompanyViews.SetCurrentCompany(companyList[0]);
                        MetadataManager.ActApplication.CompanyViews.ShowDetailView();
                    }
                    else
                    {
                        MetadataManager.ActApplication.ApplicationState.SetActiveCompanies(companyList);
                        MetadataManager.ActApplication.CompanyViews.ShowListView();
                    }
                    return;
                }
            }

            // This point is reached when the primary table is null, when it links neither contacts
            // nor companies, or when the focused column's field name is not empty.
            UIHelper uiHelper = new UIHelper(MetadataManager);
            CustomSubEntity subEntity = (CustomSubEntity)gridViewCSE.GetRow(gridViewCSE.FocusedRowHandle);
            uiHelper.EditCustomSubEntity(this.CustomTable, subEntity);
            // After the edit dialog, the sub-entity is fetched again by its ID so that the cells
            // are filled from the manager's copy of the row.
            subEntity = ((CustomEntityManager<CustomSubEntity>)PrimaryTable.Manager)
                    .GetCustomEntitiesByID(null, new[] { subEntity.ID })[0];
            foreach (GridColumn column in gridViewCSE.Columns)
            {
                try
                {
                    // Each column is read by using its field name as a display name. A value whose
                    // runtime type is exactly System.Object is not written. A column whose read
                    // throws, including a null value failing on GetType, is skipped by the empty
                    // catch so the other columns still update.
                    object fieldValue = subEntity.Fields[column.FieldName, FieldNameType.Display];
                    if (fieldValue.GetType().ToString() != "System.Object")
                        gridViewCSE.SetRowCellValue(gridViewCSE.FocusedRowHandle, column, fieldValue);
                }
                catch (Exception)
                {
                }
            }
        }

        #endregion

        #region OnCSEValueNeeded

        private void OnCSEValueNeeded(object sender, DevExpress.Data.UnboundSourceValueNeededEventArgs e)
        {
        }

        #endregion

        #region OnCSEValuePushed

        private void OnCSEValuePushed(object sender, DevExpress.Data.UnboundSourceValuePushedEventArgs e)
        {
        }

        #endregion

        #region MouseHandlers

        private void OnSelectionChanged(object sender, EventArgs e)
        {
            // The label shows the view's row count as text, so a view with 3 rows shows "3".
            if (gridViewCSE.RowCount == 1)
                agf.Text = string.Format("{0}", gridViewCSE.RowCount);
            else
                agf.Text = string.Format("{0}", gridViewCSE.RowCount);
        }

        private void TabEllipsisClick(object sender, EventArgs e)
        {
            TabEllipsisClick();
        }

        private void MouseClicked(object sender, EventArgs e)
        {
            MouseClicked();
        }

        private void MouseClicked()
        {

        }

        private void TabEllipsisClick()
        {

        }

        private void OnGridClick(object sender, EventArgs e)
        {
        }

        #endregion

        #region Dispose

        protected override void Dispose(bool disposing)
        {
            // components is released only on the disposing path, while base.Dispose runs in both cases.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion
    }
}
