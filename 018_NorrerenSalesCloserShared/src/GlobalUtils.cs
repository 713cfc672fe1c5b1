using System;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Microsoft.Win32;

namespace Norreren.SalesCloser.Shared
{
    /// <summary>
    /// Helpers shared by every SalesCloser part: the resource strings and icon, message boxes,
    /// the settings folder, the registry, and the log files.
    /// </summary>
    public sealed class GlobalUtils
    {
        private const string SalesCloserRegistryKey = @"Software\Norreren\SalesCloser";

        private static ResourceManager m_resourceManager;
        private static readonly object m_resourceLock = new object();
        private static string m_settingsFilePath = "";

        private GlobalUtils()
        {
        }

        #region Resources

        private static ResourceManager Resources
        {
            get
            {
                lock (m_resourceLock)
                {
                    if (m_resourceManager == null)
                        m_resourceManager = new ResourceManager("Norreren.SalesCloser.Shared.GlobalUtils", typeof(GlobalUtils).Assembly);
                    return m_resourceManager;
                }
            }
        }

        /// <summary>
        /// The text kept under the key; a key with no text gives the key itself.
        /// </summary>
        public static string getResourceString(string key)
        {
            string value = null;
            try
            {
                value = Resources.GetString(key);
            }
            catch (MissingManifestResourceException)
            {
            }
            return value ?? key;
        }

        /// <summary>
        /// The icon kept under the name, or null when there is none.
        /// </summary>
        public static Icon getResourceIcon(string name)
        {
            try
            {
                return Resources.GetObject(name) as Icon;
            }
            catch (MissingManifestResourceException)
            {
                return null;
            }
        }

        public static void ReleaseResourceManager()
        {
            lock (m_resourceLock)
            {
                if (m_resourceManager != null)
                    m_resourceManager.ReleaseAllResources();
                m_resourceManager = null;
            }
        }

        #endregion

        #region Messages

        public static void Message(string message)
        {
            Message(message, getResourceString("msg.app.name"), MessageBoxIcon.Information);
        }

        public static void Message(string message, MessageBoxIcon icon)
        {
            Message(message, getResourceString("msg.app.name"), icon);
        }

        public static void Message(string message, string caption, MessageBoxIcon icon)
        {
            MessageBox.Show(message, caption, MessageBoxButtons.OK, icon);
        }

        public static DialogResult Dialog(string message, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return MessageBox.Show(message, getResourceString("msg.app.name"), buttons, icon);
        }

        #endregion

        #region Settings folder

        /// <summary>
        /// The folder that holds settings.scl and the Assets folder: Act!'s workgroup
        /// supplemental-files folder, set at logon.
        /// </summary>
        public static string getSettingsFilePath()
        {
            return m_settingsFilePath;
        }

        public static void setSettingsFilePath(string path)
        {
            m_settingsFilePath = path ?? "";
        }

        #endregion

        #region Registry

        /// <summary>
        /// The value under the key, looked up in HKCU and then HKLM; when neither holds it, the
        /// same in the alternative key (the 32-bit view). Null when none holds it.
        /// </summary>
        public static object getRegistryValue(string keyName, string valueName, string alternativeKeyName)
        {
            object result = readRegistryValue(keyName, valueName);
            if (result == null && !string.IsNullOrEmpty(alternativeKeyName))
                result = readRegistryValue(alternativeKeyName, valueName);
            return result;
        }

        private static object readRegistryValue(string keyName, string valueName)
        {
            foreach (RegistryKey root in new RegistryKey[] { Registry.CurrentUser, Registry.LocalMachine })
            {
                using (RegistryKey key = root.OpenSubKey(keyName))
                {
                    if (key != null)
                    {
                        object value = key.GetValue(valueName);
                        if (value != null)
                            return value;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Writes the value machine-wide (HKLM), where the installer keeps it.
        /// </summary>
        public static void setRegistryValue(string keyName, string valueName, object value)
        {
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(keyName))
            {
                key.SetValue(valueName, value);
            }
        }

        /// <summary>
        /// The folder SalesCloser is installed in, ending with a separator: the installer's
        /// InstallDir value, else the folder of this assembly.
        /// </summary>
        public static string getInstallDir()
        {
            string dir = getRegistryValue(SalesCloserRegistryKey, "InstallDir", "") as string;
            if (string.IsNullOrEmpty(dir))
                dir = AssemblyFolder();
            if (!dir.EndsWith("\\") && !dir.EndsWith(Path.DirectorySeparatorChar.ToString()))
                dir += Path.DirectorySeparatorChar;
            return dir;
        }

        /// <summary>
        /// The log4net configuration that ships beside the SalesCloser assembly.
        /// </summary>
        public static string GetLoggerConfigFilePath()
        {
            return Path.Combine(AssemblyFolder(), "SalesCloser.log4net.config");
        }

        /// <summary>
        /// The folder the assembly was loaded from (not a shadow copy of it).
        /// </summary>
        private static string AssemblyFolder()
        {
            return Path.GetDirectoryName(new Uri(typeof(GlobalUtils).Assembly.CodeBase).LocalPath);
        }

        #endregion

        #region Diagnostics

        public static void WriteToApplicationLog(string message, EventLogEntryType type)
        {
            AlnoTro.Shared.GlobalUtils.WriteToApplicationLog(message, type);
        }

        public static string GetInnerExceptions(Exception ex)
        {
            return AlnoTro.Shared.GlobalUtils.GetInnerExceptions(ex);
        }

        /// <summary>
        /// Deletes the files in the folder that match the pattern and were last written more
        /// than the given number of days ago; a file that can't be deleted is left.
        /// </summary>
        public static void RemoveFilesOlderThenNDays(string path, string searchPattern, int days)
        {
            if (string.IsNullOrEmpty(path) || !Directory.Exists(path))
                return;
            DateTime limit = DateTime.Now.AddDays(-days);
            foreach (string file in Directory.GetFiles(path, searchPattern))
            {
                try
                {
                    if (File.GetLastWriteTime(file) < limit)
                        File.Delete(file);
                }
                catch (IOException)
                {
                }
                catch (UnauthorizedAccessException)
                {
                }
            }
        }

        #endregion

        #region Text

        public static string returnIfExists(string value)
        {
            return value ?? "";
        }

        public static bool isNumeric(string value)
        {
            double number;
            return double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out number);
        }

        private static readonly Regex m_linkPattern = new Regex(@"\b((https?|ftp)://|www\.|mailto:)[^\s<>""]+", RegexOptions.IgnoreCase);

        /// <summary>
        /// The text with each web or mail address in it made an HTML link; text without one
        /// comes back unchanged.
        /// </summary>
        public static string Linkify(string text)
        {
            if (string.IsNullOrEmpty(text))
                return text;
            return m_linkPattern.Replace(text, delegate (Match m)
            {
                string href = m.Value.StartsWith("www.", StringComparison.OrdinalIgnoreCase) ? "http://" + m.Value : m.Value;
                return "<a href=\"" + href + "\">" + m.Value + "</a>";
            });
        }

        #endregion

        #region Version

        public static string GetSalesCloserApplicationName()
        {
            return getResourceString("msg.app.name");
        }

        public static string GetSalesCloserVersion()
        {
            Version version = Assembly.GetExecutingAssembly().GetName().Version;
            return version.ToString();
        }

        #endregion
    }
}
