/*
 * Keeps one process-wide store of grid metadata for an Act framework workgroup: relationships,
 * calculations, custom and Act tables, global scripts and per-user grid layouts. Initialize must
 * run first, because the path setters, the table managers and the version check all read the
 * framework and UI objects it stores. Save collects the selected parts into one XML document
 * through WriteMetaData and writes it either plainly or as an encrypted envelope when a selected
 * table or script is locked. LoadMetaData finds the file, or restores it from a backup, and
 * DeserializeMetaData routes each element to the matching manager or list. Personal grid settings
 * take a separate XML round trip through a string, a file named by Globals.PersonalFile, or the
 * default stored inside the metadata.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using Act.Framework;
using Act.Framework.Users;
using Act.UI;
using Infragistics.Win.UltraWinGrid;
using TeldaFen.Grid.Layout;
using QWhale.Common;
using TeldaFen.Licensing;
using EVLEVAN.Logging;
using Act.Framework.Contacts;
using TeldaFen.Grid.Scripting;
using Act.Framework.MutableEntities;
using Act.Framework.Roles;
using Log = Act.Framework.Log;
using System.Reflection;


namespace TeldaFen.Grid
{
    /// <summary>
    /// Sealed, with a private constructor, so the only instance is the one handed out by Instance.
    /// </summary>
    public sealed class MetaDataManager
    {
        /// <summary>
        /// The Lazy is built with thread safety on, so the first read of Instance from any thread
        /// runs the empty constructor once and every later read returns that same object. All
        /// fields stay at their defaults until Initialize is called.
        /// </summary>
        private static readonly Lazy<MetaDataManager> instance = new Lazy<MetaDataManager>(() => new MetaDataManager(), true);
        public static MetaDataManager Instance
        {
            get { return instance.Value; }
        }


        #region Class Member Variables
        /// <summary>
        /// Backs the ActUI property. When it is null, DeserializeMetaData skips the version check
        /// and SavePersonalSettingsToFile skips its control lookup.
        /// </summary>
        public ActApplication _ActUI;
        /// <summary>
        /// Holds the full path, because the MetadataFile setter adds the workgroup folder to
        /// whatever name it is given.
        /// </summary>
        private string _MetadataFile;
        private string _MetadataBackupFile;
        /// <summary>
        /// The manager fields below are public, so code that reads a field directly can see null
        /// before its lazy property has created the object.
        /// </summary>
        public ACTTableManager _ATM;
        public CustomTableManager _CTM;
        public LayoutManager _LayoutManager;
        /// <summary>
        /// Only Initialize creates this list. The Relationships property returns it as is, so it is
        /// null until Initialize has run.
        /// </summary>
        public List<Relationship> _Relationships;
        public List<Calculation> _Calculations;
        public ScriptManager _ScriptManager;

            // Act Fwk Objects
        public ActFramework _ActFwk;

        /// <summary>
        /// Set only when DeserializeMetaData reads the root element, and read by
        /// VerifyVersionNumber; null before the first load.
        /// </summary>
        private string _MetadataVersion;
        private bool _ContactLayoutLoaded = false;

        /// <summary>
        /// Caches for DesignerUser and DesignerContact; each is filled on the first read that finds
        /// a value.
        /// </summary>
        public User _DesignerUser;
        public Contact _DesignerUserContact;

        /// <summary>
        /// Flag set that SetPermissionsFlags fills and CanIUserPermission tests bit by bit.
        /// </summary>
        public UserPermissionsList UserPermissions;

        /// <summary>
        /// Set to true by DeserializeMetaData when the loaded version fails VerifyVersionNumber;
        /// nothing in this class sets it back to false.
        /// </summary>
        public bool DeserializedFailedVersionProblem = false;
        
        #endregion

        // Methods and Functions

        #region Initialize and Type Functions




        public override string ToString()
        {
            // Returns the full metadata path, or null before MetadataFile has been assigned.
            return _MetadataFile;
        }

        /// <summary>
        /// Must run before any path, manager or relationship member is used. Calling it again
        /// replaces the relationship list with an empty one but keeps calculations, managers and
        /// cached users.
        /// </summary>
        public void Initialize(ActFramework actFwk, ActApplication actUI)
        {
            _Relationships = new List<Relationship>();
            _ActFwk = actFwk;

            _ActUI = actUI;
        }

        /// <summary>
        /// Private, so instances can only come from the Lazy in Instance.
        /// </summary>
        private MetaDataManager()
        {
        }
        #endregion


        #region Properties

        /// <summary>
        /// The version string read from the last loaded file's root element; null until a load has
        /// happened.
        /// </summary>
        public string MetadataVersion
        {
            get
            {
                return _MetadataVersion;
            }
        }

        public ActFramework ActFwk
        {
            get
            {
                return _ActFwk;
            }
        }

        public ActApplication ActUI
        {
            get
            {
                return _ActUI;
            }
        }

        /// <summary>
        /// LoadMetaData checks this right after loading an existing file and, when it is true,
        /// saves the file again with Save's default selection.
        /// </summary>
        public bool NeedsUpdating { get; set; } = false;

        /// <summary>
        /// When true, VerifyVersionNumber returns true at once without parsing the stored version.
        /// </summary>
        public bool SkipVersionVerification { get; set; } = false;
        

        /// <summary>
        /// Returns the name of our metadata file including path
        /// </summary>
        public string MetadataFile
        {
            get
            {
                return _MetadataFile;
            }
            set
            {
                // Stores the workgroup folder, a backslash and the given name; a workgroup path
                // C:\W and the value a.xml give C:\W\a.xml. It reads ActFwk, so it throws before
                // Initialize has run.
                _MetadataFile = ActFwk.SupplementalFileManager.Workgroup.Path + "\\" + value;
            }
        }

        /// <summary>
        /// Returns the name of our metadata backup file
        /// </summary>
        public string MetadataBackupFile
        {
            get
            {
                return _MetadataBackupFile;
            }
            set
            {
                // Puts the backup file in a fixed subfolder of the workgroup folder. The trailing
                // empty concatenation changes nothing.
                _MetadataBackupFile = ActFwk.SupplementalFileManager.Workgroup.Path + @"\NorrerenMetaDataBackup\" + value + "";
            }
        }

        /// <summary>
        /// Get the Act Table Manager
        /// </summary>
        public ACTTableManager ATM
        {
            get
            {
                // Created on first use and given this manager so it can reach back to the shared
                // state; later reads return the same object.
                if (_ATM == null)
                {
                    _ATM = new ACTTableManager(this);
                }

                return _ATM;
            }
        }

        /// <summary>
        /// GEts the Custom Table Manager
        /// </summary>
        public CustomTableManager CTM
        {
            get
            {
                if (_CTM == null)
                {
                    // Same lazy pattern as ATM: one CustomTableManager per instance, built with a
                    // reference back to this manager.
                    _CTM = new CustomTableManager(this);
                }
                return _CTM;
            }
        }

        /// <summary>
        /// Get the Layout Table Manager
        /// </summary>
        public LayoutManager LayoutManager
        {
            get
            {
                if (_LayoutManager == null)
                {
                    // Lazily built like the table managers; CreateNewRelationship uses it to add a
                    // screen when the child table has none.
                    _LayoutManager = new LayoutManager(this);
                }
                return _LayoutManager;
            }
        }

        /// <summary>
        /// Get the script manager
        /// </summary>
        public ScriptManager ScriptManager
        {
            get
            {
                if (_ScriptManager == null)
                {
                    // The script manager gets the framework, the UI and this manager. The setter
                    // can replace it, or set it to null so that the next read builds a new one.
                    _ScriptManager = new ScriptManager(ActFwk, ActUI, this);
                }

                return _ScriptManager;
            }
            set
            {
                _ScriptManager = value;
            }
        }

        public bool ContactLayoutLoaded
        {
            get { return _ContactLayoutLoaded; }
            set { _ContactLayoutLoaded = value; }
        }

        private bool VerifyVersionNumber()
        {
            bool retVal;
            string LoadedVersion;
            Version AssemblyVersion;

            if (SkipVersionVerification == false)
            {
                LoadedVersion = MetadataVersion;
                AssemblyVersion = typeof(Globals).Assembly.GetName().Version;
            }
            else
            {
                return true;
            }

            try
            {
                if ((new Version(LoadedVersion)) > AssemblyVersion)
                {
                    retVal = false;
                }
                else
                {
                    retVal = true;
                }
            }
            catch (Exception)
            {
                retVal = false;
            }
            return retVal;
        }

        #endregion


        #region Calculations

        /// <summary>
        /// Unlike Relationships, this list is created on first read, so it is never null.
        /// </summary>
        public List<Calculation> Calculations
        {
            get
            {
                if (_Calculations == null)
                {
                    _Calculations = new List<Calculation>();
                }
                return _Calculations;
            }
        }

        /// <summary>
        /// Appends without checking for duplicates; the same object can be added twice.
        /// </summary>
        public void AddCalculation(Calculation calculation)
        {
            Calculations.Add(calculation);
        }

        /// <summary>
        /// Removes only the first matching entry; nothing happens if it is absent.
        /// </summary>
        public void DeleteCalculation(Calculation calculation)
        {
            Calculations.Remove(calculation);
        }

        public Calculation GetCalculation(string name)
        {
            foreach (Calculation calculation in Calculations)
            {
                // Null names are treated as empty text, so a null search name matches a
                // calculation whose name is null or empty. The first match in list order wins.
                if ((calculation.Name ?? "") == (name ?? ""))
                {
                    return calculation;
                }
            }
            return null;
        }

        /// <summary>
        /// Returns a new list, in the stored order, of calculations whose relationship has the
        /// given table as parent or child, compared by reference. Calculations without a
        /// relationship are never included.
        /// </summary>
        public List<Calculation> GetCalculations(CustomTable table)
        {
            List<Calculation> calculations = new List<Calculation>();
            foreach (Calculation calculation in Calculations)
            {
                if (calculation != null && calculation.Relationship != null)
                {
                    if (ReferenceEquals(calculation.Relationship.ParentTable, table) || ReferenceEquals(calculation.Relationship.ChildTable, table))
                    {
                        calculations.Add(calculation);
                    }
                }
            }
            return calculations;
        }

        #endregion


        #region Save

        public void Save(string fileName, string description)
        {
            // Uses the default selection flags and empty lists. An empty entity or script list
            // makes the lock checks below consider every table or script, and WriteMetaData writes
            // every table and calculation.
            Save(fileName, description, Constants.DEFAULTSAVECUSTOMENTITIES, Constants.DEFAULTSAVEMAINENTITIES, Constants.DEFAULTSAVEGLOBALACTSCRIPTS, new ArrayList(), new ArrayList(), new ArrayList(), new ArrayList());
        }

        /// <summary>
        /// Order of steps: copy the current file if it is non-empty, pick the format, write, copy
        /// to MetadataBackupFile, copy again. An exception in the write or the backup copy is shown
        /// to the user and restores the earlier copy over fileName; callers get no exception.
        /// </summary>
        public void Save(string fileName, string description, bool saveCustomEntities, bool saveMainEntities, bool saveGlobalScripts, ArrayList customEntities, ArrayList binaryFiles, ArrayList textFiles, ArrayList scripts)
        {
            try
            {
                // FileInfo.Length throws when the file doesn't exist; the empty catch lets a
                // first-time save go ahead.
                if (new FileInfo(fileName).Length > 0)
                {
                    File.Copy(fileName, fileName + "", true);
                }
            }
            catch (Exception)
            {
            }

            try
            {
                // The output is encrypted when any selected custom table or selected script is
                // locked; once the flag is true it stays true.
                bool hasLockedItems = false;

                if (saveCustomEntities)
                {
                    if (customEntities.Count > 0)
                    {
                        // Names in customEntities are read as strings; each is looked up through
                        // the CTM indexer.
                        foreach (string tableName in customEntities)
                        {
                            if (CTM[tableName].IsLocked)
                            {
                                hasLockedItems = true;
                            }
                        }
                    }
                    else
                    {
                        foreach (CustomTable table in CTM.CustomTables)
                        {
                            if (table.IsLocked)
                            {
                                hasLockedItems = true;
                            }
                        }
                    }
                }

                // Scripts are checked only when no locked table was found. An empty script list
                // means every script is checked.
                if (!hasLockedItems && saveGlobalScripts)
                {
                    if (scripts.Count > 0)
                    {
                        foreach (string scriptName in scripts)
                        {
                            // Every requested name is compared with every script, null names
                            // counting as empty text, so a name listed twice is simply checked
                            // twice.
                            foreach (Script script in ScriptManager.Scripts)
                            {
                                if ((script.Name ?? "") == (scriptName ?? "") && script.IsLocked)
                                {
                                    hasLockedItems = true;
                                }
                            }
                        }
                    }
                    else
                    {
                        foreach (Script script in ScriptManager.Scripts)
                        {
                            if (script.IsLocked)
                            {
                                hasLockedItems = true;
                            }
                        }
                    }
                }

                // One locked item makes the whole file encrypted, the unlocked parts included.
                if (hasLockedItems)
                {
                    SaveEncrypted(fileName, description, saveCustomEntities, saveMainEntities, saveGlobalScripts, customEntities, binaryFiles, textFiles, scripts);
                }
                else
                {
                    SavePlain(fileName, description, saveCustomEntities, saveMainEntities, saveGlobalScripts, customEntities, binaryFiles, textFiles, scripts);
                }

                // The backup copy is made only after a successful write; if it throws, the outer
                // catch tells the user and restores the earlier copy.
                File.Copy(fileName, MetadataBackupFile, true);

                try
                {
                    if (new FileInfo(fileName).Length > 0)
                    {
                        File.Copy(fileName, fileName + "", true);
                    }
                }
                catch (Exception)
                {
                }
            }
            catch (Exception)
            {
                // The user is told that the save failed. A failed restore is ignored, so fileName
                // may be left as the write left it.
                MessageBox.Show("There was an error saving the changes that you made to the layouts folder.  Please make sure that your database is shared correctly and try again.", "Problem Saving", MessageBoxButtons.OK, MessageBoxIcon.Error);
                try
                {
                    File.Copy(fileName + "", fileName, true);
                }
                catch (Exception)
                {
                }
            }
        }

        /// <summary>
        /// WriteMetaData closes the writer itself. The finally also closes it when WriteMetaData
        /// throws first, so the file handle is released before Save's catch tries to restore the
        /// file.
        /// </summary>
        private void SavePlain(string fileName, string description, bool saveCustomEntities, bool saveMainEntities, bool saveGlobalScripts, ArrayList customEntities, ArrayList binaryFiles, ArrayList textFiles, ArrayList scripts)
        {
            XmlTextWriter writer = new XmlTextWriter(fileName, Encoding.UTF8);
            try
            {
                WriteMetaData(writer, description, saveCustomEntities, saveMainEntities, saveGlobalScripts, customEntities, binaryFiles, textFiles, scripts);
            }
            finally
            {
                writer.Close();
            }
        }

        /// <summary>
        /// Writes the full document into memory, encrypts it as one string and stores it, with the
        /// assembly version, as attribute values of a single root element in the file.
        /// </summary>
        private void SaveEncrypted(string fileName, string description, bool saveCustomEntities, bool saveMainEntities, bool saveGlobalScripts, ArrayList customEntities, ArrayList binaryFiles, ArrayList textFiles, ArrayList scripts)
        {
            StringBuilder metaData = new StringBuilder();
            // This writer has no encoding argument because it writes to a StringWriter;
            // WriteMetaData closes it, so metaData is complete when it is read below.
            XmlTextWriter metaDataWriter = new XmlTextWriter(new StringWriter(metaData));
            WriteMetaData(metaDataWriter, description, saveCustomEntities, saveMainEntities, saveGlobalScripts, customEntities, binaryFiles, textFiles, scripts);

            XmlTextWriter writer = new XmlTextWriter(fileName, Encoding.UTF8);
            writer.WriteStartDocument();
            writer.WriteStartElement("");
            writer.WriteAttributeString("", "");
            writer.WriteAttributeString("", typeof(MetaDataManager).Assembly.GetName().Version.ToString());
            writer.WriteAttributeString("", "");
            // The encrypted text is HTML-encoded before the writer adds its own attribute
            // escaping.
            writer.WriteAttributeString("", System.Web.HttpUtility.HtmlEncode(Encryption.EncryptUnicode(metaData.ToString(), Constants.EncryptionKey)));
            writer.WriteEndElement();
            writer.WriteEndDocument();
            writer.Flush();
            writer.Close();
        }

        /// <summary>
        /// Writes the root attributes, then relationships, calculations, custom tables, Act
        /// entities, embedded binary and text files and finally scripts. DeserializeMetaData
        /// handles elements in document order, so this order is the order in which a load rebuilds
        /// the lists.
        /// </summary>
        private void WriteMetaData(XmlTextWriter writer, string description, bool saveCustomEntities, bool saveMainEntities, bool saveGlobalScripts, ArrayList customEntities, ArrayList binaryFiles, ArrayList textFiles, ArrayList scripts)
        {
            writer.WriteStartDocument();
            writer.WriteStartElement("");
            writer.WriteAttributeString("", typeof(MetaDataManager).Assembly.GetName().Version.ToString());
            writer.WriteAttributeString("", description);
            writer.WriteAttributeString("", Globals.ShowNavBarGroups.ToString());
            writer.WriteAttributeString("", Globals.AllowSolutionPlace.ToString());
            // HTML-encoded here and HTML-decoded in DeserializeMetaData, so the stored settings
            // XML comes back unchanged.
            writer.WriteAttributeString("", System.Web.HttpUtility.HtmlEncode(Globals.DefaultPersonalSettings));

            if (saveCustomEntities)
            {
                // Every relationship is written no matter what customEntities holds; only
                // calculations and tables are filtered.
                foreach (Relationship relationship in Relationships)
                {
                    relationship.Serialize(writer);
                }

                foreach (Calculation calculation in Calculations)
                {
                    // A calculation is kept when the list is empty or when its relationship's
                    // parent or child table name is in the list as written or upper-cased; with
                    // the list holding ORDERS, a child table named Orders matches. A calculation
                    // without a relationship is written only when the list is empty.
                    if (customEntities.Count == 0
                        || (calculation.Relationship != null
                        && (customEntities.Contains(calculation.Relationship.ParentTableName)
                        || customEntities.Contains(calculation.Relationship.ChildTableName)
                        || customEntities.Contains(calculation.Relationship.ParentTableName.ToUpper())
                        || customEntities.Contains(calculation.Relationship.ChildTableName.ToUpper()))))
                    {
                        calculation.Serialize(writer);
                    }
                }

                foreach (CustomTable table in CTM.CustomTables)
                {
                    // Tables match only by exact name; there is no upper-case match here.
                    if (customEntities.Count == 0 || customEntities.Contains(table.Name))
                    {
                        table.Serialize(writer);
                    }
                }
            }

            if (saveMainEntities)
            {
                // Each Act entity is cast to ACTTable before it writes its own element.
                foreach (ACTEntity entity in ATM.ACTEntities)
                {
                    ((ACTTable)entity).Serialize(writer);
                }
            }

            foreach (string file in binaryFiles)
            {
                // The whole file is read into memory and stored as Base64 under its bare file
                // name; the folder part is dropped. A missing file throws out to Save's catch.
                string contents = Convert.ToBase64String(ReadFileBytes(file));
                writer.WriteStartElement("");
                writer.WriteAttributeString("", Path.GetFileName(file));
                writer.WriteAttributeString("", contents);
                writer.WriteEndElement();
            }

            foreach (string file in textFiles)
            {
                // Missing text files are skipped quietly, unlike binary files.
                if (!File.Exists(file))
                {
                    continue;
                }

                // StreamReader detects the encoding from a byte-order mark, and the text is then
                // stored as UTF-8 bytes in Base64.
                StreamReader reader = new StreamReader(file);
                string contents = reader.ReadToEnd();
                reader.Close();

                string entityName = "";
                // The extension, dot included, picks the entity name written for the file; an
                // extension that matches no branch keeps the starting value.
                string extension = Path.GetExtension(file) ?? "";
                if (extension == "")
                {
                    entityName = "";
                }
                else if (extension == "")
                {
                    entityName = "";
                }
                else if (extension == "")
                {
                    entityName = "";
                }
                else if (extension == "")
                {
                    entityName = "";
                }

                string encodedContents = Convert.ToBase64String(Encoding.UTF8.GetBytes(contents));
                writer.WriteStartElement("");
                writer.WriteAttributeString("", entityName);
                writer.WriteAttributeString("", encodedContents);
                writer.WriteAttributeString("", Path.GetFileName(file));
                writer.WriteEndElement();
            }

            if (saveGlobalScripts)
            {
                // The script list is passed on as it stands; ScriptManager decides what it writes.
                ScriptManager.Serialize(writer, scripts);
            }

            // Closes the root element and the writer, so nothing can be written after this;
            // SaveEncrypted depends on this close before it reads the buffer.
            writer.WriteEndElement();
            writer.WriteEndDocument();
            writer.Flush();
            writer.Close();
        }

        /// <summary>
        /// Reads in chunks of 1025 bytes and keeps reading while a read fills the whole buffer; the
        /// last read is trimmed to its length and appended. A 2100-byte file gives 1025, 1025 and
        /// 50 bytes. A file of exactly 1025 bytes gives a full read, then a read of 0 that adds
        /// nothing.
        /// </summary>
        private byte[] ReadFileBytes(string fileName)
        {
            FileStream stream = new FileInfo(fileName).OpenRead();
            byte[] buffer = new byte[1025];
            ArrayList bytes = new ArrayList();
            int bytesRead = stream.Read(buffer, 0, buffer.Length);
            while (bytesRead == 1025)
            {
                bytes.AddRange(buffer);
                // The buffer is cleared before the next read, so a short final read leaves zeros
                // past its length, and Array.Resize then cuts them off.
                Array.Clear(buffer, 0, buffer.Length);
                bytesRead = stream.Read(buffer, 0, buffer.Length);
            }
            Array.Resize(ref buffer, bytesRead);
            bytes.AddRange(buffer);
            stream.Close();
            return (byte[])bytes.ToArray(typeof(byte));
        }

        #endregion


        #region Load

        /// <summary>
        /// Returns false only when an exception reaches the outer catch. LoadFromFile logs its own
        /// errors, so a file that fails to parse still gives true. The three branches are: load the
        /// existing file, rebuilding it first if it is tiny; copy a backup into place and load it;
        /// or recover the newest matching file in the folder.
        /// </summary>
        public bool LoadMetaData()
        {
            try
            {
                // The setters add the workgroup folder, so these defaults become full paths; the
                // check is only for null or empty.
                if (string.IsNullOrEmpty(MetadataFile))
                {
                    MetadataFile = "";
                }
                if (string.IsNullOrEmpty(MetadataBackupFile))
                {
                    MetadataBackupFile = "";
                }

                if (File.Exists(MetadataFile))
                {
                    try
                    {
                        // A file under 100 bytes is replaced by a copy when that copy exists.
                        // Errors here are logged and loading goes on with whatever file is there.
                        if (new FileInfo(MetadataFile).Length < 100)
                        {
                            if (File.Exists(MetadataFile + ""))
                            {
                                Log.WriteToLog("", Log.DiagnosticLevel.WarningLog);
                                File.Copy(MetadataFile + "", MetadataFile, true);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        Log.WriteToLog("", ex, Log.DiagnosticLevel.ErrorLog);
                    }

                    Log.WriteToLog("" + MetadataFile, Log.DiagnosticLevel.InfoLog);
                    LoadFromFile(MetadataFile);
                    if (NeedsUpdating)
                    {
                        // Rewrites the file just loaded, using Save's default selection, so that
                        // it is stored in the current format.
                        Save(MetadataFile, "");
                    }
                }
                else
                {
                    Log.WriteToLog("", Log.DiagnosticLevel.InfoLog);
                    if (File.Exists(MetadataBackupFile))
                    {
                        // File.Copy without overwrite; in this branch MetadataFile doesn't exist
                        // yet.
                        File.Copy(MetadataBackupFile, MetadataFile);
                        LoadFromFile(MetadataFile);
                    }
                    else if (MetadataBackupFile != null && File.Exists(MetadataBackupFile.Replace("", "")))
                    {
                        File.Copy(MetadataBackupFile.Replace("", ""), MetadataFile);
                        LoadFromFile(MetadataFile);
                    }
                    else
                    {
                        string folder = Path.GetDirectoryName(MetadataFile);
                        Hashtable backupFiles = new Hashtable();
                        // Collects the files in the metadata folder whose names and extensions
                        // match fixed patterns, keyed by full path with their last write time.
                        foreach (string file in Directory.GetFiles(folder))
                        {
                            if (file.Contains("") && Path.GetExtension(file) == "")
                            {
                                backupFiles.Add(file, File.GetLastWriteTime(file));
                            }
                        }

                        if (backupFiles.Count > 0)
                        {
                            string latestFile = "";
                            DateTime latestDate = DateTime.MinValue;
                            bool recovered = false;
                            foreach (string file in backupFiles.Keys)
                            {
                                // The time is turned into text and parsed back, which drops
                                // fractions of a second. Two files written within the same second
                                // then compare equal, and the one enumerated first wins; Hashtable
                                // order is not defined.
                                if (DateTime.Parse(backupFiles[file].ToString()) > latestDate)
                                {
                                    latestFile = file;
                                    latestDate = DateTime.Parse(backupFiles[file].ToString());
                                }
                            }

                            if (latestFile.Length > 0)
                            {
                                // A failed copy or load is ignored, and the matched files are
                                // then kept.
                                try
                                {
                                    // Copies the newest match into the folder, overwriting, and
                                    // then loads MetadataFile.
                                    File.Copy(latestFile, folder + "", true);
                                    LoadFromFile(MetadataFile);
                                    recovered = true;
                                }
                                catch
                                {
                                }
                            }

                            // Every matched file, including the one just copied from, is deleted
                            // only after the copy and load succeeded.
                            if (recovered)
                            {
                                foreach (string file in backupFiles.Keys)
                                {
                                    File.Delete(file);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Log.WriteToLog("", ex, Log.DiagnosticLevel.ErrorLog);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Reads the whole file, strips a fixed substring and checks a fixed prefix to choose
        /// between the encrypted and the plain loader. The encrypted loader reads the file again
        /// from disk, so the stripped text is used only for the test. A missing file does nothing,
        /// and errors are logged, not thrown.
        /// </summary>
        private void LoadFromFile(string fileName)
        {
            try
            {
                if (File.Exists(fileName))
                {
                    StreamReader reader = new StreamReader(fileName);
                    string contents = reader.ReadToEnd();
                    reader.Close();
                    contents = contents.Replace("", "");
                    if (contents.StartsWith(""))
                    {
                        LoadEncryptedFile(fileName);
                        return;
                    }
                    DeserializeMetaData(contents);
                }
            }
            catch (Exception ex)
            {
                Log.WriteToLog("", ex, Log.DiagnosticLevel.ErrorLog);
            }
        }

        /// <summary>
        /// Only reads the file and passes its text on; the bool returned by LoadEncrypted is not
        /// used.
        /// </summary>
        private void LoadEncryptedFile(string fileName)
        {
            try
            {
                StreamReader reader = new StreamReader(fileName);
                string contents = reader.ReadToEnd();
                reader.Close();
                LoadEncrypted(contents);
            }
            catch (Exception ex)
            {
                Log.WriteToLog("", ex, Log.DiagnosticLevel.ErrorLog);
            }
        }

        /// <summary>
        /// Handles two forms. Text with a fixed prefix is parsed as an XML envelope and the
        /// attribute of the matching element is decrypted; if several elements match, the last one
        /// wins. Any other text is decrypted as a whole and loaded only if the result starts with a
        /// fixed prefix. Returns false when nothing is loaded or an error is logged.
        /// </summary>
        private bool LoadEncrypted(string contents)
        {
            try
            {
                string decrypted = "";
                if (contents.StartsWith(""))
                {
                    Log.WriteToEventLog("");
                    contents = contents.Replace("", "");
                    XmlReaderSettings settings = new XmlReaderSettings();
                    XmlReader reader = XmlReader.Create(new StringReader(contents), settings);
                    reader.Read();
                    // Loops until the reader has passed the end; a Read at the end leaves NodeType
                    // as None with an empty name. The same end test is used by the other readers
                    // in this class.
                    while (reader.NodeType != XmlNodeType.None || !string.IsNullOrEmpty(reader.LocalName))
                    {
                        if (reader.NodeType == XmlNodeType.Element && (reader.LocalName ?? "") == "")
                        {
                            decrypted = reader[""];
                            decrypted = Encryption.Decrypt(decrypted, Constants.EncryptionKey);
                        }
                        reader.Read();
                    }
                    DeserializeMetaData(decrypted);
                    return true;
                }

                Log.WriteToEventLog("");
                decrypted = Encryption.Decrypt(contents, Constants.EncryptionKey);
                if (decrypted.StartsWith(""))
                {
                    DeserializeMetaData(decrypted);
                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                Log.WriteToLog("", ex, Log.DiagnosticLevel.ErrorLog);
            }
            return false;
        }

        /// <summary>
        /// Has no catch, so a malformed document throws to LoadFromFile, which logs it; elements
        /// handled before the error stay applied. Relationships and calculations are appended to
        /// the existing lists, so loading twice without Initialize in between gives duplicates.
        /// Elements with other names are passed over.
        /// </summary>
        private void DeserializeMetaData(string metaData)
        {
            XmlReaderSettings settings = new XmlReaderSettings();
            XmlReader reader = XmlReader.Create(new StringReader(metaData), settings);
            reader.Read();
            while (reader.NodeType != XmlNodeType.None || !string.IsNullOrEmpty(reader.LocalName))
            {
                if (reader.NodeType == XmlNodeType.Element)
                {
                    string elementName = reader.LocalName ?? "";
                    if (elementName == "")
                    {
                        bool showNavBarGroups;
                        // TryParse accepts True or False in any letter case; a missing or invalid
                        // attribute leaves the current global value as it is.
                        if (bool.TryParse(reader[""], out showNavBarGroups))
                        {
                            Globals.ShowNavBarGroups = showNavBarGroups;
                        }
                        bool allowSolutionPlace;
                        if (bool.TryParse(reader[""], out allowSolutionPlace))
                        {
                            Globals.AllowSolutionPlace = allowSolutionPlace;
                        }
                        _MetadataVersion = reader[""];
                        Globals.DefaultPersonalSettings = System.Web.HttpUtility.HtmlDecode(reader[""]);
                        // The check runs only when a UI is attached. A failure only sets the flag;
                        // the rest of the document still loads.
                        if (ActUI != null && !VerifyVersionNumber())
                        {
                            DeserializedFailedVersionProblem = true;
                        }
                    }
                    else if (elementName == "")
                    {
                        // Settings apply only to a table that CTM already knows; elements for
                        // unknown tables are skipped.
                        CustomTable table = CTM[reader[""]];
                        if (table != null)
                        {
                            table.Deserialize(reader);
                        }
                    }
                    else if (elementName == "")
                    {
                        // The relationship builds itself from the reader. It is kept only when its
                        // parent is a known custom table or one of a fixed set of parent names,
                        // and when its child table resolved.
                        Relationship relationship = new Relationship(this, reader);
                        if (CTM[relationship.ParentTableName] != null
                            || relationship.ParentTableName == ""
                            || relationship.ParentTableName == ""
                            || relationship.ParentTableName == ""
                            || relationship.ParentTableName == ""
                            || relationship.ParentTableName == "")
                        {
                            if (relationship.ChildTable != null)
                            {
                                Relationships.Add(relationship);
                            }
                        }
                    }
                    else if (elementName == "")
                    {
                        // Every calculation element is added, even one whose relationship can't be
                        // resolved.
                        Calculation calculation = new Calculation(this);
                        calculation.Deserialize(reader);
                        Calculations.Add(calculation);
                    }
                    else if (elementName == "")
                    {
                        // The entity type comes from an integer attribute. The inner loop reads
                        // forward through the field elements until it reaches the end element with
                        // a fixed name; fields missing from ATM, or all fields of an entity type
                        // ATM doesn't know, are read past without being applied.
                        EntityTypes entityType = (EntityTypes)Parser.GetIntValue(reader[""]);
                        do
                        {
                            reader.Read();
                            if ((reader.LocalName ?? "") == "")
                            {
                                string fieldName = reader[""];
                                if (ATM[entityType] != null)
                                {
                                    FieldClass field = (FieldClass)ATM[entityType][fieldName];
                                    if (field != null)
                                    {
                                        field.Deserialize(reader);
                                    }
                                }
                            }
                        } while (reader.NodeType != XmlNodeType.EndElement || reader.Name != "");
                    }
                    else if (elementName == "")
                    {
                        ScriptManager.Deserialize(reader);
                    }
                }
                // Moves past the node a handler stopped on; handlers that end on their own end
                // element rely on this read to go on.
                reader.Read();
            }
        }

        #endregion


        #region Relationships

        public List<Relationship> Relationships
        {
            get
            {
                return _Relationships;
            }
        }

        /// <summary>
        /// Each relationship is checked against its name and then its clean name before moving to
        /// the next, so the first relationship matching either name wins. Null and empty names
        /// count as equal.
        /// </summary>
        public Relationship GetRelationship(string name)
        {
            foreach (Relationship relationship in Relationships)
            {
                if ((relationship.RelationshipName ?? "") == (name ?? ""))
                {
                    return relationship;
                }
                if ((relationship.RelationshipNameClean ?? "") == (name ?? ""))
                {
                    return relationship;
                }
            }
            return null;
        }

        /// <summary>
        /// Resolves the child custom table and the parent, which is either an Act entity or a
        /// custom table. Missing key fields are created and saved through the framework before they
        /// are added to the table's field list. A screen is chosen, and the relationship is built
        /// and appended. Each failure is logged and returns null; fields created before a later
        /// failure stay in the database.
        /// </summary>
        public Relationship CreateNewRelationship(string relationshipName, EntityTypes parentEntityType, string parentTableName, string childTableName, string childFieldName, string parentFieldName, string screenName)
        {
            CustomTable childTable = CTM[childTableName];
            ACTEntity parentTable;
            if (parentEntityType != EntityTypes.CustomEntity)
            {
                parentTable = (ACTEntity)ATM[parentEntityType];
            }
            else
            {
                parentTable = (ACTEntity)CTM[parentTableName];
            }

            FieldClass childField = null;
            try
            {
                // A null childFieldName makes Trim throw, which ends in the catch and returns
                // null.
                if (!string.IsNullOrEmpty(childFieldName.Trim()) && childFieldName != "")
                {
                    childField = (FieldClass)childTable.GetField(childFieldName);
                    if (childField == null)
                    {
                        // The new child field is a character field with a maximum length of 36,
                        // saved through the framework before it is added to the table's field
                        // list.
                        Act.Framework.Database.FieldDescriptor descriptor = (Act.Framework.Database.FieldDescriptor)CTM[childTableName].AddField(childFieldName, childFieldName, childFieldName, Act.Framework.Database.FieldDataType.Character, false);
                        CTM.SetMaxLength(descriptor, 36, false);
                        ActFwk.Fields.Save(descriptor);
                        childField = (FieldClass)CTM[childTableName].AddFieldToList(descriptor);
                    }
                }
            }
            catch (Exception ex)
            {
                Log.WriteToLog("", ex, Log.DiagnosticLevel.ErrorLog);
                return null;
            }

            FieldClass parentField = null;
            try
            {
                // A blank parent field name always gives null; there is no default.
                if (string.IsNullOrEmpty(parentFieldName.Trim()))
                {
                    Log.WriteToLog("", Log.DiagnosticLevel.ErrorLog);
                    return null;
                }

                parentField = (FieldClass)parentTable[parentFieldName];
                if (parentField == null)
                {
                    // Only a custom parent table gets a new field; a missing field on an Act
                    // entity gives null.
                    if (parentEntityType != EntityTypes.CustomEntity)
                    {
                        Log.WriteToLog("", Log.DiagnosticLevel.ErrorLog);
                        return null;
                    }

                    Act.Framework.Database.FieldDescriptor descriptor = (Act.Framework.Database.FieldDescriptor)CTM[parentTableName].AddField(parentFieldName, parentFieldName, parentFieldName, Act.Framework.Database.FieldDataType.Character, false);
                    // A new parent field gets a maximum length of 200, unlike the child field's
                    // 36.
                    CTM.SetMaxLength(descriptor, 200, false);
                    ActFwk.Fields.Save(descriptor);
                    parentField = (FieldClass)CTM[parentTableName].AddFieldToList(descriptor);
                }
            }
            catch (Exception ex)
            {
                Log.WriteToLog("", ex, Log.DiagnosticLevel.ErrorLog);
                return null;
            }

            // For a fixed set of parent table names the child field is optional but must have a
            // descriptor if it exists. For every other parent, a child field with a descriptor is
            // required.
            if (parentTableName == "" || parentTableName == "" || parentTableName == "")
            {
                if (childField != null && childField.FieldDescriptor == null)
                {
                    return null;
                }
            }
            else
            {
                if (childField == null)
                {
                    return null;
                }
                if (childField.FieldDescriptor == null)
                {
                    return null;
                }
            }

            try
            {
                // With no screen name given, the child table's first screen is used; if it has
                // none, a new screen named after the table's display name is created and bound to
                // it.
                if (string.IsNullOrEmpty(screenName))
                {
                    if (childTable.Screens.Count != 0)
                    {
                        screenName = childTable.Screens[0].Name;
                    }
                    else
                    {
                        Layout.Screen screen = LayoutManager.AddScreen(childTable.DisplayName);
                        screen.Table = childTable;
                        screenName = screen.Name;
                    }
                }

                Relationship relationship;
                // A null child field can only reach this point through the optional-field case
                // above, and it picks the constructor without a child field.
                if (childField == null)
                {
                    relationship = new Relationship(this, relationshipName, parentTableName, childTableName, parentField, screenName);
                }
                else
                {
                    relationship = new Relationship(this, relationshipName, parentTableName, childTableName, childField, parentField, screenName);
                }

                AddRelationship(relationship);
                return relationship;
            }
            catch (Exception ex)
            {
                Log.WriteToLog("", ex, Log.DiagnosticLevel.ErrorLog);
                return null;
            }
        }

        public void AddRelationship(Relationship relationship)
        {
            // Appends without a duplicate check; list order is the order in which relationships
            // are saved and loaded.
            Relationships.Add(relationship);
        }

        /// <summary>
        /// Clears the back-references held by both key fields before removing, so neither field
        /// still points at the removed relationship. Calculations that refer to it are left
        /// unchanged.
        /// </summary>
        public void DeleteRelationship(Relationship relationship)
        {
            if (relationship.ParentTableDisplayField != null)
            {
                relationship.ParentTableDisplayField.Relationship = null;
            }
            if (relationship.ChildTableField != null)
            {
                relationship.ChildTableField.Relationship = null;
            }
            Relationships.Remove(relationship);
        }

        /// <summary>
        /// The display field is looked up by name on the parent table and passed on even if the
        /// lookup returns null. The screen changes only when a non-empty name is given.
        /// </summary>
        public void ModifyRelationship(Relationship relationship, string name, string parentDisplayField, string screenName)
        {
            relationship.RelationshipName = name;
            relationship.SetParentTableDisplayField((FieldClass)relationship.ParentTable.GetField(parentDisplayField));
            if (!string.IsNullOrEmpty(screenName))
            {
                relationship.ScreenName = screenName;
            }
        }

        /// <summary>
        /// Remove followed by Add moves the relationship to the end of the save order; a
        /// relationship not in the list is simply appended.
        /// </summary>
        public void MoveRelationshipToEnd(Relationship relationship)
        {
            Relationships.Remove(relationship);
            Relationships.Add(relationship);
        }

        #endregion


        #region Personal Settings

        /// <summary>
        /// Captures the current layout, stores it in Globals and saves the whole metadata file, so
        /// the settings travel inside the root attribute that WriteMetaData writes.
        /// </summary>
        public void SavePersonalSettingsAsDefault()
        {
            Globals.DefaultPersonalSettings = SavePersonalSettingsToString();
            Save(MetadataFile, "");
        }

        public void SavePersonalSettingsToFile()
        {
            SavePersonalSettingsToFile(Globals.PersonalFile);
        }

        public void SavePersonalSettingsToFile(string fileName)
        {
            // When the UI holds a top-level control with a fixed name, nothing is written; child
            // controls are not searched.
            if (ActUI != null && ActUI.Controls.Find("", false).Length != 0)
            {
                return;
            }

            Log.WriteToLog("", Log.DiagnosticLevel.InfoLog);
            string settings = SavePersonalSettingsToString();
            // StreamWriter overwrites any existing file and writes UTF-8.
            StreamWriter writer = new StreamWriter(fileName);
            writer.Write(settings);
            writer.Close();
        }

        /// <summary>
        /// Builds one root element carrying the welcome-screen flag and a container element. The
        /// container holds one element per relationship, with its raw filter and four column lists,
        /// followed by one element per custom table, with its columns, groups and screen sizes. The
        /// two closing calls close the container and then the root.
        /// </summary>
        public string SavePersonalSettingsToString()
        {
            StringBuilder settings = new StringBuilder();
            XmlTextWriter writer = new XmlTextWriter(new StringWriter(settings));
            writer.WriteStartDocument();
            writer.WriteStartElement("");
            writer.WriteAttributeString("", Globals.ShowWelcomeScreen.ToString());
            writer.WriteStartElement("");

            foreach (Relationship relationship in Relationships)
            {
                writer.WriteStartElement("");
                writer.WriteAttributeString("", relationship.RelationshipName);
                if (!string.IsNullOrEmpty(relationship.GridFilter))
                {
                    // The filter is inserted without escaping, so it must already be well-formed
                    // XML; the loader reads it back whole with ReadOuterXml.
                    writer.WriteRaw(relationship.GridFilter);
                }

                foreach (GridColumn column in relationship.ChildGridColumns)
                {
                    writer.WriteStartElement("");
                    if (column.Field != null)
                    {
                        if (column.Field.IsRelatedEntityField)
                        {
                            writer.WriteAttributeString("", ((RelatedEntityFieldDescriptor)column.Field.FieldDescriptor).Relationship.RelationshipName);
                        }
                        writer.WriteAttributeString("", column.Field.FieldAlias);
                    }
                    writer.WriteAttributeString("", column.Width.ToString());
                    // Sort types are stored as their integer values and cast back when loading; a
                    // missing value loads as 0.
                    writer.WriteAttributeString("", ((int)column.SortType).ToString());
                    writer.WriteAttributeString("", column.SummaryType);
                    writer.WriteEndElement();
                }

                foreach (GridColumn column in relationship.ParentGridColumns)
                {
                    writer.WriteStartElement("");
                    if (column.Field != null)
                    {
                        if (column.Field.IsRelatedEntityField)
                        {
                            writer.WriteAttributeString("", ((RelatedEntityFieldDescriptor)column.Field.FieldDescriptor).Relationship.RelationshipName);
                        }
                        writer.WriteAttributeString("", column.Field.FieldAlias);
                    }
                    writer.WriteAttributeString("", column.Width.ToString());
                    writer.WriteAttributeString("", ((int)column.SortType).ToString());
                    writer.WriteAttributeString("", column.SummaryType);
                    writer.WriteEndElement();
                }

                foreach (GridColumn column in relationship.ChildGridGroups)
                {
                    writer.WriteStartElement("");
                    if (column.Field != null)
                    {
                        if (column.Field.IsRelatedEntityField)
                        {
                            writer.WriteAttributeString("", ((RelatedEntityFieldDescriptor)column.Field.FieldDescriptor).Relationship.RelationshipName);
                        }
                        writer.WriteAttributeString("", column.Field.FieldAlias);
                    }
                    writer.WriteAttributeString("", column.Width.ToString());
                    writer.WriteAttributeString("", ((int)column.SortType).ToString());
                    writer.WriteAttributeString("", column.SummaryType);
                    writer.WriteEndElement();
                }

                foreach (GridColumn column in relationship.ParentGridGroups)
                {
                    writer.WriteStartElement("");
                    if (column.Field != null)
                    {
                        if (column.Field.IsRelatedEntityField)
                        {
                            writer.WriteAttributeString("", ((RelatedEntityFieldDescriptor)column.Field.FieldDescriptor).Relationship.RelationshipName);
                        }
                        writer.WriteAttributeString("", column.Field.FieldAlias);
                    }
                    writer.WriteAttributeString("", column.Width.ToString());
                    writer.WriteAttributeString("", ((int)column.SortType).ToString());
                    writer.WriteAttributeString("", column.SummaryType);
                    writer.WriteEndElement();
                }

                writer.WriteEndElement();
            }

            foreach (CustomTable table in CTM.CustomTables)
            {
                writer.WriteStartElement("");
                writer.WriteAttributeString("", table.Name);

                // Filter, columns and groups are written only when the table has at least one
                // column, so a table with only groups saves none of them.
                if (table.GridColumns != null && table.GridColumns.Count > 0)
                {
                    if (!string.IsNullOrEmpty(table.GridFilter))
                    {
                        writer.WriteRaw(table.GridFilter);
                    }

                    foreach (GridColumn column in table.GridColumns)
                    {
                        writer.WriteStartElement("");
                        if (column.Field != null)
                        {
                            writer.WriteAttributeString("", column.Field.FieldAlias);
                        }
                        writer.WriteAttributeString("", column.Width.ToString());
                        writer.WriteAttributeString("", ((int)column.SortType).ToString());
                        writer.WriteAttributeString("", column.SummaryType);
                        writer.WriteEndElement();
                    }

                    foreach (GridColumn column in table.GridGroups)
                    {
                        writer.WriteStartElement("");
                        if (column.Field != null)
                        {
                            writer.WriteAttributeString("", column.Field.FieldAlias);
                        }
                        writer.WriteAttributeString("", column.Width.ToString());
                        writer.WriteAttributeString("", ((int)column.SortType).ToString());
                        writer.WriteAttributeString("", column.SummaryType);
                        writer.WriteEndElement();
                    }
                }

                // The screens element is written only when the table has screens; each entry
                // records the name, width and height.
                if (table.Screens.Count > 0)
                {
                    writer.WriteStartElement("");
                    foreach (Layout.Screen screen in table.Screens)
                    {
                        writer.WriteStartElement("");
                        writer.WriteAttributeString("", screen.Name);
                        writer.WriteAttributeString("", screen.ScreenWidth.ToString());
                        writer.WriteAttributeString("", screen.ScreenHeight.ToString());
                        writer.WriteEndElement();
                    }
                    writer.WriteEndElement();
                }

                writer.WriteEndElement();
            }

            writer.WriteEndElement();
            writer.WriteEndElement();
            writer.Flush();
            writer.Close();
            return settings.ToString();
        }

        /// <summary>
        /// A personal file, when present, takes priority over the default stored in the metadata;
        /// either text then goes to the string loader.
        /// </summary>
        public void LoadPersonalSettingsFromFile()
        {
            string settings = "";
            if (File.Exists(Globals.PersonalFile))
            {
                StreamReader reader = new StreamReader(Globals.PersonalFile);
                settings = reader.ReadToEnd();
                reader.Close();
            }
            else
            {
                settings = Globals.DefaultPersonalSettings;
            }
            LoadPersonalSettingsFromString(settings);
        }

        /// <summary>
        /// Null or empty text returns without changing anything. Otherwise the root element sets
        /// the welcome flag, and the container element is walked by nested loops that handle
        /// relationship and table elements until the container's end element.
        /// </summary>
        public void LoadPersonalSettingsFromString(string settings)
        {
            if (settings == null || settings.Length <= 0)
            {
                return;
            }

            XmlReaderSettings readerSettings = new XmlReaderSettings();
            XmlReader reader = XmlReader.Create(new StringReader(settings), readerSettings);

            // The local function reads from the reader declared above. TryParse sets the value to
            // false when it fails, so the global is first set to false and then reset to true by
            // the caller; a missing or invalid attribute ends as true.
            bool ReadShowWelcomeScreen()
            {
                bool showWelcomeScreen;
                bool parsed = bool.TryParse(reader[""], out showWelcomeScreen);
                Globals.ShowWelcomeScreen = showWelcomeScreen;
                return parsed;
            }

            reader.Read();
            while (reader.NodeType != XmlNodeType.None || !string.IsNullOrEmpty(reader.LocalName))
            {
                if (reader.NodeType == XmlNodeType.Element)
                {
                    string elementName = reader.LocalName ?? "";
                    if (elementName == "")
                    {
                        if (!ReadShowWelcomeScreen())
                        {
                            Globals.ShowWelcomeScreen = true;
                        }
                    }
                    else if (elementName == "")
                    {
                        do
                        {
                            reader.Read();
                            if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                            {
                                // The relationship is found by either of its names. Unknown
                                // relationships and empty elements are skipped, and the inner loop
                                // doesn't run for them.
                                Relationship relationship = GetRelationship(reader[""]);
                                if (relationship != null && !reader.IsEmptyElement)
                                {
                                    bool skipRead = false;
                                    // Existing personal settings are cleared first, so loaded
                                    // columns replace the old ones rather than adding to them.
                                    relationship.ClearAllPersonalSettings();
                                    do
                                    {
                                        if (!skipRead)
                                        {
                                            reader.Read();
                                        }
                                        // ReadOuterXml already moves the reader past the filter
                                        // element, so the next pass must not read again or it
                                        // would skip a node; skipRead covers that one pass.
                                        skipRead = false;

                                        if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                                        {
                                            GridColumn column = null;
                                            // An entry whose key attribute is missing or empty is
                                            // skipped and creates no column.
                                            if (!string.IsNullOrEmpty(reader[""]))
                                            {
                                                string sortType = reader[""];
                                                if (string.IsNullOrEmpty(sortType))
                                                {
                                                    sortType = "0";
                                                }
                                                string relatedRelationshipName = reader[""];
                                                if (!string.IsNullOrEmpty(relatedRelationshipName))
                                                {
                                                    Relationship relatedRelationship = GetRelationship(relatedRelationshipName);
                                                    // Columns from a related entity are looked up
                                                    // through the named related relationship, so the
                                                    // field resolves in that related context.
                                                    column = new GridColumn((FieldClass)relationship.ChildTable.GetField(reader[""], relatedRelationship, true), Parser.GetIntValue(reader[""]), (GridColumn.SortIndicator)Parser.GetIntValue(sortType), reader[""]);
                                                }
                                                else
                                                {
                                                    column = new GridColumn((FieldClass)relationship.ChildTable.GetField(reader[""]), Parser.GetIntValue(reader[""]), (GridColumn.SortIndicator)Parser.GetIntValue(sortType), reader[""]);
                                                }
                                            }
                                            if (column != null)
                                            {
                                                relationship.AddChildGridColumn(column);
                                            }
                                        }
                                        else if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                                        {
                                            GridColumn column = null;
                                            if (!string.IsNullOrEmpty(reader[""]))
                                            {
                                                string sortType = reader[""];
                                                if (string.IsNullOrEmpty(sortType))
                                                {
                                                    sortType = "0";
                                                }
                                                column = new GridColumn((FieldClass)relationship.ParentTable.GetField(reader[""]), Parser.GetIntValue(reader[""]), (GridColumn.SortIndicator)Parser.GetIntValue(sortType), reader[""]);
                                            }
                                            if (column != null)
                                            {
                                                relationship.AddParentGridColumn(column);
                                            }
                                        }
                                        else if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                                        {
                                            GridColumn column = null;
                                            if (!string.IsNullOrEmpty(reader[""]))
                                            {
                                                string sortType = reader[""];
                                                if (string.IsNullOrEmpty(sortType))
                                                {
                                                    sortType = "0";
                                                }
                                                column = new GridColumn((FieldClass)relationship.ParentTable.GetField(reader[""]), Parser.GetIntValue(reader[""]), (GridColumn.SortIndicator)Parser.GetIntValue(sortType), reader[""]);
                                            }
                                            if (column != null)
                                            {
                                                // Groups are added straight to the lists, while
                                                // columns go through AddChildGridColumn and
                                                // AddParentGridColumn.
                                                relationship.ParentGridGroups.Add(column);
                                            }
                                        }
                                        else if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                                        {
                                            GridColumn column = null;
                                            if (!string.IsNullOrEmpty(reader[""]))
                                            {
                                                string sortType = reader[""];
                                                if (string.IsNullOrEmpty(sortType))
                                                {
                                                    sortType = "0";
                                                }
                                                column = new GridColumn((FieldClass)relationship.ChildTable.GetField(reader[""]), Parser.GetIntValue(reader[""]), (GridColumn.SortIndicator)Parser.GetIntValue(sortType), reader[""]);
                                            }
                                            if (column != null)
                                            {
                                                relationship.ChildGridGroups.Add(column);
                                            }
                                        }
                                        else if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                                        {
                                            relationship.GridFilter = reader.ReadOuterXml();
                                            skipRead = true;
                                        }
                                    } while (reader.NodeType != XmlNodeType.EndElement || reader.LocalName != "");
                                }
                            }
                            else if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                            {
                                // Table settings are not cleared before loading, so loading twice
                                // adds the columns and groups again.
                                CustomTable table = CTM[reader[""]];
                                if (table != null && !reader.IsEmptyElement)
                                {
                                    bool skipRead = false;
                                    do
                                    {
                                        if (!skipRead)
                                        {
                                            reader.Read();
                                        }
                                        skipRead = false;

                                        if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                                        {
                                            GridColumn column = null;
                                            if (!string.IsNullOrEmpty(reader[""]))
                                            {
                                                string sortType = reader[""];
                                                if (string.IsNullOrEmpty(sortType))
                                                {
                                                    sortType = "0";
                                                }
                                                column = new GridColumn((FieldClass)table.GetField(reader[""]), Parser.GetIntValue(reader[""]), (GridColumn.SortIndicator)Parser.GetIntValue(sortType), reader[""]);
                                            }
                                            if (column != null)
                                            {
                                                table.GridColumns.Add(column);
                                            }
                                        }
                                        else if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                                        {
                                            GridColumn column = null;
                                            if (!string.IsNullOrEmpty(reader[""]))
                                            {
                                                string sortType = reader[""];
                                                if (string.IsNullOrEmpty(sortType))
                                                {
                                                    sortType = "0";
                                                }
                                                column = new GridColumn((FieldClass)table.GetField(reader[""]), Parser.GetIntValue(reader[""]), (GridColumn.SortIndicator)Parser.GetIntValue(sortType), reader[""]);
                                            }
                                            if (column != null)
                                            {
                                                table.GridGroups.Add(column);
                                            }
                                        }
                                        else if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                                        {
                                            table.GridFilter = reader.ReadOuterXml();
                                            skipRead = true;
                                        }
                                        else if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                                        {
                                            do
                                            {
                                                reader.Read();
                                                if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "")
                                                {
                                                    string screenName = reader[""];
                                                    string screenWidth = reader[""];
                                                    string screenHeight = reader[""];
                                                    foreach (Layout.Screen screen in table.Screens)
                                                    {
                                                        if ((screen.Name ?? "") == (screenName ?? ""))
                                                        {
                                                            // A width or height that Parser gives as 0 is
                                                            // replaced by 800 or 600; only screens already on
                                                            // the table are updated, matched by name.
                                                            screen.ScreenWidth = Parser.GetIntValue(screenWidth);
                                                            if (screen.ScreenWidth == 0)
                                                            {
                                                                screen.ScreenWidth = 800;
                                                            }
                                                            screen.ScreenHeight = Parser.GetIntValue(screenHeight);
                                                            if (screen.ScreenHeight == 0)
                                                            {
                                                                screen.ScreenHeight = 600;
                                                            }
                                                        }
                                                    }
                                                }
                                            } while (reader.NodeType != XmlNodeType.EndElement || reader.LocalName != "");
                                        }
                                    } while (reader.NodeType != XmlNodeType.EndElement || reader.LocalName != "");
                                }
                            }
                        } while (reader.NodeType != XmlNodeType.EndElement || (reader.LocalName != "" && reader.LocalName != ""));
                    }
                }
                // Steps past the node the last handler stopped on, so the outer loop moves on to
                // the next element.
                reader.Read();
            }
        }

        #endregion


        #region User Permissions

        /// <summary>
        /// Compares the current user's role name with a fixed value; reads ActFwk without a null
        /// check, so it throws before Initialize.
        /// </summary>
        public bool IsBrowseUser
        {
            get
            {
                return ActFwk.CurrentUser.Role.Name == "";
            }
        }

        public bool UserCanDelete
        {
            get
            {
                // Unlike the other role checks, this one returns false when ActFwk is null instead
                // of dereferencing it.
                return ActFwk != null && ActFwk.CurrentUser.AllowDelete;
            }
        }

        public bool IsUserAdministrator
        {
            get
            {
                // Compares the role ID, as text, with a fixed value; IsUserManager below uses the
                // same pattern with its own value.
                return ActFwk.CurrentUser.Role.RoleID.ToString() == "";
            }
        }

        public bool IsUserManager
        {
            get
            {
                return ActFwk.CurrentUser.Role.RoleID.ToString() == "";
            }
        }

        public bool IsRemoteDatabase
        {
            get
            {
                // True when the framework reports that the open database is a subscriber in
                // synchronization.
                return ActFwk.SynchronizationManager.IsSubscriberDB;
            }
        }

        /// <summary>
        /// Without the contact entity, the permissions field or a value, the flags are replaced by
        /// ReplaceFieldValues alone. A value containing a fixed marker leaves the flags as they
        /// are. Any other value adds ReplaceFieldValues to the flags already set.
        /// </summary>
        public void SetPermissionsFlags()
        {
            if (ATM[EntityTypes.Contact] == null)
            {
                UserPermissions = UserPermissionsList.ReplaceFieldValues;
                return;
            }

            FieldClass permissionsField = (FieldClass)ATM[EntityTypes.Contact].GetField("");
            if (permissionsField == null)
            {
                UserPermissions = UserPermissionsList.ReplaceFieldValues;
                return;
            }

            string permissions = permissionsField.GetValue(ActFwk.CurrentUser.Contact).ToString();
            if (permissions == null)
            {
                UserPermissions = UserPermissionsList.ReplaceFieldValues;
                return;
            }

            if (permissions.Contains(""))
            {
                return;
            }

            UserPermissions |= UserPermissionsList.ReplaceFieldValues;
        }

        public bool CanIUserPermission(UserPermissionsList permission)
        {
            // Every bit of the requested value must be set. If UserPermissions holds only
            // ReplaceFieldValues, asking for that flag gives true, asking for that flag combined
            // with another gives false, and asking for zero always gives true.
            return (UserPermissions & permission) == permission;
        }

        public User DesignerUser
        {
            get
            {
                // FindUser runs twice on the first read that succeeds; a failed lookup is not
                // cached, so each read scans the users again until one is found.
                if (_DesignerUser == null && FindUser("") != null)
                {
                    _DesignerUser = FindUser("");
                }
                return _DesignerUser;
            }
        }

        public Contact DesignerContact
        {
            get
            {
                // The contact is taken once from the designer user and cached; while that user
                // can't be found, this returns null.
                if (_DesignerUserContact == null && DesignerUser != null)
                {
                    _DesignerUserContact = DesignerUser.Contact;
                }
                return _DesignerUserContact;
            }
        }

        private User FindUser(string logOn)
        {
            User[] users = ActFwk.Users.Users;
            for (int i = 0; i < users.Length; i++)
            {
                User user = users[i];
                // Linear scan in framework order; null log-ons count as empty text, and the first
                // match wins.
                if ((user.UserLogOn ?? "") == (logOn ?? ""))
                {
                    return user;
                }
            }
            return null;
        }

        public bool IsLicenseUnlocked()
        {
            // Delegates to the license manager singleton; nothing is cached here.
            return QLicenseManager.Instance.IsLicenseActivated();
        }

        internal void InvokeFrameworkMethod()
        {
            try
            {
                EVLEVAN.Logging.Logger.Instance.Log("");
                // Looks up a public instance method by a fixed name on the runtime type of ActFwk
                // and invokes it with no arguments. A missing method is only logged, and any
                // exception from the lookup or the call is logged with its message and not
                // rethrown.
                MethodInfo method = ActFwk.GetType().GetMethod("", BindingFlags.Instance | BindingFlags.Public);
                if (method != null)
                {
                    method.Invoke(ActFwk, null);
                }
                else
                {
                    EVLEVAN.Logging.Logger.Instance.Log("");
                }
            }
            catch (Exception ex)
            {
                EVLEVAN.Logging.Logger.Instance.Log("" + ex.Message, EVLEVAN.Logging.LogLevel.Error);
            }
        }

        #endregion
    }
}
