/*
 * Holds shared read-only settings for the grid designer: default control and column sizes, minimum
 * form dimensions, content-save defaults, version labels, a script path with its error-line
 * offset, and folder paths. Every member is a static readonly field, so each is set once by the
 * static initializers before first use and cannot be reassigned; only the directory fields depend
 * on the machine, being built from environment folders at that moment.
 */
using System;
using System.IO;

namespace TeldaFen.Grid
{
	public static class Constants
	{
		#region Constants

		public static readonly int DEFAULTFIELDCONTROLWIDTH = 150;
		public static readonly int DEFAULTFIELDCONTROLHEIGHT = 29;
		public static readonly int DEFAULTCOLUMNWIDTH = 120;
		public static readonly int DEFAULTNUMBERCOLUMNSINGRID = 12;
		public static readonly int FORMGRIDROWSPACING = 27;
		public static readonly string METADATAFILEEXTENSION = "kmeta.xml";
		public static readonly string PRODUCTNAME = "Norreren";
		public static readonly string COMPANYNAME = "EVTAVIK";

		public static readonly bool SHOWERRORMESSAGE = false;

		public static readonly string SCRIPTFILENAME = "C:\\Program Files (x86)\\Norreren\\Scripting\\Designer_And_Viewer.cs";
		public static readonly int SCRIPTERRORLINEOFFSET = 6;
		public static readonly string SCRIPTERRORLINEOFFSETSTRING = "(();}},,),,";

		public static readonly string FULLVERSION = "9.0.0";
		public static readonly string EXPRESSVERSION = "9.0.0 PRO";
		public static readonly string LITEVERSION = "9.0.0 CORE";

		#endregion

		#region Minimum Constrants

		public static readonly int MINIMUMFORMROWS = 10;
		public static readonly int MINIMUMFORMCOLUMNS = 6;

		#endregion

        #region Debug

        public static readonly string SCRIPTINGERRORMESSAGE = "Event Calls may not work in Standard mode and will be ignored. Please rebuild the project with the /define:EXPRESS_VERSION option.";

		#endregion

		#region Content Filter Options

		public static readonly bool DEFAULTSAVECUSTOMENTITIES = true;
		public static readonly bool DEFAULTSAVEMAINENTITIES = true;
		public static readonly bool DEFAULTSAVELAYOUTS = true;
		public static readonly bool DEFAULTSAVEGLOBALACTSCRIPTS = true;
		public static readonly bool DEFAULTSAVETEMPLATES = false;

		public static readonly string EXPRESSTEMPLATEFOLDER = "..\\..\\Pro-Examples\\";

		#endregion

		#region Directories and Files

		internal static readonly string DesignerFolderName = "Designer";
		/// <summary>
		/// Static initializers run in textual order, so DesignerFolderName must stay declared above
		/// this field; moved below, it would still be null here and Path.Combine would throw during
		/// type initialization.
		/// </summary>
		public static readonly string DesignerAppDataFolder = Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), Constants.DesignerFolderName);
		/// <summary>
		/// Per-user roaming application data, unlike the machine-wide common folder above; the
		/// relative part uses backslash separators.
		/// </summary>
		public static readonly string ColumnSettingsFolder = Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), "EVTAVIK\\Norreren");

		public static readonly string ProgramName = "Norreren";

		#endregion
	}
}
