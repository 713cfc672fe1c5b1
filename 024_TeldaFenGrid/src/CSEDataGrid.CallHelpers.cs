/*
 * Each helper here takes its receiver and arguments as object, casts them to one concrete type,
 * and then makes a single call or reads a single property, returning the result untyped. Because
 * of the casts, a wrong argument fails only at run time: a wrong type throws InvalidCastException,
 * and a null receiver throws NullReferenceException. Every method is marked NoInlining, so each
 * stays a separate call frame. Helpers chain, for example manager, then list, then item, and
 * enumeration runs through an enumerator helper, then MoveNext, then GetCurrent. No helper keeps
 * any state of its own.
 */
using System.Runtime.CompilerServices;

using System;
using System.Windows.Forms;

namespace TeldaFen.Grid
    {
    public partial class CSEDataGrid : UserControl
        {
        /// <summary>
        /// Reads FieldDescriptor from a FieldClass. If the value is a PropertyDescriptor, it can be
        /// passed on to GetPropertyValue, IsReadOnly, SetPropertyValue or GetMemberName, which cast
        /// it back, so a value of another type fails in those helpers rather than here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetFieldDescriptor(object field)
            {
            return ((FieldClass)field).FieldDescriptor;
            }

        /// <summary>
        /// A null descriptor throws NullReferenceException before any read happens. A null or
        /// mismatched component is left to the descriptor's own GetValue, because this helper adds
        /// no check of its own.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetPropertyValue(object descriptor, object component)
            {
            return ((System.ComponentModel.PropertyDescriptor)descriptor).GetValue(component);
            }

        /// <summary>
        /// No cast is applied, so any object, including null, reaches Parser.GetString unchanged,
        /// and the parser alone decides the result.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ParseString(object value)
            {
            return Parser.GetString(value);
            }

        /// <summary>
        /// This is the first step of the activity chain. The returned ActivityManager is the
        /// receiver that GetActivityInstancesByActivityId, GetActivityFieldDescriptor and
        /// GetTaskListItems cast back.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetActivityManager(object framework)
            {
            return ((Act.Framework.ActFramework)framework).Activities;
            }

        /// <summary>
        /// activityIds must be a real Guid[]. An object[] that holds Guids, or a List&lt;Guid&gt;,
        /// fails the cast with InvalidCastException even though its contents are Guids.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetActivityInstancesByActivityId(object activityManager, object activityIds)
            {
            return ((Act.Framework.Activities.ActivityManager)activityManager).GetActivityInstancesByActivityId((Guid[])activityIds);
            }

        /// <summary>
        /// Indexes an ActivityList through its own indexer. This helper adds no bounds check, so
        /// range rules and failures come from the list.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetActivityAt(object activityList, int index)
            {
            return ((Act.Framework.Activities.ActivityList)activityList)[index];
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetActUI(object metaDataManager)
            {
            return ((MetaDataManager)metaDataManager).ActUI;
            }

        /// <summary>
        /// Expects the ActApplication object itself. The same receiver type also serves
        /// GetUIOpportunityManager, GetUIContactManager, GetUICompanyManager, GetUIGroupManager and
        /// GetApplicationState.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetUIActivityManager(object application)
            {
            return ((Act.UI.ActApplication)application).UIActivityManager;
            }

        /// <summary>
        /// Both casts run before the editor is called, so a non-Activity throws before any UI
        /// opens. modal is passed through unchanged, and the editor's DialogResult goes back to the
        /// caller as-is.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DialogResult EditActivity(object uiActivityManager, object activity, bool modal)
            {
            return ((Act.UI.UIActivityManager)uiActivityManager).EditActivity((Act.Framework.Activities.Activity)activity, modal);
            }

        /// <summary>
        /// Calls the getter of the parameterized IsFieldType property by its accessor name. Casting
        /// null to string succeeds, so a null fieldType reaches the getter, while a non-string
        /// argument throws InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsFieldType(object field, object fieldType)
            {
            return ((FieldClass)field).get_IsFieldType((string)fieldType);
            }

        /// <summary>
        /// Calls the LookupRecord getter in the same way as IsFieldType: a null key passes through
        /// to the getter and a non-string key throws.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetLookupRecord(object field, object key)
            {
            return ((FieldClass)field).get_LookupRecord((string)key);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetUIOpportunityManager(object application)
            {
            return ((Act.UI.ActApplication)application).UIOpportunityManager;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ShowOpportunity(object uiOpportunityManager, object opportunity)
            {
            ((Act.UI.UIOpportunityManager)uiOpportunityManager).ShowOpportunity((Act.Framework.Opportunities.Opportunity)opportunity);
            }

        /// <summary>
        /// Each Is...Field helper in this file (opportunity, contact, company, group, lookup,
        /// related entity) reads one flag from FieldClass. Nothing here makes the flags exclusive,
        /// so when a caller tests several in turn, its order of tests decides which branch wins.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsOpportunityField(object field)
            {
            return ((FieldClass)field).IsOpportunityField;
            }

        /// <summary>
        /// sortCriteria must be a SortCriteria[] or null, since the cast lets null through. The
        /// contacts, companies and groups variants below have the same shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSubEntityOpportunities(object subEntity, object sortCriteria)
            {
            return ((Act.Framework.CustomEntities.CustomSubEntity)subEntity).GetOpportunities((Act.Shared.Collections.SortCriteria[])sortCriteria);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetOpportunityManager(object framework)
            {
            return ((Act.Framework.ActFramework)framework).Opportunities;
            }

        /// <summary>
        /// Asks the manager for the list form of one Opportunity. If that result is an
        /// OpportunityList, its items can be read back with GetOpportunityAt.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetOpportunityAsOpportunityList(object opportunityManager, object opportunity)
            {
            return ((Act.Framework.Opportunities.OpportunityManager)opportunityManager).GetOpportunityAsOpportunityList((Act.Framework.Opportunities.Opportunity)opportunity);
            }

        /// <summary>
        /// The runtime type must be DataList&lt;IData&gt; or derive from it. Class generics are
        /// invariant, so a DataList of some other element type fails the cast even if that element
        /// implements IData. GetSubEntityCount and GetDataListEnumerator use different DataList
        /// forms.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetDataListCount(object dataList)
            {
            return ((Act.Shared.Collections.DataList<Act.Shared.Collections.IData>)dataList).Count;
            }

        /// <summary>
        /// Like the other *At helpers, this indexes the concrete list type and leaves range errors
        /// to that type's indexer.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetOpportunityAt(object opportunityList, int index)
            {
            return ((Act.Framework.Opportunities.OpportunityList)opportunityList)[index];
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsContactField(object field)
            {
            return ((FieldClass)field).IsContactField;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSubEntityContacts(object subEntity, object sortCriteria)
            {
            return ((Act.Framework.CustomEntities.CustomSubEntity)subEntity).GetContacts((Act.Shared.Collections.SortCriteria[])sortCriteria);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetContactManager(object framework)
            {
            return ((Act.Framework.ActFramework)framework).Contacts;
            }

        /// <summary>
        /// Contact chain: GetContactManager gives the receiver, this gives a list form of one
        /// contact, and GetContactAt reads entries from the list by index.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetContactAsContactList(object contactManager, object contact)
            {
            return ((Act.Framework.Contacts.ContactManager)contactManager).GetContactAsContactList((Act.Framework.Contacts.Contact)contact);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetUIContactManager(object application)
            {
            return ((Act.UI.ActApplication)application).UIContactManager;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetContactAt(object contactList, int index)
            {
            return ((Act.Framework.Contacts.ContactList)contactList)[index];
            }

        /// <summary>
        /// The contact UI manager type lives in Act.UI.Contacts, while the company and group UI
        /// managers are cast from Act.UI. The Show helpers are therefore not interchangeable, and
        /// each needs the manager from its matching getter.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ShowContact(object uiContactManager, object contact)
            {
            ((Act.UI.Contacts.UIContactManager)uiContactManager).ShowContact((Act.Framework.Contacts.Contact)contact);
            }

        /// <summary>
        /// Passes no record, unlike ShowContact, so which contact the detail view shows is up to
        /// the UI contact manager's own state.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ShowContactDetailView(object uiContactManager)
            {
            ((Act.UI.Contacts.UIContactManager)uiContactManager).ShowDetailView();
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsCompanyField(object field)
            {
            return ((FieldClass)field).IsCompanyField;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSubEntityCompanies(object subEntity, object sortCriteria)
            {
            return ((Act.Framework.CustomEntities.CustomSubEntity)subEntity).GetCompanies((Act.Shared.Collections.SortCriteria[])sortCriteria);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCompanyManager(object framework)
            {
            return ((Act.Framework.ActFramework)framework).Companies;
            }

        /// <summary>
        /// Same pattern as the contact chain: the company manager makes a single-item list, and
        /// GetCompanyAt reads it by index.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCompanyAsCompanyList(object companyManager, object company)
            {
            return ((Act.Framework.Companies.CompanyManager)companyManager).GetCompanyAsCompanyList((Act.Framework.Companies.Company)company);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetUICompanyManager(object application)
            {
            return ((Act.UI.ActApplication)application).UICompanyManager;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCompanyAt(object companyList, int index)
            {
            return ((Act.Framework.Companies.CompanyList)companyList)[index];
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ShowCompany(object uiCompanyManager, object company)
            {
            ((Act.UI.UICompanyManager)uiCompanyManager).ShowCompany((Act.Framework.Companies.Company)company);
            }

        /// <summary>
        /// Acts only on the UI company manager's own state, because no company is passed in.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ShowCompanyDetailView(object uiCompanyManager)
            {
            ((Act.UI.UICompanyManager)uiCompanyManager).ShowDetailView();
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsGroupField(object field)
            {
            return ((FieldClass)field).IsGroupField;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetSubEntityGroups(object subEntity, object sortCriteria)
            {
            return ((Act.Framework.CustomEntities.CustomSubEntity)subEntity).GetGroups((Act.Shared.Collections.SortCriteria[])sortCriteria);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetGroupManager(object framework)
            {
            return ((Act.Framework.ActFramework)framework).Groups;
            }

        /// <summary>
        /// Group version of the manager-to-list step. It is read back with GetGroupAt and shown
        /// with ShowGroup or ShowGroupDetailView.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetGroupAsGroupList(object groupManager, object group)
            {
            return ((Act.Framework.Groups.GroupManager)groupManager).GetGroupAsGroupList((Act.Framework.Groups.Group)group);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetUIGroupManager(object application)
            {
            return ((Act.UI.ActApplication)application).UIGroupManager;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetGroupAt(object groupList, int index)
            {
            return ((Act.Framework.Groups.GroupList)groupList)[index];
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ShowGroup(object uiGroupManager, object group)
            {
            ((Act.UI.UIGroupManager)uiGroupManager).ShowGroup((Act.Framework.Groups.Group)group);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ShowGroupDetailView(object uiGroupManager)
            {
            ((Act.UI.UIGroupManager)uiGroupManager).ShowDetailView();
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsLookupField(object field)
            {
            return ((FieldClass)field).IsLookupField;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetFieldRelationship(object field)
            {
            return ((FieldClass)field).Relationship;
            }

        /// <summary>
        /// Counts a DataList&lt;CustomSubEntity&gt; specifically. The invariance note on
        /// GetDataListCount applies here too, so lists of other element types fail the cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetSubEntityCount(object subEntities)
            {
            return ((Act.Shared.Collections.DataList<Act.Framework.CustomEntities.CustomSubEntity>)subEntities).Count;
            }

        /// <summary>
        /// The args cast runs before the invoke, so wrong args never reach subscribers. A null
        /// handler throws NullReferenceException, so callers must check for subscribers first. A
        /// multicast handler runs its subscribers in order, and an exception from one stops the
        /// rest.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RaiseSubEntityFormClosed(object handler, object sender, object args)
            {
            ((CSEDataGrid.SubEntityFormClosedEventHandler)handler).Invoke(sender, (SubEntityFormClosedEventArgs)args);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetApplicationState(object application)
            {
            return ((Act.UI.ActApplication)application).ApplicationState;
            }

        /// <summary>
        /// Chain: GetApplicationState takes the ActApplication, and this reads CurrentContact from
        /// the returned state.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCurrentContact(object applicationState)
            {
            return ((Act.UI.ActApplicationState)applicationState).CurrentContact;
            }

        /// <summary>
        /// Advances an enumerator from GetCollectionEnumerator, GetArrayListEnumerator or
        /// GetDataListEnumerator. GetCurrent is only valid after this returns true, and a false
        /// return ends the loop.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool MoveNext(object enumerator)
            {
            return ((System.Collections.IEnumerator)enumerator).MoveNext();
            }

        /// <summary>
        /// Throws InvalidCastException if the object does not implement IDisposable and
        /// NullReferenceException on null. Callers that only sometimes hold a disposable object
        /// must test it before calling.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DisposeObject(object disposable)
            {
            ((IDisposable)disposable).Dispose();
            }

        /// <summary>
        /// Returns the contact's company id by value. It is usually compared with GuidEquals or
        /// gathered for GetCompaniesByID.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Guid GetContactCompanyID(object contact)
            {
            return ((Act.Framework.Contacts.Contact)contact).CompanyID;
            }

        /// <summary>
        /// Compares all 128 bits by value, so two separately parsed copies of the same Guid text
        /// compare equal.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GuidEquals(Guid left, Guid right)
            {
            return left == right;
            }

        /// <summary>
        /// Sort criteria come before the ids here. companyIds must be a real Guid[];
        /// ArrayListToArray with typeof(Guid) builds one from an ArrayList of Guids.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCompaniesByID(object companyManager, object sortCriteria, object companyIds)
            {
            return ((Act.Framework.Companies.CompanyManager)companyManager).GetCompaniesByID((Act.Shared.Collections.SortCriteria[])sortCriteria, (Guid[])companyIds);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Type GetTypeFromHandle(RuntimeTypeHandle handle)
            {
            return Type.GetTypeFromHandle(handle);
            }

        /// <summary>
        /// Copies the list into a new array whose element type is elementType. For example, three
        /// boxed Guids with typeof(Guid) give a Guid[3], and an empty list gives a zero-length
        /// array. An element that cannot be stored as that type throws InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ArrayListToArray(object list, Type elementType)
            {
            return ((System.Collections.ArrayList)list).ToArray(elementType);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsLoggedOn(object framework)
            {
            return ((Act.Framework.ActFramework)framework).IsLoggedOn;
            }

        /// <summary>
        /// throwException goes straight to SplashScreenManager.CloseForm, which decides whether
        /// closing when no form is shown counts as an error.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CloseSplashForm(bool throwException)
            {
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(throwException);
            }

        /// <summary>
        /// Only the form's Type is passed, so SplashScreenManager.ShowForm creates the form
        /// instance itself. GetTypeFromHandle can supply that Type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ShowSplashForm(Type formType)
            {
            DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(formType);
            }

        /// <summary>
        /// Pumps pending window messages on the calling thread. Other event handlers, including
        /// this grid's, can run re-entrantly inside the call, so any state they touch may change
        /// across it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DoEvents()
            {
            Application.DoEvents();
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDefaultSplashScreenManager()
            {
            return DevExpress.XtraSplashScreen.SplashScreenManager.Default;
            }

        /// <summary>
        /// Takes a manager instance, such as the one GetDefaultSplashScreenManager returns, and a
        /// null manager throws NullReferenceException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsSplashFormVisible(object splashScreenManager)
            {
            return ((DevExpress.XtraSplashScreen.SplashScreenManager)splashScreenManager).IsSplashFormVisible;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetControls(object control)
            {
            return ((Control)control).Controls;
            }

        /// <summary>
        /// key is matched against each control's Name, and with searchAllChildren set, nested
        /// controls are searched too. The result is a Control[], which is empty when nothing
        /// matches. Find throws ArgumentNullException for a null or empty key.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object FindControls(object controls, object key, bool searchAllChildren)
            {
            return ((Control.ControlCollection)controls).Find((string)key, searchAllChildren);
            }

        /// <summary>
        /// Start of the C1FlexGrid style chain: Styles, then Normal, then Border, then the border's
        /// Style enum, each a separate helper below.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetStyles(object flexGrid)
            {
            return ((C1.Win.C1FlexGrid.C1FlexGridBase)flexGrid).Styles;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetNormalStyle(object styles)
            {
            return ((C1.Win.C1FlexGrid.CellStyleCollection)styles).Normal;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetBorder(object cellStyle)
            {
            return ((C1.Win.C1FlexGrid.CellStyle)cellStyle).Border;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static C1.Win.C1FlexGrid.BorderStyleEnum GetBorderStyle(object border)
            {
            return ((C1.Win.C1FlexGrid.CellBorder)border).Style;
            }

        /// <summary>
        /// All three arguments are cast before CanI runs, so a wrong type in any position throws
        /// before the permission check happens.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool CanRoleAccess(object role, object user, object feature)
            {
            return ((Act.Framework.Roles.Role)role).CanI((Act.Framework.Users.User)user, (Act.Framework.Features.Feature)feature);
            }

        /// <summary>
        /// Both Log overloads are reached from this file. This one carries only a message, and
        /// WriteExceptionToLog adds the exception and a numeric code.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void WriteToLog(object message, Log.DiagnosticLevel level, bool flag)
            {
            Log.WriteToLog((string)message, level, flag);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetViewColumns(object columnView)
            {
            return ((DevExpress.XtraGrid.Views.Base.ColumnView)columnView).Columns;
            }

        /// <summary>
        /// Works only on types derived from CollectionBase. A collection that merely implements
        /// ICollection fails the cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetCollectionCount(object collection)
            {
            return ((System.Collections.CollectionBase)collection).Count;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCollectionEnumerator(object collection)
            {
            return ((System.Collections.CollectionBase)collection).GetEnumerator();
            }

        /// <summary>
        /// Reads the item at the enumerator's current position. Calling this before MoveNext has
        /// returned true, or after it has returned false, is invalid for standard enumerators.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCurrent(object enumerator)
            {
            return ((System.Collections.IEnumerator)enumerator).Current;
            }

        /// <summary>
        /// Chain for reading bound-column metadata: view, then DataController, then its Columns,
        /// then each DataColumnInfo's PropertyDescriptor.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDataController(object view)
            {
            return ((DevExpress.XtraGrid.Views.Base.BaseView)view).DataController;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDataControllerColumns(object dataController)
            {
            return ((DevExpress.Data.DataControllerBase)dataController).Columns;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetColumnPropertyDescriptor(object columnInfo)
            {
            return ((DevExpress.Data.DataColumnInfo)columnInfo).PropertyDescriptor;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static FieldDataTypes GetACTFieldType(object field)
            {
            return ((FieldClass)field).ACTFieldType;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDisplayField(object relationship)
            {
            return ((Relationship)relationship).DisplayField;
            }

        /// <summary>
        /// Two field lookups on ACTEntity exist here: GetField, and the getter of the parameterized
        /// FieldDescriptor property in GetEntityFieldDescriptor. Their results are different
        /// objects.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetEntityField(object entity, object fieldName)
            {
            return ((ACTEntity)entity).GetField((string)fieldName);
            }

        /// <summary>
        /// Casting null to RepositoryItem succeeds, so a null repositoryItem reaches the ColumnEdit
        /// setter unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetColumnEdit(object column, object repositoryItem)
            {
            ((DevExpress.XtraGrid.Columns.GridColumn)column).ColumnEdit = (DevExpress.XtraEditors.Repository.RepositoryItem)repositoryItem;
            }

        /// <summary>
        /// Empties the collection in place. The same instance stays referenced, so every holder of
        /// it now sees it empty.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ClearCollection(object collection)
            {
            ((System.Collections.CollectionBase)collection).Clear();
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetColumnFieldName(object column)
            {
            return ((DevExpress.XtraGrid.Columns.GridColumn)column).FieldName;
            }

        /// <summary>
        /// Returns the column's OptionsColumn object, which SetAllowEdit then changes; a change
        /// there applies to the column it came from.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetOptionsColumn(object column)
            {
            return ((DevExpress.XtraGrid.Columns.GridColumn)column).OptionsColumn;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAllowEdit(object optionsColumn, bool allowEdit)
            {
            ((DevExpress.XtraGrid.Columns.OptionsColumn)optionsColumn).AllowEdit = allowEdit;
            }

        /// <summary>
        /// Null for an exception object that was created but never thrown. The value is returned as
        /// object, so a caller casting it to string receives null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetStackTrace(object exception)
            {
            return ((Exception)exception).StackTrace;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetActivityFieldDescriptor(object activityManager, object fieldName)
            {
            return ((Act.Framework.Activities.ActivityManager)activityManager).GetFieldDescriptor((string)fieldName);
            }

        /// <summary>
        /// Local time, with Kind set to Local, so comparing it against UTC values needs a
        /// conversion first.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DateTime GetNow()
            {
            return DateTime.Now;
            }

        /// <summary>
        /// sortCriteria here is a single ActivitySortCriteria rather than an array as in the other
        /// queries, and filterCriteria must be an IActivityFilterCriteria[]. The dates, restriction
        /// and flag pass through untouched.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTaskListItems(object activityManager, object sortCriteria, object filterCriteria, DateTime startDate, DateTime endDate, Act.Framework.Activities.FirstInstanceRestriction restriction, bool flag)
            {
            return ((Act.Framework.Activities.ActivityManager)activityManager).GetTaskListItems((Act.Framework.Activities.ActivitySortCriteria)sortCriteria, (Act.Framework.Activities.IActivityFilterCriteria[])filterCriteria, startDate, endDate, restriction, flag);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetActivityFieldDescriptorCollection(object activityList)
            {
            return ((Act.Framework.Activities.ActivityList)activityList).FieldDescriptorCollection;
            }

        /// <summary>
        /// descriptor must be a PropertyDescriptor. A descriptor from GetActivityFieldDescriptor or
        /// GetEntityManagerFieldDescriptor qualifies only if it has that type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void AddDataDescriptor(object descriptors, object descriptor)
            {
            ((Act.Shared.Collections.DataList.DataDescriptorCollection)descriptors).Add((System.ComponentModel.PropertyDescriptor)descriptor);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetEntityManagerFieldDescriptor(object entityManager, object fieldName)
            {
            return ((Act.Framework.Entities.EntityManager)entityManager).GetFieldDescriptor((string)fieldName);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetOpportunities(object opportunityManager, object sortCriteria)
            {
            return ((Act.Framework.Opportunities.OpportunityManager)opportunityManager).GetOpportunities((Act.Shared.Collections.SortCriteria[])sortCriteria);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetEntityListFieldDescriptors(object entityList)
            {
            return ((Act.Framework.Entities.EntityList)entityList).FieldDescriptors;
            }

        /// <summary>
        /// Chain: MetaDataManager.ATM gives the ACTTableManager, which GetACTTable indexes by
        /// EntityTypes through its parameterized getter.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTableManager(object metaDataManager)
            {
            return ((MetaDataManager)metaDataManager).ATM;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetACTTable(object tableManager, EntityTypes entityType)
            {
            return ((ACTTableManager)tableManager).get_ACTTable(entityType);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetEntityFieldDescriptor(object entity, object fieldName)
            {
            return ((ACTEntity)entity).get_FieldDescriptor((string)fieldName);
            }

        /// <summary>
        /// The next four helpers read from an AfterColPosChangedEventArgs: the kind of change, the
        /// moved headers, each header's column, and its visible position.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Infragistics.Win.UltraWinGrid.PosChanged GetPosChanged(object args)
            {
            return ((Infragistics.Win.UltraWinGrid.AfterColPosChangedEventArgs)args).PosChanged;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetColumnHeaders(object args)
            {
            return ((Infragistics.Win.UltraWinGrid.AfterColPosChangedEventArgs)args).ColumnHeaders;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetHeaderColumn(object header)
            {
            return ((Infragistics.Win.UltraWinGrid.HeaderBase)header).Column;
            }

        /// <summary>
        /// Reads width from an UltraGridColumn, while SetGridColumnWidth writes to the GridColumn
        /// type named without a namespace, so the two helpers act on different grid types.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetUltraGridColumnWidth(object column)
            {
            return ((Infragistics.Win.UltraWinGrid.UltraGridColumn)column).Width;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetGridColumnWidth(object column, int width)
            {
            ((GridColumn)column).Width = width;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetVisiblePosition(object header)
            {
            return ((Infragistics.Win.UltraWinGrid.HeaderBase)header).VisiblePosition;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ShowPrintPreview(object view)
            {
            ((DevExpress.XtraGrid.Views.Base.BaseView)view).ShowPrintPreview();
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetOptionsView(object gridView)
            {
            return ((DevExpress.XtraGrid.Views.Grid.GridView)gridView).OptionsView;
            }

        /// <summary>
        /// The group panel's visibility is separate from any active grouping. ClearGrouping removes
        /// the grouped columns but does not touch ShowGroupPanel.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool GetShowGroupPanel(object optionsView)
            {
            return ((DevExpress.XtraGrid.Views.Grid.GridOptionsView)optionsView).ShowGroupPanel;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetShowGroupPanel(object optionsView, bool showGroupPanel)
            {
            ((DevExpress.XtraGrid.Views.Grid.GridOptionsView)optionsView).ShowGroupPanel = showGroupPanel;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ClearGrouping(object gridView)
            {
            ((DevExpress.XtraGrid.Views.Grid.GridView)gridView).ClearGrouping();
            }

        /// <summary>
        /// caption must be a string, and null passes the cast unchanged. A null manager throws
        /// NullReferenceException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetWaitFormCaption(object splashScreenManager, object caption)
            {
            ((DevExpress.XtraSplashScreen.SplashScreenManager)splashScreenManager).SetWaitFormCaption((string)caption);
            }

        /// <summary>
        /// Clipboard.SetText throws ArgumentNullException for a null or empty string, and clipboard
        /// calls need a single-threaded apartment thread.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetClipboardText(object text)
            {
            Clipboard.SetText((string)text);
            }

        /// <summary>
        /// Returns an empty string, not null, when the clipboard holds no text.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetClipboardText()
            {
            return Clipboard.GetText();
            }

        /// <summary>
        /// Adjacent separators give empty entries; for example, "a\t\tb" split on a tab yields "a",
        /// "", "b". A null or empty separator array splits on white space.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object SplitString(object text, object separators)
            {
            return ((string)text).Split((char[])separators);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetArrayListCount(object list)
            {
            return ((System.Collections.ArrayList)list).Count;
            }

        /// <summary>
        /// The ArrayList enumerator throws InvalidOperationException on MoveNext if the list is
        /// changed during the loop.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetArrayListEnumerator(object list)
            {
            return ((System.Collections.ArrayList)list).GetEnumerator();
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetRecordByID(object entity, object id)
            {
            return ((ACTEntity)entity).get_GetRecordByID((string)id);
            }

        /// <summary>
        /// Lets callers test a descriptor before SetPropertyValue, whose behaviour on a read-only
        /// descriptor belongs to the descriptor.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsReadOnly(object descriptor)
            {
            return ((System.ComponentModel.PropertyDescriptor)descriptor).IsReadOnly;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsRelatedEntityField(object field)
            {
            return ((FieldClass)field).IsRelatedEntityField;
            }

        /// <summary>
        /// Reads ChildTableField from the same Relationship that GetFieldRelationship returns and
        /// that GetDisplayField also reads.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetChildTableField(object relationship)
            {
            return ((Relationship)relationship).ChildTableField;
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetMemberName(object descriptor)
            {
            return ((System.ComponentModel.MemberDescriptor)descriptor).Name;
            }

        /// <summary>
        /// Writes value into component through the descriptor. The value is passed as object, so
        /// any type check happens inside the descriptor's SetValue.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPropertyValue(object descriptor, object component, object value)
            {
            ((System.ComponentModel.PropertyDescriptor)descriptor).SetValue(component, value);
            }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void WriteExceptionToLog(object message, object exception, Log.DiagnosticLevel level, int code, bool flag)
            {
            Log.WriteToLog((string)message, (Exception)exception, level, code, flag);
            }

        /// <summary>
        /// The cast rejects anything that is not a MutableEntity before Update is called.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void UpdateEntity(object entity)
            {
            ((Act.Framework.MutableEntities.MutableEntity)entity).Update();
            }

        /// <summary>
        /// Uses the non-generic DataList type, unlike GetDataListCount and GetSubEntityCount. The
        /// enumerator it returns is advanced with MoveNext and read with GetCurrent.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDataListEnumerator(object dataList)
            {
            return ((Act.Shared.Collections.DataList)dataList).GetEnumerator();
            }
        }
    }
