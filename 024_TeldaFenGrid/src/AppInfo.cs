/*
 * Holds application-wide static settings: the app name, an updater address, a seed string and
 * registry path parts, which end in a backslash so they can be joined.
 */
using System;
using System.Security.Cryptography;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    public class AppInfo
    {


        public static String AppName = "Designer.Grid";
        public static String UpdaterURL = @"http://google.com";
        public static String Seed = @"1opeibsalx";

        public static String RegPath = @"SOFTWARE\";
        public static String RegPathCompany = @"Evdetro\";
        public static String RegPathProduct = @"Norreren\";

        public static String RegPath_Grid = @"Norreren\Designer.Grid";
    }
}
