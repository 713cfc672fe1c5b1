/*
 * Most methods here cast their object-typed arguments to a concrete Windows Forms, DevExpress,
 * Infragistics, Act or grid-layout type and forward to a single member, returning the result
 * either boxed as object or as a value type. The class keeps no state, and no method calls
 * another, so they can be used in any order. A wrong argument type throws InvalidCastException
 * before the member runs. A null argument passes the reference cast and then fails on member
 * access, except where a string or array is handed straight to a method; in that case the null
 * reaches the called method.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using Act.Controls;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Forms;
using Act.UI;
using Act.Framework.MutableEntities;

using TeldaFen.Grid.Layout;
using TeldaFen.Grid.Scripting;
using Act.UI.Core;
using DevExpress.XtraEditors;
using TeldaFen.Grid.Properties;
using Act.UI.PickList;
using System.Linq;
using System.Collections;
using Act.UI.GroupCompanyPicker;
using System.Diagnostics;

namespace TeldaFen.Grid
{
    public partial class SubEntityForm : BaseDialog
    {
        /// <summary>
        /// ShowDialog blocks until the form closes, then returns the form's DialogResult. No owner
        /// is given here, so WinForms uses the currently active window as the owner.
        /// </summary>
        internal static DialogResult ShowFormDialog(object form)
        {
            return ((Form)form).ShowDialog();
        }

        /// <summary>
        /// Both null and "" give true, because casting null to string is allowed. Any non-string
        /// argument throws InvalidCastException rather than returning false.
        /// </summary>
        internal static bool IsNullOrEmptyString(object text)
        {
            return string.IsNullOrEmpty((string)text);
        }

        /// <summary>
        /// Uses the ScriptManager indexer keyed by screen. What happens for a screen with no script
        /// is decided by that indexer, not here.
        /// </summary>
        internal static object GetScreenScript(object manager, object screen)
        {
            return ((ScriptManager)manager)[(TeldaFen.Grid.Layout.Screen)screen];
        }

        /// <summary>
        /// Sets the screen only on the script object. Registering the script with a manager is a
        /// separate call, AddScriptToManager.
        /// </summary>
        internal static void SetScriptScreen(object script, object screen)
        {
            ((Script)script).Screen = (TeldaFen.Grid.Layout.Screen)screen;
        }

        internal static void AddScriptToManager(object manager, object script)
        {
            ((ScriptManager)manager).AddScript((Script)script);
        }

        internal static void SetEditorScript(object editor, object script)
        {
            ((ScriptEditor)editor).Script = (Script)script;
        }

        /// <summary>
        /// Unlike ShowFormDialog, this passes an explicit owner, which must implement IWin32Window.
        /// </summary>
        internal static DialogResult ShowXtraFormDialog(object form, object owner)
        {
            return ((XtraForm)form).ShowDialog((IWin32Window)owner);
        }

        internal static object GetMetadataFile(object manager)
        {
            return ((MetaDataManager)manager).MetadataFile;
        }

        /// <summary>
        /// Path and name are passed to Save as strings, in that order; a null for either reaches
        /// Save unchanged.
        /// </summary>
        internal static void SaveMetaData(object manager, object path, object name)
        {
            ((MetaDataManager)manager).Save((string)path, (string)name);
        }

        internal static void UpdateEntity(object entity)
        {
            ((MutableEntity)entity).Update();
        }

        /// <summary>
        /// Together with GetChildTable, this lets a caller walk from a calculation to its
        /// relationship and then to the relationship's child table.
        /// </summary>
        internal static object GetCalculationRelationship(object calculation)
        {
            return ((Calculation)calculation).Relationship;
        }

        internal static object GetChildTable(object relationship)
        {
            return ((Relationship)relationship).ChildTable;
        }

        /// <summary>
        /// The sub-entity must be a CustomSubEntity or null, otherwise the cast throws before
        /// Calculate runs.
        /// </summary>
        internal static void CalculateSubEntity(object calculation, object subEntity)
        {
            ((Calculation)calculation).Calculate((CustomSubEntity)subEntity);
        }

        internal static object GetActUI(object manager)
        {
            return ((MetaDataManager)manager).ActUI;
        }

        /// <summary>
        /// Together with RefreshView, this lets a caller get the application's current view and
        /// redraw it as two separate steps.
        /// </summary>
        internal static object GetCurrentView(object application)
        {
            return ((ActApplication)application).CurrentView;
        }

        internal static void RefreshView(object view)
        {
            ((IView)view).RefreshView();
        }

        /// <summary>
        /// The call goes through the IScript interface. The caller builds the
        /// ScriptOnBeforeCloseEventArgs and passes it in.
        /// </summary>
        internal static void RaiseBeforeClose(object script, object args)
        {
            ((IScript)script).OnBeforeClose((ScriptOnBeforeCloseEventArgs)args);
        }

        /// <summary>
        /// On a form shown with ShowDialog, setting any value other than None closes the form, and
        /// ShowDialog then returns that value.
        /// </summary>
        internal static void SetDialogResult(object form, DialogResult result)
        {
            ((Form)form).DialogResult = result;
        }

        /// <summary>
        /// Runs validation only; the outcome is read separately through FieldHasError.
        /// </summary>
        internal static void PerformFieldValidation(object control)
        {
            ((ACTFieldControl)control).PerformValidation();
        }

        /// <summary>
        /// Reads HasError as it stands and does not validate first, so PerformFieldValidation must
        /// run before it for a fresh result.
        /// </summary>
        internal static bool FieldHasError(object control)
        {
            return ((ACTFieldControl)control).HasError;
        }

        /// <summary>
        /// AppendLine returns the same StringBuilder, so the object returned here is the builder
        /// itself and calls can be chained. A null line appends only the line terminator.
        /// </summary>
        internal static object AppendLine(object builder, object line)
        {
            return ((StringBuilder)builder).AppendLine((string)line);
        }

        internal static void CloseForm(object form)
        {
            ((Form)form).Close();
        }

        /// <summary>
        /// Shows a message box with only the text: no caption and no owner. With its single OK
        /// button, the normal result is DialogResult.OK.
        /// </summary>
        internal static DialogResult ShowMessage(object text)
        {
            return MessageBox.Show((string)text);
        }

        internal static object GetFieldEntity(object control)
        {
            return ((ACTFieldControl)control).Entity;
        }

        internal static void ResetPropertyValue(object descriptor, object component)
        {
            ((PropertyDescriptor)descriptor).ResetValue(component);
        }

        internal static object GetDragData(object args)
        {
            // Together with GetDataFormats and GetDataByFormat, this lets a drop handler list the
            // formats offered and then fetch one of them by name.
            return ((DragEventArgs)args).Data;
        }

        internal static object GetDataFormats(object data, bool autoConvert)
        {
            // Returns the string[] of format names boxed as object. When autoConvert is true, the
            // list also includes formats the data can be converted to.
            return ((IDataObject)data).GetFormats(autoConvert);
        }

        internal static object GetDataByFormat(object data, object format)
        {
            return ((IDataObject)data).GetData((string)format);
        }

        internal static int GetSparseCount(object collection)
        {
            return ((Infragistics.Shared.SparseCollectionBase)collection).Count;
        }

        /// <summary>
        /// The index must be in 0 to Count-1, where Count comes from GetSparseCount; an
        /// out-of-range index throws from the collection.
        /// </summary>
        internal static object GetSelectedRow(object rows, int index)
        {
            return ((Infragistics.Win.UltraWinGrid.SelectedRowsCollection)rows)[index];
        }

        internal static object GetRowListObject(object row)
        {
            // ListObject is the bound data item behind the grid row, so the caller gets the source
            // object rather than the row.
            return ((Infragistics.Win.UltraWinGrid.UltraGridRow)row).ListObject;
        }

        internal static int GetDragX(object args)
        {
            // X and Y in DragEventArgs are screen coordinates; they must be mapped to client
            // coordinates before being compared with a control's layout.
            return ((DragEventArgs)args).X;
        }

        internal static int GetDragY(object args)
        {
            return ((DragEventArgs)args).Y;
        }

        internal static Color GetFieldBackgroundColor(object item)
        {
            return ((TeldaFen.Grid.Layout.ControlItem)item).FieldBackgroundColor;
        }

        internal static Color GetLightYellow()
        {
            return Color.LightYellow;
        }

        internal static void SetDragEffect(object args, DragDropEffects effect)
        {
            ((DragEventArgs)args).Effect = effect;
        }

        /// <summary>
        /// Process.Start returns null when no new process is started, for example when the file
        /// opens in a process that is already running. A missing file throws Win32Exception.
        /// </summary>
        internal static object StartProcess(object fileName)
        {
            return Process.Start((string)fileName);
        }

        internal static object GetRelationshipName(object relationship)
        {
            return ((Relationship)relationship).RelationshipName;
        }

        internal static object ConcatStrings(object values)
        {
            // Null elements count as empty, so {"a", null, "b"} gives "ab". A null array makes
            // string.Concat throw ArgumentNullException.
            return string.Concat((string[])values);
        }

        internal static bool ScreenContainsGrid(object screen, object relationship)
        {
            return ((TeldaFen.Grid.Layout.Screen)screen).ContainsGrid((Relationship)relationship);
        }

        internal static object GetControlItemRelationship(object item)
        {
            return ((TeldaFen.Grid.Layout.ControlItem)item).Relationship;
        }

        /// <summary>
        /// Row and column are set in separate calls; setting only one leaves the other as it was.
        /// </summary>
        internal static void SetLayoutRow(object position, int row)
        {
            ((TeldaFen.Grid.Layout.TableLayoutPosition)position).Row = row;
        }

        internal static void SetLayoutColumn(object position, int column)
        {
            ((TeldaFen.Grid.Layout.TableLayoutPosition)position).Column = column;
        }

        internal static bool ScreenContainsField(object screen, object field)
        {
            return ((TeldaFen.Grid.Layout.Screen)screen).ContainsField((FieldClass)field);
        }

        internal static bool IsControlDisposed(object control)
        {
            return ((Control)control).IsDisposed;
        }

        /// <summary>
        /// The Graphics returned belongs to the caller and must be disposed after use, for example
        /// once MeasureText has finished with it.
        /// </summary>
        internal static object CreateControlGraphics(object control)
        {
            return ((Control)control).CreateGraphics();
        }

        /// <summary>
        /// Makes the same IsDisposed check as IsControlDisposed.
        /// </summary>
        internal static bool IsDisposedControl(object control)
        {
            return ((Control)control).IsDisposed;
        }

        internal static bool IsLabelItem(object item)
        {
            return ((TeldaFen.Grid.Layout.ControlItem)item).IsLabel;
        }

        internal static bool IsLabelVisible(object control)
        {
            return ((ACTFieldControl)control).LabelVisible;
        }

        internal static object GetLabelText(object control)
        {
            return ((ACTFieldControl)control).LabelText;
        }

        internal static object GetLabelFont(object control)
        {
            return ((ACTFieldControl)control).LabelFont;
        }

        /// <summary>
        /// The returned size is fractional and in the units of the Graphics. SetLabelWidth takes an
        /// int, so a width from here has to be converted first, for instance with RoundValue.
        /// </summary>
        internal static SizeF MeasureText(object graphics, object text, object font)
        {
            return ((Graphics)graphics).MeasureString((string)text, (Font)font);
        }

        internal static double RoundValue(double value)
        {
            // Math.Round defaults to banker's rounding, so 42.5 becomes 42, 43.5 becomes 44, and
            // 42.6 becomes 43.
            return Math.Round(value);
        }

        internal static void SetLabelWidth(object control, int width)
        {
            ((ACTFieldControl)control).LabelWidth = width;
        }

        /// <summary>
        /// Removal works only if the handler equals the delegate that was added, meaning the same
        /// target and the same method. An unmatched handler is ignored silently.
        /// </summary>
        internal static void RemoveControlAddedHandler(object screen, object handler)
        {
            ((TeldaFen.Grid.Layout.Screen)screen).ControlAdded -= (TeldaFen.Grid.Layout.Screen.ControlAddedEventHandler)handler;
        }

        /// <summary>
        /// The same matching rule as RemoveControlAddedHandler applies to the ControlRemoved event.
        /// </summary>
        internal static void RemoveControlRemovedHandler(object screen, object handler)
        {
            ((TeldaFen.Grid.Layout.Screen)screen).ControlRemoved -= (TeldaFen.Grid.Layout.Screen.ControlRemovedEventHandler)handler;
        }

        internal static void CleanUpFieldControl(object control)
        {
            ((ACTFieldControl)control).CleanUp();
        }

        /// <summary>
        /// Clear takes the children out of the collection but does not dispose them. Any cleanup,
        /// such as CleanUpFieldControl, has to happen separately.
        /// </summary>
        internal static void ClearControls(object controls)
        {
            ((Control.ControlCollection)controls).Clear();
        }

        internal static void CollectGarbage()
        {
            // Forces a blocking collection of all generations on the calling thread.
            GC.Collect();
        }

        internal static TeldaFen.Grid.Layout.Screen.TabOrderType GetTabOrder(object screen)
        {
            return ((TeldaFen.Grid.Layout.Screen)screen).TabOrder;
        }

        internal static bool ArrayListContains(object list, object item)
        {
            // Scans the list in order, comparing with Equals, so the cost grows with the list
            // length. A null item is accepted and matches a null entry.
            return ((ArrayList)list).Contains(item);
        }

        internal static void SetTabIndex(object control, int index)
        {
            ((Control)control).TabIndex = index;
        }

        /// <summary>
        /// The entity must be a CustomSubEntity or null; any other entity type makes the cast
        /// throw.
        /// </summary>
        internal static void SetFieldEntity(object control, object entity)
        {
            ((ACTFieldControl)control).Entity = (CustomSubEntity)entity;
        }

        internal static void SetFieldClass(object control, object field)
        {
            ((ACTFieldControl)control).Field = (FieldClass)field;
        }

        internal static void SetControlWidth(object control, int width)
        {
            ((Control)control).Width = width;
        }

        internal static object GetFieldDescriptor(object field)
        {
            return ((FieldClass)field).FieldDescriptor;
        }

        /// <summary>
        /// Associates the text with the given control on that ToolTip component, replacing any text
        /// set earlier for that control.
        /// </summary>
        internal static void SetToolTipText(object toolTip, object control, object text)
        {
            ((ToolTip)toolTip).SetToolTip((Control)control, (string)text);
        }

        internal static void SetFieldRelationship(object control, object relationship)
        {
            ((ACTFieldControl)control).Relationship = (Relationship)relationship;
        }

        internal static bool IsPictureItem(object item)
        {
            return ((TeldaFen.Grid.Layout.ControlItem)item).IsPicture;
        }

        internal static object GetPicture(object item)
        {
            return ((TeldaFen.Grid.Layout.ControlItem)item).Picture;
        }

        internal static void SetFieldImage(object control, object image)
        {
            ((ACTFieldControl)control).Image = (Image)image;
        }

        internal static object GetControlText(object control)
        {
            return ((Control)control).Text;
        }

        internal static void SetLabelText(object control, object text)
        {
            ((ACTFieldControl)control).LabelText = (string)text;
        }

        /// <summary>
        /// DisplayRectangle is in the control's client coordinates. ControlPointToScreen converts a
        /// client point to screen coordinates, which is the space drag positions use.
        /// </summary>
        internal static Rectangle GetDisplayRectangle(object control)
        {
            return ((Control)control).DisplayRectangle;
        }

        internal static Point ControlPointToScreen(object control, Point point)
        {
            return ((Control)control).PointToScreen(point);
        }

        /// <summary>
        /// Bounds is relative to the parent's client area, unlike DisplayRectangle, which is
        /// relative to the control itself.
        /// </summary>
        internal static Rectangle GetBounds(object control)
        {
            return ((Control)control).Bounds;
        }

        /// <summary>
        /// Returns the int[] of actual row heights in pixels, boxed as object, so callers cast it
        /// back to int[].
        /// </summary>
        internal static object GetRowHeights(object panel)
        {
            return ((TableLayoutPanel)panel).GetRowHeights();
        }

        /// <summary>
        /// Returns the int[] of actual column widths in pixels, boxed as object. Indexes follow the
        /// panel's column order.
        /// </summary>
        internal static object GetColumnWidths(object panel)
        {
            return ((TableLayoutPanel)panel).GetColumnWidths();
        }

        internal static bool StringsEqual(object first, object second)
        {
            // This is ordinal value equality. Two nulls give true, and null compared with "" gives
            // false.
            return (string)first == (string)second;
        }

        internal static object GetControls(object control)
        {
            return ((Control)control).Controls;
        }

        /// <summary>
        /// The key is matched against Control.Name, the value set by SetControlName. When
        /// searchAllChildren is true, nested children are searched as well. The returned Control[]
        /// is boxed as object.
        /// </summary>
        internal static object FindControls(object controls, object key, bool searchAllChildren)
        {
            return ((Control.ControlCollection)controls).Find((string)key, searchAllChildren);
        }

        internal static void BeginInit(object component)
        {
            ((ISupportInitialize)component).BeginInit();
        }

        internal static object GetChildControls(object control)
        {
            // Returns the same collection as GetControls.
            return ((Control)control).Controls;
        }

        internal static void AddControl(object controls, object control)
        {
            ((Control.ControlCollection)controls).Add((Control)control);
        }

        internal static void SetLocation(object control, Point location)
        {
            ((Control)control).Location = location;
        }

        internal static void SetSize(object control, Size size)
        {
            ((Control)control).Size = size;
        }

        internal static void SetChildIndex(object controls, object control, int index)
        {
            ((Control.ControlCollection)controls).SetChildIndex((Control)control, index);
        }

        internal static Color GetWhite()
        {
            return Color.White;
        }

        internal static void SetBorderStyle(object panel, BorderStyle style)
        {
            ((Panel)panel).BorderStyle = style;
        }

        internal static void SetDock(object control, DockStyle dock)
        {
            ((Control)control).Dock = dock;
        }

        internal static object GetResourceImage1()
        {
            // Returns the image from Resources.spv() boxed as object; SetButtonImage casts it back
            // to Image.
            return Resources.spv();
        }

        internal static void SetButtonImage(object button, object image)
        {
            ((ButtonBase)button).Image = (Image)image;
        }

        internal static void SetImageAlign(object button, ContentAlignment alignment)
        {
            ((ButtonBase)button).ImageAlign = alignment;
        }

        internal static void SetTextAlign(object button, ContentAlignment alignment)
        {
            ((ButtonBase)button).TextAlign = alignment;
        }

        internal static void SetUseVisualStyleBackColor(object button, bool value)
        {
            ((ButtonBase)button).UseVisualStyleBackColor = value;
        }

        internal static void AddClickHandler(object control, object handler)
        {
            ((Control)control).Click += (EventHandler)handler;
        }

        internal static object GetResourceImage2()
        {
            return Resources.sqn();
        }

        internal static object GetResourceImage3()
        {
            return Resources.spu();
        }

        internal static void SetGroupBoxTabStop(object groupBox, bool value)
        {
            ((GroupBox)groupBox).TabStop = value;
        }

        internal static void AddGroupBoxClickHandler(object groupBox, object handler)
        {
            ((GroupBox)groupBox).Click += (EventHandler)handler;
        }

        internal static Color GetControlColor()
        {
            // SystemColors.Control follows the current system colour scheme, unlike the fixed
            // colours returned by GetWhite and GetLightYellow.
            return SystemColors.Control;
        }

        internal static void SetPictureBoxTabIndex(object pictureBox, int index)
        {
            ((PictureBox)pictureBox).TabIndex = index;
        }

        internal static void SetPictureBoxTabStop(object pictureBox, bool value)
        {
            ((PictureBox)pictureBox).TabStop = value;
        }

        internal static object GetResourceImage4()
        {
            return Resources.ssq();
        }

        internal static object GetResourceImage5()
        {
            return Resources.ssr();
        }

        internal static void SetTextImageRelation(object button, TextImageRelation relation)
        {
            ((ButtonBase)button).TextImageRelation = relation;
        }

        internal static object GetDeleteImage()
        {
            // Delete is read as a resource property, while the numbered image getters call
            // Resources methods.
            return Resources.Delete;
        }

        internal static object GetResourceImage6()
        {
            return Resources.spq();
        }

        internal static object GetResourceImage7()
        {
            return Resources.spp();
        }

        internal static object GetResourceImage8()
        {
            return Resources.spr();
        }

        internal static object GetResourceImage9()
        {
            return Resources.spo();
        }

        internal static void SetAnchor(object control, AnchorStyles anchor)
        {
            ((Control)control).Anchor = anchor;
        }

        internal static void SetAutoSize(object control, bool value)
        {
            ((Control)control).AutoSize = value;
        }

        internal static void SetLinkLabelTabStop(object linkLabel, bool value)
        {
            ((LinkLabel)linkLabel).TabStop = value;
        }

        internal static void AddLinkClickedHandler(object linkLabel, object handler)
        {
            ((LinkLabel)linkLabel).LinkClicked += (LinkLabelLinkClickedEventHandler)handler;
        }

        internal static void SetAutoScroll(object control, bool value)
        {
            ((ScrollableControl)control).AutoScroll = value;
        }

        internal static void AddDragDropHandler(object control, object handler)
        {
            ((Control)control).DragDrop += (DragEventHandler)handler;
        }

        internal static void AddDragOverHandler(object control, object handler)
        {
            ((Control)control).DragOver += (DragEventHandler)handler;
        }

        internal static void AddCheckedChangedHandler(object checkBox, object handler)
        {
            ((CheckBox)checkBox).CheckedChanged += (EventHandler)handler;
        }

        internal static object GetResourceImage10()
        {
            return Resources.sqz();
        }

        internal static void SetAutoScaleDimensions(object control, SizeF dimensions)
        {
            ((ContainerControl)control).AutoScaleDimensions = dimensions;
        }

        internal static void SetAutoScaleMode(object control, AutoScaleMode mode)
        {
            ((ContainerControl)control).AutoScaleMode = mode;
        }

        internal static void SetClientSize(object form, Size size)
        {
            ((Form)form).ClientSize = size;
        }

        internal static void SetMaximizeBox(object form, bool value)
        {
            ((Form)form).MaximizeBox = value;
        }

        internal static void SetControlName(object control, object name)
        {
            ((Control)control).Name = (string)name;
        }
    }
}
