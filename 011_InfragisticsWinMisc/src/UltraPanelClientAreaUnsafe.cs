using System;
using System.Runtime.InteropServices;
using Infragistics.Win.UltraWinScrollBar;
using System.Security.Permissions;
using Infragistics.Win.Misc.CommonControls;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
	/// <summary>
	/// A region within the client area of an UltraPanel overlaid with a transparent control to indicate a form of
	/// the control is open (e.g. combo list).  This class derives from ScrollControl so that it can provide 2 important
	/// features:
	/// 1) we can leverage its auto scroll positioning that will ensure that a control is visible at certain value (e.g. the bound column
	///    value of the ComboList)
	/// 2) we derive from ScrollableControl so the builtin scrollbars will be available for native panels.
	///
	/// We also have a custom subclass for developers not using full trust, where we do not allow access to any of Windows native methods so we cannot
	/// add in the scrollbars.  To implement scrolling for them, we positing a real scroll bar and overly the control used for the form with this "scrollable
	/// region"
	/// </summary>
	internal class UltraPanelClientAreaUnsafe : UltraPanelClientArea
	{
		#region Member Variables

		private ScrollBarInfo horizontalScrollbarInfo;
		/// <summary>
		/// True only while AdjustFormScrollbars runs. ProcessScrollMessage then hands scroll
		/// messages straight to the base.
		/// </summary>
		private bool isAdjustingScrollInfo;
		private ScrollBarInfo verticalScrollbarInfo;

		#endregion // Member Variables 

		#region Constructor

		internal UltraPanelClientAreaUnsafe( UltraPanel panel ) : base( panel )
		{
		}

		#endregion //Constructor

		#region Overrides

		#region AdjustFormScrollbars
		/// <summary>
		/// Redraw is suspended while the base adjusts the scroll range, because the base call can
		/// show the native bars again. Only the outermost call (originalValue false) turns drawing
		/// back on and repaints, so nested calls never repaint halfway.
		/// </summary>
		protected override void AdjustFormScrollbars(bool enable)
		{
			// Dirtying the owner's element makes the custom scrollbar elements get rebuilt with
			// the new range.
			this.Owner.DirtyControlElement();

			if (!this.DesignMode)
				NativeWindowMethods.SendMessage(this.Handle, NativeWindowMethods.WindowMessages.WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero);

			// Saved and restored rather than cleared, so a nested call leaves the flag set for the
			// outer call.
			bool originalValue = this.isAdjustingScrollInfo;

			try
			{
				this.isAdjustingScrollInfo = true;

				base.AdjustFormScrollbars(enable);

				// Hides both native bars after the base adjustment, so only the custom-drawn bars
				// are ever visible.
				NativeWindowMethods.ShowScrollBar(this.Handle, (int)ScrollBarType.SB_BOTH, false);
			}
			finally
			{
				this.isAdjustingScrollInfo = originalValue;
			}

			if (!originalValue && !this.DesignMode)
			{
				// SWP_FRAMECHANGED makes Windows recalculate the non-client area without the
				// native bars. The other flags keep size, position, z-order and activation
				// unchanged.
				NativeWindowMethods.SetWindowPos(this.Handle.ToInt32(), 0, 0, 0, 0, 0, NativeWindowMethods.SWP.SWP_NOSIZE | NativeWindowMethods.SWP.SWP_NOMOVE | NativeWindowMethods.SWP.SWP_NOZORDER | NativeWindowMethods.SWP.SWP_NOREDRAW | NativeWindowMethods.SWP.SWP_NOACTIVATE | NativeWindowMethods.SWP.SWP_FRAMECHANGED | NativeWindowMethods.SWP.SWP_NOOWNERZORDER | NativeWindowMethods.SWP.SWP_NOSENDCHANGING);
				NativeWindowMethods.SendMessage(this.Handle, NativeWindowMethods.WindowMessages.WM_SETREDRAW, new IntPtr(1), IntPtr.Zero);
				this.RedrawWindow();
			}
		}
		#endregion //AdjustFormScrollbars
		
		#region CreateParams

		protected override System.Windows.Forms.CreateParams CreateParams
		{
			get 
			{
				CreateParams cp = base.CreateParams;

				// strip the native scrollbar styles
				cp.Style = this.UpdateStyle( cp.Style );

				return cp;
			}
		}
		#endregion //CreateParams

		#region Dispose

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (this.horizontalScrollbarInfo != null)
				{
					this.horizontalScrollbarInfo.Dispose();
					this.horizontalScrollbarInfo = null;
				}

				if (this.verticalScrollbarInfo != null)
				{
					this.verticalScrollbarInfo.Dispose();
					this.verticalScrollbarInfo = null;
				}
			}

			base.Dispose(disposing);
		}
		#endregion //Dispose
		
		#region GetHorizontalScrollbarInfo

		/// <summary>
		/// Returns null until the handle exists, because the range is read from this window's
		/// native scroll info. The object is created once and reused, but its range is refreshed on
		/// every call.
		/// </summary>
		internal override ScrollBarInfo GetHorizontalScrollbarInfo()
		{
			if (!this.IsHandleCreated)
				return null;

			if (this.horizontalScrollbarInfo == null)
			{
				this.horizontalScrollbarInfo = new ScrollBarInfo(this.Owner, System.Windows.Forms.Orientation.Horizontal, null);
				// Scrolling on the custom bar is forwarded to this window as a native WM_HSCROLL
				// by UpdateScrollInfo.
				this.horizontalScrollbarInfo.Scroll += new ScrollEventHandler(OnHorizontalScroll);

				if (this.Owner.HasScrollBarLook)
					this.horizontalScrollbarInfo.ScrollBarLook = this.Owner.ScrollBarLook;
			}

			// always establish the scroll values as they can change often
			this.InitializeScrollInfo(false, this.horizontalScrollbarInfo);

			return this.horizontalScrollbarInfo;
		}
		#endregion //GetHorizontalScrollbarInfo

		#region GetVerticalScrollbarInfo

		/// <summary>
		/// Same rules as the horizontal bar: null before the handle exists, created once, refreshed
		/// on every call.
		/// </summary>
		internal override ScrollBarInfo GetVerticalScrollbarInfo()
		{
			if (!this.IsHandleCreated)
				return null;

			if (this.verticalScrollbarInfo == null)
			{
				this.verticalScrollbarInfo = new ScrollBarInfo(this.Owner, System.Windows.Forms.Orientation.Vertical, null);
				this.verticalScrollbarInfo.Scroll += new ScrollEventHandler(OnVerticalScroll);

				if (this.Owner.HasScrollBarLook)
					this.verticalScrollbarInfo.ScrollBarLook = this.Owner.ScrollBarLook;
			}

			// always establish the scroll values as they can change often
			this.InitializeScrollInfo(true, this.verticalScrollbarInfo);

			return this.verticalScrollbarInfo;
		}
		#endregion //GetVerticalScrollbarInfo

		#region IsFullTrust

		/// <summary>
		/// Returns true if permission is granted to call native code
		/// </summary>
		internal override bool IsFullTrust
		{
			get 
			{ 
				// This subclass calls native window methods directly, so it always reports true.
				return true; 
			}
		}
		#endregion //IsFullTrust

		#region OnScrollBarLookChanged

		internal override void OnScrollBarLookChanged()
		{
			// The look is pushed only when the owner has one. Bars not created yet pick it up when
			// they are created.
			if (this.Owner.HasScrollBarLook)
			{
				if (this.horizontalScrollbarInfo != null)
					this.horizontalScrollbarInfo.ScrollBarLook = this.Owner.ScrollBarLook;

				if (this.verticalScrollbarInfo != null)
					this.verticalScrollbarInfo.ScrollBarLook = this.Owner.ScrollBarLook;
			}

			base.OnScrollBarLookChanged();
		}
		#endregion //OnScrollBarLookChanged

		#region ScrollToControl

		protected override System.Drawing.Point ScrollToControl(Control activeControl)
		{
			this.Owner.DirtyControlElement();

			return base.ScrollToControl (activeControl);
		}
		#endregion //ScrollToControl

		#region WndProc

		/// <summary>
		/// Each handler returns true only when it has fully handled the message. Otherwise the
		/// message continues to the base WndProc.
		/// </summary>
		protected override void WndProc(ref System.Windows.Forms.Message m)
		{
			bool messageProcessed = false;

			switch (m.Msg)
			{
				case (int)NativeWindowMethods.WM_STYLECHANGING:
					messageProcessed = this.WmStyleChanging(ref m);
					break;
				case (int)NativeWindowMethods.WM_NCCALCSIZE:
					messageProcessed = this.WmNCCalcSize( ref m );
					break;
				case (int)NativeWindowMethods.WM_NCPAINT:
					messageProcessed = this.WmNCPaint(ref m);
					break;
				case (int)NativeWindowMethods.WM_HSCROLL:
					messageProcessed = this.WmHScroll(ref m);
					break;
				case (int)NativeWindowMethods.WM_VSCROLL:
					messageProcessed = this.WmVScroll(ref m);
					break;
				case (int)NativeWindowMethods.WM_MOUSEWHEEL:
					messageProcessed = this.WmMouseWheel( ref m );
					break;
			}

			if (!messageProcessed)
				base.WndProc (ref m);
		}
		
		#endregion //WndProc 

		#endregion // Overrides

		#region Methods

		#region Private Methods

		#region AdjustInfoForRightToLeftScrolling

		/// <summary>
		/// Only a horizontal bar in a right-to-left panel is mirrored. The value is reflected
		/// within the drag range, for example Minimum 0, MaximumDragValue 80, value 30 gives 80 -
		/// 30 + 0 = 50. Applying it twice gives back the original value, so the same method maps
		/// native to custom and custom to native.
		/// </summary>
		private void AdjustInfoForRightToLeftScrolling(bool vertical, ScrollBarInfo scrollBarInfo, ref int newValue, ref ScrollEventType scrollType)
		{
			if (vertical || Owner.RightToLeft != RightToLeft.Yes)
				return;

			int min = scrollBarInfo.Minimum;
			int max = scrollBarInfo.MaximumDragValue;
			int delta = newValue - min;
			delta = max - delta;

			newValue = delta + min;

			// Direction codes are swapped too, so a decrement on the mirrored bar becomes an
			// increment natively.
			switch (scrollType)
			{
				case ScrollEventType.First:
					scrollType = ScrollEventType.Last;
					break;
				case ScrollEventType.Last:
					scrollType = ScrollEventType.First;
					break;
				case ScrollEventType.LargeDecrement:
					scrollType = ScrollEventType.LargeIncrement;
					break;
				case ScrollEventType.LargeIncrement:
					scrollType = ScrollEventType.LargeDecrement;
					break;
				case ScrollEventType.SmallDecrement:
					scrollType = ScrollEventType.SmallIncrement;
					break;
				case ScrollEventType.SmallIncrement:
					scrollType = ScrollEventType.SmallDecrement;
					break;
				default:
					break;
			}
		}
		#endregion //AdjustInfoForRightToLeftScrolling

		#region InitializeScrollInfo

		private void InitializeScrollInfo(bool vertical, ScrollBarInfo scrollBarInfo)
		{
			if (!this.IsHandleCreated)
				return;

			bool isVisible;
			if (vertical)
				isVisible = this.IsVerticalScrollbarVisible;
			else
				isVisible = this.IsHorizontalScrollbarVisible;

			// A hidden bar is collapsed to an empty 0..0 range.
			if (!isVisible)
			{
				scrollBarInfo.Minimum = scrollBarInfo.Maximum = 0;
				return;
			}

			NativeWindowMethods.SCROLLINFO scrollInfo = new NativeWindowMethods.SCROLLINFO();

			// initialize the structure size
			scrollInfo.cbSize = Marshal.SizeOf(typeof(NativeWindowMethods.SCROLLINFO));

			// we want the track position as well
			scrollInfo.fMask = (int)(NativeWindowMethods.ScrollInfoMask.SIF_RANGE | NativeWindowMethods.ScrollInfoMask.SIF_PAGE | NativeWindowMethods.ScrollInfoMask.SIF_POS | NativeWindowMethods.ScrollInfoMask.SIF_TRACKPOS);

			int bar = (vertical ? (int)NativeWindowMethods.SB.SB_VERT : (int)NativeWindowMethods.SB.SB_HORZ);

			NativeWindowMethods.GetScrollInfo(this.Handle, bar, ref scrollInfo);
		
			// make sure we keep the Minimum sync'ed with the native control to make when this
			// object determines if the scrollbars are visible or not
			scrollBarInfo.Minimum = scrollInfo.nMin;
			scrollBarInfo.Maximum = scrollInfo.nMax;
			scrollBarInfo.Value = scrollInfo.nPos;
			scrollBarInfo.LargeChange = scrollInfo.nPage;

			// EndScroll is passed only because the helper needs a type. Only the mirrored value is
			// used here.
			ScrollEventType newType = ScrollEventType.EndScroll;
			int newValue = scrollBarInfo.Value;

			this.AdjustInfoForRightToLeftScrolling(vertical, scrollBarInfo, ref newValue, ref newType);
			// In right-to-left mode the custom bar shows the mirrored native position.
			scrollBarInfo.Value = newValue;
		}
		#endregion //InitializeScrollInfo

		#region ProcessScrollMessage

		/// <summary>
		/// Returns false, so the base handles the message normally, while scroll info is being
		/// adjusted and for ThumbTrack while the bar is visible. Otherwise the base scrolls with
		/// redraw off, and one full repaint follows.
		/// </summary>
		private bool ProcessScrollMessage(ref Message m)
		{
			if (this.isAdjustingScrollInfo)
				return false;

			// The low word of wParam holds the scroll request code. ScrollEventType values match
			// those codes.
			ScrollEventType scrollType = (ScrollEventType)(m.WParam.ToInt32() & 0xffff);

			bool isScrollBarVisible = false;
			
			if (m.Msg == (int)NativeWindowMethods.WM_HSCROLL)
				isScrollBarVisible = this.IsHorizontalScrollbarVisible;
			else
				isScrollBarVisible = this.IsVerticalScrollbarVisible;

			if (scrollType == ScrollEventType.ThumbTrack)
			{
				// if the scrollbar is visible then we need to turn off redrawing
				// on the control as the scrollbar will cause this control to repaint
				// as we are tracking with it (as the scrollbar has IsDraggingThumb set to true).
				//
				// NOTE: if we turn off scrolling then the thumb will not track with
				// the scrollbar
				//
				if (isScrollBarVisible)
					return false;

			}

			// always turn off redrawing on the scrolling control as the control is just 
			// giving the visual appate
			NativeWindowMethods.SendMessage(this.Handle, NativeWindowMethods.WindowMessages.WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero);

			// process the scrollmessage
			base.WndProc (ref m);

				// always turn scrolling back on
				NativeWindowMethods.SendMessage(this.Handle, NativeWindowMethods.WindowMessages.WM_SETREDRAW, new IntPtr(1), IntPtr.Zero);

				// One repaint of the frame and all children after the scroll, in place of the
				// incremental painting that was suppressed.
				this.RedrawWindow();

			// doing the scroll ourselves
			return true;
		}
		#endregion //ProcessScrollMessage

		#region RedrawWindow

		private void RedrawWindow()
		{
			NativeWindowMethods.RedrawWindow(
				this.Handle,
				IntPtr.Zero,
				IntPtr.Zero,
				NativeWindowMethods.RedrawWindowFlags.RDW_FRAME |
				NativeWindowMethods.RedrawWindowFlags.RDW_INVALIDATE |
				NativeWindowMethods.RedrawWindowFlags.RDW_UPDATENOW |
				NativeWindowMethods.RedrawWindowFlags.RDW_ALLCHILDREN |
				NativeWindowMethods.RedrawWindowFlags.RDW_ERASE |
				NativeWindowMethods.RedrawWindowFlags.RDW_INTERNALPAINT);
		}
		#endregion //RedrawWindow 

		#region UpdateScrollInfo

		/// <summary>
		/// Turns a scroll on the custom bar into a native scroll message to this window. Does
		/// nothing before the handle exists.
		/// </summary>
		private void UpdateScrollInfo(ScrollEventArgs e, bool vertical, ScrollBarInfo scrollBarInfo)
		{
			if (!this.IsHandleCreated)
				return;

			// Holds a message id (WM_VSCROLL or WM_HSCROLL), not a bar id.
			int scrollBar = vertical ? (int)NativeWindowMethods.WindowMessages.WM_VSCROLL : (int)NativeWindowMethods.WindowMessages.WM_HSCROLL;

			int newValue = e.NewValue;
			ScrollEventType newType = e.Type;

			// Handle the new thumb position properly in RTL environments
			this.AdjustInfoForRightToLeftScrolling(vertical, scrollBarInfo, ref newValue, ref newType);

			// Packs the position in the high word and the request code in the low word. For
			// example, position 50 with ThumbPosition (4) gives (50 << 16) | 4 = 3276804.
			int param = (newValue << 16) | (int)newType;

			// we only need to manually set the range and positon if we are dragging (thumb position)
			// or tracking (thumb track)
			if (e.Type == ScrollEventType.ThumbPosition || e.Type == ScrollEventType.ThumbTrack )
			{
				// For thumb requests the native position is written before the message is sent.
				int bar = vertical ? (int)NativeWindowMethods.SB.SB_VERT : (int)NativeWindowMethods.SB.SB_HORZ;

				// initialize the SCROLLINFO structure. 
				NativeWindowMethods.SCROLLINFO scrollInfo = new NativeWindowMethods.SCROLLINFO();
				scrollInfo.cbSize = Marshal.SizeOf(scrollInfo);
				scrollInfo.fMask  = (int)NativeWindowMethods.ScrollInfoMask.SIF_POS;
				scrollInfo.nPos   = newValue;
				NativeWindowMethods.SetScrollInfo(this.Handle, bar, ref scrollInfo, false);
			}

			NativeWindowMethods.SendMessage(this.Handle, scrollBar, new IntPtr( param ), IntPtr.Zero);

			// While the thumb is tracking, the custom bar keeps its own drag position. For every
			// other type the bar is re-read from native, and NewValue is replaced so the custom
			// bar ends where the native scroll landed.
			if (e.Type != ScrollEventType.ThumbTrack)
			{
				// sync the new scrollbars
				this.InitializeScrollInfo(vertical, scrollBarInfo);

				e.NewValue = scrollBarInfo.Value;
			}
		}
		#endregion //UpdateScrollInfo

		#region UpdateStyle

		/// <summary>
		/// Clears WS_HSCROLL and WS_VSCROLL and leaves every other style bit unchanged.
		/// </summary>
		private int UpdateStyle( int wsStyle )
		{
			wsStyle &= ~(int)(NativeWindowMethods.ClassStyles.WS_HSCROLL | NativeWindowMethods.ClassStyles.WS_VSCROLL); // We don't want native scrollbars 
			return wsStyle;
		}

		#endregion UpdateStyle

		#region WmHScroll
		
		private bool WmHScroll(ref Message m)
		{
			return this.ProcessScrollMessage(ref m);
		}

		#endregion //WmHScroll

		#region WmMouseWheel

		/// <summary>
		/// Returns false so the base still scrolls. The owner's child elements are dirtied first so
		/// they are rebuilt at the new offsets.
		/// </summary>
		private bool WmMouseWheel( ref Message m )
		{
			 this.Owner.ControlUIElementInternal.DirtyChildElements();
			return false;
		}
		#endregion //WmMouseWheel

		#region WmStyleChanging

		private bool WmStyleChanging(ref Message m)
		{
			// Only GWL_STYLE changes are touched. The structure at lParam is rewritten in place so
			// later style changes cannot bring the native bar styles back, and false lets the base
			// still see the message.
			if ( m.WParam.ToInt32() != (int)NativeWindowMethods.WindowStyles.GWL_STYLE )
				return false;

			// get the next style sent by the native control			
			NativeWindowMethods.StyleStruct style = (NativeWindowMethods.StyleStruct)Marshal.PtrToStructure(m.LParam, typeof(NativeWindowMethods.StyleStruct));

			style.styleNew = this.UpdateStyle( style.styleNew );

			// modify the style structure and then push it back to stay on top of style changes from the os
			Marshal.StructureToPtr(style, m.LParam, true);

			return false;
		}
		
		#endregion //WmStyleChanging

		#region WmNCCalcSize

		private bool WmNCCalcSize( ref Message msg )
		{
			// This native method emulates the WM_NCCALCSIZE and WM_NCPAINT messages when we are not running in full trust.
			// However, since the UltraPanel overrides the WndProc, it intercepts the WM_NCCALCSIZE and WM_NCPAINT messages
			// when we ARE running in full trust, so we need to handle those messages designed by the wParam specifying that
			// this message was sent by the emulation method.
			if (msg.WParam.ToInt64() != 1)
				return false;

			// The proposed rect is captured before the base runs, because the base reserves room
			// for native scrollbars in it.
			NativeWindowMethods.NCCALCSIZE_PARAMS csp = (NativeWindowMethods.NCCALCSIZE_PARAMS)msg.GetLParam(typeof( NativeWindowMethods.NCCALCSIZE_PARAMS ));

			NativeWindowMethods.RECT nativeRect = csp.rectProposed;

			base.WndProc (ref msg);

			// restore the proposed rect as the base calculation
			// includes the area for native scrollbars
			csp = (NativeWindowMethods.NCCALCSIZE_PARAMS)msg.GetLParam(typeof( NativeWindowMethods.NCCALCSIZE_PARAMS ));
			csp.rectProposed = nativeRect;

			Marshal.StructureToPtr(csp, msg.LParam, false);

			// Returning true stops WndProc from passing the message to the base a second time.
			return true;
		}
		#endregion //WmNCCalcSize 
  
		#region WmNCPaint
		
		private bool WmNCPaint(ref Message m)
		{
			// WM_NCPAINT is always swallowed, so no native frame or scrollbars are painted.
			return true;
		}
		#endregion //WmNCPaint
		
		#region WmVScroll
		
		private bool WmVScroll(ref Message m)
		{
			return this.ProcessScrollMessage(ref m);
		}
		#endregion //WmVScroll 

		#endregion //Private Methods

		#region Event Handling

		private void OnHorizontalScroll(object sender, ScrollEventArgs e)
		{
			this.UpdateScrollInfo(e, false, this.horizontalScrollbarInfo);
		}

		private void OnVerticalScroll(object sender, ScrollEventArgs e)
		{
			this.UpdateScrollInfo(e, true, this.verticalScrollbarInfo);
		}

		#endregion //Event Handling

		#endregion // Methods 
	}
}
