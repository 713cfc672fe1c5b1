/*
 * Defines the settings folder path that Globals shares, company then product name, used beneath
 * the roaming and local application data folders.
 */
using System.Windows.Forms;
using System.ComponentModel;

using Act.Framework.CustomEntities;
using Act.Framework.Entities;
using Act.Framework.Users;
using Act.Framework;

using QWhale.Editor;

using System.CodeDom;
using TeldaFen.Licensing;



namespace TeldaFen.Grid
{
	/// <summary>
	/// Globals class
	/// </summary>
	public partial class Globals
	{
		public static readonly string UserSettingsFolder = Constants.COMPANYNAME + @"\" + Constants.PRODUCTNAME;
	}
}
