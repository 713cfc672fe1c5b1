using System;
using System.Windows.Forms;
using System.Drawing;
using Infragistics.Win.AppStyling.Runtime;
using Infragistics.Win.AppStyling;

namespace Infragistics.Win.Misc
{
	/// <summary>
	/// UI element that positions the client area within an UltraPanel, plus the scrollbars,
	/// if required.  Also handles scroll messages.  When the scrollbars are present, they automatically
	/// are put on top of the client area - so the forms (when dropdown)will "hide" when scrolling
	/// </summary>
	public class UltraPanelControlUIElement : ControlUIElementBase
	{
		#region Constructor

		/// <summary>
		/// Creates a new instance of the UltraPanelControlUIElement class
		/// </summary>
        public UltraPanelControlUIElement( UltraPanel panel ) : base( panel, panel )
		{
			if ( panel == null )
				throw new ArgumentNullException( "panel" );

			this.panel = panel;
		}
		#endregion Constructor

		#region Private/Internal Methods

		#region GetChangeType

		/// <summary>
		/// Same visibility gives NoChange, now hidden gives RemoveScrollBar, and now visible gives
		/// AddScrollBar.
		/// </summary>
		private static ScrollBarChangeType GetChangeType( bool wasScrollBarVisible, bool isScrollBarVisible )
		{
			if ( wasScrollBarVisible == isScrollBarVisible )
				return ScrollBarChangeType.NoChange;
			else if ( isScrollBarVisible == false )
				return ScrollBarChangeType.RemoveScrollBar;
			else
				return ScrollBarChangeType.AddScrollBar;
		}
		#endregion //GetChangeType

		#region PositionHorizontalScrollBar

		private void PositionHorizontalScrollBar( ref Rectangle workRect )
		{
			Infragistics.Win.UltraWinScrollBar.ScrollBarInfo scrollBar = this.panel.ClientArea.GetHorizontalScrollbarInfo();
			if ( scrollBar == null )
				return; // scrolling not possible

			// Thickness comes from SystemInformation so the custom bar matches the native size.
			// For example, workRect (0,0,200,100) with height 17 puts the bar at (0,83,200,17) and
			// leaves a height of 83.
			int scrollOffset = SystemInformation.HorizontalScrollBarHeight;
			HorizontalScrollBarUIElement scrollElement = new HorizontalScrollBarUIElement( this, scrollBar );
			scrollElement.Rect = new Rectangle( workRect.X, workRect.Bottom - scrollOffset, workRect.Width, scrollOffset );
			this.ChildElements.Add( scrollElement );

			// alter the workRect so clients will stay out of the way of our soon to be scrollbar element
			workRect.Height -= scrollOffset;
		}
		#endregion //PositionHorizontalScrollBar

		#region PositionScrollBars

		/// <summary>
		/// The corner piece is added only when both bars show, at the bottom-right of workRect
		/// before it shrinks. The vertical bar is placed first so the horizontal bar's width
		/// already excludes it.
		/// </summary>
		private void PositionScrollBars( ref Rectangle workRect, bool verticalScrollbarVisible, bool horizontalScrollbarVisible )
		{
			if (horizontalScrollbarVisible && verticalScrollbarVisible)
			{
				ScrollbarIntersectionUIElement intersection = new ScrollbarIntersectionUIElement( this );
				int intersectionHeight = SystemInformation.HorizontalScrollBarHeight;
				int intersectionWidth = SystemInformation.VerticalScrollBarWidth;

				Rectangle intersectionRect = new Rectangle( workRect.Right - intersectionWidth, workRect.Bottom - intersectionHeight, intersectionWidth, intersectionHeight );
				intersection.Rect = intersectionRect;

				this.ChildElements.Add( intersection );
			}

			if (verticalScrollbarVisible)
				PositionVerticalScrollBar( ref workRect, horizontalScrollbarVisible );

			if (horizontalScrollbarVisible)
				PositionHorizontalScrollBar( ref workRect );
		}
		#endregion //PositionScrollBars 

		#region PositionVerticalScrollBar

