/*
 * Keeps the application's settings in one object and saves it to, and loads it from, an XML
 * settings file. ConfigurationMgr is the root that XmlSerializer writes and reads; its
 * DataSettings, AppSettings and PluginVersion properties make up the file's content, and
 * AppSettings in turn carries a ProxySettings. A save first copies the existing file aside, then
 * writes the new file, and restores the copy if writing throws. A load that fails, or that finds
 * no file, falls back to a fixed backup file. The time of the last load or save is kept so a later
 * write to the file by someone else can be noticed.
 */
using System;
using System.IO;
using System.Xml.Serialization;
using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.Shared.Exceptions;
using System.Diagnostics;

namespace Norreren.SalesCloser.ConfigurationManager
{
	#region Delegates & event handlers args for Configuration Changes

	public class AppSettings
	{
		private bool			m_deleteTables;
		private int				m_logFileSize;
		private int				m_keepFilesNDays;
		private ProxySettings	m_proxySettings;
		private bool			m_askAgain;

		/// <summary>
		/// Defaults used when no settings file supplies values: log file size 2, keep files 5 days,
		/// no table deletion, an empty proxy, and asking again turned on.
		/// </summary>
		public AppSettings()
		{
			m_deleteTables = false;
			m_logFileSize = 2;
			m_keepFilesNDays = 5;
			m_proxySettings= new ProxySettings();
			m_askAgain = true;
		}

		/// <summary>
		/// This method returns the first process that is found in the current collection of SMProcess.
		/// If the collection's count is 0 then it returns null.
		/// </summary>
		/// <param name="dataSettings"></param>
		/// <returns></returns>
		public SMProcess getSMProcess(DataSettings dataSettings)
		{
			// dataSettings itself must not be null here, or the property access throws; an empty
			// list gives null rather than an exception.
			if (dataSettings.ProcessList == null || dataSettings.ProcessList.Length == 0)
				return null;
			else
			{
				return dataSettings.ProcessList[0];
			}
		}

		/// <summary>
		/// Returns the argument unchanged, or a fresh empty DataSettings when it is null, so
		/// callers always get an instance.
		/// </summary>
		public DataSettings getDataSettings(DataSettings dataSettings)
		{
			if (dataSettings == null)
				return new DataSettings();
			else
			{
				return dataSettings;
			}
		}
		public bool DeleteSMTables 
		{
			get{return m_deleteTables;}
			set{m_deleteTables = value;}
		}
		public int LogFileSize 
		{
			get{return m_logFileSize;}
			set{m_logFileSize = value;}
		}
		public int KeepFilesNDays 
		{
			get{return m_keepFilesNDays;}
			set{m_keepFilesNDays= value;}
		}
		public ProxySettings Proxy
		{
			get{return m_proxySettings;}
			set{m_proxySettings = value;}
		}
		

		public bool isAskingAgain
		{
			get{return m_askAgain;}
			set{m_askAgain = value;}
		}
	
	}
	/// <summary>
	/// Carries the name of the changed subject and an optional payload; with the one-argument
	/// constructor Data stays null.
	/// </summary>
	public class ConfigurationDataUpdatedArgs : System.EventArgs
	{
		public string					SubjectName = "";
		public Object					Data = null;

		public ConfigurationDataUpdatedArgs(string subjectName)
		{
			SubjectName = subjectName;
		}

		public ConfigurationDataUpdatedArgs(string subjectName, Object data)
		{
			SubjectName = subjectName;
			Data = data;
		}
	}

	public delegate void DelegateConfigurationSaved(object sender, ConfigurationSavedArgs e);

	public class ConfigurationSavedArgs : System.EventArgs
	{
		public ConfigurationSavedArgs()
		{
		}
	}

	#endregion

	/// <summary>
	/// Needs the public parameterless constructor so XmlSerializer can create it when loading; the
	/// versioned constructor is reached only through Create.
	/// </summary>
	public class ConfigurationMgr : IDisposable
	{
		public event	DelegateConfigurationSaved		ConfigurationSaved;
		
