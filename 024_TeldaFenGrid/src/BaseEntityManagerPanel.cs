/*
 * A base WinForms user control that keeps an optional metadata manager and a current table, and
 * lets callers raise an ActionOccured event. The event's arguments carry an action plus either a
 * string array or a table. Derived panels read the manager through a protected property.
 */
#region Using
using System;
using System.ComponentModel;
using System.Windows.Forms;
#endregion


namespace TeldaFen.Grid
{
	public class BaseEntityManagerPanel : UserControl
	{
		#region Variables
        private CustomTable _entity;
		/// <summary>
		/// Set only by the constructor that takes it, so it stays null when the parameterless
		/// constructor is used.
		/// </summary>
		private MetaDataManager _metadataManager;
		private IContainer components;
		#endregion

		#region Event

		/// <summary>
		/// Each constructor sets Action and at most one of Args or CustomTable, leaving the other
		/// null.
		/// </summary>
		public class ActionOccuredEventArgs 
		{
			#region Constructors

			public ActionOccuredEventArgs (Actions theAction)
			{
				this.Action = theAction;
			}

			public ActionOccuredEventArgs (Actions theAction, string [] theArgs)
			{
				this.Action = theAction;
				this.Args = theArgs;
			}

			public ActionOccuredEventArgs (Actions theAction, CustomTable theEntity)
			{
				this.Action = theAction;
				this.CustomTable = theEntity;
			}

			#endregion
			
			public enum Actions
			{
				TableCreated = 0,
                RequestCreateTable =1,
				GoToNode =2
			}

			public Actions Action;
            public CustomTable CustomTable;
			public string [] Args;
		}

		public delegate void ActionOccuredEventHandler(object sender, ActionOccuredEventArgs e);
		public event ActionOccuredEventHandler ActionOccured;

		/// <summary>
		/// The delegate is copied to a local before the null check, so a handler removed between
		/// the check and the call cannot cause a null call. The given sender is passed on rather
		/// than this.
		/// </summary>
		public void onActionOccured(object sender, ActionOccuredEventArgs e)
		{
			ActionOccuredEventHandler handler = ActionOccured;
			if(handler == null)
				return;
			handler(sender,e);
		}
		#endregion
		
		#region Constructor & Destructor
		
		public BaseEntityManagerPanel()
		{
			InitializeComponent();
		}

		public BaseEntityManagerPanel(MetaDataManager metadataManager)
		{
			InitializeComponent();
			_metadataManager = metadataManager;
		}

		protected override void Dispose( bool disposing )
		{
			try
			{
				if( disposing )
				{
					if (components != null) 
					{
						components.Dispose();
					}
				}
			}
			finally
			{
				// Runs in finally so the base control is disposed even if disposing the components
				// throws.
				base.Dispose( disposing );
			}
		}
		#endregion

		#region Designer

		private void InitializeComponent()
		{
			components = new Container();
			this.AutoScaleMode = AutoScaleMode.Font;
		}

		#endregion

        #region Properties
        protected MetaDataManager MetadataManager
		{
			get
			{
			  return _metadataManager;
			}
		}

        public CustomTable CustomTable
        {
            get { return _entity; }
            set { _entity = value; }
        }

        #endregion Properties
    }
}