		private void PositionVerticalScrollBar( ref Rectangle workRect, bool horizontalScrollbarVisible )
		{
			Infragistics.Win.UltraWinScrollBar.ScrollBarInfo scrollBar = this.panel.ClientArea.GetVerticalScrollbarInfo();
			if (scrollBar == null)
				return; // scrolling not possible
			
			int horizontalScrollOffset = SystemInformation.HorizontalScrollBarHeight;
			int scrollOffset = SystemInformation.VerticalScrollBarWidth;
			VeritcalScrollBarUIElement scrollElement = new VeritcalScrollBarUIElement( this, scrollBar );
			// In right-to-left mode the bar sits on the left edge, otherwise on the right. It is
			// shortened by the horizontal bar's height when both show. For example, workRect
			// (0,0,200,100) in left-to-right mode with both widths 17 gives (183,0,17,83).
			scrollElement.Rect = new Rectangle( this.panel.RightToLeft == RightToLeft.Yes ? workRect.Left : workRect.Right - scrollOffset, workRect.Y, scrollOffset, workRect.Height - (horizontalScrollbarVisible ? horizontalScrollOffset : 0) );
			this.ChildElements.Add( scrollElement );
            
			// In right-to-left mode workRect moves right past the bar, so the client area starts
			// after it.
			if ( this.panel.RightToLeft == RightToLeft.Yes )
				workRect.X += scrollOffset; 
			
			// alter the workRect so clients will stay out of the way of our soon to be scrollbar element
			workRect.Width -= scrollOffset; 
		}
		#endregion //PositionVerticalScrollBar

		#endregion Private/Internal Methods

		#region Properties

		#region BorderStyle

		/// <summary>
		/// Returns the resolved border style. This property is read-only.
		/// </summary>
		public override UIElementBorderStyle BorderStyle
		{
			get { return panel.BorderStyleResolved; }
		}
		#endregion //BorderStyle

		#endregion //Properties

		#region Overrides

		#region InitAppearance

		/// <summary>
		/// Resolves appearance for the associated element
		/// </summary>
		protected override void InitAppearance( ref AppearanceData appearance, ref AppearancePropFlags requestedProps )
		{
			// The flags that are resolved through the owner panel
			AppearancePropFlags allowedPropsMask = (AppearancePropFlags)0x1040040004L;

			// Get the flags that are not in the allowed props
			AppearancePropFlags remainingRequestedProps = requestedProps & ~allowedPropsMask;

			// Keep the flags that are in the flags we want
			requestedProps = requestedProps & allowedPropsMask;

			// Resolved the properties through the owner control so it can resolve through other places first
			this.panel.ResolveAppearance( ref appearance, ref requestedProps );
			
			// Add back the remaining flags
			requestedProps = requestedProps | remainingRequestedProps;
			
			// Only the masked flags go through the panel. Whatever it leaves requested is combined
			// with the unmasked remainder and passed to the base.
			base.InitAppearance (ref appearance, ref requestedProps);
		}//end InitAppearance
		#endregion //InitAppearance
		
		#region PositionChildElements

