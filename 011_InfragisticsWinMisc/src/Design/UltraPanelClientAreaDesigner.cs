using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Security.Permissions;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;

namespace Infragistics.Win.Misc.Design
{
	/// <summary>
	/// This class implements a designer for the UltraPanel Client Area -- a sub-area of the UltraPanel that fills the client
	/// This class is inherited from <see cref="System.Windows.Forms.Design.ScrollableControlDesigner"/>
	/// Since all controls in Windows Forms are scrollable, it is important to derive from <see cref="System.Windows.Forms.Design.ControlDesigner"/>
	/// <para><b>Security:</b> This class requires FullTrust.</para>
	/// <p class="body">
	///  Required Client Permission : <b><a href="ms-help://MS.NETFrameworkSDKv1.1/cpref2/html/cpsecuref.htm">UnmanagedCode Permission</a></b><br><br>
	/// </p>
	/// </summary>
	[PermissionSet(SecurityAction.LinkDemand, Name = "FullTrust"),PermissionSet(SecurityAction.InheritanceDemand, Name = "FullTrust")]
	internal class UltraPanelClientAreaDesigner : System.Windows.Forms.Design.ScrollableControlDesigner
	{
		#region Private Variables

		/// <summary>
		/// Reference to the UltraPanelClientArea
		/// </summary>
		private UltraPanelClientArea clientArea;

		/// <summary>
		/// Reference to the IDesignerHost service
		/// </summary>
		private IDesignerHost designerHost;

		/// <summary>
		/// Reference to the UltraPanelDesigner
		/// </summary>
		private UltraPanelDesigner ownerDesigner;

		/// <summary>
		/// Flag that disables OnSelectionChanged event when needed
		/// </summary>
		private bool preventSelectionReplacement;

		#endregion Private Variables

		#region CanBeParentedTo

		/// <summary>
		/// Determines whether this designer can parent to the specified parent designer.
		/// The deriving class can override this to set its own rule. For example controls
		/// such as userconrols and forms cannot be parented to other controls. In this case
		/// deriving classes can override this method, check if the parent designer is a host designer
		/// and return false.
		/// </summary>
		/// <param name="parentDesigner">The parent designer. Designer of the control that this control instance wants to parent to.</param>
		public override bool CanBeParentedTo(IDesigner parentDesigner)
		{
			// Only an UltraPanelDesigner can host the client area, so it cannot be dropped into
			// any other container.
			return parentDesigner is UltraPanelDesigner;
		}
		#endregion CanBeParentedTo

		#region Dispose

        // Unsubscribes from the SelectionChanged event.
        // 
        /// <summary>
        /// Overridden. Implements the IDisposable interface. Releases resources associated with this instance.
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose( bool disposing )
        {
            // Removes the handler added in Initialize. Runs whether or not disposing is true.
            ISelectionService selSvc = (ISelectionService)this.GetService( typeof( ISelectionService ) );

            if ( null != selSvc )
                selSvc.SelectionChanged -= new EventHandler( this.OnSelectionChanged );

            base.Dispose( disposing );
        }
        #endregion //Dispose

		#region DoDefaultAction

		/// <summary>
		/// When the user double-clicks the designer view in Visual Studio .NET, this 
		/// method is invoked. The deriving classes can implement this method to launch
		/// the Code and generate the OnLoad method, generate the default event handlers
		/// for different events etc.
		/// </summary>
		public override void DoDefaultAction()
		{
			// Forwards to the owner panel's designer, which is set in Initialize.
			ownerDesigner.DoDefaultAction();
		}
		#endregion DoDefaultAction

		#region GetGlyphs

		/// <summary>
		/// Returns the collection of glyphs for this designer and also provide backup on painting the background.
		/// </summary>
		/// <param name="selectionType">Specifies the state of the selection.</param>
		/// <returns>A GlyphCollection containing the adorners for this designer.</returns>
		public override GlyphCollection GetGlyphs(GlyphSelectionType selectionType)
		{
			// The client area shows the owner panel's glyphs in place of its own.
			return ownerDesigner.GetGlyphs(selectionType);
		}
		#endregion GetGlyphs

