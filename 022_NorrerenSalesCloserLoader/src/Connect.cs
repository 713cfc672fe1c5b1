/*
 * Connects an add-on to the Act! host through IPlugin. OnLoad keeps the application object and
 * subscribes to logon and logoff. Each logon resolves the settings folder, obtains the add-on
 * instance, adds a Tools menu entry and checks the custom sub-entity. Only if that entity exists
 * are view and layout handlers hooked, and these put a toolbar button and a tab on opportunity
 * detail views. The menu command merges the saved process and stage lists with the host's current
 * processes before it opens the admin form. salesInstance must be set before anything casts it.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using Act.UI;
using Act.UI.Core;
using Act.Framework;
using Act.Framework.ActivityLog;
using Act.Framework.Sales;
using Act.Shared.Diagnostics;
using Act.Framework.CustomEntities;
using Act.Framework.Features;
using Act.Framework.SupplementalFiles;


using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.CustomEntity;
using System.Linq;
using System.Collections.Generic;
using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.WinUI.Forms;
using Act.Framework.Opportunities;
using TraceSwitch = Act.Shared.Diagnostics.TraceSwitch;
using Trace = Act.Shared.Diagnostics.Trace;



namespace Norreren.SalesCloser.Loader
{
    /// <summary>
    /// Parameterless callback type; OnLoad binds an instance of it to RefreshViews, so whoever
    /// holds m_delegateRefreshActViews can make the host reload its loaded views.
    /// </summary>
    public delegate void DelegateRefreshActViews();
    public class Connect : IPlugin
    {
        /// <summary>
        /// Caption and command name for both the Tools menu item and the opportunity toolbar
        /// button; OnLoad assigns it before any logon can build them.
        /// </summary>
        private string m_settingsMenuName = "";
        public DelegateRefreshActViews m_delegateRefreshActViews;
        /// <summary>
        /// Static, so the application reference set in OnLoad is shared by all instances; the event
        /// and command handlers all dereference it and so rely on OnLoad having run.
        /// </summary>
        private static ActApplication m_actApp;

        /// <summary>
        /// Held as object and cast to ACTAddon at each use. It is null before the first successful
        /// initSalesCloser and again after OnUnLoad, so logon must run initSalesCloser before
        /// createSalesCloserEntity reaches the code that reads the configuration.
        /// </summary>
        private object salesInstance;
        /// <summary>
        /// Set true once the custom sub-entity is known to exist or has just been created;
        /// createSalesCloserEntity reads it to decide whether to attach the view and layout
        /// handlers.
        /// </summary>
        bool entityExists = false;

        /// <summary>
        /// Created in OnLoad with its level set to Verbose; the catch blocks consult its TraceError
        /// flag before writing exception details.
        /// </summary>
        TraceSwitch traceSwitch;

        /// <summary>
        /// The most recently created tab page and its control. CreateTab replaces both each time,
        /// so the toolbar button's command selects only the latest tab.
        /// </summary>
        TabPage page;
        CustomSubEntityTabControl tabControl;
        /// <summary>
        /// Records which parent entity already has its toolbar button, with the button as the
        /// value. The Opportunity key blocks a second button on later view loads, and it is cleared
        /// at logoff so the next logon adds the button again.
        /// </summary>
        Dictionary<ParentEntity, object> loadedTabs = new Dictionary<ParentEntity, object>();

        #region "ACT! ADDON METHODS"

        public Connect()
        {

        }

        /// <summary>
        /// Called by the host when the plugin loads. It sets up only the assembly probing path,
        /// tracing and the logon/logoff subscriptions, and leaves everything that needs a database
        /// to onAfterLogon.
        /// </summary>
        public void OnLoad(ActApplication app)
        {

            try
            {
                // This is needed so sales closer can find supplemental assemblies.
                AppDomain.CurrentDomain.AppendPrivatePath(@"Plugins\Norreren.SalesCloser");

                m_actApp = app;
                m_settingsMenuName = "SalesCloser";
                traceSwitch = new TraceSwitch(System.Reflection.Assembly.GetExecutingAssembly());
                traceSwitch.Level = TraceLevel.Verbose;
                                                
                // register event handlers
                m_actApp.AfterLogon += new EventHandler(onAfterLogon);
                // AfterLogon does the per-database setup, and BeforeLogoff removes the menu and
                // view hooks so that a later logon can rebuild them.
                m_actApp.BeforeLogoff += new EventHandler(onBeforeLogoff);
                                                                          

                //create an delegate for refreshing tabs we create
                m_delegateRefreshActViews = new DelegateRefreshActViews(RefreshViews);

                Debug.WriteLine("SalesCloser: SalesCloser loaded");
            }
            catch (Exception ex)
            {
                
                // A load failure is shown to the user and traced but not rethrown, so the host
                // keeps running with whatever subscriptions were made before the exception.
                MessageBox.Show("SalesCloser Loading Error: " + ex.Message);
                Debug.WriteLine("SalesCloser: SalesCloser Loading Error: " + ex.Message);
                if (traceSwitch.TraceError)
                {
                    Trace.WriteLine(ex, traceSwitch.Category, TraceLevel.Error);
                }
            }
        }

        /// <summary>
        /// Only drops the add-on instance; the logon and logoff subscriptions made in OnLoad stay
        /// attached to the application object.
        /// </summary>
        public void OnUnLoad()
        {
            salesInstance = null;
        }

        #endregion


        #region "SUPPLEMENTAL FILES FOLDER PATH"
        /// <summary>
        /// Returns the workgroup supplemental-files folder. It returns an empty string when the
        /// manager is null or the lookup throws, and in the second case a message box is also
        /// shown. onAfterLogon passes the result to GlobalUtils as the settings path.
        /// </summary>
        private string getSupplementalFilesFolderPath()
        {
            string result = "";
            try
            {
                SupplementalFileManager suppFilesMgr = m_actApp.ActFramework.SupplementalFileManager;
                if (suppFilesMgr != null)
                {
                    result = suppFilesMgr.Workgroup.Path;
                }
            }
            catch (Exception ex)
            {
                Debug.WriteLine("SalesCloser: getSupplementalFilesFolderPath error: " + ex.Message);
                MessageBox.Show("SalesCloser: getSupplementalFilesFolderPath error: " + ex.Message);
            }

            Debug.WriteLine("SalesCloser: getSupplementalFilesFolderPath");

            return result;
        }
        /// <summary>
        /// Builds the Assets subfolder path under the supplemental-files folder and creates the
        /// folder when it is missing, returning an empty string if the check or creation throws.
        /// When the supplemental path is empty the string is just \Assets, which is a path from the
        /// root of the current drive.
        /// </summary>
        private string getAssetsFolderPath()
        {
            string supplementalFilesFolderPath = getSupplementalFilesFolderPath();
            string assetsDirPath = supplementalFilesFolderPath + @"\Assets";

            Debug.WriteLine("SalesCloser: getAssetsFolderPath");

            try
            {
                if (!Directory.Exists(assetsDirPath))
                    Directory.CreateDirectory(assetsDirPath);

                return assetsDirPath;
            }
            catch (Exception ex)
            {
                Debug.WriteLine("SalesCloser: Cannot find/create Assets folder: " + ex.Message);
            }

            return "";
        }
        #endregion

        #region "ACT! EVENTS SUBSCRIBES"

        /// <summary>
        /// Logon sequence whose order matters. The settings path is set first, then initSalesCloser
        /// supplies salesInstance, and only after that can createSalesCloserEntity reach the code
        /// that casts it to read the configuration. Any exception skips the remaining steps and is
        /// shown, logged and traced.
        /// </summary>
        private void onAfterLogon(object sender, EventArgs e)
        {

            Debug.WriteLine("SalesCloser: onAfterLogonSM");
            try
            {
                GlobalUtils.setSettingsFilePath(getSupplementalFilesFolderPath());

                initSalesCloser();
                //SalesCloser ui
                createSalesCloserEntity();
            }
            catch (Exception ex)
            {
                Debug.WriteLine("SalesCloser: onAfterLogon Error: " + ex.Message);
                MessageBox.Show("SalesCloser: onAfterLogon error" + ex.Message);
                if (traceSwitch.TraceError)
                {
                    Trace.WriteLine(ex.ToString(), traceSwitch.Category, TraceLevel.Error);
                }
            }
            Debug.WriteLine("SalesCloser: /onAfterLogonSM");
        }

        /// <summary>
        /// Converts a local DateTime to seconds since the Unix epoch, keeping fractions of a
        /// second. ToLocalTime treats the unspecified-kind 1970 date as UTC, so in a UTC+2 zone the
        /// epoch becomes 1970-01-01 02:00, and 02:00:10 on that day yields 10.
        /// </summary>
        public static double GetDateTimeToUnixTimestamp(DateTime dateTime)
        {
            return (dateTime - new DateTime(1970, 1, 1).ToLocalTime()).TotalSeconds;
        }
        /// <summary>
        /// Inverse of GetDateTimeToUnixTimestamp. It adds the seconds to the epoch, treats the
        /// result as UTC and converts it to local time, so 10 in a UTC+2 zone gives 1970-01-01
        /// 02:00:10 with Kind Local.
        /// </summary>
        public static DateTime GetUnixTimeStampToDateTime(double unixTimeStamp)
        {
            DateTime dtDateTime = new DateTime(1970, 1, 1, 0, 0, 0, 0);
            dtDateTime = dtDateTime.AddSeconds(unixTimeStamp).ToLocalTime();
            return dtDateTime;
        }
        /// <summary>
        /// Resets entityExists and adds the settings menu before checking the entity. An existing
        /// entity goes to deleteSalesCloserSubEntity, which removes it only when the saved
        /// DeleteSMTables flag is set. createSubEntity then checks again: it either marks the
        /// entity as existing or runs the enable prompt for a missing one.
        /// </summary>
        private void createSalesCloserEntity()
        {
            entityExists = false;
            createSalesCloserUI();
            if (m_actApp.ActFramework.CustomEntities.GetCustomEntityDescriptor("NORRERENSALESCLOSER") == null)
            {
                createSubEntity();
            }
            else
            {
                deleteSalesCloserSubEntity();
                createSubEntity();
            }
            
            // Handlers are attached on each logon that ends with the entity present, and
            // onBeforeLogoff detaches them again.
            if (entityExists == true)
            {
                m_actApp.ViewLoaded += new ViewEventHandler(Application_ViewLoaded);
                m_actApp.ApplicationState.LayoutLoaded += new ActApplicationState.LayoutChangeHandler(ApplicationState_LayoutLoaded);
            }

        }

        /// <summary>
        /// When the descriptor is missing, only a user allowed to define fields, on a database that
        /// is not a subscriber, gets the enable prompt. Everyone else gets a warning, and
        /// entityExists stays false. An existing descriptor just sets the flag.
        /// </summary>
        private void createSubEntity()
        {
            if (m_actApp.ActFramework.CustomEntities.GetCustomEntityDescriptor("NORRERENSALESCLOSER") == null)
            {
                Debug.WriteLine("SalesCloser: createSubEntity");

                if (m_actApp.ActFramework.Features.IsAllowed(FeatureManager.Database_DefineFields) && !m_actApp.ActFramework.ActDatabase.IsSubscriber)
                {
                    
                    showEnableAddonForm();
                }
                else
                {
                    MessageBox.Show(String.Format("This database is currently not enabled for managing {0}. Please have an Administrator perform this action!", "SalesCloser add-on"), "SalesCloser", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            else
            {
                Debug.WriteLine("SalesCloser: createSubEntity - entity exists, not null");
                entityExists = true;
            }
        }
        /// <summary>
        /// Shows the enable prompt only when the configuration exists and its isAskingAgain setting
        /// is true. Answering Yes creates the custom sub-entity through
        /// SalesCloserDescriptorFactory and sets entityExists. Any other answer leaves the flag
        /// false, so no tab or toolbar hooks are made at this logon.
        /// </summary>
        void showEnableAddonForm()
        {
            ConfigurationMgr configMgr = ((ACTAddon)salesInstance).ConfigManager;

            if (configMgr != null)
            {
                if (configMgr.AppSettings.isAskingAgain == true)
                {
                    EnableAddonForm enableForm = new EnableAddonForm(configMgr);
                    enableForm.ShowDialog();
                    if (enableForm.DialogResult == DialogResult.Yes)
                    {
                        SalesCloserDescriptorFactory factory = new SalesCloserDescriptorFactory(m_actApp.ActFramework);

                        factory.CreateCustomSubEntity();
                        entityExists = true;
                    }
                }
            }
        }
        /// <summary>
        /// Deletes the existing custom entity only when the configuration's DeleteSMTables flag is
        /// set, and keeps the database locked during the deletion. Errors are logged, not rethrown.
        /// </summary>
        private void deleteSalesCloserSubEntity()
        {
           
            ConfigurationMgr configMgr = ((ACTAddon)salesInstance).ConfigManager;
            if (configMgr == null)
            {
                Debug.WriteLine("SalesCloser: deleteSalesCloserSubEntity - config is null");
                return;
            }

            try
            {
                if (configMgr.AppSettings.DeleteSMTables == true)
                {
                    // The finally block releases the lock even if looking up or deleting the
                    // entity throws.
                    m_actApp.ActFramework.Database.LockDatabase(DatabaseLockReason.SaveActDatabase);
                    try
                    {
                        CustomEntityDescriptor salesCloserEntity = m_actApp.ActFramework.CustomEntities.GetCustomEntityDescriptor("NORRERENSALESCLOSER");

                        m_actApp.ActFramework.CustomEntities.DeleteCustomEntity(salesCloserEntity);
                    }
                    finally
                    {
                        m_actApp.ActFramework.Database.UnlockDatabase();
                    }

                    // The flag is cleared and saved only after a deletion that did not throw. A
                    // failed attempt keeps the flag set and is retried at the next logon.
                    configMgr.AppSettings.DeleteSMTables = false;
                    configMgr.SaveConfiguration();

                    Debug.WriteLine("SalesCloser: deleteSalesCloserSubEntity - tables deleted");

                    // createSubEntity, called next, queries the descriptor again and finds it
                    // missing, so the enable prompt decides whether the entity is created anew.
                    entityExists = false;
                }
            }
            catch (Exception ex)
            {
                Debug.WriteLine("SalesCloser: Error deleting SalesCloser tables: " + ex.Message);
            }
        }

        /// <summary>
        /// Removes the Tools menu entry, forgets the toolbar button record so the next logon adds a
        /// new one, and detaches the view and layout handlers. Removing a handler that was never
        /// attached has no effect, so this also runs when the entity never existed.
        /// </summary>
        private void onBeforeLogoff(object Sender, EventArgs e)
        {

            try
            {
                removeMenuItem(Constants.ACT_MENU_SETTINGS_URN);
                loadedTabs.Clear();

                m_actApp.ViewLoaded -= Application_ViewLoaded;
                m_actApp.ApplicationState.LayoutLoaded -= ApplicationState_LayoutLoaded;
            }
            catch (System.Exception ex)
            {

                Debug.WriteLine("SalesCloser: onBeforeLogoff: " + ex.Message);

                if (traceSwitch.TraceError)
                {
                    Trace.WriteLine("SalesCloser: " + ex.ToString(), traceSwitch.Category, TraceLevel.Error);
                }
            }
        }

        #endregion

        #region "ACT! UI - MENU ITEM"
        /// <summary>
        /// Looks the URN up among the controls of the Connected Menus command bar; a null indexer
        /// result means no such control exists.
        /// </summary>
        private bool MenuItemExist(String urn)
        {
            if (m_actApp.Explorer.CommandBarCollection[Constants.ACT_TOOLBAR_CONECTED_MENUS].ControlCollection[urn] != null)
                return true;

            return false;
        }
        /// <summary>
        /// Drops the last path segment, so the settings URN ending in /menu/tools/SalesCloser
        /// yields its parent ending in /menu/tools. The URN must contain a slash: otherwise
        /// LastIndexOf returns -1 and Substring throws.
        /// </summary>
        private String getParentControlURN(String urn)
        {
            return urn.Substring(0, urn.LastIndexOf(@"/"));
        }

        /// <summary>
        /// Acts only for the settings URN, revoking its command and detaching its control from the
        /// parent menu; any other URN just triggers Invalidate. Exceptions are logged and traced
        /// but not rethrown, so logoff continues.
        /// </summary>
        private void removeMenuItem(String urn)
        {
            try
            {
                Debug.WriteLine("SalesCloser: removeMenuItem", "SalesCloser");

                if (urn == Constants.ACT_MENU_SETTINGS_URN)
                {
                    m_actApp.RevokeCommand(urn);

                    CommandBarControl settingsMenuControl = m_actApp.Explorer.CommandBarCollection[Constants.ACT_TOOLBAR_CONECTED_MENUS].ControlCollection[urn];

                    m_actApp.Explorer.CommandBarCollection[Constants.ACT_TOOLBAR_CONECTED_MENUS].ControlCollection[getParentControlURN(urn)].RemoveSubItem(settingsMenuControl);

                }

                m_actApp.Invalidate(); // refresh
            }
            catch (Exception ex)
            {
                Debug.WriteLine("SalesCloser: Error removing " + urn + " Exception: " + ex.Message);

                if (traceSwitch.TraceError)
                {
                    Trace.WriteLine(ex, traceSwitch.Category, TraceLevel.Error);
                }
            }
        }
        /// <summary>
        /// Does nothing in Enterprise mode. A control with the same URN is removed first, so
        /// repeated logons do not stack duplicates. The parent container comes from the URN, a null
        /// icon switches to text-only display, and the handler is registered as the URN's command
        /// before the button is attached.
        /// </summary>
        private void addMenuItem(String urn, String menuText, CommandHandler handler, Icon icon, String tooltip, bool hasSeparator)
        {
            if (ACTAddon.AppMode == AppMode.Enterprise)
                return;
            Debug.WriteLine("SalesCloser: addMenuItem");

            CommandBarControl container;
            CommandBarButton menuItem = null;
            CommandBarControl.ItemDisplayStyle displayStyle = CommandBarControl.ItemDisplayStyle.MenuListOnly;
            if (MenuItemExist(urn))
                removeMenuItem(urn);

            container = m_actApp.Explorer.CommandBarCollection[Constants.ACT_TOOLBAR_CONECTED_MENUS].ControlCollection[getParentControlURN(urn)];


            if (icon == null)
                displayStyle = CommandBarControl.ItemDisplayStyle.TextOnly;

            menuItem = new CommandBarButton(menuText, menuText, null, urn, icon, displayStyle, hasSeparator);



            m_actApp.RegisterCommand(urn, new CommandHandler(handler.Invoke));
            container.AddSubItem(menuItem);
            // enable/disable Menuitem...
            
            
            if (m_actApp.ActFramework.CurrentUser.Role.Name != "Administrator")
                menuItem.Enabled = false;
            else
                menuItem.Enabled = true;


            Debug.WriteLine("SalesCloser: /addMenuItem");
        }
        #endregion

        #region "SALESCLOSER CONTROL EVENTS"
        /// <summary>
        /// Stores the add-on instance from ACTAddon.GetInstance. If that throws, the error is shown
        /// and salesInstance keeps its previous value, which is null at the first logon.
        /// </summary>
        private void initSalesCloser()
        {
            Debug.WriteLine("SalesCloser: initSalesCloser", "SalesCloser");
            

            try
            {
                salesInstance = ACTAddon.GetInstance();
            }
            catch (Exception ex)
            {
                MessageBox.Show("init SC error: " + ex.Message);
                Debug.WriteLine("SalesCloser: initSalesCloser error: " + ex.Message);
            }


            Debug.WriteLine("SalesCloser: /initSalesCloser", "SalesCloser");
        }
        /// <summary>
        /// Puts the settings entry under the Tools menu with LoadSalesCloserSettings as its
        /// command. A failure is shown with its stack trace and does not stop the rest of logon.
        /// </summary>
        private void createSalesCloserUI()
        {
            Debug.WriteLine("SalesCloser: createSalesCloserUI", "SalesCloser");


            try
            {
                Icon settingsMenuItemIcon = GlobalUtils.getResourceIcon("salescloser_appicon");
                addMenuItem(Constants.ACT_MENU_SETTINGS_URN, m_settingsMenuName, new CommandHandler(LoadSalesCloserSettings), settingsMenuItemIcon, m_settingsMenuName, true);
                
            }
            catch (Exception ex)
            {
                MessageBox.Show("SalesCloser failed to load. Exception is:" + ex.Message + " -  " + ex.StackTrace);
            }
            Debug.WriteLine("SalesCloser: /createSalesCloserUI", "SalesCloser");
        }


        /// <summary>
        /// Command handler for the settings menu; its text argument is ignored. It merges the saved
        /// process list with the host's processes, then merges each saved process's stages with the
        /// matching host process. Finally it stores the supplemental-files path, saves the
        /// configuration, shows the admin form modally and disposes it.
        /// </summary>
        private void LoadSalesCloserSettings(string txt)
        {
            Debug.WriteLine("SalesCloser: LoadSalesCloserSettings", "SalesCloser");

            ConfigurationMgr configMgr = ((ACTAddon)salesInstance).ConfigManager;
            if (configMgr == null)
            {
                MessageBox.Show("SalesCloser configuration does not exist.");
            }

            else
            {

                // GetProcessesFromAct returns null when the host has no usable processes; the
                // empty array keeps the Length checks below working.
                SMProcess[] processes = GetProcessesFromAct() ?? new SMProcess[0];
                AdminForm salesCloserSettings;

                ArrayList list = new ArrayList();

                Hashtable xmlProcessList = new Hashtable();

                // Indexes the saved processes by ID. Hashtable.Add throws on a repeated ID, so the
                // saved list must hold distinct IDs.
                for (int i = 0; i < configMgr.DataSettings.ProcessList.Length; i++)
                {
                    xmlProcessList.Add(configMgr.DataSettings.ProcessList[i].ID, configMgr.DataSettings.ProcessList[i]);
                }

                // An empty saved list is replaced outright by the Act! list, which is empty
                // when Act! has no processes.
                if (configMgr.DataSettings.ProcessList.Length == 0)
                {
                    configMgr.DataSettings.ProcessList = processes;
                }
                else
                {
                    // Processes are reconciled only when the counts differ. With equal counts the
                    // saved list stays as it is even if IDs differ: saved {A, B} against host {A,
                    // C} is left unchanged.
                    if (configMgr.DataSettings.ProcessList.Length != processes.Length)
                    {
                        // With fewer saved entries, host processes with unknown IDs are added and
                        // every saved entry is kept, so saved {A} against host {A, B} gives {A,
                        // B}.
                        if (configMgr.DataSettings.ProcessList.Length < processes.Length)
                        {
                            for (int i = 0; i < processes.Length; i++)
                            {
                                SMProcess process = processes[i];

                                if (!xmlProcessList.Contains(process.ID))
                                    xmlProcessList.Add(process.ID, process);
                            }
                        }
                        else
                        {
                            // With more saved entries, those with no equal host process are
                            // dropped, using SMProcess equality through Contains, so saved {A, B,
                            // C} against host {A, B} gives {A, B}.
                            for (int i = 0; i < configMgr.DataSettings.ProcessList.Length; i++)
                            {
                                SMProcess xmlProcess = configMgr.DataSettings.ProcessList[i];
                                if (!processes.Contains(xmlProcess))
                                    xmlProcessList.Remove(xmlProcess.ID);
                            }
                        }

                        // The rebuilt array follows Hashtable enumeration order, not the saved or
                        // host order.
                        IDictionaryEnumerator en = xmlProcessList.GetEnumerator();

                        while (en.MoveNext())
                        {
                            list.Add(en.Value);
                        }
                        configMgr.DataSettings.ProcessList = (SMProcess[])list.ToArray(typeof(SMProcess));
                    }
                }

                Hashtable xmlStagesList = null;

                ArrayList stages = new ArrayList();

                // Stages of each saved process are rebuilt separately, with a fresh stage table
                // and list for each process.
                for (int i = 0; i < configMgr.DataSettings.ProcessList.Length; i++)
                {
                    SMProcess xmlProcess = configMgr.DataSettings.ProcessList[i];

                    xmlStagesList = new Hashtable();
                    stages = new ArrayList();

                    for (int x = 0; x < xmlProcess.ProcessStages.Length; x++)
                    {
                        // A repeated stage ID in the saved list keeps only its first entry.
                        if (!xmlStagesList.Contains(xmlProcess.ProcessStages[x].ID))
                            xmlStagesList.Add(xmlProcess.ProcessStages[x].ID, xmlProcess.ProcessStages[x]);
                    }

                    for (int j = 0; j < processes.Length; j++)
                    {
                        SMProcess processFromAct = processes[j];

                        // Stages are merged only with a host process equal to the saved one, and
                        // only when the stage counts differ. The same add-missing or drop-absent
                        // rule as for processes applies.
                        if (xmlProcess.Equals(processFromAct))
                        {
                            if (xmlProcess.ProcessStages.Length != processFromAct.ProcessStages.Length)
                            {
                                if (xmlProcess.ProcessStages.Length < processFromAct.ProcessStages.Length)
                                {
                                    for (int n = 0; n < processFromAct.ProcessStages.Length; n++)
                                    {
                                        SMStage stageFromAct = processFromAct.ProcessStages[n];
                                        if (!xmlProcess.ProcessStages.Contains(stageFromAct))
                                        {
                                            xmlStagesList.Add(stageFromAct.ID, stageFromAct);
                                        }
                                    }
                                }
                                else
                                {
                                    for (int m = 0; m < xmlProcess.ProcessStages.Length; m++)
                                    {
                                        SMStage stageFromDB = xmlProcess.ProcessStages[m];
                                        if (!processFromAct.ProcessStages.Contains(stageFromDB))
                                        {
                                            xmlStagesList.Remove(stageFromDB.ID);
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // Stages are keyed by StageNumber as text, so one entry survives per number
                    // and ordering is textual: numbers 1, 2 and 10 end up as 1, 10, 2.
                    SortedDictionary<string, SMStage> dict = new SortedDictionary<string, SMStage>();

                    IDictionaryEnumerator en = xmlStagesList.GetEnumerator();
                    while (en.MoveNext())
                    {
                        string key = ((SMStage)en.Value).StageNumber.ToString();
                        if (!dict.ContainsKey(key))
                            dict.Add(((SMStage)en.Value).StageNumber.ToString(), (SMStage)en.Value);
                    }

                    // OrderBy sorts by the same key the SortedDictionary already uses, so it
                    // leaves the order unchanged.
                    foreach (KeyValuePair<string, SMStage> kvPair in dict.OrderBy(key => key.Key))
                    {
                        stages.Add(kvPair.Value);
                    }


                    xmlProcess.ProcessStages = (SMStage[])stages.ToArray(typeof(SMStage));
                }

                // The settings path set at logon is copied into the configuration before it is
                // saved, and the admin form is given the add-on instance.
                configMgr.DataSettings.DatabaseSuppFilesPath = GlobalUtils.getSettingsFilePath();
                configMgr.SaveConfiguration();
                salesCloserSettings = new AdminForm((ACTAddon)this.salesInstance);
                salesCloserSettings.ShowDialog();
                salesCloserSettings.Dispose();
                Debug.WriteLine("SalesCloser: /LoadSalesCloserSettings", "SalesCloser");
            }
        }
        #endregion

        #region "ACT! UI - TAB PAGES"

        /// <summary>
        /// Target of m_delegateRefreshActViews; asks the host to refresh its loaded views.
        /// </summary>
        private void RefreshViews()
        {
            m_actApp.RefreshLoadedViews();
        }

        /// <summary>
        /// Skipped in Enterprise mode. For opportunity detail views it adds the toolbar button once
        /// per logon, because loadedTabs records the button under the Opportunity key.
        /// </summary>
        private void Application_ViewLoaded(object sender, ViewEventArgs e)
        {
            if (ACTAddon.AppMode == AppMode.Enterprise)
                return;

            IOpportunityDetailView view = e.View as IOpportunityDetailView;

            if (view != null)
            {
                if (!loadedTabs.ContainsKey(ParentEntity.Opportunity))
                {
                    addMenuIcon();
                }
            }
        }

        /// <summary>
        /// Builds the toolbar button from the app icon resource and registers viewSalesCloserTab as
        /// the command for the toolbar URN. It then adds the button to the opportunity detail
        /// toolbar and records it in loadedTabs, so Application_ViewLoaded does not add it again.
        /// </summary>
        private void addMenuIcon()
        {
            
            Debug.WriteLine("SalesCloser: addMenuItem");

            CommandBar toolbar;
            CommandBarButton menuItem = null;
            CommandBarControl.ItemDisplayStyle displayStyle = CommandBarControl.ItemDisplayStyle.MenuListOnly;
            CommandBarControl.ItemDisplayStyle displayStyle2 = CommandBarControl.ItemDisplayStyle.MenuListOnly;


            Icon settingsMenuItemIcon = GlobalUtils.getResourceIcon("salescloser_appicon");
            Image settingsMenuImg = settingsMenuItemIcon.ToBitmap();

            if (settingsMenuItemIcon == null)
            {
                displayStyle = CommandBarControl.ItemDisplayStyle.TextOnly;
                displayStyle2 = CommandBarControl.ItemDisplayStyle.TextOnly;
            }

            // The button on the opportunity detail toolbar brings the SalesCloser tab to the front.
            toolbar = m_actApp.Explorer.CommandBarCollection[Constants.ACT_TOOLBAR_OPPORTUNITY_DETAIL];
            menuItem = new CommandBarButton(m_settingsMenuName, m_settingsMenuName, m_settingsMenuName, Constants.ACT_TOOLBAR_SALESCLOSER_URN, settingsMenuItemIcon, displayStyle, true);
            m_actApp.RegisterCommand(Constants.ACT_TOOLBAR_SALESCLOSER_URN, new CommandHandler(viewSalesCloserTab));
            toolbar.AddControl(menuItem);
            loadedTabs[ParentEntity.Opportunity] = menuItem;

            Debug.WriteLine("SalesCloser: /addMenuItem");
        }

        /// <summary>
        /// Skipped in Enterprise mode. When an opportunity layout loads while the current view is
        /// an opportunity detail view, a new tab is added to that layout. Nothing records earlier
        /// tabs, so each such layout load creates a fresh one.
        /// </summary>
        private void ApplicationState_LayoutLoaded(Act.UI.LayoutDesigner.LayoutFileInfo layoutFileInfo)
        {
            if (ACTAddon.AppMode == AppMode.Enterprise)
                return;
            
            if (layoutFileInfo.layoutType == Act.UI.LayoutDesigner.LayoutType.Opportunity)
            {
                IOpportunityDetailView view = m_actApp.CurrentView as IOpportunityDetailView;
                if (view != null)
                {
                    AddTabToDetailView(ParentEntity.Opportunity);
                }
            }
        }

        /// <summary>
        /// Hands the new tab to the host's layout designer, which adds it to the layout currently
        /// loaded.
        /// </summary>
        private void AddTabToDetailView(ParentEntity parentEntity)
        {
            
            m_actApp.UILayoutDesignerManager.AddTabToCurrentLayout(CreateTab(parentEntity));
        }

        /// <summary>
        /// Builds a tab holding a CustomSubEntityTabControl that is bound to the custom entity
        /// descriptor, the given parent entity and the add-on configuration, and docked to fill the
        /// page. It needs salesInstance to be set, and it overwrites page and tabControl with the
        /// new pair.
        /// </summary>
        private TabPage CreateTab(ParentEntity parentEntity)
        {
            Debug.WriteLine("SalesCloser: CreateTab");
            page = new TabPage("SalesCloser"); 

            tabControl = new CustomSubEntityTabControl(m_actApp, m_actApp.ActFramework.CustomEntities.GetCustomEntityDescriptor("NORRERENSALESCLOSER"), parentEntity, ((ACTAddon)this.salesInstance).ConfigManager);

            tabControl.Dock = DockStyle.Fill;

            page.Controls.Add(tabControl);
            page.BringToFront();
            Debug.WriteLine("SalesCloser: /CreateTab");
            return page;
        }

        /// <summary>
        /// Toolbar command: brings the last created tab forward when it sits in a TabControl, then
        /// calls Invalidate on the application. Before any tab has been created it does nothing.
        /// </summary>
        private void viewSalesCloserTab(string txt)
        {
            if (page != null)
            {
                if (page.Parent is TabControl)
                    ((TabControl)page.Parent).SelectedTab = page;
                m_actApp.Invalidate();
            }
        }

        #endregion


        #region "GetProcessesFromAct"
        /// <summary>
        /// Reads the host's opportunity processes, skipping null entries. It returns null both when
        /// none remain and when the process list is unavailable; in the second case it first shows
        /// a message box.
        /// </summary>
        SMProcess[] GetProcessesFromAct()
        {
            Act.Framework.Opportunities.Process[] processes = m_actApp.ActFramework.StageManager.Processes;
            Act.Framework.Opportunities.Process process = null;
            ArrayList pList = new ArrayList();
            if (processes != null)
            {
                for (int i = 0; i < processes.Count(); i++)
                {
                    process = processes[i];
                    if (process != null)
                    {
                        pList.Add(process);
                    }
                }
            }
            else
                MessageBox.Show("Processes are not available...");

            if (pList.Count > 0)
                return GetSMProcessList(pList);
            else
                return null;
        }
        /// <summary>
        /// Converts each host process to an SMProcess, keeping the input order.
        /// </summary>
        SMProcess[] GetSMProcessList(ArrayList al)
        {
            ArrayList processes = new ArrayList();
            Act.Framework.Opportunities.Process process = null;
            SMProcess smProcess;
            for (int i = 0; i < al.Count; i++)
            {
                process = (Act.Framework.Opportunities.Process)al[i];
                smProcess = getSMProcess(process);
                if (smProcess != null)
                    processes.Add(smProcess);
            }
            return (SMProcess[])processes.ToArray(typeof(SMProcess));
        }
        /// <summary>
        /// Copies the host process into an SMProcess, turning its ID and status into strings and
        /// converting its stages.
        /// </summary>
        private SMProcess getSMProcess(Act.Framework.Opportunities.Process process)
        {
            SMProcess smProcess = new SMProcess();

            smProcess.ID = process.ID.ToString();
            smProcess.ProcessName = process.Name;
            smProcess.ProcessDescription = process.Description;
            smProcess.ProcessStages = getSMProcessStages(process.Stages);
            smProcess.ProcessStatus = process.Status.ToString();



            return smProcess;
        }

        /// <summary>
        /// Returns null for a null stage array. Otherwise it returns one SMStage per non-null stage
        /// in the same order, each carrying its owning process ID as a string.
        /// </summary>
        private SMStage[] getSMProcessStages(Stage[] stages)
        {
            
            if (stages == null)
                return null;

            ArrayList processStages = new ArrayList();

            SMStage stage;
            Stage aStage; //Act stage
            for (int i = 0; i < stages.Length; i++)
            {
                aStage = stages[i];
                if (aStage != null)
                {
                    stage = new SMStage();
                    stage.ID = aStage.ID.ToString();
                    stage.StageName = aStage.Name;
                    stage.StageNumber = aStage.Number;
                    stage.StageProbability = aStage.Probability;
                    stage.StageProcessID = aStage.Process.ID.ToString();

                    processStages.Add(stage);
                }
            }

            return (SMStage[])processStages.ToArray(typeof(SMStage));
        }
        #endregion
    }
}