		private DataSettings						m_dataSettings;
		private AppSettings							m_appSettings;
		private string								m_pluginVersion;
		/// <summary>
		/// Set when the instance is built and again after each save; ConflictExist compares the
		/// file's last write time against it.
		/// </summary>
		private DateTime							m_settingsLoadedTime = DateTime.Now;
		private static string						m_settingsFilePath = "";
		/// <summary>
		/// Static, so the path computed once is shared by every instance in the process.
		/// </summary>
		private static string						m_settingsFileName;

		#region construction

		public ConfigurationMgr()
		{}

		private ConfigurationMgr(string version)
		{
			m_pluginVersion = version;
		}

		#endregion

		#region Data Propeties

		public DataSettings DataSettings
		{
			get
			{
				// Created lazily so the serializer and callers never see null, even for an
				// instance that was deserialized without this element.
				if (m_dataSettings == null) m_dataSettings = new DataSettings();
				return m_dataSettings;
			}
			set {m_dataSettings = value;}
		}
		public AppSettings AppSettings
		{
			get
			{
				if (m_appSettings == null) m_appSettings = new AppSettings();
				return m_appSettings;
			}
			set {m_appSettings = value;}
		}

		#endregion

		#region Not Data Properties
		[XmlIgnore]
		private static string SettingsFileName
		{
			get
			{
				// Built once from the settings directory plus settings.scl and reused after that.
				if (m_settingsFileName == null || m_settingsFileName.Equals(""))
					m_settingsFileName = GlobalUtils.getSettingsFilePath() + @"\settings.scl";
				return m_settingsFileName;
			}
		}

		public static string GetSettingsFileName()
		{
			return SettingsFileName;
		}

		public string PluginVersion 
		{
			get
			{
				return m_pluginVersion;
			}
			set{ m_pluginVersion = value;}
		}

		#endregion

		#region helper functions
		
		private void releaseResources()
		{
			m_dataSettings = null;
			m_appSettings = null;
		}

		private void OnConfigurationSaved(ConfigurationSavedArgs e)
		{
			if (ConfigurationSaved != null)
				ConfigurationSaved(this,e);
		}
		
		/// <summary>
		/// True only when the file exists and was written after this instance loaded or last saved
		/// it, for example a file written at 10:05 when the settings were loaded at 10:00.
		/// </summary>
		private bool ConflictExist()
		{
			FileInfo fInfo;

			fInfo = new FileInfo(SettingsFileName);
			if (fInfo.Exists)	//it exists
			{
				if (fInfo.LastWriteTime.CompareTo(m_settingsLoadedTime) > 0)	//File has been modified after it was loaded
				{
					return true;
				}
			}

			return false;
		}

		#endregion

		#region Save Configuration

		/// <summary>
		/// Any failure while saving reaches the caller as InvalidConfigurationException carrying
		/// the original message.
		/// </summary>
		public void SaveConfiguration()
		{
			System.Diagnostics.Debug.WriteLine("Configuration Manager:Save from UI");
				
			try
			{
				SaveConfigurationToXML(SettingsFileName);
			}
			catch(Exception ex)
			{
				Debug.WriteLine("SaveConfigurationFromUI: " + ex.Message);
				throw new InvalidConfigurationException(ex.Message);
			}
			System.Diagnostics.Debug.WriteLine("/Configuration Manager:Save from UI");
		}