		#region InheritanceAttribute

		/// <summary>
		/// If the control can be inherited, this designer property returns an InheritanceAttribute 
		/// associated with the control it designers, otherwise it returns null.
		/// </summary>
		protected override InheritanceAttribute InheritanceAttribute
		{
			get 
			{
				InheritanceAttribute attribute = null;

				// When parented, the parent's inheritance attribute is reported, so the client
				// area follows the parent's inheritance level.
				if (this.clientArea != null && clientArea.Parent != null)
				{
					// return the inheritance attribute for the parent so it
					// cannot be made private
					attribute = (InheritanceAttribute)TypeDescriptor.GetAttributes(clientArea.Parent)[typeof(InheritanceAttribute)];
				}
				else
				{
					attribute = base.InheritanceAttribute;
				}

				return attribute;
			}
		}
		#endregion InheritanceAttribute

		#region Initialize

		/// <summary>
		/// Called by the designer host to initialize the designer with a component.
		/// </summary>
		/// <param name="component">The IComponent to associate with this Designer</param>
		public override void Initialize(IComponent component)
		{
			// The component must be an UltraPanelClientArea with a site. Otherwise the "as" cast
			// gives null and the next line throws.
			clientArea = component as UltraPanelClientArea;

			clientArea.InitializingDesigner = true;
			base.Initialize (component);
			clientArea.InitializingDesigner = false;

			designerHost = (IDesignerHost)((ISite)component.Site).GetService(typeof(IDesignerHost));

			// The owner panel's designer is used by DoDefaultAction, GetGlyphs and
			// OnPaintAdornments.
			ownerDesigner = (UltraPanelDesigner)designerHost.GetDesigner(clientArea.Owner);

			PropertyDescriptor locked = TypeDescriptor.GetProperties(component)["Locked"];

			// Locked is set only when the parent is an UltraPanel. PreFilterProperties removes
			// Locked from the grid, so it cannot be turned off there.
			if (locked != null && clientArea.Parent is UltraPanel)
				locked.SetValue(component, true);

            // Subscribe to the SelectionChanged event so we can disallow the
			// UltraPanelClientArea from being selected. The owner control should be selected
			// instead.
			// 
            ISelectionService selSvc = (ISelectionService)this.GetService( typeof( ISelectionService ) );

            if ( null != selSvc )
                selSvc.SelectionChanged += new EventHandler( this.OnSelectionChanged );
		}
		#endregion Initialize

		#region InternalGetHitTest

		internal bool InternalGetHitTest(Point point)
		{
			// Exposes protected designer members to other code in this assembly.
			return GetHitTest(point);
		}
		#endregion InternalGetHitTest

		#region InternalOnDragDrop

		internal void InternalOnDragDrop(DragEventArgs de)
		{
			OnDragDrop(de);
		}
		#endregion InternalOnDragDrop

		#region OnDragEnter

		/// <summary>
		/// This method gets called by the environment when a child control or container
		/// that does not have it's own designer gets dragged over this control's area.
		/// Returning false indicates that the control is not a valid container and the drop cursor will
		/// be displayed. Deriving classes can call the subContainerCanBeParented method to check whether 
		/// this container can parent this child control/container. This method returns true by default.
		/// </summary>
		/// <param name="de">Drag event</param>
		protected override void OnDragEnter(DragEventArgs de)
		{
			// Selection changes raised during the base drag-enter handling are not redirected to
			// the owner. The flag is cleared again afterwards.
			preventSelectionReplacement = true;

			base.OnDragEnter(de);

			preventSelectionReplacement = false;
		}
		#endregion OnDragEnter

		#region OnPaintAdornments

		/// <summary>
		/// This method provides all designers the opportunity to paint on top of their control
		/// after the control has painted itself.  Deriving classes can use this opportunity to draw
		/// simple borders around their control and have the border show up properly in the designer.
		/// </summary>
		/// <param name="pe">PaintEventArgs</param>
		protected override void OnPaintAdornments(PaintEventArgs pe)
		{
			// The owner's border is drawn in this control's coordinates. For example, a client
			// area at (2,2) draws the border from (-2,-2).
			Point location = Control.Location;

			ownerDesigner.DrawBorder(pe, new Point(-location.X, -location.Y));

			base.OnPaintAdornments(pe);
		}
		#endregion OnPaintAdornments

