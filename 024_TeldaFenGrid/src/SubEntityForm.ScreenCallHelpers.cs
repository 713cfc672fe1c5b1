/*
 * Thin static adapters for the sub-entity form: each takes loosely typed object arguments, casts
 * them to the expected framework, WinForms or layout type, and performs exactly one property read
 * or write, event subscription, or call. Every cast is unchecked, so an argument of the wrong type
 * throws InvalidCastException; a null argument passes the cast but throws NullReferenceException
 * once a member is used on it. None of the helpers keep state. Where calls must happen in an order
 * (enumerator steps, paired suspend and resume, paired add and remove of handlers or message
 * filters), the caller is responsible for that order.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Act.UI.PickList;
using FocusEventHandler = System.EventHandler;
using Color = System.Drawing.Color;
using Log = EVLEVAN.Logging.Log;
using Act.Framework.License;
using Act.Framework.CustomEntities;
using TeldaFen.Grid.Scripting;
using TeldaFen.Grid.Layout;
using Act.Shared.Collections;
using LayoutScreen = TeldaFen.Grid.Layout.Screen;

namespace TeldaFen.Grid
{
    public partial class SubEntityForm : BaseDialog
    {
        /// <summary>
        /// Reads the live keyboard state at the moment of the call through the static
        /// Control.ModifierKeys, so no control instance is needed and the value can differ between
        /// two calls.
        /// </summary>
        internal static Keys GetModifierKeys()
        {
            return System.Windows.Forms.Control.ModifierKeys;
        }

        /// <summary>
        /// The manager argument must be a MetaDataManager; the same cast applies to the
        /// administrator, browse-user and script-manager helpers.
        /// </summary>
        internal static bool IsUserManager(object manager)
        {
            return ((MetaDataManager)manager).IsUserManager;
        }

        internal static bool IsUserAdministrator(object manager)
        {
            return ((MetaDataManager)manager).IsUserAdministrator;
        }

        internal static void SetVisible(object control, bool visible)
        {
            ((System.Windows.Forms.Control)control).Visible = visible;
        }

        /// <summary>
        /// The name must be a string or null; any other object fails the cast before the control is
        /// touched.
        /// </summary>
        internal static void SetName(object control, object name)
        {
            ((System.Windows.Forms.Control)control).Name = (string)name;
        }

        /// <summary>
        /// Returns a fixed answer regardless of any argument or state, like its false twin below.
        /// </summary>
        internal static bool ReturnTrue()
        {
            return true;
        }

        internal static bool ReturnFalse()
        {
            return false;
        }

        internal static bool AllowedLinkToContact(object table)
        {
            return ((CustomTable)table).AllowedLinkToContact;
        }

        /// <summary>
        /// The sort argument must be a SortCriteria[] or null, because an object cannot be cast to
        /// an array type it does not actually have.
        /// </summary>
        internal static object GetContacts(object subEntity, object sortCriteria)
        {
            return ((CustomSubEntity)subEntity).GetContacts((SortCriteria[])sortCriteria);
        }

        /// <summary>
        /// Returns the list's enumerator untyped; callers step it with MoveNext and read it with
        /// GetCurrent.
        /// </summary>
        internal static object GetDataListEnumerator(object list)
        {
            return ((DataList)list).GetEnumerator();
        }

        /// <summary>
        /// Follows the IEnumerator contract: it is only meaningful after MoveNext has returned
        /// true, and reading it before the first MoveNext or after MoveNext returned false is not a
        /// valid read.
        /// </summary>
        internal static object GetCurrent(object enumerator)
        {
            return ((IEnumerator)enumerator).Current;
        }

        internal static object GetContactFullName(object contact)
        {
            return ((Act.Framework.Contacts.Contact)contact).FullName;
        }

        /// <summary>
        /// string.Concat treats null parts as empty, so Concat3("Smith", null, "; ") yields "Smith;
        /// " rather than throwing.
        /// </summary>
        internal static object Concat3(object first, object second, object third)
        {
            return string.Concat((string)first, (string)second, (string)third);
        }

        /// <summary>
        /// Returns false once the sequence is exhausted; for an empty list the first call already
        /// returns false, so GetCurrent must not be called at all.
        /// </summary>
        internal static bool MoveNext(object enumerator)
        {
            return ((IEnumerator)enumerator).MoveNext();
        }

        /// <summary>
        /// Works for any object implementing IDisposable, such as an enumerator that supports
        /// disposal; objects without that interface fail the cast.
        /// </summary>
        internal static void DisposeObject(object disposable)
        {
            ((IDisposable)disposable).Dispose();
        }

        internal static bool AllowedLinkToCompany(object table)
        {
            return ((CustomTable)table).AllowedLinkToCompany;
        }

        internal static object GetCompanies(object subEntity, object sortCriteria)
        {
            return ((CustomSubEntity)subEntity).GetCompanies((SortCriteria[])sortCriteria);
        }

        internal static object GetCompanyName(object company)
        {
            return ((Act.Framework.Companies.Company)company).Name;
        }

        internal static bool AllowedLinkToGroup(object table)
        {
            return ((CustomTable)table).AllowedLinkToGroup;
        }

        internal static object GetGroups(object subEntity, object sortCriteria)
        {
            return ((CustomSubEntity)subEntity).GetGroups((SortCriteria[])sortCriteria);
        }

        internal static object GetGroupName(object group)
        {
            return ((Act.Framework.Groups.Group)group).Name;
        }

        /// <summary>
        /// A null string throws here, so a title or name read from elsewhere must be non-null
        /// before its length is taken.
        /// </summary>
        internal static int GetLength(object text)
        {
            return ((string)text).Length;
        }

        internal static object GetTitle(object dialog)
        {
            return ((BaseDialog)dialog).Title;
        }

        /// <summary>
        /// Returns the tail starting at startIndex: "Contacts" with 3 gives "tacts", a startIndex
        /// equal to the length gives "", and a larger or negative one throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        internal static object Substring(object text, int startIndex)
        {
            return ((string)text).Substring(startIndex);
        }

        internal static void SetTitle(object dialog, object title)
        {
            ((BaseDialog)dialog).Title = (string)title;
        }

        /// <summary>
        /// The exception argument may be null, since casting null to Exception succeeds; only the
        /// message and level are then passed on.
        /// </summary>
        internal static void WriteToLog(object message, object exception, Log.DiagnosticLevel level)
        {
            Log.WriteToLog((string)message, (Exception)exception, level);
        }

        internal static void SetEnabled(object control, bool enabled)
        {
            ((System.Windows.Forms.Control)control).Enabled = enabled;
        }

        internal static object GetFieldControlItem(object fieldControl)
        {
            return ((ACTFieldControl)fieldControl).ControlItem;
        }

        internal static void SetFieldPropertiesControlItem(object properties, object controlItem)
        {
            ((FieldProperties)properties).ControlItem = (ControlItem)controlItem;
        }

        internal static object GetTableControls(object table)
        {
            return ((TableLayoutPanel)table).Controls;
        }

        /// <summary>
        /// The returned IEnumerator can be driven by the same MoveNext and GetCurrent helpers used
        /// for data lists.
        /// </summary>
        internal static object GetArrangedElementEnumerator(object collection)
        {
            return ((System.Windows.Forms.Layout.ArrangedElementCollection)collection).GetEnumerator();
        }

        /// <summary>
        /// Turns a type handle back into its Type object, for example one taken from a typeof
        /// expression.
        /// </summary>
        internal static Type GetTypeFromHandle(RuntimeTypeHandle handle)
        {
            return Type.GetTypeFromHandle(handle);
        }

        internal static void SetFieldDesignMode(object fieldControl, bool designMode)
        {
            ((ACTFieldControl)fieldControl).SetDesignMode = designMode;
        }

        internal static void SetFieldSelectedMode(object fieldControl, bool selected)
        {
            ((ACTFieldControl)fieldControl).SetSelectedMode = selected;
        }

        /// <summary>
        /// Must be balanced by ResumeFormLayout; WinForms counts nested suspends and only performs
        /// the pending layout when the count drops back to zero.
        /// </summary>
        internal static void SuspendFormLayout(object form)
        {
            ((XtraForm)form).SuspendLayout();
        }

        internal static void SetText(object control, object text)
        {
            ((System.Windows.Forms.Control)control).Text = (string)text;
        }

        internal static void SetFormBorderStyle(object form, FormBorderStyle style)
        {
            ((Form)form).FormBorderStyle = style;
        }

        /// <summary>
        /// Both width getters return the same Control.Width value.
        /// </summary>
        internal static int GetWidth(object control)
        {
            return ((System.Windows.Forms.Control)control).Width;
        }

        internal static int GetControlWidth(object control)
        {
            return ((System.Windows.Forms.Control)control).Width;
        }

        internal static void SetWidth(object control, int width)
        {
            ((System.Windows.Forms.Control)control).Width = width;
        }

        internal static bool IsChecked(object checkBox)
        {
            return ((CheckBox)checkBox).Checked;
        }

        internal static void SetCellBorderStyle(object table, TableLayoutPanelCellBorderStyle style)
        {
            ((TableLayoutPanel)table).CellBorderStyle = style;
        }

        /// <summary>
        /// The filter sees messages for the whole thread's message loop, not only this form, until
        /// RemoveMessageFilter is called with the same instance.
        /// </summary>
        internal static void AddMessageFilter(object filter)
        {
            Application.AddMessageFilter((IMessageFilter)filter);
        }

        internal static void ResumeFormLayout(object form)
        {
            ((XtraForm)form).ResumeLayout();
        }

        internal static Size GetFormSize(object form)
        {
            return ((Form)form).Size;
        }

        internal static void SetScreenSize(object screen, Size size)
        {
            ((LayoutScreen)screen).ScreenSize = size;
        }

        internal static void RemoveMessageFilter(object filter)
        {
            Application.RemoveMessageFilter((IMessageFilter)filter);
        }

        internal static void CloseForm(object form)
        {
            ((Form)form).Close();
        }

        /// <summary>
        /// Blocks until the user dismisses the box and returns the button pressed, for example
        /// DialogResult.Yes with YesNo buttons.
        /// </summary>
        internal static DialogResult ShowMessage(object text, object caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return MessageBox.Show((string)text, (string)caption, buttons, icon);
        }

        internal static bool IsVisible(object control)
        {
            return ((System.Windows.Forms.Control)control).Visible;
        }

        internal static Color GetBackColor(object control)
        {
            return ((System.Windows.Forms.Control)control).BackColor;
        }

        internal static void SetBackColor(object control, Color color)
        {
            ((System.Windows.Forms.Control)control).BackColor = color;
        }

        /// <summary>
        /// The handler must already be exactly a ControlAddedEventHandler; delegate types do not
        /// convert into one another, so a differently typed delegate fails the cast.
        /// </summary>
        internal static void AddControlAddedHandler(object screen, object handler)
        {
            ((LayoutScreen)screen).ControlAdded += (LayoutScreen.ControlAddedEventHandler)handler;
        }

        internal static void AddControlRemovedHandler(object screen, object handler)
        {
            ((LayoutScreen)screen).ControlRemoved += (LayoutScreen.ControlRemovedEventHandler)handler;
        }

        internal static void SuspendControlLayout(object control)
        {
            ((System.Windows.Forms.Control)control).SuspendLayout();
        }

        internal static void ResumeControlLayout(object control)
        {
            ((System.Windows.Forms.Control)control).ResumeLayout();
        }

        /// <summary>
        /// Forwards the permission check to the table, so the answer depends on the current user's
        /// rights on that custom table.
        /// </summary>
        internal static bool CanI(object table, EntityPermissions permission)
        {
            return ((CustomTable)table).CanI(permission);
        }

        internal static object GetScriptManager(object manager)
        {
            return ((MetaDataManager)manager).ScriptManager;
        }

        /// <summary>
        /// The form argument must be a SubEntityForm; the script manager returns the script object
        /// tied to that form, which ScriptOnLoad and ScriptOnFieldChange then call.
        /// </summary>
        internal static object GetIScript(object scriptManager, object form)
        {
            return ((ScriptManager)scriptManager).get_GetIScript((SubEntityForm)form);
        }

        internal static void ScriptOnLoad(object script, object args)
        {
            ((IScript)script).OnLoad((ScriptOnLoadEventArgs)args);
        }

        internal static object GetTableImage(object table)
        {
            return ((CustomTable)table).Image;
        }

        internal static object GetIcon(object form)
        {
            return ((XtraForm)form).Icon;
        }

        /// <summary>
        /// Disposing an icon that is still assigned to a form leaves the form holding a disposed
        /// icon, so the replacement should be assigned with SetIcon around this call.
        /// </summary>
        internal static void DisposeIcon(object icon)
        {
            ((Icon)icon).Dispose();
        }

        internal static void SetIcon(object form, object icon)
        {
            ((XtraForm)form).Icon = (Icon)icon;
        }

        internal static object GetField(object fieldControl)
        {
            return ((ACTFieldControl)fieldControl).Field;
        }

        internal static void ScriptOnFieldChange(object script, object args)
        {
            ((IScript)script).OnFieldChange((ScriptOnFieldChangeEventArgs)args);
        }

        internal static object GetRelationship(object fieldControl)
        {
            return ((ACTFieldControl)fieldControl).Relationship;
        }

        /// <summary>
        /// Reports which mouse button raised the event, so handlers can react to the left button
        /// only.
        /// </summary>
        internal static MouseButtons GetMouseButton(object args)
        {
            return ((MouseEventArgs)args).Button;
        }

        /// <summary>
        /// DoDragDrop blocks until the drag operation ends and returns the effect the drop target
        /// chose, or None if the drop was cancelled.
        /// </summary>
        internal static DragDropEffects StartDragDrop(object control, object data, DragDropEffects allowedEffects)
        {
            return ((System.Windows.Forms.Control)control).DoDragDrop(data, allowedEffects);
        }

        internal static object GetControlItemField(object controlItem)
        {
            return ((ControlItem)controlItem).Field;
        }

        internal static object GetDisplayName(object descriptor)
        {
            return ((MemberDescriptor)descriptor).DisplayName;
        }

        internal static object Concat2(object first, object second)
        {
            return string.Concat((string)first, (string)second);
        }

        /// <summary>
        /// The link between field control and control item runs both ways; this sets only one side,
        /// and SetControlItemFieldControl sets the other.
        /// </summary>
        internal static void SetFieldControlItem(object fieldControl, object controlItem)
        {
            ((ACTFieldControl)fieldControl).ControlItem = (ControlItem)controlItem;
        }

        internal static void SetControlItemFieldControl(object controlItem, object fieldControl)
        {
            ((ControlItem)controlItem).FieldControl = (ACTFieldControl)fieldControl;
        }

        internal static object GetLayoutPosition(object controlItem)
        {
            return ((ControlItem)controlItem).LayoutPosition;
        }

        /// <summary>
        /// Span-change subscriptions added here and below are undone by the matching Remove
        /// helpers, which must receive the same delegate; removing a delegate that is not
        /// subscribed leaves the event unchanged.
        /// </summary>
        internal static void AddRowSpanChangedHandler(object position, object handler)
        {
            ((TableLayoutPosition)position).RowSpanChanged += (TableLayoutPosition.RowSpanChangedEventHandler)handler;
        }

        internal static void AddColumnSpanChangedHandler(object position, object handler)
        {
            ((TableLayoutPosition)position).ColumnSpanChanged += (TableLayoutPosition.ColumnSpanChangedEventHandler)handler;
        }

        internal static void AddMouseDownHandler(object control, object handler)
        {
            ((System.Windows.Forms.Control)control).MouseDown += (MouseEventHandler)handler;
        }

        internal static void AddMouseMoveHandler(object control, object handler)
        {
            ((System.Windows.Forms.Control)control).MouseMove += (MouseEventHandler)handler;
        }

        internal static void AddFieldChangedHandler(object fieldControl, object handler)
        {
            ((ACTFieldControl)fieldControl).FieldChanged += (ACTFieldControl.FieldChangedEventHandler)handler;
        }

        internal static int GetColumn(object position)
        {
            return ((TableLayoutPosition)position).Column;
        }

        internal static int GetRow(object position)
        {
            return ((TableLayoutPosition)position).Row;
        }

        /// <summary>
        /// Places the control at the given cell; WinForms also accepts -1 for column or row to let
        /// the panel choose a free cell.
        /// </summary>
        internal static void AddToTable(object controls, object control, int column, int row)
        {
            ((TableLayoutControlCollection)controls).Add((System.Windows.Forms.Control)control, column, row);
        }

        internal static int GetPositionRowSpan(object position)
        {
            return ((TableLayoutPosition)position).RowSpan;
        }

        /// <summary>
        /// TableLayoutPanel rejects spans below 1 with ArgumentOutOfRangeException, so a position's
        /// RowSpan read through GetPositionRowSpan must be at least 1.
        /// </summary>
        internal static void SetRowSpan(object table, object control, int rowSpan)
        {
            ((TableLayoutPanel)table).SetRowSpan((System.Windows.Forms.Control)control, rowSpan);
        }

        internal static int GetPositionColumnSpan(object position)
        {
            return ((TableLayoutPosition)position).ColumnSpan;
        }

        internal static void SetColumnSpan(object table, object control, int columnSpan)
        {
            ((TableLayoutPanel)table).SetColumnSpan((System.Windows.Forms.Control)control, columnSpan);
        }

        internal static object GetResultField(object calculation)
        {
            return ((Calculation)calculation).ResultField;
        }

        internal static bool IsBrowseUser(object manager)
        {
            return ((MetaDataManager)manager).IsBrowseUser;
        }

        internal static void RemoveRowSpanChangedHandler(object position, object handler)
        {
            ((TableLayoutPosition)position).RowSpanChanged -= (TableLayoutPosition.RowSpanChangedEventHandler)handler;
        }

        internal static void RemoveColumnSpanChangedHandler(object position, object handler)
        {
            ((TableLayoutPosition)position).ColumnSpanChanged -= (TableLayoutPosition.ColumnSpanChangedEventHandler)handler;
        }

        internal static object GetControlItemFieldControl(object controlItem)
        {
            return ((ControlItem)controlItem).FieldControl;
        }

        internal static void RemoveMouseDownHandler(object control, object handler)
        {
            ((System.Windows.Forms.Control)control).MouseDown -= (MouseEventHandler)handler;
        }

        internal static void RemoveMouseMoveHandler(object control, object handler)
        {
            ((System.Windows.Forms.Control)control).MouseMove -= (MouseEventHandler)handler;
        }

        internal static void RemoveFieldChangedHandler(object fieldControl, object handler)
        {
            ((ACTFieldControl)fieldControl).FieldChanged -= (ACTFieldControl.FieldChangedEventHandler)handler;
        }

        /// <summary>
        /// Removing a control that is not in the collection does nothing, so repeated removal is
        /// harmless.
        /// </summary>
        internal static void RemoveFromControls(object controls, object control)
        {
            ((System.Windows.Forms.Control.ControlCollection)controls).Remove((System.Windows.Forms.Control)control);
        }

        internal static int GetColumnSpan(object table, object control)
        {
            return ((TableLayoutPanel)table).GetColumnSpan((System.Windows.Forms.Control)control);
        }

        internal static int GetRowSpan(object table, object control)
        {
            return ((TableLayoutPanel)table).GetRowSpan((System.Windows.Forms.Control)control);
        }

        /// <summary>
        /// Returns null when no control is found at that column and row, so callers must check
        /// before casting the result.
        /// </summary>
        internal static object GetControlFromPosition(object table, int column, int row)
        {
            return ((TableLayoutPanel)table).GetControlFromPosition(column, row);
        }

        /// <summary>
        /// ArrayList.Add returns the index the value was stored at, for example 0 for the first
        /// item added to an empty list.
        /// </summary>
        internal static int AddToList(object list, object value)
        {
            return ((ArrayList)list).Add(value);
        }

        internal static object GetListEnumerator(object list)
        {
            return ((ArrayList)list).GetEnumerator();
        }

        /// <summary>
        /// Moves an existing child to another row without re-adding it; SetColumn does the same for
        /// columns.
        /// </summary>
        internal static void SetRow(object table, object control, int row)
        {
            ((TableLayoutPanel)table).SetRow((System.Windows.Forms.Control)control, row);
        }

        internal static void SetColumn(object table, object control, int column)
        {
            ((TableLayoutPanel)table).SetColumn((System.Windows.Forms.Control)control, column);
        }

        internal static void AddFormClosedHandler(object form, object handler)
        {
            ((Form)form).FormClosed += (FormClosedEventHandler)handler;
        }

        /// <summary>
        /// Show with an owner is modeless: it returns at once, and the owned form stays above its
        /// owner and closes with it.
        /// </summary>
        internal static void ShowForm(object form, object owner)
        {
            ((Form)form).Show((IWin32Window)owner);
        }

        internal static void RemoveScreenControl(object screen, object controlItem)
        {
            ((LayoutScreen)screen).RemoveControl((ControlItem)controlItem);
        }

        /// <summary>
        /// Right equals Left plus Width, for example a control at Left 100 with Width 300 gives
        /// 400.
        /// </summary>
        internal static int GetRight(object control)
        {
            return ((System.Windows.Forms.Control)control).Right;
        }

        /// <summary>
        /// Picks the monitor that contains the largest part of the control, or the nearest one if
        /// the control is off-screen.
        /// </summary>
        internal static object GetScreenFromControl(object control)
        {
            return System.Windows.Forms.Screen.FromControl((System.Windows.Forms.Control)control);
        }

        /// <summary>
        /// Bounds cover the whole monitor including the taskbar, unlike WorkingArea.
        /// </summary>
        internal static Rectangle GetScreenBounds(object screen)
        {
            return ((System.Windows.Forms.Screen)screen).Bounds;
        }

        internal static int GetTop(object control)
        {
            return ((System.Windows.Forms.Control)control).Top;
        }

        internal static void SetLocation(object form, Point location)
        {
            ((Form)form).Location = location;
        }

        internal static void SetDialogColor(object dialog, Color color)
        {
            ((ColorDialog)dialog).Color = color;
        }

        /// <summary>
        /// ShowDialog is modal and blocks until closed; the color from GetDialogColor is only
        /// meaningful when it returned OK.
        /// </summary>
        internal static DialogResult ShowCommonDialog(object dialog, object owner)
        {
            return ((CommonDialog)dialog).ShowDialog((IWin32Window)owner);
        }

        internal static Color GetDialogColor(object dialog)
        {
            return ((ColorDialog)dialog).Color;
        }

        internal static void SetScreenTableBackColor(object screen, Color color)
        {
            ((LayoutScreen)screen).TableBackColor = color;
        }

        internal static void DisposeComponent(object component)
        {
            ((Component)component).Dispose();
        }

        /// <summary>
        /// The filter string must alternate description and pattern separated by bars, as in
        /// "Images|*.bmp;*.jpg"; a malformed string throws ArgumentException.
        /// </summary>
        internal static void SetFilter(object dialog, object filter)
        {
            ((FileDialog)dialog).Filter = (string)filter;
        }

        internal static object GetFileName(object dialog)
        {
            return ((FileDialog)dialog).FileName;
        }

        /// <summary>
        /// Image.FromFile keeps the file locked until the image is disposed, throws
        /// FileNotFoundException for a missing path and OutOfMemoryException for a file that is not
        /// a valid image.
        /// </summary>
        internal static object ImageFromFile(object fileName)
        {
            return Image.FromFile((string)fileName);
        }

        /// <summary>
        /// Returns the smaller value, for example Min(1200, 800) gives 800, which can clamp a size
        /// or position to a limit.
        /// </summary>
        internal static int Min(int first, int second)
        {
            return Math.Min(first, second);
        }

        /// <summary>
        /// Counterpart of RemoveScreenControl, handing the control item to the layout screen to
        /// add.
        /// </summary>
        internal static void AddScreenControl(object screen, object controlItem)
        {
            ((LayoutScreen)screen).AddControl((ControlItem)controlItem);
        }
    }
}
