using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.Serialization.Formatters.Soap;
using System.Security.Principal;
using System.Windows.Forms;
using Infragistics.Shared;
using Infragistics.Shared.Serialization;
using Infragistics.Win;
using Infragistics.Win.UltraWinScrollBar;
using Infragistics.Win.Misc.Design;
using System.Drawing.Design;

namespace Infragistics.Win.Misc
{
	/// <summary>
	/// Client area for the ultra panel.
	/// </summary>
    [ ToolboxItem( false ) ]
    [Designer( typeof( UltraPanelClientAreaDesigner ), typeof( System.ComponentModel.Design.IDesigner ) )]
    public class UltraPanelClientArea : IGPanel, Infragistics.Win.IUltraControlElement
	{
		#region Private Members

		// private UI elements
		//
		private UltraPanelClientAreaUIElement controlElement;

		private bool initializingDesigner = false;

		// owner of the UltraPanel
		//
		private UltraPanel owner;

		#endregion //Private Members	

		#region Constructor

		/// <summary>
		/// Initializes a new instance of the <see cref="UltraPanelClientArea"/> class.
		/// </summary>
		/// <param name="panel">The owner of the client area control.</param>
		internal UltraPanelClientArea( UltraPanel panel )
		{
			// The owner is set first and never changes afterwards. Name, BackColor, AllowDrop,
			// AutoScroll, AutoSize, AutoSizeMode and RightToLeft all dereference it, so every one
			// of them relies on a non-null panel being passed here.
			this.owner = panel;
			// The base setter is used because the public Margin setter on this class always
			// throws. Keeping the margin at zero lets the client area sit flush against the
			// panel's edges with no gap.
			base.Margin = new Padding(0);

			// We need to inherit the ImeMode from the parent UltraPanel control
			//
			base.ImeMode = ImeMode.Inherit;
		}

		#endregion //Constructor	

		#region Private\Internal Methods

		#region DirtyControlElement

		internal void DirtyControlElement()
		{
			// Nothing happens if the element has not been created yet. When it is created later,
			// it starts with fresh child elements anyway.
			if (null != this.controlElement )
			{
				this.controlElement.DirtyChildElements();
			}
		}

		#endregion //DirtyControlElement

		#region GetPreferredSize
		
		/// <summary>
		/// Returns the size of a rectangular area into which this control can be fitted.
		/// </summary>
		/// <param name="proposedSize"></param>
		/// <returns></returns>
		public override Size GetPreferredSize( Size proposedSize )
		{
			// This returns the current size, whatever size is proposed, so layout never asks the
			// client area to grow or shrink. The owner uses InternalGetPreferredSize when it needs
			// the base calculation.
			return this.Size;
		}

		#endregion //GetPreferredSize

		#region GetHorizontalScrollbarInfo

		internal virtual Infragistics.Win.UltraWinScrollBar.ScrollBarInfo GetHorizontalScrollbarInfo()
		{
			return null;
		}

		#endregion //GetHorizontalScrollbarInfo

		#region GetVerticalScrollbarInfo

		internal virtual Infragistics.Win.UltraWinScrollBar.ScrollBarInfo GetVerticalScrollbarInfo()
		{
			return null;
		}

		#endregion //GetVerticalScrollbarInfo

		#region InternalGetPreferredSize
		
		internal Size InternalGetPreferredSize( Size proposedSize )
		{
			// This bypasses the override above and returns the base class's content-based
			// preferred size.
			return base.GetPreferredSize( proposedSize );
		}

		#endregion //InternalGetPreferredSize

		#region InternalSetAutoScroll
		
		internal void InternalSetAutoScroll( bool autoScrollValue )
		{
			base.AutoScroll = autoScrollValue;
		}

		#endregion //InternalSetAutoScroll	
    
		#region InternalSetAutoScrollMargin

		internal void InternalSetAutoScrollMargin(System.Drawing.Size autoScrollMargin)
		{
			base.AutoScrollMargin = autoScrollMargin;
		}

		#endregion //InternalSetAutoScrollMargin
	    
		#region InternalSetAutoScrollMinSize

