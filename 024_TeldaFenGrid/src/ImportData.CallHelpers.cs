using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Text;
using System.Windows.Forms;
using Act.Framework;
using Act.Shared;
using Act.Shared.ComponentModel.ACTDataMapping;
using Act.Shared.Data;
using Act.UI;
using Act.UI.PickList;
using DevExpress.XtraEditors;
using Infragistics.Win;
using Infragistics.Win.UltraWinExplorerBar;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinProgressBar;
using EVLEVAN.Logging;
using Microsoft.Data.ConnectionUI;

namespace TeldaFen.Grid
{
    public partial class ImportData : BaseDialog
    {
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int AddToBandsSerializer(object serializer, object band)
		{
			return ((BandsSerializer)serializer).Add(band);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetLayoutOverride(object layout)
		{
			return ((UltraGridLayout)layout).Override;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetOverrideAllowDelete(object gridOverride, DefaultableBoolean value)
		{
			((UltraGridOverride)gridOverride).AllowDelete = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetControlFont(object control, object font)
		{
			((Control)control).Font = (Font)font;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetControlLocation(object control, Point location)
		{
			((Control)control).Location = location;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetControlTag(object control, object tag)
		{
			((Control)control).Tag = tag;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetParentMatch(object helper)
		{
			return ((ImportHelper)helper).ParentMatch;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetHashtableItem(object table, object key)
		{
			return ((Hashtable)table)[key];
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetGroupExpanded(object group, bool value)
		{
			((UltraExplorerBarGroup)group).Expanded = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetCollectionCount(object collection)
		{
			return ((InternalDataCollectionBase)collection).Count;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSourceField(object item)
		{
			return ((ImportHelper.DataMapItem)item).SourceField;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetSourceField(object item, object value)
		{
			((ImportHelper.DataMapItem)item).SourceField = (string)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetActField(object item, object value)
		{
			((ImportHelper.DataMapItem)item).ACTField = (PropertyDescriptor)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsPropertyReadOnly(object descriptor)
		{
			return ((PropertyDescriptor)descriptor).IsReadOnly;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsLookupField(object field)
		{
			return ((FieldClass)field).IsLookupField;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetHashtableKeys(object table)
		{
			return((Hashtable)table).Keys;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetEnumeratorOf(object enumerable)
		{
			return ((IEnumerable)enumerable).GetEnumerator();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetActField(object item)
		{
			return ((ImportHelper.DataMapItem)item).ACTField;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetDisplayName(object descriptor)
		{
			return ((MemberDescriptor)descriptor).DisplayName;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetLayoutBands(object layout)
		{
			return ((UltraGridLayout)layout).Bands;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetBand(object bands, int index)
		{
			return ((BandsCollection)bands)[index];
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSortedColumns(object band)
		{
			return ((UltraGridBand)band).SortedColumns;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetColumn(object columns, int index)
		{
			return ((ColumnsCollection)columns)[index];
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int AddSortedColumn(object sortedColumns, object column, bool descending)
		{
			return ((SortedColumnsCollection)sortedColumns).Add((UltraGridColumn)column, descending);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetControlEnabled(object control, bool value)
		{
			((Control)control).Enabled = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetControlByName(object controls, object name)
		{
			return ((Control.ControlCollection)controls)[(string)name];
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsControlVisible(object control)
		{
			return ((Control)control).Visible;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static DialogResult ShowMessageBox(object text, object caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton)
		{
			return MessageBox.Show((string)text, (string)caption, buttons, icon, defaultButton);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCancel(object args, bool value)
		{
			((CancelEventArgs)args).Cancel = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCancelImport(object helper, bool value)
		{
			((ImportHelper)helper).CancelImport = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddRecordImportingHandler(object helper, object handler)
		{
			((ImportHelper)helper).RecordImporting += (ImportHelper.RecordImportingEventHandler)handler;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddLogRecordedHandler(object helper, object handler)
		{
			((ImportHelper)helper).LogRecorded += (ImportHelper.LogRecordedEventHandler)handler;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddRecordImportedHandler(object helper, object handler)
		{
			((ImportHelper)helper).RecordImported += (ImportHelper.RecordImportedEventHandler)handler;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddFormClosedHandler(object form, object handler)
		{
			((Form)form).FormClosed += (FormClosedEventHandler)handler;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static decimal GetNumericValue(object numeric)
		{
			return ((NumericUpDown)numeric).Value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetTableRows(object table)
		{
			return ((DataTable)table).Rows;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static decimal ToDecimal(int value)
		{
			return value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static decimal MinDecimal(decimal first, decimal second)
		{
			return Math.Min(first, second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static decimal RoundDecimal(decimal value)
		{
			return Math.Round(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int DecimalToInt(decimal value)
		{
			return (int)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetProgressMaximum(object progressBar, int value)
		{
			((UltraProgressBar)progressBar).Maximum = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ShowForm(object form, object owner)
		{
			((Form)form).Show((IWin32Window)owner);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static long DecimalToLong(decimal value)
		{
			return (long)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetFolderPath(Environment.SpecialFolder folder)
		{
			return Environment.GetFolderPath(folder);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RunImport(object helper, long recordCount, bool flag)
		{
			((ImportHelper)helper).Import(recordCount, flag);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void WriteLine(object writer, object text)
		{
			((TextWriter)writer).WriteLine((string)text);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CloseWriter(object writer)
		{
			((TextWriter)writer).Close();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void DisposeWriter(object writer)
		{
			((TextWriter)writer).Dispose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RemoveRecordImportingHandler(object helper, object handler)
		{
			((ImportHelper)helper).RecordImporting -= (ImportHelper.RecordImportingEventHandler)handler;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RemoveLogRecordedHandler(object helper, object handler)
		{
			((ImportHelper)helper).LogRecorded -= (ImportHelper.LogRecordedEventHandler)handler;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetControlTag(object control)
		{
			return ((Control)control).Tag;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetParentTableName(object relationship)
		{
			return ((Relationship)relationship).ParentTableName;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetActFieldTable(object item, object value)
		{
			((ImportHelper.DataMapItem)item).ACTFieldTable = (string)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SaveImportHelper(object helper)
		{
			((ImportHelper)helper).Save();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetFileDialogFilter(object dialog, object filter)
		{
			((FileDialog)dialog).Filter = (string)filter;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static DialogResult ShowCommonDialog(object dialog)
		{
			return ((CommonDialog)dialog).ShowDialog();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetFileName(object dialog)
		{
			return ((FileDialog)dialog).FileName;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void DisposeComponent(object component)
		{
			((Component)component).Dispose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddStandardDataSources(object dialog)
		{
			DataSource.AddStandardDataSources((DataConnectionDialog)dialog);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static DialogResult ShowConnectionDialog(object dialog)
		{
			return DataConnectionDialog.Show((DataConnectionDialog)dialog);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetConnectionString(object dialog)
		{
			return ((DataConnectionDialog)dialog).ConnectionString;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetComboSelectedItem(object comboBox)
		{
			return ((ComboBox)comboBox).SelectedItem;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCustomTable(object helper, object table)
		{
			((ImportHelper)helper).CustomTable = (CustomTable)table;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetRaiseErrorEvent(object args, bool value)
		{
			((CellDataErrorEventArgs)args).RaiseErrorEvent = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetRestoreOriginalValue(object args, bool value)
		{
			((CellDataErrorEventArgs)args).RestoreOriginalValue = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetGridEditMode(object grid, DataGridViewEditMode mode)
		{
			((DataGridView)grid).EditMode = mode;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetAutoGenerateColumns(object grid, bool value)
		{
			((DataGridView)grid).AutoGenerateColumns = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetGridDataSource(object grid, object dataSource)
		{
			((DataGridView)grid).DataSource = dataSource;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object Concat3(object first, object second, object third)
		{
			return (string)first + (string)second + (string)third;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void WriteToLog(object message, object exception, Log.DiagnosticLevel level)
		{
			Log.WriteToLog((string)message, (Exception)exception, level);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetListBoxItems(object listBox)
		{
			return ((ListBox)listBox).Items;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetItemCount(object items)
		{
			return ((ListBox.ObjectCollection)items).Count;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RemoveItemAt(object items, int index)
		{
			((ListBox.ObjectCollection)items).RemoveAt(index);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int AddItem(object items, object item)
		{
			return ((ListBox.ObjectCollection)items).Add(item);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetSelectedIndex(object listControl, int index)
		{
			((ListControl)listControl).SelectedIndex = index;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void FlushWriter(object writer)
		{
			((TextWriter)writer).Flush();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void DoEvents()
		{
			Application.DoEvents();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetProgressValue(object progressBar, int value)
		{
			((UltraProgressBar)progressBar).Value = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object Concat4(object first, object second, object third, object fourth)
		{
			return (string)first + (string)second + (string)third + (string)fourth;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Type GetTypeFromHandle(RuntimeTypeHandle handle)
		{
			return Type.GetTypeFromHandle(handle);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void BeginInit(object component)
		{
			((ISupportInitialize)component).BeginInit();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SuspendControlLayout(object control)
		{
			((Control)control).SuspendLayout();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SuspendFormLayout(object form)
		{
			((XtraForm)form).SuspendLayout();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTabIndex(object control, int value)
		{
			((Control)control).TabIndex = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetControlAutoSize(object control, bool value)
		{
			((Control)control).AutoSize = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetTransparent()
		{
			return Color.Transparent;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetControlBackColor(object control, Color color)
		{
			((Control)control).BackColor = color;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetLabelTextAlign(object label, ContentAlignment alignment)
		{
			((Label)label).TextAlign = alignment;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetUseVisualStyleBackColor(object button, bool value)
		{
			((ButtonBase)button).UseVisualStyleBackColor = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetRadioChecked(object radioButton, bool value)
		{
			((RadioButton)radioButton).Checked = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetRadioTabStop(object radioButton, bool value)
		{
			((RadioButton)radioButton).TabStop = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddCheckedChangedHandler(object radioButton, object handler)
		{
			((RadioButton)radioButton).CheckedChanged += (EventHandler)handler;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetColumnHeadersHeightSizeMode(object grid, DataGridViewColumnHeadersHeightSizeMode mode)
		{
			((DataGridView)grid).ColumnHeadersHeightSizeMode = mode;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetDropDownStyle(object comboBox, ComboBoxStyle style)
		{
			((ComboBox)comboBox).DropDownStyle = style;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetFormattingEnabled(object listControl, bool value)
		{
			((ListControl)listControl).FormattingEnabled = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetComboSorted(object comboBox, bool value)
		{
			((ComboBox)comboBox).Sorted = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddSelectedValueChangedHandler(object listControl, object handler)
		{
			((ListControl)listControl).SelectedValueChanged += (EventHandler)handler;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResourceString(object resources, object name)
		{
			return ((ResourceManager)resources).GetString((string)name);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetAppearanceBackColor(object appearance, Color color)
		{
			((AppearanceBase)appearance).BackColor = color;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetLayoutAppearance(object layout, object appearance)
		{
			((UltraGridLayout)layout).Appearance = (AppearanceBase)appearance;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetColumnAutoCompleteMode(object column, Infragistics.Win.AutoCompleteMode mode)
		{
			((UltraGridColumn)column).AutoCompleteMode = mode;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddCellDataErrorHandler(object grid, object handler)
		{
			((UltraGrid)grid).CellDataError += (CellDataErrorEventHandler)handler;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBindingSourceDataSource(object bindingSource, object dataSource)
		{
			((BindingSource)bindingSource).DataSource = dataSource;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetColumnCellClickAction(object column, CellClickAction action)
		{
			((UltraGridColumn)column).CellClickAction = action;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBorderStyleCell(object gridOverride, UIElementBorderStyle style)
		{
			((UltraGridOverride)gridOverride).BorderStyleCell = style;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCardAreaAppearance(object gridOverride, object appearance)
		{
			((UltraGridOverride)gridOverride).CardAreaAppearance = (AppearanceBase)appearance;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCellPadding(object gridOverride, int value)
		{
			((UltraGridOverride)gridOverride).CellPadding = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTextHAlign(object appearance, object value)
		{
			((AppearanceBase)appearance).TextHAlignAsString = (string)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetHeaderAppearance(object gridOverride, object appearance)
		{
			((UltraGridOverride)gridOverride).HeaderAppearance = (AppearanceBase)appearance;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetHeaderClickAction(object gridOverride, HeaderClickAction action)
		{
			((UltraGridOverride)gridOverride).HeaderClickAction = action;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetLightGray()
		{
			return Color.LightGray;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetAppearanceBorderColor(object appearance, Color color)
		{
			((AppearanceBase)appearance).BorderColor = color;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTextVAlign(object appearance, object value)
		{
			((AppearanceBase)appearance).TextVAlignAsString = (string)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetRowAppearance(object gridOverride, object appearance)
		{
			((UltraGridOverride)gridOverride).RowAppearance = (AppearanceBase)appearance;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetRowSelectors(object gridOverride, DefaultableBoolean value)
		{
			((UltraGridOverride)gridOverride).RowSelectors = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetLightSteelBlue()
		{
			return Color.LightSteelBlue;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetBlack()
		{
			return Color.Black;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetAppearanceForeColor(object appearance, Color color)
		{
			((AppearanceBase)appearance).ForeColor = color;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetSelectedRowAppearance(object gridOverride, object appearance)
		{
			((UltraGridOverride)gridOverride).SelectedRowAppearance = (AppearanceBase)appearance;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetRowConnectorStyle(object layout, RowConnectorStyle style)
		{
			((UltraGridLayout)layout).RowConnectorStyle = style;
		}
	}
}
