/*
 * Fills one grid control with records chosen by ShowType and keeps its columns, editors and
 * buttons in step with what is bound. UpdateDataSource resolves the record list into its ref
 * argument. SetUpGrid binds that object, lets the view rebuild its columns and hides columns whose
 * field names lack a Standard, Custom or Sticky prefix. UpdateDataGridSource then walks those
 * generated columns to initialize their fields and attach an editor, so it only does work once
 * columns exist. SetupGridSource binds activity or opportunity lists directly instead. The
 * remaining handlers toggle buttons on selection, mirror UltraGrid column moves and resizes into
 * the columns list, and show or close a loading splash.
 */
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Helpers;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Layout;
using DevExpress.XtraGrid.Views.Layout.ViewInfo;
using DevExpress.XtraSplashScreen;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Act.Framework;
using Act.Framework.Activities;
using Act.Framework.Companies;
using Act.Framework.Contacts;
using Act.Framework.CustomEntities;
using Act.Framework.Groups;
using Act.Framework.MutableEntities;
using Act.Framework.Opportunities;
using Act.UI;
using Act.Shared;
using Act.Shared.Collections;
using Act.Shared.Diagnostics;
using Act.Shared.Windows.Forms;
using TeldaFen.Licensing;
using MergeToWord;
using Act.Framework.ComponentModel;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.StyleFormatConditions;

namespace TeldaFen.Grid
{
    public partial class CSEDataGrid : System.Windows.Forms.UserControl
    {
        #region Constructors


        #endregion


        #region Public Methods