		internal void InternalSetAutoScrollMinSize(System.Drawing.Size autoScrollMinSize)
		{
			base.AutoScrollMinSize = autoScrollMinSize;
		}

		#endregion //InternalSetAutoScrollMinSize
	    
		#region InternalSetAutoSize

		internal void InternalSetAutoSize(bool autoSize)
		{
			base.AutoSize = autoSize;
		}

		#endregion //InternalSetAutoSize

		#region InternalSetAutoSizeMode

		internal void InternalSetAutoSizeMode(AutoSizeMode autoSizeMode)
		{
			base.AutoSizeMode = autoSizeMode;
		}

		#endregion //InternalSetAutoSizeMode
    
		#region InternalSetBackColor

		/// <summary>
		/// Writes the base BackColor directly, because the public setter on this class always
		/// throws.
		/// </summary>
		internal void InternalSetBackColor(Color color)
		{
			// NOTE: this is called by the parent panel. This control never
			// gets any focus so we don't need to call the internal method
			// which sets the Appearance
			//
			base.BackColor = color;
		}

		#endregion //InternalSetBackColor

		#region InternalSetBounds

		internal void InternalSetBounds(Rectangle bounds)
		{
			// Bounds is written through the base property because the public Bounds setter on this
			// class always throws. The owning panel calls this method to lay the client area out.
			base.Bounds = bounds;

			// Update the scrollbars since the VScroll and HScroll
			// may not be set properly.
			//
			if ( this.IsHandleCreated )
				AdjustFormScrollbars( this.AutoScroll );
		}

		#endregion //InternalSetBounds

		#region InternalSetLocation
		
		internal void InternalSetLocation(System.Drawing.Point location)
		{
			base.Location = location;
		}

		#endregion //InternalSetLocation

		#region InternalSetSize

		internal void InternalSetSize(System.Drawing.Size size)
		{
			base.Size = size;
		}

		#endregion //InternalSetSize

		#region OnScrollBarLookChanged

		internal virtual void OnScrollBarLookChanged()
		{
		}

		#endregion //OnScrollBarLookChanged
	
		#endregion //Private Methods

		#region Base Class overrides
	
		#region Anchor
		
		/// <summary>
		/// Gets or sets the resizing behavior of a component when its parent is resized.
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// The Anchor property controls how a control is resized when its UltraPanelClientArea element 
		/// is resized. 
		/// <seealso cref="UltraPanel.ClientArea"/> 
		/// <seealso cref="System.Windows.Forms.Control.Dock"/>
		/// </p>
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new AnchorStyles Anchor 
		{ 
			get 
			{
				return base.Anchor;
			} 
			set 
			{
				// The position of the client area is managed by the owner panel, so direct changes
				// are always rejected.
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaAnchor") );
			} 
		}
		#endregion //Anchor
    
		#region AllowDrop

		/// <summary>
		/// Gets or sets a value indicating whether the control and all its child controls are dock capable.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]		
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override bool AllowDrop 
		{ 
			get 
			{
				return base.AllowDrop;
			}
			set 
			{
				// If we are initializing the designer then set the base's AllowDrop
				// directly rather than forwarding the value to the owner.
				//
				if ( this.initializingDesigner )
				{
					base.AllowDrop = value;
					return;
				}

				((Control)this.Owner).AllowDrop = value;
			} 
		}

		#endregion //AllowDrop
    
		#region AutoScroll

		/// <summary>
		/// Gets or sets a value indicating whether the <see cref="UltraPanel"/> displays scroll bars when needed.
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// The AutoScroll property controls whether the UltraPanelClientArea control's scroll bars are 
		/// appear as needed. By default, AutoScroll is false. When AutoScroll is false, scroll bars 
		/// appear when there are controls that are hidden from view due to cropping a region. When 
		/// AutoScroll is true, scroll bars are displayed whenever controls are positioned outside of 
		/// the UltraPanelClientArea control's visible region and hidden in the UltraPanelClientArea 
		/// control's visible region. Use the 
		/// <b>AutoScrollMinSize</b> property to configure the size of the invisible region, in 
		/// pixels, that is never smaller than the UltraPanel. Use the 
		/// <b>AutoScroll</b> property to force the UltraPanel client area into an AutoScroll 
		/// mode whereby the scroll bars appear only as needed to display content off-screen.
		/// </p>
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]		
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override bool AutoScroll 
		{ 
			get 
			{
				return base.AutoScroll;
			} 
			set 
			{
				// set the AutoScroll property of the owner panel
                this.Owner.AutoScroll = value;
			}
		}
		#endregion //AutoScroll
    
