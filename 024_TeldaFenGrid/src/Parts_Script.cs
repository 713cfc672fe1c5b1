/*
 * Hooks a custom entity form's open, close and field-change events through overrides of the base
 * script class; all three handler bodies are empty, so the form gains no extra behavior yet.
 */
using Infragistics.Win.UltraWinTree;
using Act.UI;
using Act.Framework;
using System.Windows.Forms;
using Act.UI.PickList;
using System.Transactions;
using Act.Framework.ServiceLibrary;
using Act.Framework.Contacts;
using Act.Framework.Forms;
using Act.Framework.Opportunities;
using Act.Framework.Groups;
using Act.Framework.Companies;
using Act.Shared.Forms;
using Act.Framework.Orders;
using System.Net.Mail;
namespace TeldaFen.Grid
{
	public class Parts_Script : CustomEntityScriptBaseClass
	{
		public override void OnLoad(ScriptOnLoadEventArgs e)
		{
			//Invoked when form is opened
		}

		public override void OnBeforeClose(ScriptOnBeforeCloseEventArgs e)
		{
			// Invoked when form is closed
		}
	
		public override void OnFieldChange(ScriptOnFieldChangeEventArgs e)
		{
			//Invoked when a field on the form changes.
		}

		/// <summary>
		/// Hands the framework, application, visible form and metadata straight to the base class
		/// and keeps no state of its own.
		/// </summary>
		public Parts_Script(ActFramework Scriptframework, ActApplication Scriptapp, SubEntityForm visibleForm, MetaDataManager metadata) : base(Scriptframework, Scriptapp, visibleForm, metadata)
		{ 
		}
	}
}