        /// <summary>
        /// Set Data
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void UpdateDataSource(ref CustomEntityList<CustomSubEntity> childRecordCollection)
        {
            // ShowType is checked first, so ResultSet and CustomTable win over any ChildTable. If
            // no branch matches, for example ChildTable is null with another ShowType, the ref
            // argument keeps the value the caller passed in.
            if (ShowType == ShowTypes.ResultSet)
            {
                // The existing CustomEntityList property is handed back as is, with no fetch.
                childRecordCollection = CustomEntityList;
            }
            else if (ShowType == ShowTypes.CustomTable)
            {
                // Every row the custom table returns is used, with no parent filter.
                childRecordCollection = CustomTable.GetRows();
            }
            else if (ChildTable != null)
            {
                // The parent-table branches come before the ShowType branches. So the ChildRecords
                // and CustomEntity lookups are reached only when ParentTableName matches none of
                // the four entity constants.
                if (ParentTableName == TeldaFen.Language.Constants.Contacts)
                {
                    // The contact comes from the Act application's active view, not from
                    // ParentRecord. If that current record is not a Contact, the cast throws, and
                    // nothing in this method catches it.
                    childRecordCollection = ChildTable.GetContactSubEntityRecords((Contact)MetadataManager.ActApplication.ActiveView.CurrentRecord);
                }
                else if (ParentTableName == TeldaFen.Language.Constants.Companies)
                {
                    // ParentRecord is cast to Company. A null or differently typed parent fails
                    // inside this call or the cast, not here.
                    childRecordCollection = ChildTable.GetCompanySubEntityRecords((Company)ParentRecord);
                }
                else if (ParentTableName == TeldaFen.Language.Constants.Groups)
                {
                    // Same pattern as the company branch, with ParentRecord cast to Group.
                    childRecordCollection = ChildTable.GetGroupSubEntityRecords((Group)ParentRecord);
                }
                else if (ParentTableName == TeldaFen.Language.Constants.Opportunity)
                {
                    // Same pattern, with ParentRecord cast to Opportunity.
                    childRecordCollection = ChildTable.GetOpportunitySubEntityRecords((Opportunity)ParentRecord);
                }
                else if (ShowType == ShowTypes.ChildRecords)
                {
                    // When ParentRecord is null, the collection keeps its incoming value. The
                    // parent ID is passed to the relationship as a string.
                    if (ParentRecord != null)
                        childRecordCollection = Relationship.GetChildRecords(ParentRecord.ID.ToString());
                }
                else if (ShowType == ShowTypes.CustomEntity && ChildRecord != null)
                {
                    // One handler covers every lookup below. On any exception,
                    // childRecordCollection keeps whatever was last assigned: the incoming value,
                    // or a potential-parent list from an earlier block.
                    try
                    {
                        // IDs from every matching link type go into this one list, with no
                        // de-duplication here. At the end they are reloaded through the child
                        // table's manager, so the result holds only records found by the blocks
                        // below. If no block adds anything, an empty ID array is passed.
                        ArrayList GUIDList = new ArrayList();
                        // If ChildRecord is not a CustomSubEntity, this cast throws and the empty
                        // handler leaves the collection unchanged.
                        CustomSubEntity acrChildRecord = (CustomSubEntity)ChildRecord;

                        // Each same-type block runs only when both the child and the parent custom
                        // table link to that entity kind. The blocks do not exclude each other, so
                        // a relationship linked through both contacts and companies adds IDs from
                        // both.
                        if (Relationship.CustomTableChild.LinksToContacts && Relationship.CustomTableParent.LinksToContacts)
                        {
                            // Get User List
                            ContactList contactList = (ContactList)acrChildRecord.GetContacts(null);
                            // Only the first linked contact counts. For a child linked to contacts
                            // A and B, only A's potential parents are collected.
                            if (contactList != null && contactList.Count > 0)
                            {
                                // Get Access
                                childRecordCollection = Relationship.GetPotentialParentList(contactList[0]);
                                // childRecordCollection is reused as a scratch list in each block
                                // and is overwritten each time. The IDs survive only through
                                // GUIDList.
                                foreach (CustomSubEntity foundChildRecord in childRecordCollection)
                                    GUIDList.Add(foundChildRecord.ID);
                            }
                        }


                        // Company links work like the contact block: only the first linked company
                        // is used.
                        if (Relationship.CustomTableChild.LinksToCompanies && Relationship.CustomTableParent.LinksToCompanies)
                        {
                            // Get Company Id
                            CompanyList companyList = (CompanyList)acrChildRecord.GetCompanies(null);
                            if (companyList != null && companyList.Count > 0)
                            {
                                // Get Access
                                childRecordCollection = Relationship.GetPotentialParentList(companyList[0]);
                                foreach (CustomSubEntity foundChildRecord in childRecordCollection)
                                    GUIDList.Add(foundChildRecord.ID);
                            }
                        }

                        // Group links: only the first linked group is used.
                        if (Relationship.CustomTableChild.LinksToGroups && Relationship.CustomTableParent.LinksToGroups)
                        {
                            // Get Id
                            GroupList groupList = (GroupList)acrChildRecord.GetGroups(null);
                            if (groupList != null && groupList.Count > 0)
                            {
                                // Get Access
                                childRecordCollection = Relationship.GetPotentialParentList(groupList[0]);
                                foreach (CustomSubEntity foundChildRecord in childRecordCollection)
                                    GUIDList.Add(foundChildRecord.ID);
                            }
                        }

                        // Opportunity links: only the first linked opportunity is used.
                        if (Relationship.CustomTableChild.LinksToOpportunities && Relationship.CustomTableParent.LinksToOpportunities)
                        {
                            // Get Id
                            OpportunityList oppList = (OpportunityList)acrChildRecord.GetOpportunities(null);
                            if (oppList != null && oppList.Count > 0)
                            {
                                // Get Access
                                childRecordCollection = Relationship.GetPotentialParentList(oppList[0]);

                                foreach (CustomSubEntity foundChildRecord in childRecordCollection)
                                    GUIDList.Add(foundChildRecord.ID);
                            }
                        }
                        //Contact - Company
                        if (Relationship.CustomTableChild.LinksToCompanies && Relationship.CustomTableParent.LinksToContacts)
                        {
                            // Get User List
                            ContactList contactList = (ContactList)acrChildRecord.GetContacts(null);

                            // sometimes colRecord is only contact ID and not GUID
                            if (contactList != null && contactList.Count > 0 && contactList[0].ID != Guid.Empty)
                            {
                                // Get Contact GUID
                                Contact selectedContact = contactList[0];

                                // get linked company
                                CompanyList linkedCompanies = (CompanyList)selectedContact.GetCompanies(null);

                                // This is the cross-type case, where the child links to companies
                                // and the parent to contacts. It goes from the child's first
                                // contact to that contact's first company and collects that
                                // company's potential parents. Contacts with an empty ID were
                                // already skipped by the check above.
                                if (linkedCompanies != null && linkedCompanies.Count > 0)
                                {
                                    // If the contact belongs to several companies, all but the
                                    // first are ignored.
                                    Company selectedCompany = linkedCompanies[0];

                                    // Get Access                            
                                    childRecordCollection = Relationship.GetPotentialParentList(selectedCompany);
                                    // These IDs join any collected by the same-type blocks above.
                                    foreach (CustomSubEntity foundChildRecord in childRecordCollection)
                                        GUIDList.Add(foundChildRecord.ID);
                                }
                            }
                        }

                        // always update final child record collection considering all possible condition…
                        childRecordCollection = Relationship.CustomTableChild.Manager.GetCustomEntitiesByID(null, (Guid[])GUIDList.ToArray(typeof(Guid)));
                    }
                    catch (Exception) { }
                }
            }
        }

