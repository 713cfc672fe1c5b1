/*
 * Code-behind for the home panel: InitializeComponent builds the explorer-bar groups and wires
 * each link and check box to a handler here. Schema import is the main flow: the database is
 * locked, the import runs, and ref_tables then unlocks it, refreshes the schema and every custom
 * table, saves the metadata file and raises the closed event. The other handlers open help,
 * dialogs or the welcome window, navigate to settings, or store a preference.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;

using Act.Framework;
using Act.ComponentModel;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinExplorerBar;
using Act.UI;

using System.Windows.Forms.Design;
using TeldaFen.Grid.EntityClasses;
using Act.Framework.Database;
using TeldaFen.Grid.CHEM;

using Act.ComponentModel.Core;
using EVLEVAN.Logging;

namespace TeldaFen.Grid
{
    public partial class Home : BaseEntityManagerPanel
    {
        public Home()
            : base(null, null, null)
        {
            // Must run before any handler below can fire, since it attaches them to the controls.
            InitializeComponent();
        }

        void Home_Load(object sender, EventArgs e)
        {
        }

        private void lnkOpenAdvancedUserHelp(object sender, LinkLabelLinkClickedEventArgs e)
        {
            try
            {
                // The path is built by plain concatenation, so ProgramFilesFolder must already end
                // with a separator.
                Process.Start(Globals.ProgramFilesFolder + "Help Files\\Introduction.htm");
            }
            catch (Win32Exception ex)
            {
                // Process.Start raises Win32Exception when the file cannot be opened, so this more
                // specific handler is listed before the general one and names the folder.
                MessageBox.Show("Could not open the help file in '" + Globals.ProgramFilesFolder + "'.\r\n" + ex.Message, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            catch (Exception ex)
            {
                MessageBox.Show("Could not open the help file.\r\n" + ex.Message, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void lnkGettingStarted_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // The lock is taken outside the try, so if locking fails ref_tables is not reached.
            this.MetadataManager.ActFwk.Database.LockDatabase(DatabaseLockReason.ReImportSchema);
            try
            {
                new UIHelper(this.MetadataManager).ImportSchema();
            }
            finally
            {
                // Running in finally unlocks the database and refreshes state even when the import
                // throws; that exception still propagates afterwards.
                ref_tables();
            }
        }

        private void ref_tables()
        {
            Globals.ShowUpdatingForm = true;

            try
            {
                // Notifications are resumed and the database unlocked before RefreshSchema, so the
                // refresh reads the newly imported schema; each custom table then rebuilds its
                // field lists from it.
                this.MetadataManager.ActFwk.Fields.ResumeSchemaChangeNotification();
                this.MetadataManager.ActFwk.Database.UnlockDatabase();
                this.MetadataManager.ActFwk.Fields.RefreshSchema(true);
                foreach (CustomTable c in this.MetadataManager.CTM.CustomTables)
                {
                    c.RefreshFieldsLists(false);
                    c.RefreshRelatedFields();
                }
            }
            catch (Exception xc)
            {
                // Exceptions are swallowed either way; only those whose stack trace does not
                // mention ExportSchema are logged.
                if (!xc.StackTrace.Contains("ExportSchema"))
                    Log.WriteToLog("Ixtevio: lnkGoToTables_LinkClicked", xc, Log.DiagnosticLevel.ErrorLog);
            }

            // Reached even after a failed refresh, because the block above catches everything.
            Globals.ShowUpdatingForm = false;

            try
            {
                // Saved in its own try so a refresh failure does not stop the save.
                this.MetadataManager.Save(this.MetadataManager.MetadataFile, "Schema imported");
            }
            catch (Exception xc)
            {
                if (!xc.StackTrace.Contains("ExportSchema"))
                    Log.WriteToLog("Ixtevio: lnkGoToTables_LinkClicked", xc, Log.DiagnosticLevel.ErrorLog);
            }

            Globals.OnEntityManagerClosed(this, new EventArgs());
        }

        private void lnk_ExportSchema(object sender, LinkLabelLinkClickedEventArgs e)
        {
            ExportSchema export_sql = new ExportSchema(this.MetadataManager);
            export_sql.ShowDialog(this);
            // ShowDialog forms are not disposed on close, so the dialog is disposed here.
            export_sql.Dispose();
        }


        private void lnkGoToSettings(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Asks the host, through the action event, to navigate to the node named AppConfigure.
            base.onActionOccured(this, new BaseEntityManagerPanel.ActionOccuredEventArgs(ActionOccuredEventArgs.Actions.GoToNode, new string[] { "AppConfigure" }));
        }

        private void chkShowWelcomeScreen_CheckedChanged(object sender, EventArgs e)
        {
            Globals.ShowWelcomeScreen = chkShowWelcomeScreen.Checked;
        }
        private void lnkOpenWelcomeScreen_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            WelcomeWindow f = new WelcomeWindow(this.MetadataManager);
            f.FormClosed += WelcomeWindow_FormClosed;
            // Shown modeless and owned by the ActUI window; the FormClosed handler does nothing.
            f.Show(this.MetadataManager.ActUI);
        }
        private void WelcomeWindow_FormClosed(object sender, FormClosedEventArgs e)
        {
        }

        private void lnkSaveDefaultPersonalSettings_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            try
            {
                this.MetadataManager.SavePersonalSettingsAsDefault();
                MessageBox.Show("Industry Insight Backup Settings are updated!", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                // Failures are only logged; the user gets no message.
                Log.WriteToLog("Start Exception 10/", ex, Log.DiagnosticLevel.ErrorLog);
            }

        }

        private void EntityManager_Validated(object sender, EventArgs e)
        {
            MessageBox.Show("The settings have been validated.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        private void chkOption_CheckedChanged(object sender, EventArgs e)
        {
            // Stores the check state as the string True or False under the current user's registry
            // key.
            RegistryEx.SetRegistryHKCU(AppInfo.SoftwareRegistryPath,
                _AdminSettingNamesExt.ShowWelcomeScreen, chkOption.Checked.ToString());
        }

        protected override void Dispose(bool disposing)
        {
            try
            {
                // components starts as null, so the check is needed; base.Dispose runs in finally
                // even if this throws.
                if (disposing && (components != null))
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
    }
}
