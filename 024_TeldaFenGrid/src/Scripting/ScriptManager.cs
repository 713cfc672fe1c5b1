/*
 * Keeps a project's script definitions, compiles the enabled ones into one VB assembly, creates
 * objects from the compiled classes for screens, Ultra screens, fields and host-application
 * events, and forwards host events to them. Scripts enter through AddScript or Deserialize, and
 * both replace any script with the same name. CompileScripts empties the scripts folder, writes
 * each enabled, named script to a .vb file and compiles those files, keeping the assembly only
 * when there are no errors. Each lookup builds a type name from the global namespace, prefix, a
 * cleaned name and suffix, then creates an instance with Activator. Event-script objects are
 * cached until ResetACTScript, and handlers only fire between RegisterGlobalScriptEvents and
 * UnRegisterGlobalScriptEvents.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Xml;
using Act.Framework;
using Act.Framework.Histories;
using Act.Framework.Opportunities;
using Act.Shared.Diagnostics;
using Act.Shared.Windows.Forms;
using Act.UI;
using TeldaFen.Grid.Layout;

namespace TeldaFen.Grid.Scripting
{
	/// <summary>
	/// This class contains the list of scripts for a screen.
	/// </summary>
	public class ScriptManager
	{
		/// <summary>
		/// Trigger events for the scripts.
		/// </summary>
		public enum Events
		{
			/// <summary>
			/// The script is specific to a screen.
			/// </summary>
			Screen = 0,
			/// <summary>
			/// The script is triggered on exit from a field.
			/// </summary>
			ExitField = 5,
			/// <summary>
			/// The script is triggered when ACT Activity occurs.
			/// </summary>
			ACT = 1,
			/// <summary>
			/// The script is for an Ultra screen.
			/// </summary>
			Ultra = 6
		}

		/// <summary>
		/// Gives the ACT and exit-field script constructors the framework, the UI object and
		/// itself; the screen and Ultra constructors take actFwk and actApp from the fields below
		/// instead.
		/// </summary>
		private MetaDataManager metaDataMgr;
		/// <summary>
		/// Backing list for every script, in insertion order, which decides which script wins in
		/// the first-match lookups and the order in which scripts receive events. Public accessors
		/// return new lists, so callers cannot change this one through them.
		/// </summary>
		private List<Script> scripts = new List<Script>();
		/// <summary>
		/// Assigned only by CompileScripts after an error-free compile; a failed or skipped compile
		/// leaves the earlier assembly in place, and while it is null every lookup returns null.
		/// </summary>
		private Assembly scriptAssembly;
		/// <summary>
		/// Cache of event-script objects keyed by full type name; an entry can hold null after
		/// failed construction, and the whole table is replaced by ResetACTScript.
		/// </summary>
		private Hashtable scriptObjs = new Hashtable();
		/// <summary>
		/// Passed, with actApp, as the first two constructor arguments to screen and Ultra script
		/// classes.
		/// </summary>
		private ActFramework actFwk;
		private ActApplication actApp;

		public ScriptManager(ActFramework actFwk, ActApplication actApp, MetaDataManager metaDataMgr)
		{
			// Only references are stored; no scripts are loaded and Assembly stays null until
			// CompileScripts succeeds.
			this.actFwk = actFwk;
			this.actApp = actApp;
			this.metaDataMgr = metaDataMgr;
		}

		/// <summary>
		/// Gets the meta data manager instance.
		/// </summary>
		private MetaDataManager MetadataManager => this.metaDataMgr;

		/// <summary>
		/// Gets the assmebly created after all script have been compiled.
		/// </summary>
		public Assembly Assembly => this.scriptAssembly;

		/// <summary>
		/// Add a new script.
		/// </summary>
		public void AddScript(Script script)
		{
			// Names are compared with string ==, which is ordinal and case-sensitive, so "Global"
			// and "global" count as different scripts.
			Script scrExistScript = null;

			// If several scripts shared the name, only the last one found would be removed;
			// AddScript itself never leaves two behind.
			foreach (Script scr in this.Scripts)
			{
				if (scr.Name == script.Name)
					scrExistScript = scr;
			}

			if (scrExistScript != null)
				DeleteScript(scrExistScript);

			// The new script always goes to the end, so replacing a script also moves it to the
			// back of the lookup and event order.
			this.scripts.Add(script);
		}

		/// <summary>
		/// Delete a script.
		/// </summary>
		public void DeleteScript(Script script)
		{
			// Removes the first entry equal to the argument and does nothing if there is none.
			this.scripts.Remove(script);
		}


		/// <summary>
		/// Remove all scripts from the list.
		/// </summary>
		public void ClearScripts() => this.scripts.Clear();

		/// <summary>
		/// Resets the ACT scripts.
		/// </summary>
		public void ResetACTScript()
		{
			// Because the cache key is only the type name, objects cached before a recompile would
			// otherwise keep being returned instead of objects from the new assembly.
			this.scriptObjs = new Hashtable();
		}

		/// <summary>
		/// Gets the collection of scripts for the screen.
		/// </summary>
		/// <param name="screen"></param>
		/// <returns>Scripts for the screen.</returns>
		public List<Script> get_Scripts(Screen screen)
		{
			// Matches with ==; a screen with no scripts gives an empty list, never null.
			List<Script> screenScripts = new List<Script>();

			foreach (Script script in this.scripts)
			{
				if (script.Screen == screen)
					screenScripts.Add(script);
			}

			return screenScripts;
		}

		/// <summary>
		/// Returns all the scripts for the current project.
		/// </summary>
		public List<Script> Scripts
		{
			get
			{
				// Returns a copy, so a caller can call AddScript or DeleteScript while enumerating
				// the result.
				List<Script> oScripts = new List<Script>();

				foreach (Script script in this.scripts)
				{
					oScripts.Add(script);
				}

				return oScripts;
			}
		}

		/// <summary>
		/// Gets the scripts with particular trigger event.
		/// </summary>
		/// <param name="triggerEvent">The trigger event of the scripts.</param>
		/// <returns>The scripts with particular trigger event.</returns>
		public List<Script> get_Scripts(Events triggerEvent)
		{
			// Results keep list order; an event with no scripts gives an empty list.
			List<Script> arrEventScripts = new List<Script>();

			foreach (Script script in this.scripts)
			{
				if (script.TriggerEvent == triggerEvent)
					arrEventScripts.Add(script);
			}

			return arrEventScripts;
		}

		/// <summary>
		/// Returns all the scripts for the current project which do not
		/// have the event triggered for a screen.
		/// </summary>
		public List<Script> NonScreenScripts
		{
			get
			{
				// Includes ExitField, ACT and Ultra scripts, everything but Screen.
				List<Script> oScripts = new List<Script>();

				foreach (Script script in this.scripts)
				{
					if (script.TriggerEvent != Events.Screen)
						oScripts.Add(script);
				}

				return oScripts;
			}
		}

		/// <summary>
		/// Gets the script for screen.
		/// </summary>
		/// <param name="screen">The screen.</param>
		/// <returns>Script for screen.</returns>
		public Script get_Script(Screen screen)
		{
			// Returns only the first match even when several scripts point at the same screen.
			foreach (Script script in this.scripts)
			{
				if (script.Screen == screen)
					return (script);
			}

			return null;
		}

		/// <summary>
		/// Gets the script for a field.
		/// </summary>
		/// <param name="fieldClass">The field.</param>
		/// <returns>Returns the script for the field.</returns>
		public Script GetScript(FieldClass fieldClass)
		{
			// Behaves exactly like get_Script(FieldClass): the first script whose Field equals the
			// argument, or null.
			foreach (Script script in this.scripts)
			{
				if (script.Field == fieldClass)
					return (script);
			}

			return null;
		}

		/// <summary>
		/// Gets the script for a field.
		/// </summary>
		/// <param name="fieldClass">The field.</param>
		/// <returns>Returns the script for the field.</returns>
		public Script get_Script(FieldClass fieldClass)
		{
			foreach (Script script in this.scripts)
			{
				if (script.Field == fieldClass)
					return (script);
			}

			return null;
		}

		/// <summary>
		/// Gets the script by the name of its trigger event.
		/// </summary>
		public Script GetScript(string name)
		{
			// Delegates, so it matches the trigger event name, not the script name.
			return get_Script(name);
		}

		/// <summary>
		/// Gets the script by the name of its trigger event.
		/// </summary>
		public Script get_Script(string name)
		{
			Events scriptEvent;
			string strEvent;

			foreach (Script script in this.scripts)
			{
				// The name is compared with the event's enum name, not Script.Name; for example
				// "ACT" returns the first ACT-triggered script, while "GlobalScript" matches
				// nothing.
				strEvent = "";
				scriptEvent = script.TriggerEvent;

				if (scriptEvent != null)
					strEvent = scriptEvent.ToString();

				// Case-sensitive, so "act" does not match Events.ACT.
				if ((strEvent == name))
					return (script);
			}

			return null;
		}

		/// <summary>
		/// Gets the script by the trigger event.
		/// </summary>
		/// <param name="triggerEvent">The trigger event.</param>
		public Script get_Script(Events triggerEvent)
		{
			// First script in list order with that trigger, or null.
			foreach (Script script in this.scripts)
			{
				if (script.TriggerEvent == triggerEvent)
					return (script);
			}

			return null;
		}

		/// <summary>
		/// Get IScript object for specified screen
		/// </summary>
		public IScript get_GetIScript(SubEntityForm subEntityForm)
		{
			if (Assembly != null)
			{
				try
				{
					// Spaces and hyphens are removed and dots become underscores; for example
					// screen "Sales-Detail v2.1" becomes "SalesDetailv2_1" between the prefix and
					// suffix.
					string typeName = Globals.ScriptNamespace + Globals.ScriptClassNamePrefix + subEntityForm.Screen.Name.Replace(" ", "").Replace("-", "").Replace(".", "_") + Globals.ScriptClassNameSuffix;
					Type type = Assembly.GetType(typeName);

					if (type != null)
					{
						// The class must have a constructor taking (framework, application, form,
						// metadata manager) in that order; a missing one or a failed cast throws,
						// is logged below, and gives null. A new object is created on every call,
						// without caching.
						IScript scriptObj = (IScript)Activator.CreateInstance(type, new object[] { this.actFwk, this.actApp, subEntityForm, this.MetadataManager });

						return scriptObj;
					}
				}
				catch (System.Exception e)
				{
					Log.WriteToLog(e.ToString(), Log.DiagnosticLevel.ErrorLog, false);
				}
			}

			return null;
		}

		/// <summary>
		/// Get IUltraScript for the UltraForm instance.
		/// </summary>
		public IUltraScript get_GetIUltraScript(UltraScreen ultraScreen)
		{
			if (Assembly != null)
			{
				try
				{
					// Built the same way as in get_GetIScript, so a screen and an Ultra screen
					// with the same name resolve to the same class name.
					string typeName = Globals.ScriptNamespace + Globals.ScriptClassNamePrefix + ultraScreen.Screen.Name.Replace(" ", "").Replace("-", "").Replace(".", "_") + Globals.ScriptClassNameSuffix;

					Type type = Assembly.GetType(typeName);

					IUltraScript scriptObj = null;

					if (type != null)
						scriptObj = (IUltraScript)Activator.CreateInstance(type, new object[] { this.actFwk, this.actApp, ultraScreen, this.MetadataManager });
					return scriptObj;
				}
				catch (System.Exception e)
				{
					Log.WriteToLog(e.ToString(), Log.DiagnosticLevel.ErrorLog, false);
				}
			}
			return null;
		}

		/// <summary>
		/// Get IACTScript object
		/// </summary>
		/// <returns>IScript object if compiled Scripts Assemlby is not null, otherwise null.</returns>
		public IACTScript get_GetIACTScript(Script script)
		{
			if (Assembly != null)
			{
				// Uses the script name, not a screen name, and removes spaces and hyphens but
				// keeps dots, unlike the screen lookups.
				string typeName = Globals.ScriptNamespace + Globals.ScriptClassNamePrefix + script.Name.Replace(" ", "").Replace("-", "") + Globals.ScriptClassNameSuffix;

				// ContainsKey is true even for a cached null, so a script whose construction
				// failed returns null here without another attempt.
				if (this.scriptObjs.ContainsKey(typeName))
				{
					return (IACTScript)this.scriptObjs[typeName];
				}
				else
				{
					Type type = Assembly.GetType(typeName);

					if (type != null)
					{
						IACTScript scriptObj = null;

						try
						{
							// First tries the four-argument constructor that also receives the
							// Script; only a MissingMethodException falls back to the
							// three-argument form. Framework and UI come from the metadata
							// manager, not from this object's fields.
							scriptObj = (IACTScript)Activator.CreateInstance(type, new object[] { this.MetadataManager.ActFwk, this.MetadataManager.ActUI, this.MetadataManager, script });
							this.scriptObjs.Add(typeName, scriptObj);
						}
						catch (MissingMethodException)
						{
							try
							{
								scriptObj = (IACTScript)Activator.CreateInstance(type, new object[] { this.MetadataManager.ActFwk, this.MetadataManager.ActUI, this.MetadataManager });
								this.scriptObjs.Add(typeName, scriptObj);
							}
							catch (System.Exception ex)
							{
								Log.WriteToLog("There was an error creating a script.", ex, Log.DiagnosticLevel.ErrorLog);
								this.scriptObjs[typeName] = scriptObj;
							}
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog("There was an error creating a script.", ex, Log.DiagnosticLevel.ErrorLog);
							// Other exceptions from the first attempt, such as a failed cast, are
							// logged here without trying the three-argument constructor.
							this.scriptObjs[typeName] = scriptObj;
						}

						// If both constructors fail, the error is logged and null is cached, so
						// the object is not created again until ResetACTScript.
						return scriptObj;
					}
				}
			}
			// Reached when there is no assembly or no such type; nothing is cached then, so the
			// lookup is repeated on every call.
			return null;
		}

		/// <summary>
		/// Get IExitFieldScript object
		/// </summary>
		/// <returns>IExitFieldScript object if compiled Scripts Assemlby is not null, otherwise null.</returns>
		public IExitFieldScript GetIExitFieldScript(Script script)
		{
			// Delegates; there is no caching for exit-field scripts.
			return get_GetIExitFieldScript(script);
		}

		/// <summary>
		/// Get IExitFieldScript object
		/// </summary>
		/// <returns>IExitFieldScript object if compiled Scripts Assemlby is not null, otherwise null.</returns>
		public IExitFieldScript get_GetIExitFieldScript(Script script)
		{
			if (Assembly != null)
			{
				// There is no try block here, so a missing constructor or failed cast throws to
				// the caller instead of returning null.
				string typeName = Globals.ScriptNamespace + Globals.ScriptClassNamePrefix + script.Name.Replace(" ", "").Replace("-", "") + Globals.ScriptClassNameSuffix;
				Type type = Assembly.GetType(typeName);

				if (type != null)
				{
					// Only the three-argument constructor is supported, and a new object is
					// created on each call.
					IExitFieldScript scriptObj = (IExitFieldScript)Activator.CreateInstance(type, new object[] {
							this.MetadataManager.ActFwk, this.MetadataManager.ActUI, this.MetadataManager });
					return scriptObj;
				}
			}
			return null;
		}

		/// <summary>
		/// Compile the Scripts.
		/// </summary>
		/// <returns>Compiled Assembly, if any error occurs returns null.</returns>
		public System.CodeDom.Compiler.CompilerResults CompileScripts()
		{
			string[] scriptTexts;
			System.CodeDom.Compiler.CompilerResults results = null;

			Log.WriteToLog(Globals.SCRIPTFOLDERDOESNOTEXIST + " " + Globals.LogFile, Log.DiagnosticLevel.InfoLog);
			Log.WriteToLog("Creating " + Globals.ScriptsFolder, Log.DiagnosticLevel.InfoLog);
			Log.WriteToLog("Checking script path.", Log.DiagnosticLevel.InfoLog);

			// Only UnauthorizedAccessException is handled; other errors from CreateDirectory reach
			// the caller.
			if (!Directory.Exists(Globals.ScriptsFolder))
			{
				try
				{
					Directory.CreateDirectory(Globals.ScriptsFolder);
				}
				catch (UnauthorizedAccessException)
				{
					Log.WriteToLog(Globals.UNAUTHORIZEDPERCISSION, Log.DiagnosticLevel.WarningLog, false);

					try
					{
						// The dialog is wrapped so that any failure to show it still leads to the
						// null return below.
						System.Windows.Forms.MessageBox.Show("Unable to create Script folder, please ask Administrator to manually create Script folder in " + Globals.ProgramFilesFolder + Globals.ScriptsFolderName + ".",
							AppInfo.AppName,
							System.Windows.Forms.MessageBoxButtons.OK,
							System.Windows.Forms.MessageBoxIcon.Warning);
					}
					catch (System.Exception)
					{ }

					// Nothing is compiled in this case, and Assembly keeps its previous value.
					return null;
				}
			}

			Log.WriteToLog("Script path exists", Log.DiagnosticLevel.InfoLog);

			// Empties the folder first so that afterwards it holds only the files written for the
			// current enabled scripts.
			DeleteDLLFiles();

			// GetScriptTexts returns the paths of the .vb files it has just written.
			scriptTexts = GetScriptTexts();
			// With no enabled, named scripts the result is null and the previous Assembly remains.
			if (scriptTexts.Length == 0)
				return null;

			try
			{
				Log.WriteToLog("Compiling Scripts.", Log.DiagnosticLevel.InfoLog);

				// All files are compiled together as VB into a single assembly, so classes from
				// different scripts can be found through one Assembly.GetType call.
				results = ScriptingHelper.CompileScript(scriptTexts, "", ScriptingHelper.Languages.VB);

				// Only an error-free result replaces the assembly; on errors each one is logged
				// and the results are still returned so the caller can inspect them.
				if (!results.Errors.HasErrors)
					this.scriptAssembly = results.CompiledAssembly;
				else
				{
					Log.WriteToLog(results.Errors.Count + " errors encountered while compiling scripts.", Log.DiagnosticLevel.ErrorLog, false);

					foreach (System.CodeDom.Compiler.CompilerError err in results.Errors)
					{
						Log.WriteToLog("Compile Error - " + err.ToString(), Log.DiagnosticLevel.ErrorLog, false);
					}
				}
			}
			catch (System.Exception e)
			{
				// After an exception the return value is null if CompileScript itself threw, or
				// the results object if a later step failed.
				Log.WriteToLog("Script Compiling Error:-", e, Log.DiagnosticLevel.ErrorLog, 0, false);
			}

			return results;
		}

		/// <summary>
		/// Serialize the class into XML.
		/// </summary>
		/// <param name="writer">The XMLWriter.</param>
		/// <param name="scriptsToSerialize">The Scripts to serialize.</param>
		public void Serialize(XmlWriter writer, ArrayList scriptsToSerialize)
		{
			// Of the four declared events only ACT-triggered scripts pass the filter below, so
			// Screen, ExitField and Ultra scripts are never written by this method.
			writer.WriteStartElement("Scripts");

			foreach (Script script in this.Scripts)
			{
				// Screen, exit field and Ultra scripts are not written here.
				if (script.TriggerEvent == ScriptManager.Events.Screen
					|| script.TriggerEvent == ScriptManager.Events.ExitField
					|| script.TriggerEvent == ScriptManager.Events.Ultra)
				{
					continue;
				}

				// A null or empty list means every remaining script; otherwise names are matched
				// by value, so a list holding "GlobalScript" writes only that script.
				if ((scriptsToSerialize != null) && scriptsToSerialize.Count != 0 && !(scriptsToSerialize.Contains(script.Name)))
				{
					continue;
				}

				script.Serialize(writer);
			}

			// The Scripts element is always written, even when no script qualifies.
			writer.WriteEndElement();
		}

		/// <summary>
		/// Deserialize the class from Xml.
		/// </summary>
		/// <param name="reader">The XmlReader.</param>
		public void Deserialize(XmlReader reader)
		{
			Script script;
			Script incScript;

			// The reader must already be on the Scripts start element; if it is not, nothing is
			// read and only the default script below may be added.
			if (reader.NodeType == XmlNodeType.Element && reader.Name == "Scripts")
			{
				if (reader.IsEmptyElement)
				{
					// Steps past the empty element, so the caller's reader ends up after it.
					reader.Read();
				}
				else
				{
					// Moves onto the first child. The loop runs at least once and relies on each
					// Read after Script.Deserialize landing on the next script or on the closing
					// Scripts element.
					reader.Read();

					do
					{
						script = new Script(this.MetadataManager);
						script.Deserialize(reader);
						// Existing scripts are not cleared first; a loaded script replaces any
						// script with the same name, and a later duplicate in the XML wins over an
						// earlier one.
						AddScript(script);
						reader.Read();
					}
					while (reader.NodeType != XmlNodeType.EndElement || reader.Name != "Scripts");
				}
			}

			// Without any scripts a default ACT script is added.
			if (this.scripts.Count == 0)
			{
				// Created only when the list is empty, counting scripts added before this call as
				// well as those just read.
				incScript = new Script(this.MetadataManager);
				incScript.Name = "GlobalScript";
				incScript.TriggerEvent = ScriptManager.Events.ACT;
				AddScript(incScript);
			}
		}

		/// <summary>
		/// Delete the files in the scripts folder.
		/// </summary>
		public void DeleteDLLFiles()
		{
			string[] files;

			// A missing folder is not an error; there is simply nothing to delete.
			if (Directory.Exists(Globals.ScriptsFolder))
			{
				files = Directory.GetFiles(Globals.ScriptsFolder);

				for (int i = 0; i < files.Length; i++)
				{
					try
					{
						// A file that cannot be deleted is silently left in place, and the loop
						// carries on with the rest.
						File.Delete(files[i]);
					}
					catch (System.Exception) { }
				}
			}
		}

		/// <summary>
		/// Retrieve the script texts for all the scripts in the application.
		/// </summary>
		/// <returns>The script text.</returns>
		private string[] GetScriptTexts()
		{
			// Stays null until the first file is written, which lets the end of the method tell
			// "no files" apart.
			ArrayList scriptFiles = null;

			foreach (Script script in this.scripts)
			{
				// Disabled scripts are never written or compiled, so their classes are absent from
				// the assembly and their lookups return null.
				if (!script.IsDisabled)
				{
					string scriptCode = "";

					if (script.Name != null)
					{
						scriptCode = script.SourceCode;
					}

					// Scripts with a null or empty name are skipped entirely.
					if (!string.IsNullOrEmpty(script.Name))
					{
						// Blank lines are dropped and each line is rewritten with AppendLine, so
						// with a CRLF newline "A\r\n\r\nB" becomes "A\r\nB\r\n"; compiler line
						// numbers therefore count only non-blank lines.
						List<string> lines = scriptCode.Split(new string[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries).ToList();
						List<string> newLines = new List<string>();

						foreach (string line in lines)
						{
							newLines.Add(line);
						}

						System.Text.StringBuilder sb = new System.Text.StringBuilder();

						foreach (string line in newLines)
						{
							sb.AppendLine(line);
						}

						// The file name is the script name with dots removed, for example
						// "My.Script" becomes "MyScript.vb".
						System.IO.StreamWriter writer = new System.IO.StreamWriter(Globals.ScriptsFolder + "\\" + script.Name.Replace(".", "") + ".vb");
						writer.Write(sb.ToString());
						writer.Flush();
						writer.Close();

						if (scriptFiles == null)
							scriptFiles = new ArrayList();

						// The same path just written is recorded for the compiler.
						scriptFiles.Add(Globals.ScriptsFolder + "\\" + script.Name.Replace(".", "") + ".vb");
					}
				}
			}

			// An empty array is returned rather than null, which CompileScripts relies on when it
			// checks Length.
			if (scriptFiles != null)
				return (string[])scriptFiles.ToArray(typeof(string));
			else
				return new string[0];
		}

		/// <summary>
		/// Register the events from the scripts.
		/// </summary>
		public void RegisterGlobalScriptEvents()
		{
			// Error handling not required since this method
			// should be called on load of the application
			#region CommonEvents

			this.MetadataManager.ActUI.AfterLogon += ACTApp_Logon;
			// Each += adds another subscription, so calling this twice without
			// UnRegisterGlobalScriptEvents makes every handler run twice per event.
			this.MetadataManager.ActUI.BeforeLogoff += ACTApp_BeforeLogOff;
			this.MetadataManager.ActUI.ViewLoaded += ACTApp_ViewLoaded;

			#endregion
			#region Base Events

			// Changing events are forwarded through ACT_OtherEventOccured, while Changed events
			// have their own script methods.
			this.MetadataManager.ActUI.CurrentContactChanging += ACTApp_ContactChanging;
			this.MetadataManager.ActUI.CurrentContactChanged += ACTApp_ContactChanged;
			this.MetadataManager.ActUI.CurrentCompanyChanging += ACTApp_CompanyChanging;
			this.MetadataManager.ActUI.CurrentCompanyChanged += ACTApp_CompanyChanged;
			this.MetadataManager.ActUI.CurrentGroupChanging += ACTApp_GroupChanging;
			this.MetadataManager.ActUI.CurrentGroupChanged += ACTApp_GroupChanged;
			this.MetadataManager.ActUI.CurrentOpportunityChanging += ACTApp_OpportunityChanging;
			this.MetadataManager.ActUI.CurrentOpportunityChanged += ACTApp_OpportunityChanged;

			#endregion
			#region History Events

			// History, opportunity and activity events come from framework collections rather than
			// the UI object, and their handlers have event-specific signatures.
			this.MetadataManager.ActFwk.Histories.CreateHistoryComplete += ACTApp_HistoryCreated;
			this.MetadataManager.ActFwk.Histories.HistoryDeleted += ACTApp_HistoryDeleted;

			#endregion
			#region Opportunity Events

			this.MetadataManager.ActFwk.Opportunities.AddOpportunity += ACTApp_OpportunityCreated;
			this.MetadataManager.ActFwk.Opportunities.OpportunityDeleted += ACTApp_OpportunityDeleted;

			#endregion
			#region Activity Events

			this.MetadataManager.ActFwk.Activities.CreateActivityComplete += ACTApp_ActivityCreated;
			this.MetadataManager.ActFwk.Activities.ActivityCleared += ACTApp_ActivityCleared;

			#endregion
		}

		/// <summary>
		/// Unregister the events from the child event handlers.
		/// </summary>
		public void UnRegisterGlobalScriptEvents()
		{
			#region Common Events

			// Removes exactly the handlers added in RegisterGlobalScriptEvents; removing one that
			// was never attached does nothing.
			this.MetadataManager.ActUI.AfterLogon -= ACTApp_Logon;
			this.MetadataManager.ActUI.BeforeLogoff -= ACTApp_BeforeLogOff;
			this.MetadataManager.ActUI.ViewLoaded -= ACTApp_ViewLoaded;

			#endregion
			#region Base Events

			this.MetadataManager.ActUI.CurrentContactChanging -= ACTApp_ContactChanging;
			this.MetadataManager.ActUI.CurrentContactChanged -= ACTApp_ContactChanged;
			this.MetadataManager.ActUI.CurrentCompanyChanging -= ACTApp_CompanyChanging;
			this.MetadataManager.ActUI.CurrentCompanyChanged -= ACTApp_CompanyChanged;
			this.MetadataManager.ActUI.CurrentGroupChanging -= ACTApp_GroupChanging;
			this.MetadataManager.ActUI.CurrentGroupChanged -= ACTApp_GroupChanged;
			this.MetadataManager.ActUI.CurrentOpportunityChanging -= ACTApp_OpportunityChanging;
			this.MetadataManager.ActUI.CurrentOpportunityChanged -= ACTApp_OpportunityChanged;

			#endregion
			#region History Events

			this.MetadataManager.ActFwk.Histories.CreateHistoryComplete -= ACTApp_HistoryCreated;
			this.MetadataManager.ActFwk.Histories.HistoryDeleted -= ACTApp_HistoryDeleted;

			#endregion
			#region Opportunity Events

			this.MetadataManager.ActFwk.Opportunities.AddOpportunity -= ACTApp_OpportunityCreated;
			this.MetadataManager.ActFwk.Opportunities.OpportunityDeleted -= ACTApp_OpportunityDeleted;

			#endregion
			#region Activity Events

			this.MetadataManager.ActFwk.Activities.CreateActivityComplete -= ACTApp_ActivityCreated;
			this.MetadataManager.ActFwk.Activities.ActivityCleared -= ACTApp_ActivityCleared;

			#endregion
		}

		#region Events
		#region Common Application Events

		/// <summary>
		/// Occurs after logging on to the application.
		/// </summary>
		/// <param name="sender">The object that needs to be referenced.</param>
		/// <param name="e">Empty event argument.</param>
		public void ACTApp_Logon(object sender, System.EventArgs e)
		{
			// Every handler below follows the same pattern: for each ACT script in list order, get
			// its cached object, call the matching method, and log any exception so one failing
			// script does not stop the rest.
			Log.WriteToLog("Staring ACT Scripts", Log.DiagnosticLevel.InfoLog);

			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null)
				{
					// The object comes from the ScriptManager held by the metadata manager, so
					// that instance's cache is used.
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);

					if ((actScript != null))
					{
						try
						{
							// Each script gets its own fresh event-args object.
							actScript.ACT_AfterLogon(new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}

		}

		/// <summary>
		/// Occurs before logging out of the application.
		/// </summary>
		/// <param name="sender">The object that needs to be referenced.</param>
		/// <param name="e">Empty event argument.</param>
		public void ACTApp_BeforeLogOff(object sender, System.EventArgs e)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null)
				{
					if (script.TriggerEvent != ScriptManager.Events.Screen)
					{
						IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);

						if ((actScript != null))
						{
							try
							{
								// Scripts whose objects could not be created are skipped here just
								// as for logon.
								actScript.ACT_BeforeLogOff(new ScriptRunEventArgs());
							}
							catch (System.Exception ex)
							{
								Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Occurs when a view for the application gets loaded.
		/// </summary>
		/// <param name="sender">The object that needs to be referenced.</param>
		/// <param name="e">Empty event argument.</param>
		private void ACTApp_ViewLoaded(object sender, ViewEventArgs e)
		{
			// The view event data is not forwarded; scripts are told only which event happened.
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// The event type tells the script which host event fired, since
							// several events share this one method.
							actScript.ACT_OtherEventOccured(IACTScript.EventTypes.ViewLoaded, new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		#endregion
		#region Base ACT Events

		private void ACTApp_ContactChanging(object sender, System.EventArgs e)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{

					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);

					if ((actScript != null))
					{
						try
						{
							// Only the event type reaches the script; sender and arguments are not
							// forwarded.
							actScript.ACT_OtherEventOccured(IACTScript.EventTypes.ContactChanging, new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		private void ACTApp_ContactChanged(object sender, System.EventArgs e)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// Changed events use a dedicated script method instead of the shared
							// one.
							actScript.ACT_CurrentContactChanged(new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}

				}
			}
		}

		private void ACTApp_CompanyChanging(object sender, System.EventArgs e)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// Same shared path as contact changing, with the company event type.
							actScript.ACT_OtherEventOccured(IACTScript.EventTypes.CompanyChanging, new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		private void ACTApp_CompanyChanged(object sender, System.EventArgs e)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// Dedicated method for the company-changed case.
							actScript.ACT_CurrentCompanyChanged(new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}

				}
			}
		}

		private void ACTApp_GroupChanging(object sender, System.EventArgs e)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// Same shared path, with the group event type.
							actScript.ACT_OtherEventOccured(IACTScript.EventTypes.GroupChanging, new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		private void ACTApp_GroupChanged(object sender, System.EventArgs e)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// Dedicated method for the group-changed case.
							actScript.ACT_CurrentGroupChanged(new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}

				}
			}
		}

		private void ACTApp_OpportunityChanging(object sender, System.EventArgs e)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// Same shared path, with the opportunity event type.
							actScript.ACT_OtherEventOccured(IACTScript.EventTypes.OpportunityChanging, new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		private void ACTApp_OpportunityChanged(object sender, System.EventArgs e)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// Dedicated method for the opportunity-changed case.
							actScript.ACT_CurrentOpportunityChanged(new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		#endregion
		#region History Events

		private void ACTApp_HistoryCreated(Act.Framework.Histories.History history)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// The new history record is handed to scripts inside the event args.
							actScript.ACT_OtherEventOccured(IACTScript.EventTypes.HistoryCreated, new ScriptRunEventArgs(history));
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		private void ACTApp_HistoryDeleted(object sender, System.EventArgs e)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// No data about the deleted history is forwarded, only the event type.
							actScript.ACT_OtherEventOccured(IACTScript.EventTypes.HistoryDeleted, new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		#endregion
		#region Opportunity Events

		private void ACTApp_OpportunityCreated(string sender, System.Guid key)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);

					if ((actScript != null))
					{
						// The opportunity is looked up by key once for each script with an object,
						// and the code takes the first result. This lookup sits outside the try
						// block, so an exception from it goes back to the event source and the
						// remaining scripts are not called.
						Opportunity createdOpportunity = (Opportunity)this.MetadataManager.ActFwk.Opportunities.GetOpportunities(new Guid[] { key }, null)[0];
						try
						{
							actScript.ACT_OtherEventOccured(IACTScript.EventTypes.OpportunityCreated, new ScriptRunEventArgs(createdOpportunity));
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		private void ACTApp_OpportunityDeleted(object sender, System.EventArgs e)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// No data about the deleted opportunity is forwarded, only the event
							// type.
							actScript.ACT_OtherEventOccured(IACTScript.EventTypes.OpportunityDeleted, new ScriptRunEventArgs());
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		#endregion
		#region Activity Events

		private void ACTApp_ActivityCreated(Act.Framework.Activities.IActivity createResult)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// The created activity is passed to scripts inside the event args.
							actScript.ACT_OtherEventOccured(IACTScript.EventTypes.ActivityCreated, new ScriptRunEventArgs(createResult));
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		private void ACTApp_ActivityCleared(Act.Framework.Activities.IActivity resultAct)
		{
			foreach (Script script in this.get_Scripts(Events.ACT))
			{
				if (script != null && script.TriggerEvent != Events.Screen)
				{
					IACTScript actScript = (IACTScript)this.MetadataManager.ScriptManager.get_GetIACTScript(script);
					if ((actScript != null))
					{
						try
						{
							// The cleared activity is passed in the event args in the same way as
							// for creation.
							actScript.ACT_OtherEventOccured(IACTScript.EventTypes.ActivityCleared, new ScriptRunEventArgs(resultAct));
						}
						catch (System.Exception ex)
						{
							Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, ex, Log.DiagnosticLevel.ErrorLog);
						}
					}
				}
			}
		}

		#endregion
		#endregion
	}

}