        /// <summary>
        /// Update datagrid
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void UpdateDataGridSource()
        {
            // Runs only when the view already has columns, so it must follow a binding such as
            // SetUpGrid that generated them. With no columns it does nothing.
            if (gridControlCSE != null && gridViewCSE.Columns != null && gridViewCSE.Columns.Count > 0)
            {
                foreach (GridColumn col in gridViewCSE.Columns)
                {
                    // The data controller column with the same field name supplies its
                    // PropertyDescriptor, cast to FieldClass. A grid column with no matching data
                    // column, or a descriptor of another type, makes this line throw, and nothing
                    // here catches it.
                    FieldClass gridColumnFieldInstance = (FieldClass)((IEnumerable<DevExpress.Data.DataColumnInfo>)gridViewCSE.DataController.Columns).FirstOrDefault<DevExpress.Data.DataColumnInfo>(info => info.FieldName == col.FieldName).PropertyDescriptor;

                    // Each field is initialized before its flags are read below. For a
                    // relationship field, the matching field on the child custom table, named by
                    // PropertyFromCSE, is initialized too.
                    gridColumnFieldInstance.Initialize();
                    if (gridColumnFieldInstance.Relationship != null)
                        gridColumnFieldInstance.Relationship.CustomTableChild.GetField(gridColumnFieldInstance.Relationship.PropertyFromCSE).Initialize();

                    // Linked fields, Opportunity fields and the report-to, managed-by, spoke-with
                    // and private-with kinds get the editor age. Every other column keeps the
                    // editor it already had.
                    if (gridColumnFieldInstance.IsLinked ||
                        gridColumnFieldInstance.IsFieldOf(TeldaFen.Language.Constants.Opportunity) ||
                        gridColumnFieldInstance.IsReportTo ||
                        gridColumnFieldInstance.IsManageBy ||
                        gridColumnFieldInstance.IsSpokeWith ||
                        gridColumnFieldInstance.IsPrivateWith
                    )
                    {
                        try
                        {
                            // An exception while assigning the editor is swallowed, so one failing
                            // column does not stop the loop over the rest.
                            col.ColumnEdit = age;
                        }
                        catch (Exception){}
                    }
                }
            }
        }

