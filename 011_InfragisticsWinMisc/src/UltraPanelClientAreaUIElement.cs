using System;
using System.Windows.Forms;
using Infragistics.Win.AppStyling;

namespace Infragistics.Win.Misc
{
	/// <summary>
	/// The UI element for the client area of an UltraPanel.
	/// </summary>
	public class UltraPanelClientAreaUIElement : ControlUIElementBase
	{
		#region Constructor

		/// <summary>
		/// The element to use to provide scrolling
		/// </summary>
		private UltraPanelClientArea clientArea;

		/// <summary>
		/// Creats a new instance of the UltraClientAreaUIElement class
		/// </summary>
		/// <param name="clientArea">The UltraPanelClientArea with which this instance is to be initialized</param>
		public UltraPanelClientAreaUIElement( UltraPanelClientArea clientArea ) : base( (Control)clientArea, (IUltraControl)clientArea.Owner)
		{
			this.clientArea = clientArea;		
		}
		#endregion Constructor

		#region DrawBackColor

		/// <summary>
		/// Draws the element's backgound color
		/// </summary>
		/// <param name="drawParams">Struct that contains everything you need to draw the element</param>
		protected override void DrawBackColor(ref UIElementDrawParams drawParams)
		{
			// Only element-aligned gradients are laid out over the client area's DisplayRectangle
			// in place of this element's rect. Other alignments use the default drawing.
			if ( drawParams.AppearanceData.BackGradientAlignment != GradientAlignment.Element )
			{
				base.DrawBackColor (ref drawParams);
				return;
			}

			drawParams.DrawBackColor( ref drawParams.AppearanceData, this.clientArea.DisplayRectangle, drawParams.InvalidRect, this.Enabled );
		}
		#endregion DrawBackColor

		#region DrawImageBackground

		/// <summary>
		/// Draws the element's image background
		/// </summary>
		/// <param name="drawParams">Struct that contains everything you need to draw the element</param>
		protected override void DrawImageBackground(ref UIElementDrawParams drawParams )
		{
			// Same rule as the back color: only an element origin uses the client area's
			// DisplayRectangle.
			if ( drawParams.AppearanceData.ImageBackgroundOrigin != ImageBackgroundOrigin.Element )
			{
				base.DrawImageBackground( ref drawParams );
				return;
			}

			drawParams.DrawImageBackground( ref drawParams.AppearanceData, this.clientArea.DisplayRectangle, drawParams.InvalidRect, this.Enabled );
		}
		#endregion DrawImageBackground

        #region InitAppearance

        // Resolve the image and the background colors from
        // the owner UltraPanel.
        //
        /// <summary>
        /// Used by the element to resolve its appearance
        /// </summary>
        /// <param name="appearance">Reference to an AppearanceData structure which should be initialized based on the properties that are requested.</param>
        /// <param name="requestedProps">An enumeration indicating the requested properties. If element has limited its request it should make sure to set its AppearanceData.Flags property to indicate whether these specific properties are resolved. The flags are defined as public constants in the AppearanceData structure. Since the color structure doesn't contain a flags or bitvector of some sort, its best to set its default color to an empty color and see if the color sifted through the layers.</param>
        protected override void InitAppearance( ref AppearanceData appearance, ref AppearancePropFlags requestedProps )
        {            
            // The owner panel resolves first. The base then fills in whatever is still requested.
            this.clientArea.Owner.ResolveAppearance( ref appearance, ref requestedProps );

            base.InitAppearance( ref appearance, ref requestedProps );
        }
        #endregion // InitAppearance

		#region UIRole

		/// <summary>
		/// Returns the UIRole used to supply 
		/// </summary>
		public override Infragistics.Win.AppStyling.UIRole UIRole
		{
			// The owner panel's role is used, so app styling treats the client area as part of the
			// panel.
			get { return this.clientArea.Owner.MainRole; }
		}
		#endregion //UIRole	
	}
}