		#region AutoScrollMargin
		/// <summary>
		/// Gets the margin around controls during auto-scroll. This cannot be modified through the client area.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new Size AutoScrollMargin
		{
			get 
			{
				return base.AutoScrollMargin;
			}
			set 
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaAutoScrollMargin") );
			}
		}

		#endregion //AutoScrollMargin
    
		#region AutoScrollMinSize
		/// <summary>
		/// Gets a value, in pixels,  indicating the minimum height and width of the 
		/// <see cref="UltraPanel">UltraPanel's</see> client area used for auto-scrolling.
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// This value cannot be modified through the client area.
		/// </p>
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new Size AutoScrollMinSize
		{
			get 
			{
				return base.AutoScrollMinSize;
			}
			set 
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaAutoScrollMinSize") );
			} 
		}

		#endregion //AutoScrollMinSize
	
		#region AutoSize

		/// <summary>
		/// Gets or sets a value indicating whether <see cref="UltraPanelClientArea"/> is automatically resized to fit its contents.
		/// </summary>
		/// <value><b>True</b> if the client area is automatically resized to fit its contents; <b>false</b> otherwise. The default is <b>false</b>.</value>
		/// <remarks>
		/// <p class="body">
		/// Setting this property sets the <b>AutoSize</b> property of the owner UltraPanel.
		/// </p>
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override bool AutoSize 
		{ 
			get 
			{
				return base.AutoSize;
			} 
			set 
			{
				// set the AutoSize property of the owner panel
                ((Control)owner).AutoSize = value;
			} 
		}
		#endregion //AutoSize

		#region AutoSizeMode
		/// <summary>
		/// Gets or sets a <see cref="AutoSizeMode"/> object which indicates how a control is resized when the <b>AutoSize</b> property is enabled.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override AutoSizeMode AutoSizeMode 
		{ 
			get 
			{
				return base.AutoSizeMode;
			} 
			set 
			{
				// set the AutoSizeMode property of the owner panel
                owner.AutoSizeMode = value;
			} 
		}
		#endregion //AutoSizeMode
	
		#region BackColor
	
		/// <summary>
		/// <para>The background color of the client area control cannot be modified through the UltraPanel.ClientArea.</para>
		/// <para>For more information, see the note in the Remarks section about this behavior.</para>
		/// </summary>
		/// <seealso cref="BackgroundImage"/>
		/// <seealso cref="BackgroundImageLayout"/>
		/// <remarks>
		/// <p class="note"><b>Note:</b> Because the client area fills the UltraPanel, you should set the UltraPanel.BackColor to
		/// change the background color of its UltraPanelClientArea.</p>
		/// </remarks>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override Color BackColor
		{
			get 
			{
				// This is the backcolor of the owner panel.
				return ((Control)Owner).BackColor;
			}
			set 
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaBackColor") );
			}
		}
		#endregion //BackColor

		#region BackgroundImage
		/// <summary>
		/// Gets or sets the background image displayed in the <see cref="UltraPanelClientArea"/>.
		/// </summary>
		/// <seealso cref="BackColor"/>
		/// <seealso cref="BackgroundImageLayout"/>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override Image BackgroundImage
		{
			get
			{
				return base.BackgroundImage;
			}
			set
			{
				base.BackgroundImage = value;
			}
		}
		#endregion //BackgroundImage  
	
		#region BackgroundImageLayout
		/// <summary>
		/// Gets or sets the <see cref="T:System.Windows.Forms.ImageLayout"/> used for the background image displayed in the <see cref="UltraPanelClientArea"/>.
		/// </summary>
		/// <remarks>
		/// <p class="body">The <b>BackgroundImageLayout</b> property specifies how the <see cref="UltraPanelClientArea"/> will display the image assigned to its <see cref="BackgroundImage"/> property. The default value is <see cref="T:System.Windows.Forms.ImageLayout">ImageLayout.Tile</see>.</p>
		/// </remarks>
		/// <seealso cref="BackgroundImage"/>
		/// <seealso cref="BackColor"/>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override ImageLayout BackgroundImageLayout
		{
			get
			{
				return base.BackgroundImageLayout;
			}
			set
			{
				base.BackgroundImageLayout = value;
			}
		}
		#endregion //BackgroundImageLayout  
   
		#region BorderStyle

		/// <summary>
		/// Retrieves the border style for the control.  The ClientArea will never have a border style so this property will always return BorderStyle.None.
		/// </summary>
		/// <seealso cref="UltraPanel.BorderStyle"/>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new BorderStyle BorderStyle
		{
			get
			{
				return BorderStyle.None;
			}
			set
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaBorderStyle") );
			}
		}

		#endregion //BorderStyle

		#region Bounds

		/// <summary>
		/// Gets the location and size of the control, the <i>bounds</i>. As this property is computed from existing state, this property is <b>read-only</b>. The width and height of the bounds are equal to the <see cref="Size"/>  property value which is forced to equal the size of the owner UltraPanel.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new Rectangle Bounds
		{
			get
			{
				// this is always the same as the ClientRectangle of the
				// UltraPanel
				//
				return base.Bounds;
			}
			set
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaBounds") );
			}

		}

		#endregion //Bounds

		#region ContextMenu
		/// <summary>
		/// Specifies the shortcut menu for the control. The shortcut menu is also known as the context menu.
		/// </summary>
		/// <remarks>
		/// <para class="body">Normally, ContextMenu should be set on the containing UltraPanel so that the entire UltraPanel (including any non-client area) will share the same context menu.</para>
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override ContextMenu ContextMenu 
		{ 
			get 
			{
				return base.ContextMenu;
			} 
			set 
			{
				// set the context menu of the client area
				base.ContextMenu = value;
			} 
		}
		#endregion //ContextMenu

		#region ContextMenuStrip

		/// <summary>
		/// Specifies the strip of the menu for the control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override ContextMenuStrip ContextMenuStrip 
		{ 
			get 
			{
				return base.ContextMenuStrip;
			} 
			set 
			{
				// set the context menu strip of the client area.
				//
				base.ContextMenuStrip = value;
			} 
		}
		#endregion //ContextMenuStrip
	
		#region Cursor
		/// <summary>
		/// Gets or sets the cursor that is displayed when the mouse pointer is over the control
		/// </summary>
		/// <remarks>
		/// <para class="note"><b>Note:</b> If you are setting the cursor for the the entire UltraPanel, you should do that on the UltraPanel top-level control rather than the ClientArea.
		/// Normally, cursors are defined on the UltraPanel so that the entire control including any non-client area will have the same cursor.</para>
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override Cursor Cursor 
		{ 
			get 
			{
				return base.Cursor;
			}
			set
			{
				// set the cursor of the client area
				base.Cursor = value;
			} 
		}
		#endregion //Cursor

		#region Dispose
	
		/// <summary>
		/// Disposes the control
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if ( disposing )
			{
				// The element is disposed only on an explicit Dispose call, not on the finalizer
				// path. The field is then cleared so that DirtyControlElement becomes a no-op.
				if ( null != this.controlElement )
				{
					this.controlElement.Dispose();
					this.controlElement = null;
				}
			}

			base.Dispose (disposing);
		}
		#endregion //Dispose
	
		#region Dock

		/// <summary>
		/// Retrieves the docking style for the control.  The ClientArea is never docked so this property will always return DockStyle.None.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new DockStyle Dock
		{
			get
			{
				return DockStyle.None;
			}
			set
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaDock") );
			}

		}

		#endregion //Dock

		#region Enabled

		/// <summary>
		/// Determines whether the control accepts focus and responds to user interaction.
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// The enabled property is used to prevent the control from receiving input focus and it allows 
		/// the control to be "grayed out" by appearing disabled.
		/// </p> 
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new bool Enabled
		{
			get 
			{
				return base.Enabled;
			}
			set 
			{
				base.Enabled = value;
			} 
		}
		
		#endregion //Enabled

		#region ImeMode
		/// <summary>
		/// Gets or sets the IME mode of a control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new ImeMode ImeMode 
		{ 
			get 
			{
				// The constructor sets the base ImeMode to Inherit, and this getter always reports
				// Inherit, so the client area follows the panel's IME mode.
				return ImeMode.Inherit;
			}
			set 
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaImeMode") );
			} 
		}
		#endregion //ImeMode

		#region Location
		/// <summary>
		/// Gets the coordinates of the upper-left corner of the control relative to the upper-left corner of its container.
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// <b>Note:</b> The location cannot be modified through the client area as its 
		/// position is managed by the <see cref="UltraPanel"/>.
		/// </p>
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new Point Location 
		{ 
			get 
			{ 
				return base.Location; 
			}
			 set 
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaLocation") );
			} 
		}

		#endregion //Location

		#region Margin

		/// <summary>
		/// Gets the  space around a control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new Padding Margin
		{
			get 
			{
				return base.Margin;
			}
			set 
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaMargin") );
			}
		}
		#endregion //Margin

		#region MaximumSize

		/// <summary>
		/// Gets the maximum size of the client area. This always returns an empty size and cannot be set to a non-empty size.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override Size MaximumSize
		{
			get
			{
				return Size.Empty;
			}
			set
			{
				// An empty size matches what the getter returns, so the setter accepts it
				// silently. This lets code that resets the property to Size.Empty, for example
				// during designer serialization, run without an exception.
				if ( value.IsEmpty )
					return;

				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaMaximumSize") );
			}
		}

		#endregion //MaximumSize

		#region MinimumSize

		/// <summary>
		/// Gets the minimum size of the client area. This always returns an empty size and cannot be set to a non-empty size.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override Size MinimumSize
		{
			get
			{
				return Size.Empty;
			}
			set
			{
				// An empty size matches what the getter returns, so the setter accepts it
				// silently; any non-empty size throws.
				if ( value.IsEmpty )
					return;

				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaMinimumSize") );
			}
		}

		#endregion //MinimumSize

		#region Name
		/// <summary>
		/// The name of the client area control.  This is automatically determined by the owner UltraPanel.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new string Name
		{
			get
			{
				// The name is built from the owner's name each time it is read. For example, a
				// panel named "panel1" gives "panel1.ClientArea". If the panel is renamed, this
				// name follows it.
				return ((Control)this.owner).Name + ".ClientArea";
			}
			set
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaName") );
			}
		}

		#endregion //Name

		#region RightToLeft
		/// <summary>
		/// Gets or sets a value indicating whether control's elements are aligned to support locales using right-to-left fonts.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override RightToLeft RightToLeft
		{
			get 
			{
				// refer RightToLeft property of the Control class
				//
				return base.RightToLeft;
			} 
			set 
			{
				// set rtl property of owner control
				//
                ((Control)owner).RightToLeft = value;
			} 
		}
		#endregion //RightToLeft

		#region SetClientSizeCore
	
		/// <summary>
		/// Sets the size of the client area of the control.
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// The client size cannot be modified through the client area; this always throws 
		/// an <see cref="InvalidOperationException"/>.
		/// </p>
		/// </remarks>
		protected override void SetClientSizeCore(int x, int y)
		{
			// ClientSize assignments reach this method, so this makes the client size read-only in
			// the same way as Size and Bounds.
			throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaClientSize") );
		}
		#endregion //SetClientSizeCore

		#region Size
		/// <summary>
		/// Gets the height and width of the control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new Size Size 
		{ 
			get 
			{
				return base.Size;
			} 
			set 
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaSize") );
			} 
		}	

		#endregion //Size

		#region TabIndex

		/// <summary>
		/// Gets or sets the tab order of the control within its container.
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// The client area always returns a tab index of 0 and it cannot be modified.
		/// </p>
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new int TabIndex 
		{ 
			get 
			{
				return 0;
			} 
			set 
			{
				throw new InvalidOperationException( SR.GetString("UltraPanel_InvalidOperationException_CannotModifyClientAreaTabIndex") );
			} 
		}
		#endregion //TabIndex

		#region Visibility

		/// <summary>
		/// Gets or sets a value indicating whether the control and all its child controls are displayed.
		/// </summary>
		/// <seealso cref="UltraPanel.Visible"/>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable( EditorBrowsableState.Never )]
		public new bool Visible 
		{ 
			get 
			{
				return base.Visible;
			} 
			set 
			{
				base.Visible = value;
			} 
		}
		#endregion //Visibility
    
		#region OnPaint

		/// <summary>
		/// The OnPaint method.
		/// </summary>
		/// <param name="e">PaintEventArgs</param>
		protected override void OnPaint(PaintEventArgs e)
		{
			// NOTE: This if statement is here to assure that when the owner's
			// panel region changes that the child controls are updated.
			//
			if ( this.Size == this.Owner.Size )
			{
				( ( UIElement )this.Owner.ControlUIElementInternal ).VerifyChildElements( true );
			}

			// Draws the whole element tree for the client area. Double buffering is requested from
			// the element only when the control style OptimizedDoubleBuffer is off, so the two
			// never buffer the same paint twice. The owner's AlphaBlendMode is used so the client
			// area blends the same way as the panel around it.
			this.ControlUIElement.Draw(e.Graphics, e.ClipRectangle, !this.GetStyle(ControlStyles.OptimizedDoubleBuffer), this.Owner.AlphaBlendMode);

			// The base handler runs after the element tree has drawn, so any Paint event handlers
			// attached to the client area draw on top of the elements, not under them.
			base.OnPaint (e);
			
			// pass the paint event on to the Owner
			//
			owner.OnPaintClient( e );
		}
		
		#endregion //OnPaint

		#region OnScroll
		/// <summary>
		/// Raises the Scroll event after forwarding it to the owner panel.
		/// </summary>
        /// <param name="se">Contains the event data.</param>
		protected override void OnScroll( ScrollEventArgs se )			
		{
			// forward scroll events to the owner winforms control (panel)
			//
			owner.OnScroll( se );

			base.OnScroll( se );
		}
		#endregion //OnScroll

		#endregion //Base Class overrides

		#region IUltraControlElement Members

		#region MainUIElement

		ControlUIElementBase IUltraControlElement.MainUIElement 
		{
			get
			{
				return this.ControlUIElement;
			}
		}

		#endregion //Main UIElement

		#endregion

		#region Scrollbar Visibility

		internal bool IsHorizontalScrollbarVisible 
		{ 
			get
			{
				// With AutoScroll on, the HScroll flag from the scrollable base is reported. With
				// it off, the visibility of the HorizontalScroll properties is reported instead.
				if ( this.AutoScroll )
					return this.HScroll;
				else
					return this.HorizontalScroll.Visible;
			}
		}

		internal bool IsVerticalScrollbarVisible
		{ 
			get
			{
				// With AutoScroll on, the VScroll flag from the scrollable base is reported. With
				// it off, the visibility of the VerticalScroll properties is reported instead.
				if ( this.AutoScroll )
					return this.VScroll;
				else
					return this.VerticalScroll.Visible;
			}
		}

		#endregion Scrollbar Visibility

		#region Properties
	
		#region ControlUIElement

		internal UltraPanelClientAreaUIElement ControlUIElement
		{
			// The element is created lazily.
			get
			{
				// The element is created on first use, including from OnPaint and MainUIElement.
				// Dispose sets the field back to null, so any later access after disposal builds a
				// new element.
				if ( null == this.controlElement )
					this.controlElement = new UltraPanelClientAreaUIElement( this );
				return this.controlElement; 
			}
		}
		#endregion //ControlUIElement

		#region InitializingDesigner

		internal bool InitializingDesigner
		{
			get
			{
				return this.initializingDesigner;
			}
			set
			{
				this.initializingDesigner = value;
			}
		}

		#endregion // InitializingDesigner

		#region IsFullTrust

		internal virtual bool IsFullTrust
		{
			get
			{
				return false;
			}
		}

		#endregion //IsFullTrust

		#region Owner

		internal UltraPanel Owner
		{
			get
			{
				return this.owner;
			}
		}
		#endregion //Owner

		#endregion //Properties
	}
}
