/*
 * Keeps one shared holder for an Act framework session, the OLE DB connection opened from that
 * framework's connection string, and a lookup engine built from it. Callers call Initialize first,
 * which stores the framework and opens the connection. They then call InitializeLookupEngine,
 * which hands the stored framework and the two table managers to a new LookupEngine. It also turns
 * field values and lists of entities back into strings and framework record lists.
 */
using Act.Data;
using Act.Framework;
using Act.Framework.Entities;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;
using Act.UI;
using Infragistics.Win.UltraWinGrid;
using TeldaFen.Core.Lookups;
using TeldaFen.Grid;
using KQC.Logging;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.OleDb;
using System.Linq;

namespace TeldaFen.Helpers
{
    public sealed class ActHelper
    {
        #region Singleton Design Pattern

        /// <summary>
        /// Lazy&lt;T&gt; in its default thread-safe mode runs the private constructor once, on the
        /// first read of Instance, so every caller gets the same object.
        /// </summary>
        private static readonly Lazy<ActHelper> lazy = new Lazy<ActHelper>(() => new ActHelper());
        /// <summary>
        /// Only the ActFramework getter takes this lock; nothing else in the class locks on it.
        /// </summary>
        private static readonly object lockObject;

        static ActHelper()
        {
            lockObject = new object();
        }

        #endregion

        #region Singleton Properties

        public static ActHelper Instance
        {
            get
            {
                return lazy.Value;
            }
        }

        /// <summary>
        /// Stays null until InitializeLookupEngine runs, and each call to that method replaces it
        /// with a new engine.
        /// </summary>
        public LookupEngine LookupEngine { get; private set; }

        #endregion

        #region Fields

        /// <summary>
        /// These are static, so a later Initialize or InitializeLookupEngine call overwrites the
        /// values for all callers.
        /// </summary>
        private static ActFramework _actFramework;
        private static ACTTableManager _actTableManager;
        private static CustomTableManager _customTableManager;
        private OleDbConnection _actOleDbConnection;

        #endregion

        #region Constructor

        private ActHelper()
        {
        }

        #endregion

        #region ActHelper Methods

        /// <summary>
        /// Must run before InitializeLookupEngine, which passes the framework stored here to the
        /// engine. A repeat call closes the existing connection before opening a new one.
        /// </summary>
        public void Initialize(ActFramework actFramework)
        {
            _actFramework = actFramework;
            CreateAndOpenActOleDbConnection();
        }

        public void InitializeLookupEngine(ACTTableManager actTableManager, CustomTableManager customTableManager)
        {
            _actTableManager = actTableManager;
            _customTableManager = customTableManager;
            CreateAndInitializeLookupEngine();
        }

        private void CreateAndInitializeLookupEngine()
        {
            LookupEngine = new LookupEngine();
            // If Initialize has not run yet, the engine receives a null framework.
            LookupEngine.Initialize(_actFramework, _actTableManager, _customTableManager);
        }

        #endregion

        #region Properties

        public ActFramework ActFramework
        {
            get
            {
                lock (lockObject)
                {
                    return _actFramework;
                }
            }
        }

        /// <summary>
        /// Null until Initialize has run.
        /// </summary>
        public OleDbConnection ActOleDbConnection
        {
            get
            {
                return _actOleDbConnection;
            }
            private set
            {
                _actOleDbConnection = value;
            }
        }

        #endregion

        #region Methods

        private void CreateAndOpenActOleDbConnection()
        {
            #region Trace

            Logger.Instance.Log("Open ActOleDbConnection");

            #endregion

            // Reinitialising with an open connection closes and disposes it first, so only one
            // connection is held at a time.
            if (ActOleDbConnection != null)
                CloseAndDisposeActOleDbConnection();

            // The replacement only has an effect when the framework's string contains that exact
            // text, semicolon included; otherwise the string is used unchanged.
            ActOleDbConnection = new OleDbConnection(_actFramework.CurrentACTOLEDB2.Replace("Persist Security Info=False;", "Persist Security Info=True;"));

            ActOleDbConnection.Open();
            
            #region Trace

            Logger.Instance.Log("ActOleDbConnection Successfully Opened");
            
            #endregion
        }

        public string GetFieldValueAsString(MutableEntityFieldDescriptor descriptor, MutableEntity entity)
        {
            object fieldValue = descriptor.GetValue(entity);

            // A null field value becomes an empty string rather than throwing on ToString.
            if (fieldValue == null) return "";

            return fieldValue.ToString();
        }

        private void CloseAndDisposeActOleDbConnection()
        {
            try
            {
                if (ActOleDbConnection.State == ConnectionState.Open)
                {
                    ActOleDbConnection.Close();
                }

                ActOleDbConnection.Dispose();
            }
            catch { }

            ActOleDbConnection = null;
        }

        public static EntityList GetRecordListFromObjectList(List<object> objectList, RecordType recordType)
        {
            List<Guid> iDList = new List<Guid>();
            // Each item is cast to Entity, so a non-Entity item throws InvalidCastException. An
            // empty list yields an empty ID array.
            foreach (Entity entity in objectList)
            {
                iDList.Add(entity.ID);
            }

            // The records are fetched through the running ActApplication's framework, not the one
            // stored by Initialize.
            ActApplication actApplication = ActApplication.Instance;

            switch (recordType)
            {
                case RecordType.Contact:
                    // An empty SortCriteria array is passed with the IDs, and the same is done for
                    // the other record types.
                    return actApplication.ActFramework.Contacts.GetContactsByID(new SortCriteria[] { }, iDList.ToArray());
                case RecordType.Company:
                    return actApplication.ActFramework.Companies.GetCompaniesByID(new SortCriteria[] { }, iDList.ToArray());
                case RecordType.Group:
                    return actApplication.ActFramework.Groups.GetGroupsByID(new SortCriteria[] { }, iDList.ToArray());
                case RecordType.Opportunity:
                    return actApplication.ActFramework.Opportunities.GetOpportunitiesByID(new SortCriteria[] { }, iDList.ToArray());
                // Record types other than Contact, Company, Group and Opportunity throw.
                default:
                    throw new Exception("Unrecognized RecordType");
            }
        }

        #endregion
    }
}
