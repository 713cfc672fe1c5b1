/*
 * Loads an Act! add-on as a lazily created singleton. Its private constructor first validates a
 * license and, only if that passes, sets up logging and subscribes to configuration saves;
 * otherwise it asks the application to exit. For paid licenses, validation reads the installed
 * Act! executable's major version through the registry and compares it with the maintenance
 * version held in the serial, rejecting newer Act! releases once maintenance has lapsed.
 * Configuration loads on first access through ConfigManager and is replaced after each saved
 * update. A separate installer class writes the install directory and zero-valued modes to the
 * registry after installation.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using System.ComponentModel;
using System.Configuration.Install;

using DeployLX.Licensing.v5;

using EVLEVAN.Licensing;
using Norreren.Logging;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.Properties;

namespace Norreren.SalesCloser
{
	public delegate void DelegateConfigurationUpdated(object sender, ConfigurationDataUpdatedArgs e);

	/// <summary>
	/// The licensing manager uses this provider when Validate is called with this instance and type
	/// in IsValidLicense.
	/// </summary>
	[LicenseProvider(typeof(SecureLicenseManager))]
	public class ACTAddon : System.IDisposable
	{
		/// <summary>
		/// Stays null until initSalesCloser runs, and that happens only after the license
		/// validates.
		/// </summary>
		public static ILogger log = null;

		private static ACTAddon smSingleInstance = null;
		private static readonly object padlock = new object();

		private ConfigurationMgr m_ConfigMgr;
		


		//licensing
		public static AppMode AppMode;
		public static UserMode UserMode = UserMode.REGULAR;

		public event DelegateConfigurationUpdated ConfigurationUpdated;
		
		/// <summary>
		/// If the constructor throws, smSingleInstance stays null, so the next call runs
		/// construction again, including the license dialogs.
		/// </summary>
		public static ACTAddon GetInstance()
		{
			lock (padlock)
			{
				if (smSingleInstance == null)
					smSingleInstance = new ACTAddon();
				return smSingleInstance;
			}
		}


		//for preventing open second instance of settings window - crash when open two log4net with same settings
		public bool IsSettingsFormOpen = false;			
		

		private string m_pluginVersion = "";
		public static SecureLicense _license;
		/// <summary>
		/// Both hold their defaults until IsValidLicense copies them from a validated license.
		/// </summary>
		private bool IsTrial = true;
		private bool IsActivated = false;
		

        //init Act! plugin
        private ACTAddon()
        {
			try
			{
				bool val = IsValidLicense();
				if (val)
				{

					this.initSalesCloser();
                    
					// ConfigManager is already loaded at this point, because InitializeLogging
					// reads AppSettings through it.
					ConfigManager.ConfigurationSaved += new DelegateConfigurationSaved(OnConfigurationSaved);
				}
				else
				{//close Act!
					// Application.Exit only asks message loops to close, so construction still
					// finishes and GetInstance returns this instance.
					Application.Exit();
				}

				Debug.WriteLine("SalesCloser: ACTAddon loaded");
			}
			catch (Exception ex)
			{
				MessageBox.Show("ActAddon Creation of ACTAddon failed! Exception is: " + ex.Message);
				string strMsg = "Creation of ACTAddon failed! Exception is: " + ex.Message;
				Debug.WriteLine("SalesCloser: Creation of ACTAddon failed! Exception is: " + ex.Message);
				log.Error(strMsg,ex);
				Debug.WriteLine(strMsg);
				// The new exception carries only the message text and leaves the singleton unset.
				throw new Exception(strMsg);
			}
        }
		
		private bool IsValidLicense()
		{
			try
			{// Validate our license
				_license = SecureLicenseManager.Validate(this, typeof(ACTAddon), EVLEVAN.Licensing.Requests.GetLicenseRequestInfo("SalesCloser.lic", Resources.SalesCloserLicense));
				if (_license != null)
				{
					// Trial licenses skip the maintenance check and go straight to copying the
					// flags.
					if (_license.IsTrial == false)
					{
						// extract the Mx version from the lic 
						SerialInfoData_MS serialInfo_MS;
						serialInfo_MS = SerialInfo.GetSerialInfo_MS(_license.SerialNumber);

						// An MSVersion of 0 turns the Act! version comparison off.
						if (serialInfo_MS.MSVersion > 0)
						{
							// check the version here
							VersionCheck vc = new VersionCheck(0, serialInfo_MS.MSVersion);
							// Only ActVersion is used here, not IsValid. If the lookup fails,
							// ActVersion is -1, which is never greater than a positive MSVersion,
							// so validation passes.
							VersionReturn vret = vc.GetACTVersion();

							// Problem! MS expiration date last day being 23.59 is considered expired! Add one day!
							if (vret.ActVersion > serialInfo_MS.MSVersion && DateTime.Now > (serialInfo_MS.MSExpDate.AddDays(1)).AddSeconds(-1))
							{
								// Example: a serial with MSVersion 20 expiring on day D stays
								// valid until 23:59:59 on D. After that, Act! 21 is rejected,
								// while Act! 20 still loads.
								String sz = "Your Maintenance and Support has expired.\r\n\r\n" +
											"Act! Version: v{0}\r\nYour version: v{1} expired {2}\r\n\r\n" +
											"Please renew your Maintenance and Support or\r\nuse {3} with Act! v{4}.";

								// Placeholders {0} and {4} both receive the installed Act! major
								// version.
								MessageBox.Show(string.Format(sz, vret.ActVersion, serialInfo_MS.MSVersion, serialInfo_MS.MSExpDate.ToShortDateString(), "AppName", vret.ActVersion),
												"AppName",
												MessageBoxButtons.OK,
												MessageBoxIcon.Error);

								return false;
							}
						}
					}
				}
			}
			catch (NoLicenseException licex)
			{
				// This catch comes before the general one so a missing license gets its own
				// message.
				MessageBox.Show("license NoLicenseException:" + licex.Message);
				return false;
			}
			catch (Exception ex)
			{
				MessageBox.Show(string.Format("Error:\r\n{0}", ex.ToString()), "SalesCloser", MessageBoxButtons.OK,MessageBoxIcon.Error);
				return false;
			}

			// If Validate returned null, reading these properties throws, and this catch turns
			// that into false.
			try
			{
				IsActivated = _license.IsActivated;
				IsTrial = _license.IsTrial;
			}
			catch (Exception ex)
			{
				MessageBox.Show(string.Format("Error:\r\n{0}", ex.ToString()), "SalesCloser", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}

			return true;
		}


		//--------- Init ---------//

        public void initSalesCloser()
		{
			#region init logs
			try
			{
				//initialize log first!!
				InitializeLogging();
				// The logger is fetched only after InitializeLogging has created the loggers.
				log = LogManager.GetLogger("SalesCloser");
				  
				Debug.WriteLine("SalesCloser: initSalesCloser started");
			}
			catch (Exception ex)
			{
				Debug.WriteLine("SalesCloser: Error SalesCloser InitializeLogging failed: " + ex.Message);
				MessageBox.Show("SalesCloser: Error SalesCloser InitializeLogging failed: " + ex.Message);
				// Where the logger was not created this one discards every message, so later log calls still work.
				log = LogManager.GetLogger("SalesCloser");
			}

			log.Info("SalesCloser started");
            #endregion
        }
		


		private void InitializeLogging()
		{
			Debug.WriteLine("SalesCloser: InitializeLogging start");
			LogManager manager = LogManager.GetInstance();
			// The configuration file is applied before the file appender and loggers are created.
			manager.ConfigureLogging(GlobalUtils.GetLoggerConfigFilePath());

			string logPath = GlobalUtils.getInstallDir();
			bool enableExtensiveLogFiles = true;
			// The directory and file name are joined without a separator, so the path from
			// getInstallDir must end with a backslash.
			RollingFileAppender logFileAppender = new RollingFileAppender("SalesCloserFileAppender", logPath + "salesCloser.log",ConfigManager.AppSettings.LogFileSize);
			LoggerConfig config = new LoggerConfig("SalesCloser", new RollingFileAppender[] { logFileAppender },enableExtensiveLogFiles);
			LogManager.CreateLoggers(new LoggerConfig[] { config });

			//clean old log files
			string sPath = GlobalUtils.getInstallDir();
			// This clears out rotated copies such as salesCloser.log.N that are older than
			// KeepFilesNDays; the live salesCloser.log does not match the pattern.
			GlobalUtils.RemoveFilesOlderThenNDays(sPath, "salesCloser.log.*", ConfigManager.AppSettings.KeepFilesNDays);

			Debug.WriteLine("SalesCloser: /log initialized");
		}

		//----------- uninit -----------//

		public void unInitSalesCloser()
		{
			try
			{
				log.Debug("unInitSalesCloser");

				GlobalUtils.ReleaseResourceManager();

				// Clearing the field makes the next ConfigManager read call GetConfiguration
				// again.
				this.m_ConfigMgr = null;

				log.Debug("\tlaunch GC");
				// This waits for pending finalizers before collecting.
				GC.WaitForPendingFinalizers();
				GC.Collect();

				log.Debug("/unInitSalesCloser");
			}
			catch (Exception ex)
			{
				log.Error("unInitSalesCloser: ", ex);
			}
		}

		public void reloadConfigManager()
		{
			// The setter swaps in a fresh copy read from XML, while callers holding the old object
			// keep it.
			ConfigManager = ConfigurationMgr.loadConfigurationFromXML();
		}

		public ConfigurationMgr ConfigManager
		{
			get
			{
				if (m_ConfigMgr == null)
					m_ConfigMgr = ConfigurationMgr.GetConfiguration();
				return m_ConfigMgr;
			}
			set
			{
				m_ConfigMgr = value;
			}
		}


		public string PluginVersion
		{
			get
			{
				return m_pluginVersion;
			}
		}


		private void OnConfigurationSaved(object sender, ConfigurationSavedArgs e)
		{
		}

        public void SetDataSaved()
        {
        }

        /// <summary>
        /// Subscribers are notified before the save, and the save runs before the reload, so the
        /// reload reads the just-saved configuration.
        /// </summary>
        public void OnConfigurationUpdated(ConfigurationDataUpdatedArgs e)
        {
            ConfigurationUpdated(this, e);

            ConfigManager.SaveConfiguration();
            reloadConfigManager();
        }

		#region IDispose Implementation

		/// <summary>
		/// This does not reset smSingleInstance, so GetInstance keeps returning this instance after
		/// disposal.
		/// </summary>
		public void Dispose()
		{
			unInitSalesCloser();
		}
		#endregion
	}



	/// <summary>
	/// This attribute lets the install tooling discover the class and run its install events.
	/// </summary>
	[RunInstaller(true)]
	public class SalesCloserInstaller : Installer
	{
		private System.ComponentModel.IContainer components = null;

		public SalesCloserInstaller()
		{
			InitializeComponent();

			this.AfterInstall += new System.Configuration.Install.InstallEventHandler(this.onSalesCloserInstaller_AfterInstall);
			this.BeforeUninstall += new System.Configuration.Install.InstallEventHandler(this.onSalesCloserInstaller_BeforeUninstall);
		}

        private void onSalesCloserInstaller_BeforeUninstall(object sender, System.Configuration.Install.InstallEventArgs e)
        {
        }

		private void onSalesCloserInstaller_AfterInstall(object sender, System.Configuration.Install.InstallEventArgs e)
		{
			try
			{
				// The third argument is the key under the 32-bit registry node, probably used when
				// the first key is not found. The plugin folder is appended directly to
				// InstallPath.
				string actInstallPath = (string)GlobalUtils.getRegistryValue("Software\\ACT\\Install", "InstallPath", "Software\\Wow6432Node\\ACT\\Install");
				GlobalUtils.setRegistryValue("Software\\Norreren\\SalesCloser", "InstallDir", actInstallPath + "Plugins\\SalesCloser\\");

				GlobalUtils.setRegistryValue("Software\\Norreren\\SalesCloser", "UserMode", (object)0);

				GlobalUtils.setRegistryValue("Software\\Norreren\\SalesCloser", "AppMode", (object)0);
			}
			catch (Exception ex)
			{
				// Errors go to the Windows application event log and do not stop the installation.
				GlobalUtils.WriteToApplicationLog("SalesCloser installer Error: " + ex.Message, System.Diagnostics.EventLogEntryType.Error);
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{//I need to keep it.Installer need this for normal work 
			this.components = new System.ComponentModel.Container();
		}
		#endregion
	}


    /// <summary>
    /// Reads the Act! executable's major file version and checks it against an inclusive minimum
    /// and maximum.
    /// </summary>
    internal class VersionCheck
    {
        internal System.Diagnostics.FileVersionInfo filever;
        private int minversion;
        private int maxversion;

        public VersionCheck(int MinVersion, int MaxVersion)
        {
            this.minversion = MinVersion;
            this.maxversion = MaxVersion;
        }

        internal VersionReturn GetACTVersion()
        {
            VersionReturn val = new VersionReturn()
            {
                ActVersion = -1,
                IsValid = false
            };

            Microsoft.Win32.RegistryKey regkey;

            try
            {
                // The 64-bit registry view is tried first, then the 32-bit view if the key is
                // missing.
                regkey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64);
                regkey = regkey.OpenSubKey(@"Software\ACT\Install");
                if (regkey == null)
                {
                    regkey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32);
                    regkey = regkey.OpenSubKey(@"Software\ACT\Install");
                }
                if (regkey == null)
                    return val;

                // A missing InstallPath or AppName value makes ToString throw. The catch below
                // then returns ActVersion -1 with IsValid false.
                String file = regkey.GetValue("InstallPath").ToString();
                if (!file.EndsWith(@"\"))
                    file += @"\";
                String AppName = regkey.GetValue("AppName").ToString();
                this.filever = System.Diagnostics.FileVersionInfo.GetVersionInfo(file + AppName);
                // Example: a file version of 20.1.x gives an ActVersion of 20.
                val.ActVersion = filever.FileMajorPart;
            }
            catch
            {
                return val;
            }

            // Both bounds are inclusive; for example, min 0 and max 20 accept versions 0 to 20.
            if (val.ActVersion >= minversion && val.ActVersion <= maxversion)
            {
                val.IsValid = true;
                return val;
            }

            return val;

        }
    }

    public class VersionReturn
    {
        public bool IsValid { get; set; }
        public int ActVersion { get; set; }
    }
}
