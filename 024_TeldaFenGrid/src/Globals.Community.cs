/*
 * Holds process-wide static state and helpers for the grid add-in. Initialize must run first: it
 * builds the log, personal-settings, template and scripts paths under the roaming and local
 * application data folders from UserSettingsFolder and the current Act database, and creates the
 * folders it needs. A progress form runs on its own thread, driven by the ShowUpdatingForm flag
 * that its display loop polls and that UpdatingFormUpdateText marshals text into. The remaining
 * helpers stand alone: Office detection through the registry, composing Outlook mail, binary and
 * XML serialization to strings, and a control-tree dump written through sw.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.ComponentModel;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Xml.Serialization;

using Microsoft.Office.Interop.Outlook;
using Microsoft.Win32;

using System.Diagnostics;
using System.Runtime.InteropServices;

using Act.Framework.CustomEntities;
using Act.Framework.Entities;
using Act.Framework.Users;
using Act.Framework;

using QWhale.Editor;

using TeldaFen.Licensing;

namespace TeldaFen.Grid
{
    /// <summary>
    /// Globals class
    /// </summary>
    public partial class Globals
	{
        public Globals () : base () {
        }

		/// <summary>
		/// Set by Initialize to ApplicationData\UserSettingsFolder\&lt;current
		/// database&gt;\NorrerenLite.log.
		/// </summary>
		public static string LogFile;

		/// <summary>
		/// Chosen by Initialize only while it is empty, so a value assigned before Initialize runs
		/// is kept.
		/// </summary>
		public static string PersonalFile;

		/// <summary>
		/// Set by Initialize to the folder that holds this assembly.
		/// </summary>
		public static string ProgramFilesFolder;

		public static string TemplateFolder;

		/// <summary>
		/// Set by Initialize to the Act.Framework folder under the local application data settings
		/// folder, which createLocalUserSettingsFolders creates.
		/// </summary>
		public static string ScriptsFolder;

		public static bool ShowNavBarGroups = true;

        public enum FieldDescriptorTypes
        {
            Contact,
            Company,
            Group
        }

        // Flag indicating the update form is visible
        public static bool _ShowUpdatingForm = false;

        // Update form
        private static Updating m_UpdatingForm;

		// Fields

		/// <summary>
		/// A regular StreamWriter to capture syntax to scripts
		/// </summary>
		public static StreamWriter sw;

        private static bool _ShowWelcomeScreen = true;

        private static bool _AllowSolutionPlace = true;

		public static bool DoNotSavePersonalSettings = false;

        public static string DefaultPersonalSettings;

        public static object temp2;

        /// <summary>
        /// Delegate for event when entity is closed
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e">EventArgs</param>
        public delegate void EntityManagerClosedEventHandler (object sender, EventArgs e);

        /// <summary>
        /// Event when entity is closed
        /// </summary>
        public static event EntityManagerClosedEventHandler EntityManagerClosed;

        /// <summary>
        /// Delegate for event that fires when entity is opening
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e">EventArgs</param>
        public delegate void EntityManagerOpeningEventHandler (object sender, EventArgs e);

        /// <summary>
        /// Event that fires when entity is opening
        /// </summary>
        public static event EntityManagerOpeningEventHandler EntityManagerOpening;

        /// <summary>
        /// List of Lookups
        /// </summary>
        public static List<CustomSubEntity> LookupList = new List<CustomSubEntity> ();

        // Methods

        /// <summary>
        /// Gets the version.
        /// </summary>
        public static string Version => FileVersionInfo.GetVersionInfo (Assembly.GetExecutingAssembly ().Location).FileVersion;

        /// <summary>
        /// Initializes the specified act framework.
        /// </summary>
        public static void Initialize ( MetaDataManager actMetaData )
        {
            // The log path is assigned before Log.Init, and logging is ready before the folder
            // helpers run because they log each folder they create.
            LogFile = Environment.GetFolderPath (Environment.SpecialFolder.ApplicationData)
                    + @"\" + Globals.UserSettingsFolder + @"\"
                    + actMetaData.ActFwk.CurrentDatabase + @"\" + @"NorrerenLite.log";

            Log.Init ();
            Log.WriteToLog ("Log initialised", Log.DiagnosticLevel.InfoLog);

            createUserSettingsFolders ();
            createLocalUserSettingsFolders ();

            if ( string.IsNullOrEmpty (PersonalFile) ) {
                PersonalFile = Environment.GetFolderPath (Environment.SpecialFolder.ApplicationData)
                    + @"\" + Globals.UserSettingsFolder + @"\"
                    + actMetaData.ActFwk.CurrentDatabase + @"\" + "Personal.xml";

                if ( !File.Exists (PersonalFile) )
                    PersonalFile = Environment.GetFolderPath (Environment.SpecialFolder.ApplicationData)
                        + @"\" + Globals.UserSettingsFolder + @"\" 
                        + actMetaData.ActFwk.CurrentDatabase + @"\" + actMetaData.ActFwk.CurrentUser.UserLogOn.Replace (@"\", @"_") + ".xml";
            }

            // Populate ProgramFiles dir
            ProgramFilesFolder = Path.GetDirectoryName (typeof (Globals)
                .Assembly.Location);
            Log.WriteToLog ($"Program Files folder {ProgramFilesFolder}", Log.DiagnosticLevel.InfoLog);

            // Templates live under My Documents and the folder is created here when missing.
            string MyDocsLocation = Environment.GetFolderPath (Environment.SpecialFolder.Personal) + @"\Templates";

            if ( !Directory.Exists (MyDocsLocation) ) {
                Directory.CreateDirectory (MyDocsLocation);
            }

            // Populate Template dir
            TemplateFolder = MyDocsLocation;

            // Populate Scripts dir
            ScriptsFolder = Environment.GetFolderPath (Environment.SpecialFolder.LocalApplicationData)
                + @"\" + Globals.UserSettingsFolder + @"\Act.Framework";

            Log.WriteToLog ($"Program Files folder {ProgramFilesFolder}", Log.DiagnosticLevel.InfoLog);
        }

        /// <summary>
        /// Creates the user settings folders in the roaming application data folder.
        /// </summary>
        private static void createUserSettingsFolders ()
        {
            // Creates three nested levels in order: the company folder, then UserSettingsFolder
            // (company\product), then its Act.Framework subfolder. Folders that already exist are
            // left alone.
            string appDataFolder = Environment.GetFolderPath (Environment.SpecialFolder.ApplicationData);

            if ( !Directory.Exists (appDataFolder + @"\" + Constants.COMPANYNAME + @"\") )
            {
                Log.WriteToLog ("Creating folder " + appDataFolder + @"\" + Constants.COMPANYNAME + @"\", Log.DiagnosticLevel.InfoLog);
                Directory.CreateDirectory (appDataFolder + @"\" + Constants.COMPANYNAME + @"\");
            }

            if ( !Directory.Exists (appDataFolder + @"\" + Globals.UserSettingsFolder) )
            {
                Directory.CreateDirectory (appDataFolder + @"\" + Globals.UserSettingsFolder);
                Log.WriteToLog ("Creating folder " + appDataFolder + @"\" + Globals.UserSettingsFolder, Log.DiagnosticLevel.InfoLog);
            }

            if ( !Directory.Exists (appDataFolder + @"\" + Globals.UserSettingsFolder + @"\Act.Framework") )
            {
                Directory.CreateDirectory (appDataFolder + @"\" + Globals.UserSettingsFolder + @"\Act.Framework");
                Log.WriteToLog ("Creating folder " + appDataFolder + @"\" + Globals.UserSettingsFolder + @"\Act.Framework", Log.DiagnosticLevel.InfoLog);
            }
        }

        /// <summary>
        /// Creates the user settings folders in the local application data folder.
        /// </summary>
        private static void createLocalUserSettingsFolders ()
        {
            // Creates the same three levels as createUserSettingsFolders, but under the local
            // application data folder. Its Act.Framework folder is the one Initialize stores as
            // ScriptsFolder.
            string localAppDataFolder = Environment.GetFolderPath (Environment.SpecialFolder.LocalApplicationData);

            if ( !Directory.Exists (localAppDataFolder + @"\" + Constants.COMPANYNAME + @"\") )
            {
                Log.WriteToLog ("Creating folder " + localAppDataFolder + @"\" + Constants.COMPANYNAME + @"\", Log.DiagnosticLevel.InfoLog);
                Directory.CreateDirectory (localAppDataFolder + @"\" + Constants.COMPANYNAME + @"\");
            }

            if ( !Directory.Exists (localAppDataFolder + @"\" + Globals.UserSettingsFolder) )
            {
                Directory.CreateDirectory (localAppDataFolder + @"\" + Globals.UserSettingsFolder);
                Log.WriteToLog ("Creating folder " + localAppDataFolder + @"\" + Globals.UserSettingsFolder, Log.DiagnosticLevel.InfoLog);
            }

            if ( !Directory.Exists (localAppDataFolder + @"\" + Globals.UserSettingsFolder + @"\Act.Framework") )
            {
                Directory.CreateDirectory (localAppDataFolder + @"\" + Globals.UserSettingsFolder + @"\Act.Framework");
                Log.WriteToLog ("Creating folder " + localAppDataFolder + @"\" + Globals.UserSettingsFolder + @"\Act.Framework", Log.DiagnosticLevel.InfoLog);
            }
        }

        /// <summary>
        /// Starts the hook.
        /// </summary>
        public static void StartHook ()
        {
        }

        /// <summary>
        /// Stops the hook.
        /// </summary>
        public static void StopHook ()
        {
        }

        /// <summary>
        /// Gets or sets a value indicating whether [show updating form].
        /// </summary>
        public static bool ShowUpdatingForm
        {
            // Both accessors pass an empty modifier, so a form shown through this property gets an
            // empty display text.
            get
            {
                return get_ShowUpdatingForm ("");
            }
            set
            {
                set_ShowUpdatingForm ("", value);
            }
        }

        /// <summary>
        /// Gets the show updating form.
        /// </summary>
        /// <param name="modifier">The modifier.</param>
        /// <returns></returns>
        public static bool get_ShowUpdatingForm (string modifier)
        {
            // Returns the shared flag that threadProc polls to decide when to close the form.
            return _ShowUpdatingForm;
        }

        /// <summary>
        /// Updatings the form update text.
        /// </summary>
        /// <param name="updateText">The update text.</param>
        public static void UpdatingFormUpdateText (string updateText)
        {
            // Copying the field keeps the checks and the update on one instance even if another
            // display thread replaces m_UpdatingForm. Before the form's handle exists, or after
            // the form has been disposed, the text is dropped silently.
            var form = m_UpdatingForm;
            if ( form == null || !form.IsHandleCreated )
                return;

            // Calls from other threads are queued with BeginInvoke to the thread that owns the
            // form, so the caller does not wait for the label to change.
            if ( form.InvokeRequired )
                form.BeginInvoke (new MethodInvoker (() => form.lblProgress.Text = updateText));
            else
                form.lblProgress.Text = updateText;
        }

        /// <summary>
        /// Sets the show updating form.
        /// </summary>
        /// <param name="modifier">The modifier.</param>
        /// <param name="value">if set to <c>true</c> [value].</param>
        public static void set_ShowUpdatingForm (string modifier, bool value)
        {
            // Setting false only clears the flag; the display thread sees it on its next poll,
            // within about 100 ms, and closes the form. Setting true starts a new display thread
            // every time, even if a form is already showing.
            _ShowUpdatingForm = value;

            // Show the update form
            if ( value ) {
                // The closure hands modifier to threadProc, which uses it as the form's display
                // text.
                Thread formThr = new Thread (new ParameterizedThreadStart (data => threadProc (modifier)));
                formThr.Start (modifier);
            }
        }

        /// <summary>
        /// Thread procedure.
        /// </summary>
        /// <param name="Data">The display text.</param>
        private static void threadProc (object Data)
        {
            // Create a new instance of the update form
            m_UpdatingForm = new Updating ();
            // The form is created on this thread, so this thread owns its handle. The local copy
            // makes sure this thread closes the form it created even if a later call replaces
            // m_UpdatingForm.
            Updating form = m_UpdatingForm;

            m_UpdatingForm.FormClosed += (new FormClosedEventHandler ((object sending, FormClosedEventArgs args) => { }));
            // Set the display text
            m_UpdatingForm.DisplayText = (string)Data;

            // Show the form
            m_UpdatingForm.TopMost = true;
            // Show is non-modal and this thread has no Application.Run loop, so the loop below
            // pumps messages with DoEvents every 100 ms until ShowUpdatingForm becomes false.
            m_UpdatingForm.Show ();

            // Wait while the update form is visible
            do {
                // Just sleep while we are waiting for the other thread 
                System.Threading.Thread.Sleep (100);
                // Allow processing of messages for form
                System.Windows.Forms.Application.DoEvents ();
            } while ( ShowUpdatingForm );
            // After Dispose the handle is gone, so UpdatingFormUpdateText returns early for this
            // form.
            form.Close ();
            form.Dispose ();
        }

        public static void FeatureNotAvailable () {
            // Shows the dialog modally and disposes it once the user closes it.
            var featureNotAvailable = new TeldaFenLiteFeatureNotAvailable ();
            featureNotAvailable.ShowDialog ();
            featureNotAvailable.Dispose ();
        }

        /// <summary>
        /// Called when [entity manager closed].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        public static void OnEntityManagerClosed (object sender, EventArgs e)
        {
            // With no subscribers the event is null and nothing is raised.
            if ( Globals.EntityManagerClosed != null )
                Globals.EntityManagerClosed (sender, e);
        }

        /// <summary>
        /// Called when [entity manager opening].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        public static void OnEntityManagerOpening (object sender, EventArgs e)
        {
            // Raises EntityManagerOpening to any subscribers and does nothing when there are none.
            if ( Globals.EntityManagerOpening != null )
                Globals.EntityManagerOpening (sender, e);
        }

        public static bool ShowWelcomeScreen {
            get { return _ShowWelcomeScreen; }
            set { _ShowWelcomeScreen = value; }
        }

        public static bool AllowSolutionPlace {
            get { return _AllowSolutionPlace; }
            set { _AllowSolutionPlace = value; }
        }

        public enum MSApplications
        {
            Word,
            Access,
            Excel,
            Outlook
        }

        /// <summary>
        /// Detects an installation by whether the application's ProgID key, for example
        /// Excel.Application, exists under HKEY_CLASSES_ROOT. Only a SecurityException while
        /// reading the registry is caught; it is logged and turned into false.
        /// </summary>
        public static bool OfficeIsInstalled (MSApplications app)
        {
            try
            {
                string keyName = "";

                switch (app)
                {
                    case MSApplications.Access:
                        keyName = @"Access.Application";
                        break;
                    case MSApplications.Word:
                        keyName = @"Word.Application";
                        break;
                    case MSApplications.Excel:
                        keyName = @"Excel.Application";
                        break;
                    case MSApplications.Outlook:
                        keyName = @"Outlook.Application";
                        break;
                }

                var rKey = Registry.ClassesRoot;
                using (var key = rKey.OpenSubKey(keyName))
                    return key != null;
            }
            catch (System.Security.SecurityException secEx)
            {
                Log.WriteToLog($"Could not check Microsoft Office installation {app.ToString ()}", secEx, Log.DiagnosticLevel.ErrorLog);
                return false;
            }
        }

        /// <summary>
        /// Plain-text message with no attachments.
        /// </summary>
        public static bool SendEmailViaOutlook (string to, string cc, string subject, string body, int folder)
        {
            return SendEmailViaOutlook (to, cc, subject, body, folder, OlBodyFormat.olFormatPlain, new string[] { });
        }

        public static bool SendEmailViaOutlook (string to, string cc, string subject, string body, int folder, string[] attachments)
        {
            return SendEmailViaOutlook (to, cc, subject, body, folder, OlBodyFormat.olFormatPlain, attachments);
        }

        /// <summary>
        /// Does not send by itself: it opens a new Outlook message filled in for the user to
        /// review, and returns true once it is displayed. Without Outlook it shows a message box
        /// and returns false. Any exception while building the message, including one from a null
        /// attachments array, is logged and returns false.
        /// </summary>
        public static bool SendEmailViaOutlook (string to, string cc, string subject, string body, int folder, OlBodyFormat bodyFormat, string[] attachments)
        {
			if ( OfficeIsInstalled (Globals.MSApplications.Outlook) )
			{
				try
				{
					// Creates the COM object for this class id and casts it to the Outlook
					// application interface.
					Microsoft.Office.Interop.Outlook.Application outlookApp = (Microsoft.Office.Interop.Outlook.Application)Activator.CreateInstance (Type.GetTypeFromCLSID (new Guid ("0006F03A-0000-0000-C000-000000000046")));
					MailItem mailItem = (MailItem)outlookApp.CreateItem (OlItemType.olMailItem);

					mailItem.BodyFormat = bodyFormat;
					mailItem.To = to;
					// CC is set only when non-empty, and null or empty attachment paths are
					// skipped.
					if ( cc != null && cc != "" )
					{
						mailItem.CC = cc;
					}
					mailItem.Subject = subject;
					mailItem.Body = body;
					foreach ( string attachment in attachments )
					{
						if ( !string.IsNullOrEmpty (attachment) )
						{
							mailItem.Attachments.Add (attachment, System.Type.Missing, System.Type.Missing, System.Type.Missing);
						}
					}
					// Opens the message in an Outlook window instead of sending it.
					mailItem.Display (System.Type.Missing);
				}
				catch (System.Runtime.InteropServices.COMException ex)
				{
					Log.WriteToLog ("Could not send e-mail via Outlook.", ex, Log.DiagnosticLevel.ErrorLog);
					return false;
				}
				catch (System.Exception ex)
				{
					Log.WriteToLog ("Could not send e-mail via Outlook.", ex, Log.DiagnosticLevel.ErrorLog);
					return false;
				}

				return true;
			}
			MessageBox.Show ("To send e-mail, please install Microsoft Outlook.");

            return false;
        }

        /// <summary>
        /// Deserialize an ASCII encoded base 64 string to it's native object
        /// </summary>
        /// <param name="s"></param>
        /// <returns></returns>
        public static object DeserializeObject (string s)
        {
            System.Runtime.Serialization.Formatters.Binary.BinaryFormatter bf;
            MemoryStream ms;

            // Reverses SerializeObject. Null or empty input gives null, and text that is not valid
            // Base64 throws from Convert.FromBase64String. Because SerializeObject returns an
            // empty string on failure, a failed serialization comes back here as null.
            if ( string.IsNullOrEmpty (s) ) return null;

            bf = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter ();
            ms = new MemoryStream (Convert.FromBase64String (s));

            using ( ms )
            {
                if ( !String.IsNullOrEmpty (s) )
                {
                    return bf.Deserialize (ms);
                }
            }
            return null;
        }

		/// <summary>
		/// Serialize an object into an ASCII encoded base 64 string
		/// </summary>
		/// <param name="o"></param>
		/// <returns></returns>
		public static string SerializeObject (object o)
		{
            System.Runtime.Serialization.Formatters.Binary.BinaryFormatter bf;
            MemoryStream ms;

			// Writes the object with BinaryFormatter and returns the bytes as Base64. Any failure,
			// such as a type not marked serializable, is logged and returns an empty string
			// instead of throwing.
			bf = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter ();
			ms = new MemoryStream ();
			try
			{
				bf.Serialize (ms, o);
				return Convert.ToBase64String(ms.ToArray ());
			}
			catch (System.Exception ex) {
				Log.WriteToLog("Could not serialize object.", ex, Log.DiagnosticLevel.ErrorLog);
				return string.Empty;
			}
			finally
			{
				// ToArray has already copied the bytes, so the stream can be closed on both the
				// success and failure paths.
				ms.Close ();
			}
        }

        /// <summary>
        /// Serializes the object to XML.
        /// </summary>
        /// <param name="o">The o.</param>
        /// <returns></returns>
        public static string SerializeObjectToXML (object o)
        {
            // Uses the object's runtime type, so a derived instance is written with its own
            // members. A null argument throws, and exceptions from XmlSerializer are not caught.
            StringBuilder sb = new StringBuilder();
            StringWriter tw = new StringWriter(sb);
            XmlSerializer serldr = new XmlSerializer(o.GetType());

            serldr.Serialize (tw, o);

            return sb.ToString ();
        }

        /// <summary>
        /// Deserializes the object from XML.
        /// </summary>
        /// <param name="sXML">The s XML.</param>
        /// <param name="type">The type.</param>
        /// <returns></returns>
        public static object DeserializeObjectFromXML (string sXML, Type type)
        {
            // The type must match the root element written by SerializeObjectToXML; a mismatch or
            // malformed XML throws from Deserialize.
            StringReader tr = new StringReader(sXML);
            XmlSerializer serializer = new XmlSerializer (type);

            return serializer.Deserialize (tr);
        }

        /// <summary>
        /// Dirty little diag tool for dumping the control tree
        /// </summary>
        /// <param name="c"></param>
        public static void OutputControlList (Control c, int indent)
        {
            // Requires sw to be open. Writes one line per control, depth first, indented four
            // spaces per level: at indent 2 a Button named btnOk becomes eight spaces, Button, a
            // tab and btnOk.
            sw.WriteLine ("".PadLeft (indent * 4, ' ') + c.GetType ().Name + "\t" + c.Name);

            if ( c.Controls.Count > 0 )
            {
                foreach ( Control cc in c.Controls )
                {
                    OutputControlList (cc, indent + 1);
                }
            }
        }
    }
}