        /// <summary>
        /// Handle CellTag Click
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void HyperLinkRepository_HyperlinkClick(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Set up Grid
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SetUpGrid(object childRecordCollection)
        {
            try
            {
                // The source is unbound and the columns are cleared before rebinding. With no
                // columns left, the view builds a fresh column set from the new source's
                // properties instead of keeping the previous layout.
                this.gridControlCSE.DataSource = null;
                this.gridViewCSE.Columns.Clear();

                this.gridControlCSE.RefreshDataSource();

                // Errors from binding or from the visibility pass are swallowed by the inner
                // handler and never reach the log below. Only failures while clearing or
                // refreshing reach the outer handler.
                try
                {
                    // The argument is typed as object, so whatever UpdateDataSource produced is
                    // bound unchanged, including null.
                    this.gridControlCSE.DataSource = childRecordCollection;

                    // Refreshing right after binding makes the generated columns available to the
                    // loop below.
                    this.gridControlCSE.RefreshDataSource();

                    foreach (DevExpress.XtraGrid.Columns.GridColumn col in gridViewCSE.Columns)
                    {
                        DevExpress.XtraGrid.Columns.GridColumn column = (DevExpress.XtraGrid.Columns.GridColumn)col;

                        // A column stays visible only if its field name contains the Standard,
                        // Custom or Sticky constant followed by a space. For example, a field
                        // named with the Custom constant, a space and then Notes is shown, while a
                        // field with none of these prefixes is hidden.
                        if (column.FieldName.Contains(TeldaFen.Language.Constants.Standard + " ") ||
                            column.FieldName.Contains(TeldaFen.Language.Constants.Custom + " "))
                            column.Visible = true;
                        else if (column.FieldName.Contains(TeldaFen.Language.Constants.Standard + " ") ||
                             column.FieldName.Contains(TeldaFen.Language.Constants.Sticky + " "))
                            column.Visible = true;
                        else
                            column.Visible = false;
                    }
                }
                catch (Exception )
                {
                }
            }
            catch (Exception error)
            {
                // Exceptions whose message equals NoFormatAvailable are dropped silently. All
                // others are written to the error log.
                if (error.Message != TeldaFen.Language.Constants.NoFormatAvailable)
                    Log.Write(TeldaFen.Language.Constants.ErrorSettingUpGrid, error, Log.DiagnosticLevel.ErrorLog);
            }
        }

        /// <summary>
        /// Use Metadata data sources where appropriate
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SetupGridSource()
        {
            // The locals are declared once for both cases, and each case uses only its own.
            ActivityList ActivityRecordList;
            DBFieldDescriptor PropertyDescriptorEnd;
            DBFieldDescriptor ActivityPropertyDescriptorStart;

            OpportunityList opportunityRecordList;
            DBFieldDescriptor PropertyDescriptorCustom;

            // Only Activities and Opportunities bind anything here. Any other ShowType leaves the
            // grid's data source untouched.
            switch (ShowType)
            {
                case ShowTypes.Activities:
                    // Two descriptors are looked up: the sort field orders the list descending,
                    // and the filter field must equal the StandardGroup_NotSensitive constant for
                    // an activity to be listed.
                    ActivityPropertyDescriptorStart = (DBFieldDescriptor)MetadataManager.ActFramework.Activities.GetActivityFieldDescriptor(TeldaFen.Language.Constants.ActivitySortField);
                    // The activity query covers 720 days on each side of the current time, roughly
                    // two years back and two years ahead. It asks for whole occurrences.
                    PropertyDescriptorEnd = (DBFieldDescriptor)MetadataManager.ActFramework.Activities.GetActivityFieldDescriptor(TeldaFen.Language.Constants.ActivityFilterField);

                    // Get a list of records
                    ActivityRecordList = (ActivityList)MetadataManager.ActFramework.Activities.GetActivities(new ActivitySortCriteria((ActivityFieldDescriptor)ActivityPropertyDescriptorStart, System.ComponentModel.ListSortDirection.Descending), new IActivityFilterCriteria[] { new ActivityComparisonFilterCriteria((ActivityFieldDescriptor)PropertyDescriptorEnd, ComparisonFilterCriteria.Operation.EqualTo, TeldaFen.Language.Constants.StandardGroup_NotSensitive) }, DateTime.Now.AddDays(-720d), DateTime.Now.AddDays(720d), FirstInstanceRestriction.WholeOccurrences, false);

                    // These six display fields, including the sort field again, are the values the
                    // activity list exposes to the grid.
                    ActivityRecordList.DisplayFields.Add(MetadataManager.ActFramework.Activities.GetActivityFieldDescriptor(TeldaFen.Language.Constants.ActivityDisplayField1));
                    ActivityRecordList.DisplayFields.Add(MetadataManager.ActFramework.Activities.GetActivityFieldDescriptor(TeldaFen.Language.Constants.ActivitySortField));
                    ActivityRecordList.DisplayFields.Add(MetadataManager.ActFramework.Activities.GetActivityFieldDescriptor(TeldaFen.Language.Constants.ActivityDisplayField2));
                    ActivityRecordList.DisplayFields.Add(MetadataManager.ActFramework.Activities.GetActivityFieldDescriptor(TeldaFen.Language.Constants.ActivityDisplayField3));
                    ActivityRecordList.DisplayFields.Add(MetadataManager.ActFramework.Activities.GetActivityFieldDescriptor(TeldaFen.Language.Constants.ActivityDisplayField4));
                    ActivityRecordList.DisplayFields.Add(MetadataManager.ActFramework.Activities.GetActivityFieldDescriptor(TeldaFen.Language.Constants.ActivityDisplayField5));

                    // The source is reset to null before the new list is assigned, the same order
                    // SetUpGrid uses when rebinding.
                    this.gridControlCSE.DataSource = null;
                    this.gridControlCSE.DataSource = ActivityRecordList;
                    break;
                // The opportunities case is not filtered and has no date window. It is only sorted
                // descending by OpportunitySortField.
                case ShowTypes.Opportunities:
                    // The sort descriptor comes from the opportunity manager. The display fields
                    // below are looked up through FieldManager instead.
                    PropertyDescriptorCustom = (DBFieldDescriptor)MetadataManager.ActFramework.Opportunities.GetOpportunityFieldDescriptor(TeldaFen.Language.Constants.OpportunitySortField);
                    opportunityRecordList = (OpportunityList)MetadataManager.ActFramework.Opportunities.GetOpportunities(new SortCriteria[] { new SortCriteria(PropertyDescriptorCustom, System.ComponentModel.ListSortDirection.Descending) });

                    // Set Columns
                    opportunityRecordList.DisplayFields.Add(MetadataManager.FieldManager.GetFields(EntityTypes.Opportunity).GetField(TeldaFen.Language.Constants.OpportunityDisplayField1));
                    // The display fields include the linked Contacts and Companies fields, looked
                    // up by the same constants UpdateDataSource compares parent table names with.
                    opportunityRecordList.DisplayFields.Add(MetadataManager.FieldManager.GetFields(EntityTypes.Opportunity).GetField(TeldaFen.Language.Constants.OpportunityDisplayField2));
                    opportunityRecordList.DisplayFields.Add(MetadataManager.FieldManager.GetFields(EntityTypes.Opportunity).GetField(TeldaFen.Language.Constants.Contacts));
                    opportunityRecordList.DisplayFields.Add(MetadataManager.FieldManager.GetFields(EntityTypes.Opportunity).GetField(TeldaFen.Language.Constants.Companies));

                    // The list is rebound the same way as activities: cleared to null, then
                    // assigned.
                    this.gridControlCSE.DataSource = null;
                    this.gridControlCSE.DataSource = opportunityRecordList;
                    break;
            }
        }

        /// <summary>
        /// Set up Button Access
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SetUpButtonAccess()
        {
            // Any selected row shows buttonMergeToWord and afq. afj also needs the administrator
            // flag. With nothing selected, all three are hidden.
            if (gridViewCSE.SelectedRowsCount != 0)
            {
                this.buttonMergeToWord.Visible = true;
                this.afq.Visible = true;

                // For a non-administrator with a selection, afj keeps whatever visibility it
                // already had.
                if (this.MetadataManager.IsAdministrator)
                    this.afj.Visible = true;
            }
            else
            {
                this.buttonMergeToWord.Visible = false;
                this.afq.Visible = false;
                this.afj.Visible = false;
            }
        }

        /// <summary>
        /// Set position columns changed (I WISH I COULD GET RID OF THIS)
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void UltraGrid1_AfterColPosChanged(object sender, AfterColPosChangedEventArgs e)
        {
            // Only the event's PosChanged value decides the branch, and values other than Moved
            // and Sized are ignored.
            PosChanged FirstElementPosChanged;
            FirstElementPosChanged = e.PosChanged;

            // Columns are matched by comparing FieldName with the UltraGrid column key.
            if (FirstElementPosChanged == PosChanged.Moved)
            {
                // The moved column is looked up in columns by the Infragistics column key. Only the
                // first changed header is mirrored.
                if (columns == null)
                    return;

                // Var used to load colls when removing wrong placed column
                GridColumn movedColumn = null;

                // Find position of column and remove it
                foreach (GridColumn col in columns)
                    if (col.FieldName == e.ColumnHeaders[0].Column.Key)
                    {
                        // Only the first field-name match is moved, even if columns holds several
                        // columns with that name.
                        movedColumn = col;

                        // Prompt end of loop
                        break;
                    }

                // With no match, the list is left as is. After removal the target index is capped
                // at the remaining count. For example, with 5 columns left and a VisiblePosition
                // of 7, the column is inserted at index 5, the end.
                if (movedColumn == null)
                    return;

                // Remove column
                columns.Remove(movedColumn);

                // Put column on where moved
                columns.Insert(Math.Min(e.ColumnHeaders[0].VisiblePosition, columns.Count), movedColumn);
            }
            else if (FirstElementPosChanged == PosChanged.Sized)
            {
                // Unlike a move, a resize updates every match, not just the first.
                if (columns == null)
                    return;

                // A resized UltraGrid column copies its width to every column in columns with the same
                // field name.
                foreach (GridColumn col in columns)
                    if (col.FieldName == e.ColumnHeaders[0].Column.Key)
                        col.Width = e.ColumnHeaders[0].Column.Width;
            }
        }

        /// <summary>
        /// Set column widths
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void BestFitColumnsBtn_Click(object sender, EventArgs e)
        {
            // The view sizes all its columns to fit their content.
            gridViewCSE.BestFitColumns();
        }

        /// <summary>
        /// Toggle filter row
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ToggleFilterRowBtn_Click(object sender, EventArgs e)
        {
            // Hiding the auto-filter row also clears every column filter, so no filter stays in
            // effect without a visible row to edit it. Showing the row keeps any existing filters.
            if (gridViewCSE.OptionsView.ShowAutoFilterRow)
            {
                gridViewCSE.OptionsView.ShowAutoFilterRow = !gridViewCSE.OptionsView.ShowAutoFilterRow;
                gridViewCSE.ClearColumnsFilter();
            }
            else
                gridViewCSE.OptionsView.ShowAutoFilterRow = !gridViewCSE.OptionsView.ShowAutoFilterRow;
        }

        /// <summary>
        /// Show loading form
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowLoadingForm(object sender, EventArgs e)
        {
            // Any splash that is already open is closed first, so each call starts with one fresh
            // loading form. With false, closing when none is open does not throw.
            SplashScreenManager.CloseForm(false);
            SplashScreenManager.ShowForm(typeof(LoadingForm));
            // The description can only be set once the form has been requested, so it comes after
            // ShowForm.
            SplashScreenManager.Default.SetWaitFormDescription(TeldaFen.Language.Constants.LoadingMessage);

            // The message loop is pumped until the splash reports that it is visible. The caller
            // continues only once the loading form is on screen, and the UI thread stays in this
            // loop until then.
            while (!SplashScreenManager.Default.IsSplashFormVisible)
                System.Windows.Forms.Application.DoEvents();
        }

        /// <summary>
        /// Close loading form
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void CloseLoadingForm(object sender, EventArgs e)
        {
            // Closes the splash shown by ShowLoadingForm. With false, it does not throw when none
            // is open.
            SplashScreenManager.CloseForm(false);
        }

        #endregion
    }
}
