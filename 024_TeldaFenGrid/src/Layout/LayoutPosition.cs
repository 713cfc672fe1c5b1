namespace TeldaFen.Grid.Layout
{
	#region Using directives.
	// ----------------------------------------------------------------------

using System.Xml;

// ----------------------------------------------------------------------
	#endregion

	#region LayoutPosition

	/// <summary>
	/// Placment (position) object for any control.
	/// </summary>
	public abstract class LayoutPosition
	{

        #region Member Variables.
        /// <summary>
        /// Set in the constructor, so every position has an item before any derived constructor
        /// body runs.
        /// </summary>
        private ControlItem _controlItem;
        #endregion

        #region Properties.
        #endregion

        #region Methods.

        // -----------------------------------------------------------------
        /// <summary>
        /// Serializes the position to the specified
        /// XML writer <paramref name="writer"/>.
        /// </summary>
        /// <param name="writer"><see cref="XmlWriter"/> object that
        /// will be serialized.</param>
        public abstract void Serialize(XmlWriter writer);
        /// <summary>
        /// Deserializes a position from the specified
        /// XML reader <paramref name="reader"/>.
        /// </summary>
        /// <param name="reader"><see cref="XmlReader"/> which to
        /// read control position values from.</param>
        public abstract void Deserialize(XmlReader reader);

        #endregion

        /// <summary>
        /// The internal setter lets code in this assembly attach a different item after
        /// construction.
        /// </summary>
        internal ControlItem ControlItem
        {
            get { return _controlItem; }
            set { _controlItem = value; }
        }

        #region Constructor.

        // -----------------------------------------------------------------
        /// <summary>
        /// Initializes a new instance of the
        /// <see cref="LayoutPosition"/> class.
        /// </summary>
        protected LayoutPosition()
        {
            // Passing this hands the item a partly built object: derived-class constructor bodies
            // have not run yet at this point.
            ControlItem = new ControlItem(this);
        }
        #endregion
    }
	#endregion
}