		/// <summary>
		/// Creates the target directory if needed, keeps a timestamped copy of any existing file,
		/// serializes this object over the file, and then either deletes the copy or copies it
		/// back.
		/// </summary>
		public bool SaveConfigurationToXML(string fullFileName)
		{
			bool success = true;
			XmlSerializer serializer = null;
			DirectoryInfo fileDirectory;
			FileInfo		fInfo;
			string destFilePath = "";

			try
			{
				fInfo = new FileInfo(fullFileName);
				fileDirectory = fInfo.Directory;
				if (!fileDirectory.Exists)	fileDirectory.Create();
				//create a copy of the settings file if available
				if (File.Exists(fullFileName))
				{
					// The copy's name is the file name without extension, a dash, the current time
					// in ddMMyy_HHmmss form, then the extension.
					string destFileName = Path.GetFileNameWithoutExtension(fullFileName) + "-" + DateTime.Now.ToString("ddMMyy_HHmmss") + "." + fInfo.Extension;
					destFilePath = CopySettingsFile(fullFileName, destFileName);
				}

				serializer = new XmlSerializer(typeof(ConfigurationMgr));
				// Opening the writer is retried, so a file briefly held by another process does
				// not fail the save at once.
				using(StreamWriter sw = createStreamWriter(fullFileName))
				{
					serializer.Serialize(sw, this);
				}
			}
			catch(Exception ex)
			{
				success = false;
				Debug.WriteLine("Saving configuration file failed. Exception is:" + ex.Message);
				throw ex;
			}
			finally
			{
				if (serializer != null)	serializer = null;
				// When no copy was made destFilePath is "", and both helpers do nothing because
				// File.Exists returns false for it.
				if (success)	RemoveSettingsFileCopy(destFilePath);
				else
				{
					CopySettingsFile(destFilePath, fullFileName);
				}
								
				// Resetting the load time after this object's own write keeps ConflictExist from
				// reporting that write as a conflict.
				m_settingsLoadedTime = DateTime.Now;
			}

			return success;
		}

		/// <summary>
		/// Returns the destination name when the copy succeeds, or "" when the source is missing or
		/// copying throws; an existing destination is overwritten.
		/// </summary>
		private string CopySettingsFile(string startFileName, string destFileName)
		{
			try
			{
				if (!File.Exists(startFileName)) return "";
				FileInfo fInfo = new FileInfo(startFileName);
				fInfo.CopyTo(destFileName, true);
				return destFileName;
			}
			catch(Exception)
			{
				return "";
			}
		}

		/// <summary>
		/// Errors are swallowed, so a copy that cannot be deleted never fails a save that has
		/// already succeeded.
		/// </summary>
		private void RemoveSettingsFileCopy(string fullFileName)
		{
			try
			{
				if (File.Exists(fullFileName)) File.Delete(fullFileName);
			}
			catch(Exception)
			{
			}
		}

		/// <summary>
		/// Each failure increments the counter and waits 500 ms; the 18th failure rethrows, so it
		/// gives up after about 8.5 seconds of waiting. The file is opened for overwrite with UTF-8
		/// encoding.
		/// </summary>
		private StreamWriter createStreamWriter(string fullFileName)
		{
			StreamWriter sw = null;
			bool isCreated = false;
			int numberOfTrial = 0;

			while (!isCreated)
			{
				try
				{
					sw = new StreamWriter(fullFileName, false, System.Text.Encoding.UTF8);
					isCreated = true;
				}
				catch(Exception ex)
				{
					Debug.WriteLine("ConfigurationManager - CreateStreamWriter error: " + ex.Message);
					numberOfTrial++;
					if (numberOfTrial > 17)
						throw ex;
					System.Threading.Thread.Sleep(500);
				}
			}

			return sw;
		}

		#endregion
		
        #region Load Configuration

        public static ConfigurationMgr Create(string pluginVersion)
        {
            return new ConfigurationMgr(pluginVersion);
        }

        /// <summary>
        /// This function is used to get loaded configuration from an XML file.
        /// </summary>
        /// <returns></returns>
        public static ConfigurationMgr loadConfigurationFromXML()
        {
            return loadConfigurationFromXML(SettingsFileName);
        }

