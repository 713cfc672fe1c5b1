/*
 * Holds the registry names, command-bar names and command URNs shared by the loader. Connect finds
 * menus by the command-bar names and splits the settings URN at its last slash to reach the parent
 * menu.
 */
using System.Collections.Generic;


namespace Norreren.SalesCloser.Loader
{
    public class Constants
    {
        public const string SALES_CLOSER_REGISTRY_KEY = @"Software\Norreren\SalesCloser";
        public const string SALES_CLOSER_REGISTRY_VALUE_INSTALLDIR = "InstallDir";

        public const string ACT_REGISTRY_KEY = @"Software\ACT\Install";
        public const string ACT_REGISTRY_VALUE_PRODUCTID = "ProductId";
        public const string ACT_VERSION = "ACT15";

        /// <summary>
        /// getParentControlURN turns this into the URN ending in /menu/tools, and addMenuItem looks
        /// that control up in the Connected Menus bar.
        /// </summary>
        public const string ACT_MENU_SETTINGS_URN = "act-ui://com.act/application/menu/tools/SalesCloser";
        public const string ACT_TOOLBAR_CONECTED_MENUS = "Connected Menus";
        public const string ACT_TOOLBAR_OPPORTUNITY_DETAIL = "Opportunity Detail Toolbar";
        public const string ACT_TOOLBAR_OPPORTUNITY_LIST = "Opportunity List Toolbar";
        public const string ACT_TOOLBAR_SALESCLOSER_URN = "act-ui://com.act/application/toolbar/opportunitydetail/SalesCloser";
    }
}
