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
	/// <summary>
	/// Application-wide hooks; every override is empty and none calls its base method, so code
	/// added to one runs only for that event.
	/// </summary>
	public class ACT_Script_Script : ACTScriptBaseClass
	{
		public override void AfterLogon()
		{
			//Usually used for loading meta data, Occurs after the login screen has been displayed and the user has logged in. 
		}

		public override void BeforeLogOff()
		{
			//Invoked when logging off.
		}
		public override void ViewLoaded()
		{
		}
		public override void CurrentContactChanging(Contact CurrentContact)

		{//Occurs before the current contact has changed
		}
		public override void CurrentContactChanged(Contact CurrentContact)
		{//Occurs after the current contact has changed
		}
		public override void CurrentCompanyChanging(Company CurrentCompany)
		{//Occurs before the current company has changed
		}

		public override void CurrentCompanyChanged(Company CurrentCompany)
		{
			//Occurs after the current company has changed
		}

		public override void CurrentGroupChanging(Group CurrentGroup)
		{//Occurs before the current group has changed
		}
		public override void CurrentGroupChanged(Group CurrentGroup)
		{//Occurs after the current group has changed
		}

		public override void CurrentOpportunityChanging(Opportunity CurrentOpportunity)
		{//Occurs before the current Opportuntiy has changed
			
		}
		public override void CurrentOpportunityChanged(Opportunity CurrentOpportunity)
		{//Occurs after the current Opportuntiy has changed
			
		}

		public override void HistoryCreated(Act.Framework.Histories.History Content)
		{
		}
		
		/// <summary>
		/// This hook and OpportunityDeleted get no argument, so the deleted record cannot be read
		/// here.
		/// </summary>
		public override void HistoryDeleted()
		{

			//Invoked after a History has been deleted
		}

		public override void OpportunityCreated(Opportunity Content)
		{// Invoked after an Opportunity has been created
			
		}
		public override void OpportunityDeleted()
		{
			//Invoked after an Opportunity has been deleted
		}

		public override void ActivityCreated(Act.Framework.Activities.IActivity Content)
		{//Invoked after an activity has been created
		}
		public override void ActivityCleared(Act.Framework.Activities.IActivity Content)
		{//Invoked after an activity has been cleared
		}
		
		
		/// <summary>
		/// Gets the tab page object itself rather than event arguments.
		/// </summary>
		public override void TabLoading(ACTTabPage e)
		{//Invoked after a tab has been loaded
		}

		/// <summary>
		/// Unlike the form script, no form is passed, so this script is bound to the application
		/// rather than one form.
		/// </summary>
		public ACT_Script_Script(ActFramework Scriptframework, ActApplication Scriptapp, MetaDataManager metadata) : base(Scriptframework, Scriptapp, metadata)
		{
		}
	}
}
