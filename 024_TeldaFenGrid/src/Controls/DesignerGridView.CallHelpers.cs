/*
 * Static one-call wrappers on the DesignerGridView control around DevExpress grid views, WinForms
 * dialogs and clipboard, grid export, the email package and sender, Word merge, logging and Act
 * entity data. None holds state or checks its input. Each forwards its arguments to a single
 * member or delegate and returns its result, so null or bad values fail exactly as the wrapped
 * member fails. Every method is marked MethodImplOptions.NoInlining, so the JIT keeps each as its
 * own call and stack frame. Several widen a typed result to object, leaving the caller to cast it
 * back.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Entities;
using Act.Framework.EntityFields;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;
using Act.UI;
using DevExpress.Export;
using DevExpress.XtraBars;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraPrinting;
using TeldaFen.Grid.Forms;
using TeldaFen.Helpers;
using KGI.Email;
using KQC.Logging;

namespace TeldaFen.Grid.Controls
{
	public partial class DesignerGridView : UserControl
	{
		#region Grid Helpers

		/// <summary>
		/// Reads the option that SetShowGroupPanel in View Helpers writes.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetShowGroupPanel(GridOptionsView optionsView)
		{
			return optionsView.ShowGroupPanel;
		}

		/// <summary>
		/// Pairs with GetToggleChecked in View Helpers, which reads the same flag back.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetToggleChecked(BarToggleSwitchItem item, bool value)
		{
			item.Checked = value;
		}

		/// <summary>
		/// True only while the find panel is on screen; ShowViewFindPanel and HideViewFindPanel
		/// change it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsFindPanelVisible(ColumnView view)
		{
			return view.IsFindPanelVisible;
		}

		/// <summary>
		/// Reads the view-level footer flag written by SetShowFooter; footers under groups are set
		/// separately through SetGroupFooterShowMode.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetShowFooter(GridOptionsView optionsView)
		{
			return optionsView.ShowFooter;
		}

		/// <summary>
		/// The new child record comes back as object, so the caller must cast it before using it as
		/// a record.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CreateChildRecord(CustomTable table, Relationship relationship, string name, MutableEntity parent)
		{
			return table.CreateChildRecord(relationship, name, parent);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Guid GetEntityId(Entity entity)
		{
			return entity.ID;
		}

		/// <summary>
		/// The manager comes back as object, while GetActApplication takes a typed MetaDataManager,
		/// so the caller casts between the two calls.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetMetaDataManager()
		{
			return MetaDataManager.Instance;
		}

		/// <summary>
		/// The five-argument overload in Entity Helpers passes the same three values plus an int
		/// and a flag to the logger.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void WriteExceptionToLog(string message, Exception exception, Log.DiagnosticLevel level)
		{
			Log.WriteToLog(message, exception, level);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void DeleteRow(CustomTable table, CustomSubEntity subEntity)
		{
			table.DeleteRow(subEntity);
		}

		/// <summary>
		/// The delegate is invoked directly, so a null handler throws NullReferenceException here
		/// and callers must check for subscribers first; handlers run synchronously, and an
		/// exception in one stops the rest of a multicast list.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RaiseSubEntityFormClosed(SubEntityFormClosedEventHandler handler, object sender, SubEntityFormClosedEventArgs args)
		{
			handler(sender, args);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static GridControl GetGridControl(BaseView view)
		{
			return view.GridControl;
		}

		/// <summary>
		/// Control.MousePosition is in screen coordinates, and CalcGridHitInfo expects grid client
		/// coordinates, so the point goes through ControlPointToClient first: a cursor at screen
		/// (500, 300) over a grid whose client origin is at screen (400, 250) becomes (100, 50).
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Point GetMousePosition()
		{
			return Control.MousePosition;
		}

		/// <summary>
		/// Screen to client; ControlPointToScreen in View Helpers does the reverse.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Point ControlPointToClient(Control control, Point point)
		{
			return control.PointToClient(point);
		}

		/// <summary>
		/// The point must already be in the grid control's client coordinates; a raw screen point
		/// reports the wrong row or no row at all.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static GridHitInfo CalcGridHitInfo(GridView view, Point point)
		{
			return view.CalcHitInfo(point);
		}

		/// <summary>
		/// InRow holds anywhere over a row, while IsHitInRowCell below is the narrower test that
		/// the point lies on one of its cells.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsHitInRow(GridHitInfo hitInfo)
		{
			return hitInfo.InRow;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsHitInRowCell(GridHitInfo hitInfo)
		{
			return hitInfo.InRowCell;
		}

		/// <summary>
		/// Can give null, for example when no row is focused or the focused row is a group row, so
		/// test before indexing with GetRowItem.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static DataRow GetFocusedDataRow(ColumnView view)
		{
			return view.GetFocusedDataRow();
		}

		/// <summary>
		/// Indexes by column position, not name; a position outside the row's columns throws
		/// IndexOutOfRangeException.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetRowItem(DataRow row, int index)
		{
			return row[index];
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetSubEntityCount(DataList<CustomSubEntity> subEntities)
		{
			return subEntities.Count;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetSelectedRowsCount(ColumnView view)
		{
			return view.SelectedRowsCount;
		}

		/// <summary>
		/// Returns row handles, not data-source indices; group rows have negative handles and yield
		/// no DataRow, so each handle should be checked when passed to GetDataRow.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int[] GetSelectedRowHandles(ColumnView view)
		{
			return view.GetSelectedRows();
		}

		/// <summary>
		/// Returns null when the handle is invalid, belongs to a group row, or the grid is not
		/// bound to a DataTable or DataView.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static DataRow GetDataRow(ColumnView view, int rowHandle)
		{
			return view.GetDataRow(rowHandle);
		}

		/// <summary>
		/// Accepts the standard text forms, with or without braces and hyphens, and throws
		/// FormatException for any other text and ArgumentNullException for null; there is no
		/// fallback value.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Guid ParseGuid(string value)
		{
			return Guid.Parse(value);
		}

		#endregion Grid Helpers

		#region Export Helpers

		/// <summary>
		/// The filter alternates description and pattern separated by vertical bars, for example
		/// "Excel files|*.xlsx|CSV files|*.csv"; an odd number of parts makes the setter throw
		/// ArgumentException.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetDialogFilter(FileDialog dialog, string filter)
		{
			dialog.Filter = filter;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetDialogInitialDirectory(FileDialog dialog, string directory)
		{
			dialog.InitialDirectory = directory;
		}

		/// <summary>
		/// Set before ShowCommonDialog to pre-fill the name box; GetDialogFileName afterwards reads
		/// the full path the user chose.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetDialogFileName(FileDialog dialog, string fileName)
		{
			dialog.FileName = fileName;
		}

		/// <summary>
		/// Blocks until the dialog closes; only DialogResult.OK means a file was chosen, so the
		/// file name should be read only then.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static DialogResult ShowCommonDialog(CommonDialog dialog)
		{
			return dialog.ShowDialog();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static string GetDialogFileName(FileDialog dialog)
		{
			return dialog.FileName;
		}

		/// <summary>
		/// ExportType on the Ex options chooses between data-aware and WYSIWYG export.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetXlsxExportType(XlsxExportOptionsEx options, ExportType exportType)
		{
			options.ExportType = exportType;
		}

		/// <summary>
		/// TextExportMode.Value writes typed cell values, while Text writes the formatted strings
		/// the grid displays.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetXlsTextExportMode(XlExportOptionsBase options, TextExportMode mode)
		{
			options.TextExportMode = mode;
		}

		/// <summary>
		/// XlsxExportOptionsEx derives from XlsxExportOptions, so an options object prepared by the
		/// two setters above can be passed here and its settings take effect.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ExportGridToXlsx(GridControl grid, string filePath, XlsxExportOptions options)
		{
			grid.ExportToXlsx(filePath, options);
		}

		/// <summary>
		/// CsvExportOptionsEx derives from CsvExportOptions, itself a TextExportOptionsBase, so one
		/// object can pass through this setter, SetTextExportMode and ExportGridToCsv.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCsvExportType(CsvExportOptionsEx options, ExportType exportType)
		{
			options.ExportType = exportType;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTextExportMode(TextExportOptionsBase options, TextExportMode mode)
		{
			options.TextExportMode = mode;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ExportGridToCsv(GridControl grid, string filePath, CsvExportOptions options)
		{
			grid.ExportToCsv(filePath, options);
		}

		/// <summary>
		/// With shell execution the file opens in the program registered for its extension; the
		/// returned Process can be null when no new process is started, so callers must not assume
		/// a handle.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Process StartProcess(string fileName)
		{
			return Process.Start(fileName);
		}

		/// <summary>
		/// The extension keeps its leading dot: a path ending in report.xlsx gives ".xlsx", a path
		/// with no extension gives an empty string, and null gives null.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static string GetFileExtension(string path)
		{
			return Path.GetExtension(path);
		}

		/// <summary>
		/// TrimStart removes every leading character found in trimChars, not just one: ".xlsx"
		/// trimmed with {'.'} gives "xlsx", and "..csv" gives "csv".
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static string TrimStartChars(string value, char[] trimChars)
		{
			return value.TrimStart(trimChars);
		}

		/// <summary>
		/// Exports a single view with default options, unlike ExportGridToXlsx, which exports the
		/// GridControl with explicit options; Xls is the legacy binary format, and ExportViewToXlsx
		/// below writes Open XML.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ExportViewToXls(BaseView view, string filePath)
		{
			view.ExportToXls(filePath);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ExportViewToXlsx(BaseView view, string filePath)
		{
			view.ExportToXlsx(filePath);
		}

		/// <summary>
		/// After Dispose the component must not be shown or read again.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void DisposeComponent(Component component)
		{
			component.Dispose();
		}

		#endregion Export Helpers

		#region Email Helpers

		/// <summary>
		/// The registry value comes back untyped; ParseInt, ParseBool and ParseLong below take
		/// object so such values can be passed straight in.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetRegistryValue(string key, string name)
		{
			return RegistryEx.GetRegistry(key, name);
		}

		/// <summary>
		/// The Set helpers from here to SetEmailToName only assign package properties; nothing goes
		/// out until SendEmail hands the package to the Emailer, so every needed field must be set
		/// before that call.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailBody(EmailPackage package, string value)
		{
			package.Body = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailCcEmail(EmailPackage package, string value)
		{
			package.CC_Email = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailCcName(EmailPackage package, string value)
		{
			package.CC_Name = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailFromEmail(EmailPackage package, string value)
		{
			package.From_Email = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailFromName(EmailPackage package, string value)
		{
			package.From_Name = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailIsBodyHtml(EmailPackage package, bool value)
		{
			package.IsBodyHtml = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailSmtpHost(EmailPackage package, string value)
		{
			package.SmtpHost = value;
		}

		/// <summary>
		/// Result is object, so the caller casts it to string before passing it to
		/// SetEmailSmtpPassword.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object DecryptString(Crypto crypto, string value)
		{
			return crypto.DecryptStringAES(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailSmtpPassword(EmailPackage package, string value)
		{
			package.SmtpPassword = value;
		}

		/// <summary>
		/// How null or non-numeric input converts is decided inside Parser, not here.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int ParseInt(object value)
		{
			return Parser.GetIntValue(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailSmtpPort(EmailPackage package, int value)
		{
			package.SmtpPort = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailSmtpTimeout(EmailPackage package, int value)
		{
			package.SmtpTimeout = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailSmtpUsername(EmailPackage package, string value)
		{
			package.SmtpUsername = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailSubject(EmailPackage package, string value)
		{
			package.Subject = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailToEmail(EmailPackage package, string value)
		{
			package.To_Email = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailToName(EmailPackage package, string value)
		{
			package.To_Name = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool ParseBool(object value)
		{
			return Parser.GetBoolValue(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailUseAuth(EmailPackage package, bool value)
		{
			package.UseAuth = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailUseSsl(EmailPackage package, bool value)
		{
			package.UseSSL = value;
		}

		/// <summary>
		/// The Office 365 and Gmail setters that follow fill separate properties for each provider,
		/// so one package can carry both sets of OAuth values.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEmailSendMode(EmailPackage package, EmailSendMode mode)
		{
			package.EmailSendMode = mode;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetOffice365OAuthToken(EmailPackage package, string value)
		{
			package.OAuthToken_Office365 = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetOffice365OAuthRefresh(EmailPackage package, string value)
		{
			package.OAuthRefresh_Office365 = value;
		}

		/// <summary>
		/// Returns long, while both OAuth expiration setters take DateTime, so the caller has to
		/// turn a stored long into a DateTime between the two calls.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static long ParseLong(object value)
		{
			return Parser.GetLongValue(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetOffice365OAuthExpiration(EmailPackage package, DateTime value)
		{
			package.OAuthExpiration_Office365 = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetOffice365OAuthEmailAddress(EmailPackage package, string value)
		{
			package.OAuthEmailAddress_Office365 = value;
		}

		/// <summary>
		/// The only getter in the email group; it reads back the address after it has been set.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static string GetOffice365OAuthEmailAddress(EmailPackage package)
		{
			return package.OAuthEmailAddress_Office365;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetGmailOAuthToken(EmailPackage package, string value)
		{
			package.OAuthToken_Gmail = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetGmailOAuthRefresh(EmailPackage package, string value)
		{
			package.OAuthRefresh_Gmail = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetGmailOAuthExpiration(EmailPackage package, DateTime value)
		{
			package.OAuthExpiration_Gmail = value;
		}

		/// <summary>
		/// The emailer's result comes back as object for the caller to inspect or cast.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object SendEmail(Emailer emailer, EmailPackage package)
		{
			return emailer.SendEmail(package);
		}

		#endregion Email Helpers

		#region Merge Helpers

		/// <summary>
		/// ArrayList.Add returns the zero-based index of the new item: adding to a list holding
		/// three items returns 3.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int AddToArrayList(ArrayList list, object value)
		{
			return list.Add(value);
		}

		/// <summary>
		/// The records list is passed whole, together with the table, template path and merge type,
		/// in one call.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void MergeToWord(MergeToWordClass merger, ArrayList records, CustomTable table, string templatePath, MergeToWordClass.MergeTypes mergeType)
		{
			merger.MergeToWord(records, table, templatePath, mergeType);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void EditMergeTemplate(MergeToWordClass merger, bool value, ACTEntity entity)
		{
			merger.EditTemplate(value, entity);
		}

		#endregion Merge Helpers

		#region View Helpers

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ShowViewPrintPreview(BaseView view)
		{
			view.ShowPrintPreview();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetToggleChecked(BarToggleSwitchItem item)
		{
			return item.Checked;
		}

		/// <summary>
		/// Writes the option read by GetShowGroupPanel in Grid Helpers.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetShowGroupPanel(GridOptionsView optionsView, bool value)
		{
			optionsView.ShowGroupPanel = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ShowViewFindPanel(ColumnView view)
		{
			view.ShowFindPanel();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void HideViewFindPanel(ColumnView view)
		{
			view.HideFindPanel();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetShowFooter(GridOptionsView optionsView, bool value)
		{
			optionsView.ShowFooter = value;
		}

		/// <summary>
		/// Controls footers under each group, separately from the view footer toggled by
		/// SetShowFooter; turning one on leaves the other as it was.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetGroupFooterShowMode(GridOptionsView optionsView, GroupFooterShowMode mode)
		{
			optionsView.GroupFooterShowMode = mode;
		}

		/// <summary>
		/// The hit info tells where the right-click landed; GetHitTest narrows it to the element
		/// kind so a caller can branch on it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static GridHitInfo GetPopupHitInfo(PopupMenuShowingEventArgs args)
		{
			return args.HitInfo;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static GridHitTest GetHitTest(GridHitInfo hitInfo)
		{
			return hitInfo.HitTest;
		}

		/// <summary>
		/// The point is in grid client coordinates, but ShowPopupMenu needs screen coordinates, so
		/// it goes through ControlPointToScreen first: (20, 40) on a grid whose client origin sits
		/// at screen (300, 200) becomes (320, 240).
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Point GetPopupPoint(PopupMenuShowingEventArgs args)
		{
			return args.Point;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Point ControlPointToScreen(Control control, Point point)
		{
			return control.PointToScreen(point);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ShowPopupMenu(PopupMenuBase menu, BarManager manager, Point point)
		{
			menu.ShowPopup(manager, point);
		}

		/// <summary>
		/// With master-detail rows expanded, the focused view can be a detail view rather than the
		/// main one.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static BaseView GetFocusedView(GridControl grid)
		{
			return grid.FocusedView;
		}

		/// <summary>
		/// Shows a modal box with only an OK button and no caption, so the result is OK whenever
		/// the user closes it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static DialogResult ShowMessage(string text)
		{
			return MessageBox.Show(text);
		}

		/// <summary>
		/// Clipboard access needs an STA thread; GetText returns an empty string, not null, when
		/// the clipboard holds no text.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static string GetClipboardText()
		{
			return Clipboard.GetText();
		}

		/// <summary>
		/// Split keeps empty entries: "a;;b" split on ';' gives {"a", "", "b"}, and text ending in
		/// a separator yields a final empty string.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static string[] SplitText(string value, char[] separators)
		{
			return value.Split(separators);
		}

		/// <summary>
		/// Logs a message with no exception; the bool is passed through unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void WriteMessageToLog(string message, Log.DiagnosticLevel level, bool value)
		{
			Log.WriteToLog(message, level, value);
		}

		#endregion View Helpers

		#region Entity Helpers

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetEntityDisplayName(ACTEntity entity)
		{
			return entity.DisplayName;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetArrayListCount(ArrayList list)
		{
			return list.Count;
		}

		/// <summary>
		/// The enumerator starts before the first item, so EnumeratorMoveNext must return true
		/// before GetEnumeratorCurrent is read; changing the ArrayList during the walk makes the
		/// next MoveNext throw InvalidOperationException.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static IEnumerator GetArrayListEnumerator(ArrayList list)
		{
			return list.GetEnumerator();
		}

		/// <summary>
		/// Reading Current before the first MoveNext, or after MoveNext has returned false, throws
		/// InvalidOperationException.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetEnumeratorCurrent(IEnumerator enumerator)
		{
			return enumerator.Current;
		}

		/// <summary>
		/// Looks a record up by its ID string and returns it untyped.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetRecordById(ACTEntity entity, string recordId)
		{
			return entity.get_GetRecordByID(recordId);
		}

		/// <summary>
		/// Check this before SetPropertyValue, since writing through a read-only descriptor
		/// generally fails.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsPropertyReadOnly(PropertyDescriptor descriptor)
		{
			return descriptor.IsReadOnly;
		}

		/// <summary>
		/// Related-entity and lookup are separate flags, and IsLookupField below tests the other
		/// one.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsRelatedEntityField(FieldClass field)
		{
			return field.IsRelatedEntityField;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsLookupField(FieldClass field)
		{
			return field.IsLookupField;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetChildTableField(Relationship relationship)
		{
			return relationship.ChildTableField;
		}

		/// <summary>
		/// Taken from the base MemberDescriptor, so any PropertyDescriptor can be passed.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static string GetMemberName(MemberDescriptor descriptor)
		{
			return descriptor.Name;
		}

		/// <summary>
		/// The component must be an object of the type the descriptor describes, or the write
		/// fails.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetPropertyValue(PropertyDescriptor descriptor, object component, object value)
		{
			descriptor.SetValue(component, value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetFieldDescriptor(FieldClass field)
		{
			return field.FieldDescriptor;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetPropertyValue(PropertyDescriptor descriptor, object component)
		{
			return descriptor.GetValue(component);
		}

		/// <summary>
		/// Same as the three-argument overload, plus an int and a flag passed on unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void WriteExceptionToLog(string message, Exception exception, Log.DiagnosticLevel level, int value, bool flag)
		{
			Log.WriteToLog(message, exception, level, value, flag);
		}

		/// <summary>
		/// No retry or error handling here; a failed update reaches the caller as an exception.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void UpdateEntity(MutableEntity entity)
		{
			entity.Update();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool EnumeratorMoveNext(IEnumerator enumerator)
		{
			return enumerator.MoveNext();
		}

		/// <summary>
		/// Null parts count as empty: ("Row ", null, " saved") gives "Row  saved".
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static string ConcatStrings(string first, string second, string third)
		{
			return string.Concat(first, second, third);
		}

		/// <summary>
		/// Clipboard.SetText throws ArgumentNullException for null and ArgumentException for an
		/// empty string, and needs an STA thread.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetClipboardText(string text)
		{
			Clipboard.SetText(text);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetReplaceFieldTable(ReplaceField replaceField, CustomTable table)
		{
			replaceField.CustomTable = table;
		}

		/// <summary>
		/// ToArray copies the items, so later changes to the list leave the returned array
		/// unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Guid[] ToGuidArray(List<Guid> ids)
		{
			return ids.ToArray();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetActApplication(MetaDataManager manager)
		{
			return manager.ActUI;
		}

		/// <summary>
		/// GetActApplication returns the application as object, so it is cast to ActApplication
		/// before this call.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RefreshLoadedViews(ActApplication application)
		{
			application.RefreshLoadedViews();
		}

		/// <summary>
		/// Value is the raw cell value; SetDisplayText below changes only the text shown, not the
		/// stored value.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetDisplayTextValue(CustomColumnDisplayTextEventArgs args)
		{
			return args.Value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetRelationshipCount(Dictionary<string, Relationship> relationships)
		{
			return relationships.Count;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetParentTable(Relationship relationship)
		{
			return relationship.ParentTable;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetFieldValueAsString(ActHelper actHelper, MutableEntityFieldDescriptor descriptor, MutableEntity entity)
		{
			return actHelper.GetFieldValueAsString(descriptor, entity);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetDisplayText(CustomColumnDisplayTextEventArgs args, string text)
		{
			args.DisplayText = text;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetRowCount(BaseView view)
		{
			return view.RowCount;
		}

		/// <summary>
		/// With one argument only {0} may appear in the format: "Deleted {0} rows" with 4 gives
		/// "Deleted 4 rows", while a {1} throws FormatException.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static string FormatString(string format, object arg)
		{
			return string.Format(format, arg);
		}

		/// <summary>
		/// Writes the form's internal field directly, which the compiler permits only because both
		/// types are in the same assembly.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetEntityLinkFramework(EntityLinkForm form, ActFramework framework)
		{
			form._actFwk = framework;
		}

		#endregion Entity Helpers
	}
}
