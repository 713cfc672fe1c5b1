using System;
using System.IO;
using System.Text;
using TeldaFen.Grid.Enums;
using Newtonsoft.Json;


namespace TeldaFen.Grid.Settings
{
    /// <summary>
    /// Handles storage and retrieval of grid column settings.
    /// - Saves to a subfolder of the column settings folder named after the folder name
    /// - Filename is built from the screen ID and the grid link type
    /// </summary>
    public class ColumnSettingsManager
    {
        private string _root;
        /// <summary>
        /// Initializes the settings manager and ensures the directory exists.
        /// </summary>
        public ColumnSettingsManager(string screenId, GridLinkType linkType, string folderName)
        {
            // Ensure directory exists
            _root = "";
            _root = Path.Combine(Constants.ColumnSettingsFolder, folderName);

            // Only the folder is created here; the file itself first appears on save.
            if (!Directory.Exists(_root))
                Directory.CreateDirectory(_root);

            // From here on, _root is the settings file path, not the directory. For screen "S1" it
            // ends in "S1] <linkType> " with no extension.
            _root = Path.Combine(_root, screenId + "] " + linkType.ToString() + " ");
        }

        /// <summary>
        /// Loads column settings for the current grid identity.
        /// Returns null if no settings exist.
        /// </summary>
        public GridColumnPreferences LoadConfig()
        {
            // A missing file yields null, not default preferences, so callers must supply their
            // own defaults.
            if (!File.Exists(_root))
                return null;

            try
            {
                string json = File.ReadAllText(_root, Encoding.UTF8);
                return JsonConvert.DeserializeObject<GridColumnPreferences>(json);
            }
            catch (Exception ex)
            {
                // Any failure is rethrown with the original kept as the inner exception.
                throw new Exception("Failed to load grid column settings.\r\n" + ex.Message, ex);
            }
        }

        /// <summary>
        /// Saves the supplied column configuration to disk,
        /// overwriting any previously stored settings.
        /// </summary>
        public bool SaveConfig(GridColumnPreferences config)
        {
            try
            {
                string json = JsonConvert.SerializeObject(config);
                File.WriteAllText(_root, json, Encoding.UTF8);

                // Failures throw rather than returning false.
                return true;

            }
            catch (Exception ex)
            {
                throw new Exception("Failed to save grid column settings.\r\n" + ex.Message, ex);
            }
        }
    }

}