		#region PreFilterProperties

		/// <summary>
		/// This method allows designers to change the set properties that the Properties window displays 
		/// for a component. This is useful if your designer requires additional properties that are not
		/// ordinarily part of the underlying component, or if the component has properties that you 
		/// want the user to be able to see at design time, but that are not visible to you through
		/// the property descriptor that has been passed in.
		///
		/// This method will work much like the IExtenderProvider mechanism
		/// where you can ADD new properties to the propertygrid by implementing
		/// this method. This method simply provides a dictionary of
		/// PropertyDescriptor objects (properties) and you add/remove the properties 
		/// that are necessary.
		///
		/// IMPORTANT: PropertyDescriptors cannot be SHARED because that would cause
		/// a misalignment of properties on each instance of the object being designed
		/// at design time. So be sure to create a new PropertyDescriptor for each
		/// property you want to add or modify. It is good practice to return
		/// a modified version of the property that already appears in the dictionary,
		/// since it has much of the default attribute information.
		/// </summary>
		/// <param name="properties">Dictionary of properties</param>
		protected override void PreFilterProperties(IDictionary properties)
		{
			// Removal comes after the base call so the base's descriptors are already in the
			// dictionary.
			base.PreFilterProperties (properties);

			// remove these properties from the prop grid
			properties.Remove("Modifiers");
			properties.Remove("Locked");
			properties.Remove("GenerateMember");
		}
		#endregion PreFilterProperties

		#region SelectionRules

		/// <summary>
		/// This designer property gets or sets the selection rules for this 
		/// designer/associated object.  The designer and host will preform
		/// actions based on these rules.
		/// </summary>
		public override SelectionRules SelectionRules 
		{
			get
			{
				// Locked gives no move or resize handles.
				return SelectionRules.Locked;
			}
		}
		#endregion SelectionRules

		#region Private Methods

        #region Event Handling

        #region OnSelectionChanged

        // Subscribed to the SelectionChanged event so we can disallow the
		// UltraPanelClientArea from being selected. The owner control should be selected
		// instead.
		//  
        private void OnSelectionChanged( object sender, EventArgs e )
        {
			// Do not force the selection on the owner during a
			// drag drop operation.
			//
			if ( this.preventSelectionReplacement )
				return;

            ISelectionService selSvc = this.GetService( typeof( ISelectionService ) ) as ISelectionService;
            // Copied into a list that can be changed, so entries can be replaced or removed.
            ArrayList selComps = new ArrayList( selSvc.GetSelectedComponents( ) );
            int clientAreaIndex = -1;
            int ownerIndex = -1;
            for ( int i = 0; i < selComps.Count; i++ )
            {
                if ( selComps[i] == this.clientArea )
                    clientAreaIndex = i;
                if ( selComps[i] == this.clientArea.Owner as Component )
                    ownerIndex = i;
            }
            // Nothing to do when the client area is not selected.
            if ( clientAreaIndex < 0 ) 
                return;

            // An owner that is absent (-1) or at index 0 leads to the client area's entry being
            // replaced by the owner.
            if ( ownerIndex <= 0 )
                selComps[clientAreaIndex] = this.clientArea.Owner;
            else
            {
                // The higher index is removed first so the lower index still points at the right
                // entry. For example, 1 and 3 remove 3, then 1.
                int maxIndex = Math.Max( clientAreaIndex, ownerIndex );
                int minIndex = Math.Min( clientAreaIndex, ownerIndex );
                selComps.RemoveAt( maxIndex );
                selComps.RemoveAt( minIndex );
            }
			
			// If this raises SelectionChanged again, the client area is no longer in the list, so
			// the handler returns early.
			selSvc.SetSelectedComponents( selComps, SelectionTypes.Replace );
        }
        #endregion //OnSelectionChanged

        #endregion //Event Handling

        #endregion Private Methods

	}
}
