/*
 * Gives the QuickView dialog a grid property that carries three event handlers over when the grid
 * object is replaced, a static constructor that runs one setup call, and a long set of static
 * one-line helpers. Each helper takes its arguments as object, casts them to one concrete
 * WinForms, DevExpress, Infragistics or metadata type, and then reads, writes or calls one member.
 * Because the parameters are untyped, passing the wrong kind of object compiles and then throws
 * InvalidCastException when the helper runs. The helpers keep no state between calls. Callers
 * chain them: a value returned by one helper becomes the target of the next, such as clicked cell,
 * then row, then list object.
 */
using Act.UI.PickList;
using DevExpress.XtraEditors;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace TeldaFen.Grid {

	public partial class QuickView : BaseDialog {

		/// <summary>
		/// The backing field is _grdData. Every grid swap must go through this setter so the event
		/// wiring moves with the grid.
		/// </summary>
		internal UltraGrid grdData {
			// Synchronized on an instance accessor locks on the dialog instance itself, so a get
			// and a set from different threads run one at a time. They also contend with any other
			// synchronized instance member of this object.
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			get {
				return _grdData;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set {
				// Detach the three handlers from the outgoing grid before replacing it. Otherwise
				// the old grid keeps raising the three handlers into this dialog and keeps the
				// dialog reachable.
				if (_grdData != null) {
					// A fresh delegate over the same method and the same instance compares equal
					// to the one the setter attached earlier, so creating a new delegate here
					// still lets the removal match the old subscription.
					RemoveDoubleClickCellHandler(_grdData, new DoubleClickCellEventHandler(grdData_DoubleClickCell));
					RemoveDoubleClickHeaderHandler(_grdData, new DoubleClickHeaderEventHandler(grdData_DoubleClickHeader));
					RemoveSelectionDragHandler(_grdData, new CancelEventHandler(grdData_SelectionDrag));
				}
				// Null is accepted: assigning null only detaches the handlers from the old grid
				// and attaches nothing. Assigning the same grid again detaches its handlers and
				// then attaches them again, so it ends with one subscription of each handler
				// rather than two.
				_grdData = value;
				if (_grdData != null) {
					// Attaching happens only after the field holds the new grid, so a later swap's
					// detach step finds and cleans up exactly this grid.
					AddDoubleClickCellHandler(_grdData, new DoubleClickCellEventHandler(grdData_DoubleClickCell));
					AddDoubleClickHeaderHandler(_grdData, new DoubleClickHeaderEventHandler(grdData_DoubleClickHeader));
					AddSelectionDragHandler(_grdData, new CancelEventHandler(grdData_SelectionDrag));
				}
			}
		}

		/// <summary>
		/// The runtime runs a static constructor once, before the first use of the type. If jwg
		/// throws, the type fails with TypeInitializationException and cannot be used for the rest
		/// of the process.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		static QuickView() {
			jwg();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void InvokeRuntimeSetup() {
			// Takes no arguments and returns nothing. Any exception from the forwarded call
			// reaches the caller unchanged.
			k.cd.ura();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetStoredValue(int index) {
			// Passes the index through unchanged and returns an untyped object, so the caller must
			// cast the result to whatever type it expects.
			return j.bu.uoj(index);
		}

		/// <summary>
		/// The value is cast to string, so a non-string value throws here instead of being
		/// converted with ToString.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetControlName(object target, object value) {
			((Control)target).Name = (string)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetControlEnabled(object target, bool value) {
			((Control)target).Enabled = value;
		}

		/// <summary>
		/// NoInlining keeps this a real call, so the JIT does not fold the constant into the caller
		/// at compile time. The value itself is always true.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool AlwaysTrue() {
			return true;
		}

		/// <summary>
		/// Returns the constant false, kept behind a call in the same way as AlwaysTrue.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool AlwaysFalse() {
			return false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetCtm(object target) {
			return ((MetaDataManager)target).CTM;
		}

		/// <summary>
		/// Assigning a data source rebinds the grid. DataBindGrid further down can force a binding
		/// pass when one is needed after this.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetGridDataSource(object target, object value) {
			((UltraGridBase)target).DataSource = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetMetadataFile(object target) {
			return ((MetaDataManager)target).MetadataFile;
		}

		/// <summary>
		/// Both arguments are cast to string and passed to Save in the order given: first, then
		/// second. Swapping them at a call site is not caught.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SaveMetadata(object target, object first, object second) {
			((MetaDataManager)target).Save((string)first, (string)second);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void RaiseEntityManagerClosed(object sender, object args) {
			// Forwards sender unchanged. A null args casts to a null EventArgs without error, but
			// any non-EventArgs object throws.
			Globals.OnEntityManagerClosed(sender, (EventArgs)args);
		}

		/// <summary>
		/// For a form shown with ShowDialog, WinForms closes the form once DialogResult is set to
		/// anything other than None.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetDialogResult(object target, DialogResult value) {
			((Form)target).DialogResult = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CloseForm(object target) {
			((Form)target).Close();
		}

		/// <summary>
		/// Disposing a Component also removes it from its container. DisposeObject below accepts
		/// any IDisposable, while this helper requires a Component.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void DisposeComponent(object target) {
			((Component)target).Dispose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetClickedCell(object target) {
			// First link of the cell double-click chain. The cell goes to GetCellColumn then
			// GetColumnIndex, or to GetCellRow then GetRowListObject to reach the bound data item
			// behind the clicked row.
			return ((DoubleClickCellEventArgs)target).Cell;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetCellColumn(object target) {
			return ((UltraGridCell)target).Column;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int GetColumnIndex(object target) {
			// Index is the column's position in its band's Columns collection. It is not the
			// on-screen order, which SetHeaderVisiblePosition controls, so dragging a column to a
			// new place does not change this value.
			return ((UltraGridColumn)target).Index;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetCellRow(object target) {
			return ((UltraGridCell)target).Row;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetRowListObject(object target) {
			// ListObject is the item from the bound data source that the row represents. Callers
			// must cast it to the item type they bound.
			return ((UltraGridRow)target).ListObject;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetShowContactTab(object target) {
			// The CustomTable flags each have one getter and one setter in this file: contact,
			// company, group, opportunity, list view and lookup menu. A pair is not always placed
			// side by side.
			return ((CustomTable)target).ShowContactTab;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetShowContactTab(object target, bool value) {
			((CustomTable)target).ShowContactTab = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetShowCompanyTab(object target, bool value) {
			((CustomTable)target).ShowCompanyTab = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetShowGroupTab(object target, bool value) {
			((CustomTable)target).ShowGroupTab = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetShowInLookupMenu(object target, bool value) {
			((CustomTable)target).ShowInLookupMenu = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetShowListView(object target, bool value) {
			((CustomTable)target).ShowListView = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void DataBindGrid(object target) {
			((UltraGridBase)target).DataBind();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetItemBand(object target) {
			// Together with GetBandHeader and GetHeaderCaption, this walks from a grid item to the
			// caption of the band it belongs to.
			return ((GridItemBase)target).Band;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetBandHeader(object target) {
			return ((UltraGridBand)target).Header;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetHeaderCaption(object target) {
			return ((HeaderBase)target).Caption;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool StringsEqual(object first, object second) {
			// The string == operator compares by value and is ordinal. Two nulls are equal, while
			// null and an empty string are not. A non-string argument throws on the cast.
			return (string)first == (string)second;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetScreenEntityForm(object target) {
			return ((Layout.Screen)target).EntityForm;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetFormDesignMode(object target, bool value) {
			((SubEntityForm)target).DesignMode = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetShowDesignerButton(object target, bool value) {
			((SubEntityForm)target).ShowDesignerButton = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void ShowForm(object target, object owner) {
			((Form)target).Show((IWin32Window)owner);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetClickedHeader(object target) {
			// Start of the header double-click chain. It goes on to GetHeaderColumn, then
			// GetColumnPropertyDescriptor, then GetDisplayName to reach the display name of the
			// bound property.
			return ((DoubleClickHeaderEventArgs)target).Header;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetHeaderColumn(object target) {
			return ((HeaderBase)target).Column;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetColumnPropertyDescriptor(object target) {
			return ((UltraGridColumn)target).PropertyDescriptor;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetDisplayName(object target) {
			// Casting a null descriptor succeeds, but reading DisplayName on it then throws
			// NullReferenceException.
			return ((MemberDescriptor)target).DisplayName;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetShowCompanyTab(object target) {
			return ((CustomTable)target).ShowCompanyTab;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetShowGroupTab(object target) {
			return ((CustomTable)target).ShowGroupTab;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetShowOpportunityTab(object target) {
			return ((CustomTable)target).ShowOpportunityTab;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetShowOpportunityTab(object target, bool value) {
			((CustomTable)target).ShowOpportunityTab = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetShowListView(object target) {
			return ((CustomTable)target).ShowListView;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool GetShowInLookupMenu(object target) {
			return ((CustomTable)target).ShowInLookupMenu;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetGridSelected(object target) {
			return ((UltraGrid)target).Selected;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetSelectedRows(object target) {
			// Selected.Rows holds only the rows the user has selected. It is the usual payload
			// handed to StartDragDrop.
			return ((Selected)target).Rows;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static DragDropEffects StartDragDrop(object target, object data, DragDropEffects allowedEffects) {
			// DoDragDrop blocks until the drop ends or is cancelled. It returns the effect the
			// target accepted, or None when the drag was cancelled.
			return ((Control)target).DoDragDrop(data, allowedEffects);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void DisposeObject(object target) {
			((IDisposable)target).Dispose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void BeginInitialize(object target) {
			((ISupportInitialize)target).BeginInit();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SuspendFormLayout(object target) {
			((XtraForm)target).SuspendLayout();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetControlLocation(object target, Point value) {
			((Control)target).Location = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetControlSize(object target, Size value) {
			((Control)target).Size = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetTransparentColor() {
			// Color.Transparent and Color.Silver are fixed colors. The SystemColors getters in
			// this file return colors that follow the current Windows theme and are read at each
			// call.
			return Color.Transparent;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBackColor(object target, Color value) {
			((AppearanceBase)target).BackColor = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetInactiveCaptionColor() {
			return SystemColors.InactiveCaption;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBorderColor(object target, Color value) {
			((AppearanceBase)target).BorderColor = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetDisplayLayout(object target) {
			// DisplayLayout is the root for the layout helpers. Its results are the targets for
			// GetLayoutOverride, GetGroupByBox, GetBandsSerializer and the layout setters.
			return ((UltraGridBase)target).DisplayLayout;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetLayoutAppearance(object target, object value) {
			((UltraGridLayout)target).Appearance = (AppearanceBase)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetColumnAutoCompleteMode(object target, Infragistics.Win.AutoCompleteMode value) {
			((UltraGridColumn)target).AutoCompleteMode = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetColumnHeader(object target) {
			// The header returned here is what SetHeaderVisiblePosition, SetHeaderCaption and
			// SetHeaderAppearance expect as their target.
			return ((UltraGridColumn)target).Header;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetHeaderVisiblePosition(object target, int value) {
			((HeaderBase)target).VisiblePosition = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetColumnHidden(object target, bool value) {
			((UltraGridColumn)target).Hidden = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetColumnCellClickAction(object target, CellClickAction value) {
			((UltraGridColumn)target).CellClickAction = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetColumnWidth(object target, int value) {
			((UltraGridColumn)target).Width = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTextHAlignAsString(object target, object value) {
			((AppearanceBase)target).TextHAlignAsString = (string)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetHeaderAppearance(object target, object value) {
			((HeaderBase)target).Appearance = (AppearanceBase)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetHeaderCaption(object target, object value) {
			((HeaderBase)target).Caption = (string)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetColumnSortIndicator(object target, SortIndicator value) {
			((UltraGridColumn)target).SortIndicator = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetBandColumns(object target) {
			// The collection returned here is the target that AddColumnRange expects.
			return ((UltraGridBand)target).Columns;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AddColumnRange(object target, object value) {
			((ColumnsCollection)target).AddRange((object[])value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBandHidden(object target, bool value) {
			((UltraGridBand)target).Hidden = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetGradientActiveCaptionColor() {
			return SystemColors.GradientActiveCaption;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBackColor2(object target, Color value) {
			((AppearanceBase)target).BackColor2 = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBandHeaderVisible(object target, bool value) {
			((UltraGridBand)target).HeaderVisible = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetBandOverride(object target) {
			// A band's Override applies to that band and takes precedence over the layout-wide
			// Override from GetLayoutOverride, which covers all bands.
			return ((UltraGridBand)target).Override;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetAllowRowFiltering(object target, DefaultableBoolean value) {
			((UltraGridOverride)target).AllowRowFiltering = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetOverrideCellClickAction(object target, CellClickAction value) {
			((UltraGridOverride)target).CellClickAction = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetBandsSerializer(object target) {
			// The serializer returned here is the target that AddSerializedBand expects.
			return ((UltraGridLayout)target).BandsSerializer;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static int AddSerializedBand(object target, object value) {
			// Returns the index at which the band was stored.
			return ((BandsSerializer)target).Add(value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetLayoutBorderStyle(object target, UIElementBorderStyle value) {
			((UltraGridLayout)target).BorderStyle = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetLayoutCaptionVisible(object target, DefaultableBoolean value) {
			((UltraGridLayout)target).CaptionVisible = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetActiveBorderColor() {
			return SystemColors.ActiveBorder;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetControlDarkColor() {
			return SystemColors.ControlDark;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBackGradientStyle(object target, GradientStyle value) {
			((AppearanceBase)target).BackGradientStyle = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetWindowColor() {
			return SystemColors.Window;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetGroupByBox(object target) {
			// The group-by box returned here is the target for SetSpecialBoxAppearance,
			// SetSpecialBoxBorderStyle, SetBandLabelAppearance and SetPromptAppearance.
			return ((UltraGridLayout)target).GroupByBox;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetSpecialBoxAppearance(object target, object value) {
			((SpecialBoxBase)target).Appearance = (AppearanceBase)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetGrayTextColor() {
			return SystemColors.GrayText;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetForeColor(object target, Color value) {
			((AppearanceBase)target).ForeColor = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBandLabelAppearance(object target, object value) {
			((GroupByBox)target).BandLabelAppearance = (AppearanceBase)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetSpecialBoxBorderStyle(object target, UIElementBorderStyle value) {
			((SpecialBoxBase)target).BorderStyle = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetControlLightLightColor() {
			return SystemColors.ControlLightLight;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetControlColor() {
			return SystemColors.Control;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetPromptAppearance(object target, object value) {
			((GroupByBox)target).PromptAppearance = (AppearanceBase)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMaxColScrollRegions(object target, int value) {
			((UltraGridLayout)target).MaxColScrollRegions = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetMaxRowScrollRegions(object target, int value) {
			((UltraGridLayout)target).MaxRowScrollRegions = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetControlTextColor() {
			return SystemColors.ControlText;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetLayoutOverride(object target) {
			return ((UltraGridLayout)target).Override;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetActiveCellAppearance(object target, object value) {
			((UltraGridOverride)target).ActiveCellAppearance = (AppearanceBase)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetHighlightColor() {
			return SystemColors.Highlight;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetHighlightTextColor() {
			return SystemColors.HighlightText;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetActiveRowAppearance(object target, object value) {
			((UltraGridOverride)target).ActiveRowAppearance = (AppearanceBase)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBorderStyleCell(object target, UIElementBorderStyle value) {
			((UltraGridOverride)target).BorderStyleCell = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBorderStyleRow(object target, UIElementBorderStyle value) {
			((UltraGridOverride)target).BorderStyleRow = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCardAreaAppearance(object target, object value) {
			((UltraGridOverride)target).CardAreaAppearance = (AppearanceBase)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color GetSilverColor() {
			return Color.Silver;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetTextTrimming(object target, TextTrimming value) {
			((AppearanceBase)target).TextTrimming = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCellAppearance(object target, object value) {
			((UltraGridOverride)target).CellAppearance = (AppearanceBase)value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetCellPadding(object target, int value) {
			((UltraGridOverride)target).CellPadding = value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetBackGradientAlignment(object target, GradientAlignment value) {
			((AppearanceBase)target).BackGradientAlignment = value;
		}
	}
}
