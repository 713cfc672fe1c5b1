namespace TeldaFen.Grid.Layout
{
	#region Using directives.
	// ----------------------------------------------------------------------

using System.Collections.Generic;

// ----------------------------------------------------------------------
	#endregion

    #region LayoutManager

    /// <summary>
    /// A class for managing the collection of 'Screens'
    /// </summary>
    public class LayoutManager
    {
        /// <summary>
        /// Stays null until Screens is first read; GetScreens tolerates null and returns an empty
        /// list without creating the dictionary.
        /// </summary>
        private Dictionary<string, Screen> _screens;
        private MetaDataManager _manager;

        #region Constructor.

        // ------------------------------------------------------------------
        /// <summary>
        /// Initializes a new instance of the
        /// <see cref="LayoutManager"/> class.
        /// </summary>
        /// <param name="MetadataManager">Metadata Manager object
        /// from which parent layout manager stems.</param>
        public LayoutManager(MetaDataManager MetadataManager)
        {
	        _manager = MetadataManager;
        }
        // ------------------------------------------------------------------
        #endregion


        #region Properties

        // ------------------------------------------------------------------
        /// <summary>
        /// Gets the metadata manager object.
        /// </summary>
        /// <value>The metadata manager.</value>
        public MetaDataManager MetadataManager
        {
            get { return _manager; }
        }


        // ------------------------------------------------------------------
        /// <summary>
        /// Gets the screens dictionary object by layout manager
        /// </summary>
        /// <value>The screens.</value>
        
        public Dictionary<string, Screen> Screens
        {
            get
            {
                if (_screens == null)
                    _screens = new Dictionary<string, Screen>();
                return _screens;
            }
        }


        // ------------------------------------------------------------------
        /// <summary>
        /// Resets the screens dictionary by clearing it and setting it to a new one
        /// </summary>
        public void ResetScreens()
        {
            // Swaps in a new empty dictionary rather than clearing the old one, so a dictionary
            // obtained earlier from Screens keeps its screens.
            _screens = new Dictionary<string, Screen>();
        }

        // ------------------------------------------------------------------
        /// <summary>
        /// Gets the screens in a generic list object by layout manager
        /// </summary>
        /// <value>The screens.</value>
        public List<Screen> GetScreens
        {
            get
            {

                if (_screens != null)
                {
                    // A fresh copy on every read: adding to or removing from the returned list
                    // does not change the dictionary.
                    List<Screen> list = new List<Screen>();
                    foreach (Screen scr in _screens.Values)
                    {
                        list.Add(scr);
                    }

                    return list;
                }
                else
                {
                    return new List<Screen>();
                }

            }
        }
 
        #endregion


        #region Methods.

        // ------------------------------------------------------------------
        /// <summary>
        /// Creates a new Original screen object, and adds it to
        /// the dictionary with key <paramref name="screenName"/>.
        /// </summary>
        /// <param name="screenName">New screen to add.</param>
        public Screen AddScreen(string screenName)
        {
            Screen screen = null;
            // A name already in use returns the existing screen untouched, so calling twice with
            // one name yields the same instance.
            if (!Screens.ContainsKey(screenName))
            {

                screen = new Screen(this.MetadataManager);
                screen.Name = screenName;
                screen.ScreenType = Screen.ScreenTypes.Original;
                this.Screens.Add(screenName, screen);

                
            }
            else
            {
                return Screens[screenName];
            }


            return screen;

        }


        public Screen AddScreen(Screen screen)
        {

            // Unlike the name overload, a duplicate name throws ArgumentException and a null Name
            // throws ArgumentNullException.
            Screens.Add(screen.Name, screen);
            return screen;
        }


        public Screen CreateNewUltraScreen(string screenName, CustomTable table)
        {
            Screen screen = null;
            // An existing screen under this name is returned as is, whatever its type; the table
            // argument is then ignored.
            if (!Screens.ContainsKey(screenName))
            {

                screen = new Screen(this.MetadataManager);
                screen.Name = screenName;
                screen.Table = table;
                screen.ScreenType = Screen.ScreenTypes.Ultra;
                screen.ConfigureNewDefaultUltraScreen();
                this.Screens.Add(screenName, screen);
             
                // Serializes the Ultra layout set up above, only once the screen is registered
                // under its name.
                screen.UltraScreen.Serialize();


            }
            else
            {
                return Screens[screenName];
            }


            return screen;

        }

        // ------------------------------------------------------------------
        /// <summary>
        /// Removes the screen <paramref name="screen"/>
        /// from the layout manager.
        /// </summary>
        /// <param name="screen">Screen to remove.</param>
        public void RemoveScreen(Screen screen)
        {
            if (screen != null)
            {
                // Lookup is by the screen's current Name, not by reference; a name not present is
                // ignored.
                this.Screens.Remove(screen.Name);
            }
            screen = null;
        }


        #endregion

    }
    #endregion
}
