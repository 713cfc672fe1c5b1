/*
 * Holds one grid's column preferences as a list of column objects plus a row auto-height flag.
 */
using TeldaFen.Core.Lookups;
using System.Collections.Generic;

namespace TeldaFen.Grid.Settings
{
    public class GridColumnPreferences
    {
        //custom settings for this specific grid & its config
        public List<CustomizeColumnsObject> Columns { get; set; }
        public bool RowAutoHeight { get; set; }

        public GridColumnPreferences()
        {
            // Starts empty rather than null, so callers can add columns without creating the list
            // first.
            Columns = new List<CustomizeColumnsObject>();
            RowAutoHeight = true;
        }
    }

}