		/// <summary>
		/// Responsible for positioning the content area of the control as well as adding the scrollbars
		/// if required.
		/// </summary>
		protected override void PositionChildElements()
		{
			// Child elements are rebuilt from scratch on every pass.
			this.ChildElements.Clear();
			UltraPanelClientArea cliParea = this.panel.ClientArea;
			
			Rectangle workRect = this.RectInsideBorders;

			// initialize the client area to be the entire area and then alter that size if required
			if (this.panel.ShouldDisplayCustomScrollbars == false)
			{
				// Without custom bars the client area fills the whole inside-border rect and no
				// scrollbar elements are added.
				cliParea.InternalSetSize( workRect.Size );
				cliParea.InternalSetLocation( workRect.Location );
				return;
			}

			// The previous value is kept so an enclosing caller's setting is restored in finally.
			bool wasPreventingDirtyOfControlElement = this.panel.PreventDirtyOfControlElement;
			try
			{
				// Turn off dirtying of the ControlElement prior to setting
				// the size of the client area. This will prevent the
				// addition and removal of the scrollbars from causing an
				// infinite loop resize loop
				//
				this.panel.PreventDirtyOfControlElement = true;

				// Account for when the previous size had scrollbars. They could have
				// very well caused the scrollbars to show up. Therefore we need to take into
				// account the scroll bars when assigning newSize.
				// 
				Size newSize = workRect.Size;

				// Starting from last time's bars keeps a bar that was showing from disappearing on
				// the first sizing and then coming back.
				if ( this.wasShowingHorizontalScrollbarOnLastPosition )
					newSize.Height -= SystemInformation.HorizontalScrollBarHeight;

				if ( this.wasShowingVerticalScrollbarOnLastPosition )
					newSize.Width -= SystemInformation.VerticalScrollBarWidth;

				bool wasShowingHorizontalScrollbarOnLastLoopPass = this.wasShowingHorizontalScrollbarOnLastPosition;
				bool wasShowingVerticalScrollbarOnLastLoopPass   = this.wasShowingVerticalScrollbarOnLastPosition;

				// because adding the horizontal scrollbar can make the vertical one visible (and vice versa), we need to
				// check for each every time
				bool isHorizontalScrollbarVisible, isVerticalScrollbarVisible;
				// Resizes, compares visibility with the previous pass, and adjusts by one bar's
				// thickness until neither changes. For example, 200x100 needs a vertical bar,
				// giving 183x100. That may need a horizontal bar, giving 183x83, and the next pass
				// exits.
				do
				{
					// size the client area
					cliParea.InternalSetSize( newSize );

					// see if our calculations in newSize the were correct
					isHorizontalScrollbarVisible = cliParea.IsHorizontalScrollbarVisible;
					isVerticalScrollbarVisible   = cliParea.IsVerticalScrollbarVisible;

					UltraPanelControlUIElement.ScrollBarChangeType horizontalChangeType = GetChangeType( wasShowingHorizontalScrollbarOnLastLoopPass, isHorizontalScrollbarVisible );
					UltraPanelControlUIElement.ScrollBarChangeType verticalChangeType   = GetChangeType( wasShowingVerticalScrollbarOnLastLoopPass, isVerticalScrollbarVisible );

					if ( horizontalChangeType == ScrollBarChangeType.NoChange && verticalChangeType == ScrollBarChangeType.NoChange )
						break;

					switch ( horizontalChangeType )
					{
						case UltraPanelControlUIElement.ScrollBarChangeType.AddScrollBar:
							newSize.Height -= SystemInformation.HorizontalScrollBarHeight;
							break;
						case UltraPanelControlUIElement.ScrollBarChangeType.RemoveScrollBar:
							newSize.Height += SystemInformation.HorizontalScrollBarHeight;
							break;
					}

					switch ( verticalChangeType )
					{
						case UltraPanelControlUIElement.ScrollBarChangeType.AddScrollBar:
							newSize.Width -= SystemInformation.VerticalScrollBarWidth;
							break;
						case UltraPanelControlUIElement.ScrollBarChangeType.RemoveScrollBar:
							newSize.Width += SystemInformation.VerticalScrollBarWidth;
							break;
					}

					wasShowingHorizontalScrollbarOnLastLoopPass = isHorizontalScrollbarVisible;
					wasShowingVerticalScrollbarOnLastLoopPass   = isVerticalScrollbarVisible;
				} // end of while
				while(true);
				// Remembered so the next call starts from this result.
				this.wasShowingHorizontalScrollbarOnLastPosition = isHorizontalScrollbarVisible;
				this.wasShowingVerticalScrollbarOnLastPosition   = isVerticalScrollbarVisible;

				// Shrinks workRect around the bars, then moves the client area to what remains.
				this.PositionScrollBars( ref workRect, this.wasShowingVerticalScrollbarOnLastPosition, this.wasShowingHorizontalScrollbarOnLastPosition );
			
				// now sychronize the position of the clientarea to what we modified workRect to
				cliParea.InternalSetLocation( workRect.Location );
			}//end try
			finally
			{
				// Restore dirtying of the ControlElement. 
				//
				this.panel.PreventDirtyOfControlElement = wasPreventingDirtyOfControlElement;
			}
		}
		#endregion //PositionChildElements

		#endregion //Overrides

		#region Nested Enums

		// enumeration we can use to determine if scrollbar visiblity is changing
		private enum ScrollBarChangeType : int
		{
			AddScrollBar,
			NoChange,
			RemoveScrollBar,

		}
		#endregion //Nested Enums


		#region Member Data

		/// <summary>
		/// Our owner panel
		/// </summary>
		private UltraPanel panel;

		// used to determine the initial scrollbar visibility when the client size is being calculated
		private bool wasShowingHorizontalScrollbarOnLastPosition = false,
			         wasShowingVerticalScrollbarOnLastPosition   = false;

		#endregion //Member Data 
	}
            
	#region HorizontalScrollBarUIElement Class

	/// <summary>
	/// UIElement for the horizontal scrollbar within the panel
	/// </summary>
	internal class HorizontalScrollBarUIElement : Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement
	{
		public HorizontalScrollBarUIElement( UIElement parent, Infragistics.Win.UltraWinScrollBar.ScrollBarInfo scrollInfo ) : base( parent, scrollInfo ) { }
	}		
	#endregion //HorizontalScrollBarUIElement Class

	#region VerticalScrollBarUIElement Class

	/// <summary>
	/// UIElement for the scrollbar within the panel
	/// </summary>
	internal class VeritcalScrollBarUIElement : Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement
	{
		public VeritcalScrollBarUIElement( UIElement parent, Infragistics.Win.UltraWinScrollBar.ScrollBarInfo scrollInfo ) : base( parent, scrollInfo ) { }
	}	
	#endregion //VerticalScrollBarUIElement Class
}