        /// <summary>
        /// Files over 8600 bytes are read and then copied to the backup; smaller existing files are
        /// read without refreshing the backup; a missing file is read from the backup. A null
        /// result ends in ConfigFileNotFoundException.
        /// </summary>
        public static ConfigurationMgr loadConfigurationFromXML(string fullFileName)
        {
            ConfigurationMgr returnObj = null;
            XmlSerializer serializer = null;

            FileInfo fInfo = new FileInfo(fullFileName);
            // The backup path is always in the settings directory, whatever directory fullFileName
            // is in.
            string backupSettingsFilePath = GlobalUtils.getSettingsFilePath() + @"\settings.scl.bkp";

            try
            {
                if (File.Exists(fullFileName) && fInfo.Length > 8600)
                {
                    serializer = new XmlSerializer(typeof(ConfigurationMgr));
                    using (StreamReader sr = new StreamReader(fullFileName, System.Text.Encoding.UTF8))
                    {
                        returnObj = (ConfigurationMgr)serializer.Deserialize(sr);
                    }

                    // Skipped when the backup itself is being loaded, so the file is not copied
                    // onto itself.
                    if (!fullFileName.Equals(backupSettingsFilePath))
                    { 
                        //put a copy of this file under the name settings.scl.bkp
                        File.Copy(fullFileName, backupSettingsFilePath, true);
                    }
                }
                else if (File.Exists(fullFileName) && fInfo.Length <= 8600)
                {
                    serializer = new XmlSerializer(typeof(ConfigurationMgr));
                    using (StreamReader sr = new StreamReader(fullFileName, System.Text.Encoding.UTF8))
                    {
                        returnObj = (ConfigurationMgr)serializer.Deserialize(sr);
                    }

                }
                else
                {//not existing
                    try
                    {
                        if (File.Exists(backupSettingsFilePath))
                        {
                            // In this nested call fullFileName equals the backup path, so if it
                            // fails its catch block throws instead of recursing again; the depth
                            // stays at one.
                            returnObj = loadConfigurationFromXML(backupSettingsFilePath);
                        }
                    }
                    catch (Exception ex)
                    {
                        string exceptionsMessages = GlobalUtils.GetInnerExceptions(ex);
                        throw new ConfigLoadingFailedException(exceptionsMessages);
                    }
                }
            }
            catch(Exception ex)
            {//in case of the file being corrupted, load the backup file instead.
                try
                {
                    // A failure while reading the main file retries with the backup; a failure
                    // while reading the backup itself is turned into ConfigLoadingFailedException.
                    if (File.Exists(backupSettingsFilePath) && !fullFileName.Equals(backupSettingsFilePath))
                    {
                        returnObj = loadConfigurationFromXML(backupSettingsFilePath);
                    }
                    else
                        throw new ConfigLoadingFailedException(GlobalUtils.GetInnerExceptions(ex));
                }
                catch (Exception innerE)
                {
                    string exceptionsMessages = GlobalUtils.GetInnerExceptions(innerE);
                    throw new ConfigLoadingFailedException(exceptionsMessages);
                }
            }
            finally
            {
                if (serializer != null)	serializer = null;		
            }

            // Reached when neither the requested file nor the backup exists.
            if (returnObj == null)
                throw new ConfigFileNotFoundException("Configuration file does not exist.");
            
            return returnObj;
        }

        /// <summary>
        /// Loads the configuration from settings file if exists otherwise
        /// creates a new one with the version read from the registry.
        /// </summary>
        /// <returns></returns>
        public static ConfigurationMgr GetConfiguration()
        {
            ConfigurationMgr returnObj = null;
            // A missing main file goes straight to a new manager, so the backup fallback in
            // loadConfigurationFromXML is not reached from here; the registry version defaults to
            // "".
            if (File.Exists(SettingsFileName))
            {
                returnObj = loadConfigurationFromXML(SettingsFileName);
            }
            else
            {
                string ver = (string)GlobalUtils.getRegistryValue(@"Software\Norreren\SalesCloser",
                    "Version", "");
                returnObj = ConfigurationMgr.Create(ver);
            }

            return returnObj;
        }

        #endregion
		#region IDisposable
		/// <summary>
		/// Only drops the references to the data and app settings; the file is not touched.
		/// </summary>
		public void Dispose()
		{
			releaseResources();
			GC.SuppressFinalize(this);
		}

		#endregion
	}
}
