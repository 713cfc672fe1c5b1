/*
 * Imports a schema package from XML: it parses table, custom-table, layout, template and script
 * elements into in-memory Meta objects, then applies the items a caller selects to the Act
 * framework database through MetaDataManager. GetMetaDataFromXML (or GetMetaDataFromFile) fills
 * the four public lists. CreateSchema then creates or updates tables and fields, records how each
 * imported SQL field name maps to its field in this database, and uses that map when writing
 * layouts. A separate two-pass reader, CreateDesignerMetadataFromXML, rebuilds screens,
 * relationships and calculations and applies the personal settings captured by the first parse.
 * Every step reports progress through ImportProcessHandle, which logs, accumulates ImportLog and
 * updates an optional list box.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using System.Web;

using Log = Act.Shared.Diagnostics.Log;
using Act.Framework;
using Act.Framework.Database;
using Act.Framework.CustomEntities;
using Act.Framework.PickLists;

using Act.UI;
using System.Drawing;

using TeldaFen.Grid.Layout;
using TeldaFen.Grid.Scripting;


namespace TeldaFen.Grid
{
	/// <summary>
	/// Holds parsed package state between calls: the parse methods fill the Meta lists and
	/// CreateSchema reads them together with the selections passed to it, so a parse must run
	/// before CreateSchema on the same instance.
	/// </summary>
	public class SchemaImportHelper
	{
        #region Member
        /// <summary>
        /// Set by the constructor; every database, layout and script operation below goes through
        /// it, reached via the read-only MetadataManager property.
        /// </summary>
        public MetaDataManager _MetadataManager;
		
        /// <summary>
        /// Optional progress display; when null, ImportProcessHandle only logs and appends to
        /// ImportLog.
        /// </summary>
        public ListBox lstLogs;

		//Metatables
		public List<MetaTable> MetaTables;

		//Metatemplates
		public List<MetaTemplate> MetaTemplates;

		//Metalayouts
		public List<MetaLayout> MetaLayouts;
	
		//Metascripts
		public List<MetaScript> MetaScripts;

		/// <summary>
		/// Accumulates every progress message, one per CRLF-terminated line, across all calls on
		/// this instance; nothing here clears it.
		/// </summary>
		public string ImportLog;

		/// <summary>
		/// HTML-decoded schemaversion attribute of the TeldaFenXML element, captured by
		/// GetMetaDataFromXML and later handed to LoadPersonalSettingsFromString at the end of the
		/// second designer pass.
		/// </summary>
		private string _personalSettings;
		/// <summary>
		/// Maps an imported SQL field name to the name of the field it became, or already was, in
		/// this database. The first mapping for a key wins because later duplicates are skipped.
		/// SaveLayoutBase64ToFile rewrites layouts with it.
		/// </summary>
		private Hashtable _fieldMappings;
		/// <summary>
		/// Stamped onto every LockInfo parsed from the package instead of any version in the file.
		/// </summary>
		private decimal _productVersion;
		#endregion Member

		#region Properties
		private MetaDataManager MetadataManager
		{
			get{ return _MetadataManager;}
		}
		#endregion Properties

		#region Constructor
		/// <summary>
		/// Starts with empty collections; nothing is parsed until GetMetaDataFromXML or
		/// GetMetaDataFromFile is called.
		/// </summary>
		public SchemaImportHelper(MetaDataManager mm, decimal productVersion)
		{
			MetaTables = new List<MetaTable>();
            MetaTemplates = new List<MetaTemplate>();
            MetaLayouts = new List<MetaLayout>();
            MetaScripts = new List<MetaScript>();
            _MetadataManager = mm;

			_productVersion = productVersion;
			_fieldMappings = new Hashtable();
		}
		#endregion Constructor

		#region Methods

		#region Public Methods
		/// <summary>
		/// Acts only when the text begins with "SCH_T1"; any other input returns at once. Otherwise
		/// it walks every node and, for each lockedcontent element, decrypts its content attribute
		/// with Encryption.Decrypt and the key Constants.wh, assigning the result to the strXML
		/// parameter.
		/// </summary>
		private void DecryptLockedContent(string strXML)
		{
			XmlReaderSettings DefaultSettings;
			XmlReader reader;

			if(!strXML.StartsWith("SCH_T1"))
			{
				return;
			}

			DefaultSettings = new XmlReaderSettings();
			reader = XmlReader.Create(new StringReader(strXML), DefaultSettings);

			// Reads one node per pass; after the last node, Read leaves NodeType None with an
			// empty LocalName, which is the only state that ends the loop.
			do
			{
				reader.Read();
				if(reader.NodeType == XmlNodeType.Element && (reader.LocalName ?? "") == "lockedcontent")
				{
					strXML = (string)reader["content"];
					strXML = Encryption.Decrypt(strXML, Constants.wh);
				}
			}
			while (reader.NodeType != XmlNodeType.None || !string.IsNullOrEmpty(reader.LocalName));
		}

        /// <summary>
        /// Resets the four Meta lists and refills them from one package string; nothing touches the
        /// database here. Top-level elements are matched by local name and unknown ones are passed
        /// over. A failure outside the per-table handlers stops the parse and shows a message box,
        /// leaving whatever was added so far in the lists.
        /// </summary>
        public void GetMetaDataFromXML(string strXML)
        {
            XmlReaderSettings DefaultSettings;

            // Clearing first means a second parse replaces, rather than merges with, the previous
            // package.
            MetaTables.Clear();
            MetaTemplates.Clear();
            MetaLayouts.Clear();
            MetaScripts.Clear();

            DefaultSettings = new XmlReaderSettings();

			try
			{			
				DecryptLockedContent(strXML);

				StringReader sr;
				sr = new StringReader(strXML);
				
				XmlReader reader;
				reader = XmlReader.Create(sr,DefaultSettings);

				do
				{
					reader.Read();
					if(reader.NodeType == XmlNodeType.Element)
					{		
						switch(reader.LocalName ?? "")
						{
							case "TeldaFenXML":
							{
								// The schemaversion value is kept as the personal settings text
								// used by the second designer import pass.
								_personalSettings = HttpUtility.HtmlDecode((string)reader["schemaversion"]);
								break;					
							}
							case "table":
							{
								// A failure anywhere inside one table is logged and parsing
								// continues from wherever the reader stopped, so one bad table
								// does not abort the whole package.
								try
								{
									MetaTable metaTable1;

									// GetMetaTable reads only this element's attributes without
									// moving the reader, so the child loop below still starts at
									// the table element.
									metaTable1 = GetMetaTable(reader);
									MetaTables.Add(metaTable1);
								     
									// An empty table element has no end element to read up to.
									if (reader.IsEmptyElement) break;

									// Reads the table's children up to its own end tag; picture,
									// lockinfo and field elements are handled and everything else
									// is skipped.
									do
									{
										reader.Read();
										if(reader.NodeType == XmlNodeType.Element)
										{
											switch(reader.LocalName ?? "")
											{
												case "picture":
												{
													byte[] b1;
                                                    MemoryStream ms;

													// ReadElementString returns the element text, which
													// holds the Base64 image bytes, and moves the reader
													// past the picture end tag.
													b1 = Convert.FromBase64String(reader.ReadElementString("picture"));
                                                    ms = new MemoryStream(b1);

													// The MemoryStream stays open because an Image
													// loaded with Image.FromStream keeps reading from
													// that stream for its lifetime.
													metaTable1.Picture = Image.FromStream(ms);
													break;
												}
												case "lockinfo":
												{
													// Lock details come from attributes only; the
													// product version comes from the constructor
													// argument, not the file.
													metaTable1.LockInfo = new LockInfo();

													metaTable1.LockInfo.ProductSKU = (string)reader["productsku"];
													metaTable1.LockInfo.Name = (string)reader["name"];
													metaTable1.LockInfo.Company = (string)reader["company"];
													metaTable1.LockInfo.Phone = (string)reader["phone"];
													metaTable1.LockInfo.Website = (string)reader["website"];
													metaTable1.LockInfo.Password = (string)reader["password"];
													metaTable1.LockInfo.ProductVersion = _productVersion;
													break;
												}
												case "field":
												{
													try
													{
														bool blnTracked;

														// Only fields whose IsTracked attribute parses as
														// true are kept for plain tables; a missing or
														// unparseable value leaves blnTracked false and the
														// field is dropped.
														bool.TryParse((string)reader["IsTracked"], out blnTracked);
														if(blnTracked)
														{
															// Fields under a plain table element are always
															// tagged as CustomEntity fields.
															AddMetaFields(reader, EntityTypes.CustomEntity, metaTable1);
														}
													}
													catch(Exception e)
													{
														ImportProcessHandle("Error creating meta field: " + e.ToString(), 0);
													}
													break;
												}
											}
										}
									}
									while (reader.NodeType != XmlNodeType.EndElement || reader.LocalName != "table");
								}
								catch(Exception ex)
								{
									ImportProcessHandle("Error deserializing meta table: " + ex.ToString(), 0);
								}
								break;
							}
							// Unlike table, every field child is kept regardless of tracking, and
							// each is tagged with the entity type named in the entitytype
							// attribute.
							case "custom"://the override custom table
							{
								try
								{
									EntityTypes EntityType;

									// The entitytype attribute must be an EntityTypes member name;
									// Enum.Parse throws on anything else, which the catch below
									// logs, and no table is added for this element.
									EntityType = (EntityTypes)Parser.GetIntValue(Enum.Parse(typeof(EntityTypes), (string)reader["entitytype"]));
								
									MetaTable metaTable1;

									metaTable1 = GetMetaTable(reader);
									MetaTables.Add(metaTable1);
									// An empty element has no children and no end tag to wait for.
									if (reader.IsEmptyElement) break;

									// Only field children are read here; pictures and lock info
									// inside a custom element are not.
									do
									{
										reader.Read();
										if(reader.NodeType == XmlNodeType.Element)
										{
											if((reader.LocalName ?? "") == "field")
											{
												try
												{
													AddMetaFields(reader, EntityType, metaTable1);
												}
												catch(Exception e)
												{
													ImportProcessHandle("Error creating meta field: " + e.ToString(), 0);
												}
											}
										}
									}
									while (reader.NodeType != XmlNodeType.EndElement || reader.LocalName != "custom");
								}
								catch(Exception ex)
								{								
									ImportProcessHandle("Error deserializing custom table: " + ex.ToString(), 0);
								}
								break;
							}						
							// Layout content stays Base64 until CreateSchema writes it; the
							// filename attribute becomes the output file name.
							case "layout":
							{
								string strName;
								string strType;
								string strLayout64;
								MetaLayout metaLayout;
									
								strType = (string)reader["type"];
								strLayout64 = (string)reader["layout"];
								strName = (string)reader["filename"];

								metaLayout = new MetaLayout();
								metaLayout.Name = strName;
								metaLayout.Type = strType;
								metaLayout.Layout64 = strLayout64;
							
								MetaLayouts.Add(metaLayout);
                                break;
							}
							// Template bytes also stay Base64 until ImportFileBase64 decodes them.
							case "template":
							{
                                string strName;
								string strTemplate64;
								
								strName = (string)reader["filename"];
                                strTemplate64 = (string)reader["template"];
								MetaTemplate metaTemplate;
								metaTemplate = new MetaTemplate();
								metaTemplate.Name = strName;
								metaTemplate.Template64 = strTemplate64;
							
								MetaTemplates.Add(metaTemplate);
								break;
							}
							// A scripts element wraps script children; each script's optional
							// lockinfo is read from inside it, and the loop ends at the closing
							// scripts tag.
							case "scripts":
							{
								if(reader.IsEmptyElement==false)
								{
									do
									{
										reader.Read();
										if(reader.NodeType == XmlNodeType.Element)
										{
											if((reader.LocalName ?? "") == "script")
											{
												MetaScript metascript;
												metascript = new MetaScript();

												metascript.Name = (string)reader["name"];
												// The #PERCENT_CHARACTER# placeholder is turned back
												// into % characters; the attribute text is otherwise
												// used unchanged as source code. A missing code64
												// attribute throws here and ends the whole parse
												// through the outer catch.
												metascript.SourceCode = ((string)reader["code64"]).Replace("#PERCENT_CHARACTER#", "%");
												metascript.TemplateVersion = (string)reader["templateversion"];

												//Lock Info
												bool blnLocked;
												// A missing or unparseable islocked attribute means
												// not locked.
												bool.TryParse((string)reader["islocked"], out blnLocked);

												// Script children are scanned up to the closing
												// script tag; only lockinfo is used, and a later
												// lockinfo replaces an earlier one.
												if(reader.IsEmptyElement==false)
												{
													do
													{
														reader.Read();
												
														if(reader.Name == "lockinfo")
														{
															metascript.LockInfo = new LockInfo();

															metascript.LockInfo.ProductSKU = (string)reader["productsku"];
															metascript.LockInfo.Name = (string)reader["name"];
															metascript.LockInfo.Company = (string)reader["company"];
															metascript.LockInfo.Phone = (string)reader["phone"];
															metascript.LockInfo.Website = (string)reader["website"];
															metascript.LockInfo.Password = (string)reader["password"];
															metascript.LockInfo.ProductVersion = _productVersion;
														}
														
													}
													while(reader.NodeType != XmlNodeType.EndElement || reader.Name != "script");

												}
												metascript.IsLocked = blnLocked;

												MetaScripts.Add(metascript);
											}
										}
									}while(reader.NodeType != XmlNodeType.EndElement || reader.LocalName != "scripts");
								}
								break;
							}

							default:
							{
								break;
							}
						}
					}
				}			
				while (reader.NodeType != XmlNodeType.None || !string.IsNullOrEmpty(reader.LocalName));
			}
			catch(Exception ex)
			{
				// Errors that escape the per-item handlers land here and are shown to the user
				// rather than logged; the lists keep the items parsed before the error.
				MessageBox.Show(ex.ToString() + "\r\nThe file is not a valid metadata file.");
			}            
		}

        /// <summary>
        /// Reads the whole file as text using StreamReader's default encoding detection, then
        /// parses it; file errors propagate to the caller because nothing here catches them.
        /// </summary>
        public void GetMetaDataFromFile(string strFilePath)
        {
            string sTemp = "";

            StreamReader strRd = new StreamReader(strFilePath);

            sTemp = strRd.ReadToEnd();
            strRd.Close();

            GetMetaDataFromXML(sTemp);

        }

        /// <summary>
        /// Passing null for scripts makes the full overload import every parsed script.
        /// </summary>
        public void CreateSchema(ArrayList aTables, ArrayList aLayouts, ArrayList aTemplates)
        {
            CreateSchema(aTables, aLayouts, aTemplates, null);
        }
			
        /// <summary>
        /// Applies the selected parsed items to the database. Selection is by reference: an item is
        /// applied only if the ArrayList holds the same object taken from the Meta lists. aTables,
        /// aLayouts and aTemplates are dereferenced whenever the matching Meta list is non-empty,
        /// while aScripts may be null to mean all. Tables and fields come first because they fill
        /// _fieldMappings, which the layout step then reads.
        /// </summary>
        public void CreateSchema(ArrayList aTables, ArrayList aLayouts, ArrayList aTemplates, ArrayList aScripts)
        {
            bool blnRecompileScripts;

            // Held for the whole table loop; the per-table try blocks keep an error in one table
            // from skipping the matching resume call below.
            MetadataManager.ActFwk.Fields.SuspendSchemaChangeNotification();

            foreach (MetaTable metaTable in MetaTables)
            {
                if (aTables.Contains(metaTable))
                {
                    try
                    {
                        ACTEntity customtable;

                        customtable = (ACTEntity)MetadataManager.ATM.get_ACTEntity(metaTable.TableName);
                        
                        if (customtable == null)
                        {
                            ImportProcessHandle("Creating new table " + metaTable.TableDisplayName, 0);
                        }
                        else
                        {
                            ImportProcessHandle("Updating table " + metaTable.TableName, 0); 
                        }

                        // A missing table or an existing CustomTable goes through AddMetaTable,
                        // which creates the former and refreshes image, lock and menu settings on
                        // the latter; any other entity is used as found.
                        if (customtable == null || customtable.GetType() == typeof(CustomTable))
                        {
							customtable = AddMetaTable(metaTable);
						}                          

                        // An entity type of value 0, history and notes get no field processing.
                        // For the rest, fields are sorted with MetafieldComparer, which orders
                        // them by display name descending.
                        if ((int)customtable.EntityType != 0
							&& customtable.EntityType != EntityTypes.History
							&& customtable.EntityType != EntityTypes.Note)
                        {
                            ImportProcessHandle("Processing fields", 1);
                            metaTable.MetaFields.Sort(new MetafieldComparer());

                            //Process the fields in the right order
                            foreach (MetaField metaField in metaTable.MetaFields)
                            {
								try
								{
									// Fields are matched by display name; a matching field is left
									// unchanged and only recorded in the mapping under its SQL
									// name.
									FieldClass existingField = (FieldClass) customtable.GetField(metaField.FieldDisplayName, false);

                                    if (existingField != null)
                                    {
                                        if (metaField.SQLFieldName != null && !_fieldMappings.ContainsKey(metaField.SQLFieldName))
                                        {
                                            // For example, an imported SQL name CUST_REGION
                                            // matching an existing field Region maps CUST_REGION
                                            // to Region, while a newly created field maps it to
                                            // its table.column form instead.
                                            _fieldMappings.Add(metaField.SQLFieldName, existingField.Name);
                                        }

                                        ImportProcessHandle("Field already exists: " + metaField.FieldDisplayName, 0);
                                    }
                                    else
                                    {
                                        ImportProcessHandle("Creating field " + metaField.FieldDisplayName, 0);

                                        // AddMetaDataField casts ParentEntity to CustomTable for
                                        // custom-entity fields, so it must be set before the call.
                                        metaField.ParentEntity = customtable;

                                        //Create a matching FieldDescriptor
                                        FieldDescriptor fieldDescriptor = AddMetaDataField(metaField);

                                        // AddMetaDataField returns null for entity types it does
                                        // not handle, and such fields get no mapping.
                                        if (fieldDescriptor != null
                                            && metaField.SQLFieldName != null
                                            && !_fieldMappings.ContainsKey(metaField.SQLFieldName))
                                        {
                                            _fieldMappings.Add(metaField.SQLFieldName, fieldDescriptor.TableName + "." + fieldDescriptor.ColumnName);
                                        }
                                    }
								}
								catch(Exception ex)
								{
									ImportProcessHandle("Error deserializing field: " + ex.ToString(), 0);
								}
                            }

                            ImportProcessHandle("", -1);
                        }
					}
					catch(Exception ex)
					{							
						ImportProcessHandle("Error creating meta table: " + ex.ToString(), 0);
					}             
				}
			}

            MetadataManager.ActFwk.Fields.ResumeSchemaChangeNotification();

            //Write all the layouts to file
            foreach (MetaLayout metaLayout in MetaLayouts)
            {
                if (aLayouts.Contains(metaLayout))
                {
                    // Only tables processed above contribute mappings, so field names in a layout
                    // that belong to an unselected table stay as they were.
                    SaveLayoutBase64ToFile(metaLayout.Type, metaLayout.Layout64, (string)metaLayout.Name);
                }
            }

            foreach (MetaTemplate metaTemplate in MetaTemplates)
            {
                if (aTemplates.Contains(metaTemplate))
                {
                    ImportFileBase64(metaTemplate.Name, metaTemplate.Template64);
                }
            }

            blnRecompileScripts = false;

            foreach (MetaScript metaScript in MetaScripts)
            {
                // With a null selection every parsed script is imported; otherwise unselected
                // scripts are skipped.
                if (aScripts != null && !aScripts.Contains(metaScript))
                {
                    continue;
                }

				// Each imported script fires on the ACT event and gets its own LockInfo instance,
				// copied field by field from the parsed one.
				TeldaFen.Grid.Scripting.Script aScript = new TeldaFen.Grid.Scripting.Script(MetadataManager);

				aScript.Name = metaScript.Name;
				aScript.SourceCode = metaScript.SourceCode;
				aScript.TriggerEvent = ScriptManager.Events.ACT;
				aScript.IsLocked = metaScript.IsLocked;
							
				if(metaScript.LockInfo!= null)
				{
					aScript.LockInfo = new LockInfo();
					aScript.LockInfo.ProductSKU = metaScript.LockInfo.ProductSKU;
					aScript.LockInfo.Company = metaScript.LockInfo.Company;
					aScript.LockInfo.Name = metaScript.LockInfo.Name;
					aScript.LockInfo.Phone = metaScript.LockInfo.Phone;
					aScript.LockInfo.Website = metaScript.LockInfo.Website;
					aScript.LockInfo.Password = metaScript.LockInfo.Password;
					aScript.LockInfo.ProductVersion = metaScript.LockInfo.ProductVersion;
				}
							
				MetadataManager.ScriptManager.AddScript(aScript);

                blnRecompileScripts = true;
            }

            // Recompiling is bracketed by the manager's logoff and logon handlers, called with
            // null sender and arguments, and runs only if at least one script was added.
            if (blnRecompileScripts)
            {
                MetadataManager.ScriptManager.ACTApp_BeforeLogOff(null, null);
                MetadataManager.ScriptManager.CompileScripts();
                MetadataManager.ScriptManager.ACTApp_Logon(null, null);
            }
		}

        /// <summary>
        /// Decodes a template and writes it into the workgroup's Templates folder, never
        /// overwriting an existing file. Invalid Base64 throws before the try block and so reaches
        /// the caller, while path and write errors are logged. The completion message is logged on
        /// every path past decoding, including refusals and errors.
        /// </summary>
        private void ImportFileBase64(string FileName, string FileContent64)
        {
            string templatePath;
            FileStream fileStream;
            byte[] fileContent;

            fileContent = Convert.FromBase64String(FileContent64);

            templatePath = MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path + "\\Templates\\" + FileName;

            ImportProcessHandle("Importing template " + FileName, 0);

            try
            {
                // Rejects names that resolve outside the Templates folder, for example ones
                // containing ..\ segments.
                if(!IsInsideFolder(MetadataManager.ActFwk.SupplementalFileManager.Workgroup.Path + "\\Templates", templatePath))
                {
                    ImportProcessHandle("Invalid template file name: " + FileName, 0);
                }
                else if(File.Exists(templatePath)==false)
                {
                    // Reached only after confirming the file does not exist, so OpenWrite creates
                    // a new file holding exactly the decoded bytes.
                    fileStream = new FileInfo(templatePath).OpenWrite();
                    
                    fileStream.Write(fileContent, 0, fileContent.Length);
                    fileStream.Close();
                }
                else
                {
                    ImportProcessHandle("Template already exists.", 0);
                }                
            }
            catch (Exception ue)
            {
                ImportProcessHandle("Error saving template: " + ue.ToString(), 0);
            }

            ImportProcessHandle("Template import completed.", 0);
        }

        //Write the layout to a file next to the metadata file, with the imported field names mapped to the new ones
        void SaveLayoutBase64ToFile(string Type, string LayoutContent64, string sFileName)
        {
            string layoutContent;
            StreamWriter layoutWriter;

            layoutContent = Encoding.UTF8.GetString(Convert.FromBase64String(LayoutContent64));

            ImportProcessHandle("Saving layout " + sFileName, 0);

            // The output goes into the folder of the current metadata file; names that resolve
            // elsewhere are refused and nothing is written.
            string layoutFolder = Path.GetDirectoryName(MetadataManager.MetadataFile);
            string layoutPath = layoutFolder + "\\" + sFileName;

            if (!IsInsideFolder(layoutFolder, layoutPath))
            {
                ImportProcessHandle("Invalid layout file name: " + sFileName, 0);
                return;
            }

            // Created before the try block, so an existing file of that name is overwritten and a
            // failure to open it propagates out of CreateSchema.
            layoutWriter = new StreamWriter(layoutPath);

            try
            {
                ImportProcessHandle("Mapping field names...", 0);

                // Field names inside the layout appear Base64-encoded, so each mapping's key and
                // value are both Base64-encoded from UTF-8 before a plain text replace. For
                // example, a mapping from A to B replaces Base64 of A with Base64 of B everywhere
                // in the decoded layout.
                Hashtable encodedMappings = new Hashtable();

                foreach (string key in _fieldMappings.Keys)
                {
                    encodedMappings.Add(Convert.ToBase64String(Encoding.UTF8.GetBytes(key)),
                        Convert.ToBase64String(Encoding.UTF8.GetBytes(_fieldMappings[key].ToString())));
                }

                ImportProcessHandle("Replacing field names...", 0);

                // Replacements run in Hashtable order, which is unspecified; if one mapping's new
                // value contains another mapping's key, the result depends on that order.
                foreach (string key in encodedMappings.Keys)
                {
                    layoutContent = layoutContent.Replace(key, encodedMappings[key].ToString());
                }

                ImportProcessHandle("Writing layout file...", 0);

                layoutWriter.Write(layoutContent);
                layoutWriter.Close();
            }
            catch (Exception ue)
            {
                ImportProcessHandle("Error saving layout: " + ue.ToString(), 0);
            }
        }
		#endregion Public Methods

		#region Private Methods
		/// <summary>
		/// Resolves both paths and checks that the file lies strictly below the folder, comparing
		/// case-insensitively. The folder gets exactly one trailing backslash so that
		/// C:\W\Templates2\a does not count as inside C:\W\Templates, and the length test rejects
		/// the folder itself. A null folder becomes a lone backslash, which resolves to the root of
		/// the current drive.
		/// </summary>
		private static bool IsInsideFolder(string folder, string filePath)
		{
			string fullFolder = Path.GetFullPath((folder ?? "").TrimEnd('\\', '/') + "\\");
			string fullPath = Path.GetFullPath(filePath);

			return fullPath.StartsWith(fullFolder, StringComparison.OrdinalIgnoreCase) && fullPath.Length > fullFolder.Length;
		}

		/// <summary>
		/// Writes the message to the diagnostic log as info and appends it to ImportLog. When a
		/// list box is attached, it also adds a timestamped entry, selects it so the list scrolls
		/// to it, and pumps the message loop so the UI repaints during a long import.
		/// </summary>
		private void ImportProcessHandle(string sProgress, int status = 0)
		{
			Log.WriteToLog(sProgress, Log.DiagnosticLevel.InfoLog);

			ImportLog = ImportLog + sProgress + "\r\n";

			if(lstLogs != null)
			{
				lstLogs.Items.Add(DateTime.Now.ToString() + " - " + sProgress);
				lstLogs.SelectedIndex = lstLogs.Items.Count - 1;
				Application.DoEvents();
			}
		}

		/// <summary>
		/// Returns the existing custom table of that name or creates one, then overwrites its
		/// image, lock and menu settings from the package and adds lookup and list menu items when
		/// those are enabled. Returns null when the lookup throws, including when the found entity
		/// is not a CustomTable.
		/// </summary>
		CustomTable AddMetaTable(MetaTable metaTable)
		{
			CustomTable customtable;

			UIHelper uiHelper;
			UIHelper uiHelper1;

			try
			{
				customtable = (CustomTable)MetadataManager.ATM.get_ACTEntity(metaTable.TableName);
			}
			catch
			{
				return null;
			}

			if(customtable == null)
			{
				// The parent links are OR-ed into one ParentEntity flag value: contact 1, group 2,
				// company 4, opportunity 8. For example, a table linked to contacts and companies
				// gets 1 | 4 = 5.
				customtable = (CustomTable)MetadataManager.CTM.CreateNewTable(metaTable.TableName, 
					metaTable.TableDisplayName, 
					(Act.Framework.CustomEntities.ParentEntity)(Parser.GetIntValue(metaTable.LinkContact ? 1 : 0) | 
					Parser.GetIntValue(metaTable.LinkCompany ? 4 : 0) | 
					Parser.GetIntValue(metaTable.LinkGroup ? 2 : 0) | 
					Parser.GetIntValue(metaTable.LinkOpportunity ? 8 : 0)));
			}

			// Picture is null unless the package had a picture element, so an existing table's
			// image is cleared when none is supplied.
			customtable.Image = metaTable.Picture;

			customtable.IsLocked=metaTable.IsLocked;
			customtable.LockInfo = metaTable.LockInfo;	

			customtable.ShowListView = metaTable.ShowListViewInMenu;
            customtable.ShowInLookupMenu = metaTable.ShowInLookupMenu;

			// Menu items are added on every import of a table with these flags, whether the table
			// was just created or already existed.
			if(customtable.ShowInLookupMenu == true)
			{
                uiHelper = new UIHelper(MetadataManager);
                uiHelper.AddMenuItem("CSELookup_" + customtable.Name, (string)customtable.DisplayName, null, false, new Act.UI.CommandHandler(uiHelper.mnuCSELookup), false, true);
			}

			if(customtable.ShowListView == true)
			{
                uiHelper1 = new UIHelper(MetadataManager);
                uiHelper1.AddMenuItem("CSEList_" + customtable.Name, (string)customtable.DisplayName + " List", null, false, new Act.UI.CommandHandler(uiHelper1.mnuCSEList), false, true);
			}

			return customtable;
		}

		/// <summary>
		/// Creates one database field from a parsed MetaField and returns its descriptor, or null
		/// for entity types not handled below. Record type values used here are contact 0, company
		/// 1, group 2 and opportunity 3.
		/// </summary>
		private FieldDescriptor AddMetaDataField(MetaField metaField)
		{			
			FieldDescriptor fieldDescriptor;
			FieldDataTypes fieldtype;

			fieldDescriptor = null;
			fieldtype = metaField.FieldType;

			switch (fieldtype)
			{
				// Relational field types are not recreated; they become Character fields, and the
				// change is written back into the MetaField.
				case FieldDataTypes.Activity:
				case FieldDataTypes.Opportunity:
				case FieldDataTypes.Lookup:
				case FieldDataTypes.Contact:
				case FieldDataTypes.Company:
				case FieldDataTypes.Group:
				{
					metaField.FieldType = FieldDataTypes.Character;
					break;
				}
			}

			// Phone fields on contacts, companies and groups are created from a phone template
			// rather than a plain descriptor, and return early without defaults, max length or
			// picklists.
			if(metaField.FieldType == FieldDataTypes.Phone && (metaField.EntityType == EntityTypes.Contact || metaField.EntityType == EntityTypes.Company || metaField.EntityType == EntityTypes.Group))
			{
				string strPhoneName;
				Act.Framework.RecordType recordType;
				PhoneTemplate phoneTemplate;

				strPhoneName = metaField.FieldDisplayName;

				// Strips a trailing _Phone so the suffix is not doubled: Home_Phone becomes Home,
				// and the created field is then looked up as Home_Phone. A name of exactly six
				// characters, or without the suffix, is used as is.
				if(strPhoneName.Length > 6 && strPhoneName.Substring(strPhoneName.Length - 6) == "_Phone")
				{
					strPhoneName = strPhoneName.Substring(0, metaField.FieldDisplayName.Length - 6);
				}

				recordType = (Act.Framework.RecordType)0;

				switch(metaField.EntityType)
				{
					case EntityTypes.Contact:
						recordType = (Act.Framework.RecordType)0;
						break;
					case EntityTypes.Group:
						recordType = (Act.Framework.RecordType)2;
						break;
					case EntityTypes.Company:
						recordType = (Act.Framework.RecordType)1;
						break;
				}

                phoneTemplate = new PhoneTemplate(strPhoneName, recordType);

				ImportProcessHandle("Saving field...", 0);

				MetadataManager.ActFwk.Templates.Save(phoneTemplate);
				// The schema and the entity's descriptor list are refreshed so the field created
				// from the template can be found by name below.
				MetadataManager.ActFwk.Fields.RefreshSchema(false);
				((ACTEntity)MetadataManager.ATM.get_ACTTable(metaField.EntityType)).RefreshFieldDescriptorList();

				fieldDescriptor = (FieldDescriptor)MetadataManager.ActFwk.Fields.GetFields(recordType)[strPhoneName + "_Phone"];

				MetadataManager.ATM.SetRequired(fieldDescriptor, !metaField.AllowBlank, false);
				MetadataManager.ActFwk.Fields.Save(fieldDescriptor);

				ImportProcessHandle("Field saved.", 0);

				return fieldDescriptor;
			}

			// Custom-entity fields are added through their parent table, which must be a
			// CustomTable; contact, company, group and opportunity fields get a descriptor built
			// here, and any other type leaves it null.
			if(metaField.EntityType == EntityTypes.CustomEntity)
			{
				fieldDescriptor = (FieldDescriptor)((CustomTable)metaField.ParentEntity).AddField(metaField.FieldDisplayName, metaField.FieldAlias,
					metaField.FieldDisplayName, (FieldDataType)(byte)metaField.FieldType, false);
			}
			else if(metaField.EntityType == EntityTypes.Contact)
			{
				fieldDescriptor = new FieldDescriptor(metaField.FieldDisplayName, metaField.FieldDisplayName,
					(Act.Framework.RecordType)0, (FieldDataType)(byte)metaField.FieldType);
			}
			else if(metaField.EntityType == EntityTypes.Company)
			{
				fieldDescriptor = new FieldDescriptor(metaField.FieldDisplayName, metaField.FieldDisplayName,
					(Act.Framework.RecordType)1, (FieldDataType)(byte)metaField.FieldType);
			}
			else if(metaField.EntityType == EntityTypes.Group)
			{
				fieldDescriptor = new FieldDescriptor(metaField.FieldDisplayName, metaField.FieldDisplayName,
					(Act.Framework.RecordType)2, (FieldDataType)(byte)metaField.FieldType);
			}
			else if(metaField.EntityType == EntityTypes.Opportunity)
			{
				fieldDescriptor = new FieldDescriptor(metaField.FieldDisplayName, metaField.FieldDisplayName,
					(Act.Framework.RecordType)3, (FieldDataType)(byte)metaField.FieldType);
			}

			if(fieldDescriptor == null)
			{
				return null;
			}

			fieldDescriptor.Name = metaField.FieldDisplayName;

			if(!string.IsNullOrEmpty(metaField.DefaultValue))
			{
				MetadataManager.CTM.SetDefaultValue(fieldDescriptor, metaField.DefaultValue, false);
			}

			MetadataManager.ATM.SetRequired(fieldDescriptor, !metaField.AllowBlank, false);

			// Type codes are compared numerically: 1 takes a max length and optional picklist, 9
			// takes precision, and other types get neither.
			int iFieldType = (int)metaField.FieldType;

			if(iFieldType == 1)
			{
				// MaxLength is kept as text on the MetaField and converted here with
				// Parser.GetIntValue.
				MetadataManager.CTM.SetMaxLength(fieldDescriptor, Parser.GetIntValue(metaField.MaxLength), false);

				// A picklist is handled only for dropdown fields that either name a picklist or
				// carry parsed picklist items.
				if(metaField.Dropdown && (metaField.MetaPicklist != null || !string.IsNullOrEmpty(metaField.PicklistName)))
				{
					// The picklist is looked up by PicklistName. When missing it is created with
					// the parsed items; when present it is reused untouched. Either way it is then
					// attached to the field with the parsed list options.
					if(MetadataManager.ActFwk.PickLists.GetPickList(metaField.PicklistName) == null)
					{
						ImportProcessHandle("Creating picklist", 0);

						PickList pairedPickList;
						pairedPickList = (PickList)MetadataManager.ActFwk.PickLists.CreatePickList((PickListType)1, metaField.PicklistName);

						if(metaField.MetaPicklist != null)
						{
							foreach(MetaPicklist.MetaPicklistItem metapickListItem in metaField.MetaPicklist.MetaPickListItems)
							{
								ImportProcessHandle("Adding picklist item " + metapickListItem.Name, 0);

								pairedPickList.Items.Add(new PickListItem(metapickListItem.Name, (string)metapickListItem.Description));
							}
						}

						MetadataManager.ActFwk.PickLists.UpdatePickList(pairedPickList);

						MetadataManager.CTM.AssignPicklist(fieldDescriptor, metaField.PicklistName, metaField.IsLimitToList, 
							metaField.IsMultiSelect, metaField.IsTypeAhead, metaField.ShowDescription, false);

						ImportProcessHandle("Picklist created.", -1);
					}
					else
					{
						ImportProcessHandle("Picklist already exists.", -1);

						MetadataManager.CTM.AssignPicklist(fieldDescriptor, metaField.PicklistName, metaField.IsLimitToList, 
							metaField.IsMultiSelect, metaField.IsTypeAhead, metaField.ShowDescription, false);
					}
				}
			}
			else if(iFieldType == 9)
			{
				try
				{
					// Precision errors are logged and the field is still saved.
					MetadataManager.CTM.SetPrecision(fieldDescriptor, metaField.PrecisionLeft, metaField.PrecsionRight, false);
				}
				catch(Exception ex)
				{
					ImportProcessHandle("Error setting precision: " + ex.ToString(), 0);
				}
			}

			ImportProcessHandle("Saving field...", 0);

			// Saved first, then the schema is refreshed before the descriptor is added to the
			// custom table's list or the built-in entity's list is reloaded.
			MetadataManager.ActFwk.Fields.Save(fieldDescriptor);
			MetadataManager.ActFwk.Fields.RefreshSchema(false);

			if(metaField.EntityType == EntityTypes.CustomEntity)
			{
				((CustomTable)metaField.ParentEntity).AddFieldToList(fieldDescriptor);
			}
			else
			{
				((ACTEntity)MetadataManager.ATM.get_ACTTable(metaField.EntityType)).RefreshFieldDescriptorList();
			}

			ImportProcessHandle("Field saved.", 0);

			return fieldDescriptor;
		}

		#region Deserialization

		/// <summary>
		/// Builds a MetaTable from the attributes of the current element without advancing the
		/// reader. Missing or unparseable flags become false, and the picture is left null for the
		/// caller to fill from a child element.
		/// </summary>
		MetaTable GetMetaTable(XmlReader reader)
		{
			string strTableName;
			string strTableDisplayName;
	
			bool blnLinkCompany;
			bool blnLinkContact;
			bool blnLinkGroup;
			bool blnLinkOpportunity;

			bool blnShowInLookupMenu;
			bool blnShowListViewInMenu;
			bool blnIsLocked;

			Image image;
		
			strTableName = (string)reader["name"];

			strTableDisplayName = (string)reader["displayname"];

			image = null;

			bool.TryParse((string)reader["contact"], out blnLinkContact);
			bool.TryParse((string)reader["company"], out blnLinkCompany);
			bool.TryParse((string)reader["group"], out blnLinkGroup);
			bool.TryParse((string)reader["opportunity"], out blnLinkOpportunity);
     
			bool.TryParse((string)reader["showlistviewinmenu"], out blnShowListViewInMenu);
			bool.TryParse((string)reader["showinlookupmenu"], out blnShowInLookupMenu);
			bool.TryParse((string)reader["islocked"], out blnIsLocked);

			MetaTable metatable;
			metatable = new MetaTable();

			metatable.TableName = strTableName;
			metatable.TableDisplayName = strTableDisplayName;

			metatable.LinkContact = blnLinkContact;
			metatable.LinkCompany = blnLinkCompany;
			metatable.LinkGroup = blnLinkGroup;
			metatable.LinkOpportunity = blnLinkOpportunity;
			metatable.ShowInLookupMenu = blnShowInLookupMenu;
			metatable.ShowListViewInMenu = blnShowListViewInMenu;
			metatable.Picture = image;
			metatable.IsLocked = blnIsLocked;

			return metatable;
		}

		/// <summary>
		/// Builds a MetaField from the current field element, reads an optional picklist child, and
		/// appends the field to metaTable when one is given. The field name doubles as the alias.
		/// Missing precision attributes give 0, since TryParse writes 0 on failure, replacing the
		/// MetaField defaults of 8 and 4.
		/// </summary>
		MetaField AddMetaFields(XmlReader reader, EntityTypes entityType, MetaTable metaTable)
		{
			MetaField metaField;

			string strName;
			string strFieldDisplayName;
			string strSQLFieldName;
			FieldDataType fieldType;
			string strDefaultValue;
			bool blnIsTracked;
			string strMaxLength;
			int iPrecisionLeft;
			int iPrecisionRight;
			bool blnDropdown;
			string strPicklistName;
			bool blnIsLimitToList;
			bool blnIsMultiSelect;
			bool blnIsTypeAhead;
			bool blnShowDescription;
			bool blnAllowBlank;

			blnAllowBlank = true;

			//Read the attributes
			fieldType = (FieldDataType)(byte)Parser.GetIntValue(reader["fieldtype"]);
			strDefaultValue = (string)reader["defaultvalue"];
			bool.TryParse((string)reader["istracked"], out blnIsTracked);
			strName = (string)reader["fieldname"];
			strSQLFieldName = (string)reader["sqlfieldname"];
			strFieldDisplayName = (string)reader["displayname"];
			strMaxLength = (string)reader["maxlength"];
			int.TryParse((string)reader["precisionleft"], out iPrecisionLeft);
			int.TryParse((string)reader["precisionright"], out iPrecisionRight);
			bool.TryParse((string)reader["dropdown"], out blnDropdown);
			strPicklistName = (string)reader["picklistname"];
			bool.TryParse((string)reader["islimittolist"], out blnIsLimitToList);
			bool.TryParse((string)reader["ismultiselect"], out blnIsMultiSelect);
			bool.TryParse((string)reader["istypeahead"], out blnIsTypeAhead);
			bool.TryParse((string)reader["showdescription"], out blnShowDescription);

			// allowblank stays true only when absent; if present but not a valid boolean, TryParse
			// sets it to false.
			if(reader["allowblank"] != null)
			{
				bool.TryParse((string)reader["allowblank"], out blnAllowBlank);
			}

			metaField = new MetaField();

			metaField.EntityType = entityType;
			metaField.Name = strName;
			metaField.FieldAlias = strName;
			metaField.SQLFieldName = strSQLFieldName;
			metaField.FieldDisplayName = strFieldDisplayName;
			metaField.FieldType = (FieldDataTypes)fieldType;
			metaField.DefaultValue = strDefaultValue;
			metaField.IsTracked = blnIsTracked;
			metaField.MaxLength = strMaxLength;
			metaField.PrecisionLeft = iPrecisionLeft;
			metaField.PrecsionRight = iPrecisionRight;
			metaField.Dropdown = blnDropdown;
			metaField.PicklistName = strPicklistName;
			metaField.IsLimitToList = blnIsLimitToList;
			metaField.IsMultiSelect = blnIsMultiSelect;
			metaField.IsTypeAhead = blnIsTypeAhead;
			metaField.ShowDescription = blnShowDescription;
			metaField.AllowBlank = blnAllowBlank;

			// Only the first node after the field start tag is examined, and it counts only if it
			// is a picklist element.
			if(reader.IsEmptyElement == false)
			{
				reader.Read();

				if(reader.Name == "picklist")
				{
					MetaPicklist pickList;

					pickList = new MetaPicklist();

					pickList.PicklistName = strPicklistName;
					pickList.MetaPickListItems = new List<MetaPicklist.MetaPicklistItem>();

					metaField.MetaPicklist = pickList;

					reader.Read();

					// Each following node becomes one item, taking its name and desc attributes,
					// until the picklist end tag or an empty picklist element is reached.
					if(reader.NodeType != XmlNodeType.EndElement && reader.Name != "field")
					{
						do
						{
							MetaPicklist.MetaPicklistItem metapickItem;

							metapickItem = new MetaPicklist.MetaPicklistItem();
							metapickItem.Name = (string)reader["name"];
							metapickItem.Description = (string)reader["desc"];

							pickList.MetaPickListItems.Add(metapickItem);

							reader.Read();
						}
						while(reader.Name != "picklist" || (reader.NodeType != XmlNodeType.EndElement && !reader.IsEmptyElement));
					}
				}
			}

			if(metaTable != null)
			{
				metaTable.MetaFields.Add(metaField);
			}
			
			return metaField;
		}

		#endregion Deserialization

		#endregion Private Methods

		#region Designer Metadata

		/// <summary>
		/// Runs the designer import twice over the same text: pass 1 recreates every screen by
		/// name, and pass 2 loads screen layouts, relationships and calculations, then applies
		/// personal settings. Every screen therefore exists before any layout is deserialized. The
		/// success message is logged even for empty input or after errors the passes logged.
		/// </summary>
		public void CreateDesignerMetadataFromXML(string strXML)
		{
			if(!string.IsNullOrEmpty(strXML))
			{
				CreateDesignerMetadataFromXML(strXML, 1);
				CreateDesignerMetadataFromXML(strXML, 2);
			}

			ImportProcessHandle((string)"Designer databse successfully loaded from file.\r\r", 0);
		}
		
		/// <summary>
		/// Reads the file and runs the two-pass import only if some text was read; a read failure
		/// is logged and the import is skipped.
		/// </summary>
		public void CreateDesignerMetadataFromFile(string strFile)
		{
			StreamReader sr = null;
			string strDat;

			strDat = "";

			try
			{
				sr = new StreamReader(strFile);
				strDat = sr.ReadToEnd();
			}
			catch(Exception)
			{
				ImportProcessHandle((string)"Can't Load Metadata File.\r\r", 0);
			}			
			finally
			{
				if(sr!=null)
					sr.Close();
			}

			if(strDat.Length >0)
				CreateDesignerMetadataFromXML(strDat);
		}

		/// <summary>
		/// One pass of the designer import, selected by ImportVersion 1 or 2; other values read the
		/// file but change nothing.
		/// </summary>
		void CreateDesignerMetadataFromXML(string strXML, int ImportVersion)
		{
			XmlReaderSettings DefaultSettings;

			DefaultSettings = new XmlReaderSettings();

			try
			{
				DecryptLockedContent(strXML);

				StringReader sr;
				sr = new StringReader(strXML);

				XmlReader reader;
				reader = XmlReader.Create(sr,DefaultSettings);

				do
				{
					reader.Read();
					if(reader.NodeType == XmlNodeType.Element)
					{		
						switch(reader.LocalName ?? "")
						{
							case "table":
								{
									try
									{
										if (reader.IsEmptyElement) break;
										do
										{
											reader.Read();
											if(reader.NodeType == XmlNodeType.Element)
											{
												if ((reader.LocalName ?? "") == "screen")
												{
													try
													{
														if(ImportVersion == 1)
														{
															// Pass 1 removes any existing screen of the same
															// name before adding an empty one, so each import
															// starts from fresh screens.
															if(MetadataManager.LayoutManager.Screens.ContainsKey((string)reader["name"]))
															{
																MetadataManager.LayoutManager.RemoveScreen(MetadataManager.LayoutManager.Screens[(string)reader["name"]]);
															}

															ImportProcessHandle((string)"Importing Screen "
																+ (string)reader["name"], 0);

															MetadataManager.LayoutManager.AddScreen((string)reader["name"]);
														}
														else if(ImportVersion == 2)
														{
															TeldaFen.Grid.Layout.Screen screen;
															// Pass 2 looks up the screen created in pass 1 and
															// deserializes its layout only while no table is
															// set, so a screen that is already filled is not
															// filled again.
															screen = MetadataManager.LayoutManager.Screens[(string)reader["name"]];

															if(screen.Table == null)
															{
																ImportProcessHandle((string)"Loading screen layout "
																	+ (string)reader["name"], 0);

																screen.Deserialize(reader);
															}
														}
													}
													catch(Exception x)
													{
														ImportProcessHandle((string)"Error populating Layout screen "+x.ToString(), 0);
													}
												}
											}
										}while(reader.NodeType != XmlNodeType.EndElement || reader.LocalName != "table");
									}
									catch(Exception ex)
									{
										ImportProcessHandle("Error deserializing meta table: " + ex.ToString(), 0);
									}

									break;
								}
							case "relationship":
								{
									// Relationships and calculations are read only in pass 2,
									// after all screens exist.
									if(ImportVersion != 2)
									{
										break;
									}

									try
									{
										string strRelationshipName;
										Relationship relationship;
										ArrayList entityNames;

										strRelationshipName = (string)reader["name"];

										ImportProcessHandle((string)"Importing Relationship " + strRelationshipName, 0);

										// An existing relationship of this name is deleted before
										// the new one is built, even if the new one is then not
										// added below.
										if(MetadataManager.GetRelationship(strRelationshipName) != null)
										{
											ImportProcessHandle((string)"Relationship already exists. Replacing it.", 0);
											MetadataManager.DeleteRelationship((Relationship)MetadataManager.GetRelationship(strRelationshipName));
											ImportProcessHandle((string)"Existing relationship removed.", 0);
										}
										else
										{
											ImportProcessHandle((string)"Creating new relationship.", 0);
										}

										relationship = new Relationship(MetadataManager, reader);

										entityNames = new ArrayList();
										foreach(string entityName in Enum.GetNames(typeof(EntityTypes)))
										{
											entityNames.Add(entityName);
										}

										// The new relationship is kept only if its parent is a
										// custom table, contact, company, group or any EntityTypes
										// name, and its child table resolved.
										if(MetadataManager.CTM.get_CustomTable(relationship.ParentTableName) != null
											|| relationship.ParentTableName == "contact"
											|| relationship.ParentTableName == "company"
											|| relationship.ParentTableName == "group"
											|| entityNames.Contains(relationship.ParentTableName))
										{
											if(relationship.ChildTable != null)
											{
												MetadataManager.Relationships.Add(relationship);
											}
										}
									}
									catch(Exception ex)
									{
										ImportProcessHandle((string)"Error Populating Relationship" + ex.ToString(), 0);
									}

									break;
								}
							case "calc":
								{
									if(ImportVersion == 2)
									{
										try
										{
											string strCalculationName;
											string strRelationshipName;
											string strParentField;
											string strChildField;
											Calculation.Operations operation;
											Relationship relationship;

											strCalculationName = (string)reader["name"];
											strRelationshipName = (string)reader["relationship"];
											strParentField = (string)reader["parentfield"];
											strChildField = (string)reader["childfield"];
											operation = (Calculation.Operations)Parser.GetIntValue(reader["operation"]);

											// An existing calculation of the same name is kept. A
											// new one needs a relationship already imported and a
											// parent field found on its parent table, while a
											// missing child field is passed through as null.
											if(MetadataManager.GetCalculation(strCalculationName) != null)
											{
												ImportProcessHandle((string)"Calculation already exists in this metadata.", 0);
											}
											else
											{
												relationship = (Relationship)MetadataManager.GetRelationship(strRelationshipName);

												if(relationship != null)
												{
													FieldClass parentField;
													FieldClass childField;

													parentField = (FieldClass)relationship.ParentTable.GetField(strParentField);
													childField = (FieldClass)relationship.ChildTable.GetField(strChildField);

													if(parentField != null)
													{
														MetadataManager.Calculations.Add(
															new Calculation(MetadataManager, strCalculationName, relationship, parentField, childField, operation));
													}
												}
											}
										}
										catch(Exception ex)
										{
											ImportProcessHandle((string)"Error Populating CalculationField " + ex.ToString(), 0);
										}
									}

									break;
								}
							default:
								{
									break;
								}
						}
					}
				}while(reader.NodeType != XmlNodeType.None || !string.IsNullOrEmpty(reader.LocalName));
			}
			catch(Exception ex)
			{
				ImportProcessHandle((string)"Unable to understand the file. It may be corrupted." + ex.ToString(), 0);
			}

			// Personal settings are applied after pass 2, even if the pass hit an error, from the
			// value GetMetaDataFromXML captured; if that never ran on this instance, null is
			// passed.
			if(ImportVersion == 2)
			{
				MetadataManager.LoadPersonalSettingsFromString(_personalSettings);
			}
		}

		#endregion Designer Metadata

		#endregion Methods

		#region "Meta classes"
		/// <summary>
		/// Parsed description of one table: its names, which built-in record types it links to,
		/// menu options, picture, lock state and fields.
		/// </summary>
		public class MetaTable
		{
			private string _TableName;
			private string _TableDisplayName;

			private bool _LinkContact;
			private bool _LinkCompany;
			private bool _LinkGroup;
			private bool _LinkOpportunity;

			private bool _ShowListViewInMenu;
			private bool _ShowInLookupMenu;

			private List<MetaField> _MetaFields;

			private Image _Picture;

			private bool _IsLocked;

			private LockInfo _LockInfo;

			public string TableName
			{
				get{ return _TableName;}
				set{_TableName = value;}
			}

			public string TableDisplayName
			{
				get{ return _TableDisplayName;}
				set{_TableDisplayName = value;}
			}
			public bool LinkContact
			{
				get{ return _LinkContact;}
				set{_LinkContact = value;}
			}

			public bool LinkCompany
			{
				get{ return _LinkCompany;}
				set{_LinkCompany = value;}
			}

			public bool LinkGroup
			{
				get{ return _LinkGroup;}
				set{_LinkGroup = value;}
			}

			public bool LinkOpportunity
			{
				get{ return _LinkOpportunity;}
				set{_LinkOpportunity = value;}
			}

			public bool ShowListViewInMenu
			{
				get{ return _ShowListViewInMenu;}
				set{_ShowListViewInMenu = value;}
			}

			public bool ShowInLookupMenu
			{
				get{ return _ShowInLookupMenu;}
				set{_ShowInLookupMenu = value;}
			}

			/// <summary>
			/// Created on first read, so callers can add fields without checking for null.
			/// </summary>
			public List<MetaField> MetaFields
			{
				get
				{
					if(_MetaFields == null)
					{
						_MetaFields = new List<MetaField>();
					}

					return _MetaFields;
				}
				set{_MetaFields = value;}
			}

			public Image Picture
			{
				get{ return _Picture;}
				set{_Picture = value;}
			}

			public bool IsLocked
			{
				get{ return _IsLocked;}
				set{_IsLocked = value;}
			}

			public LockInfo LockInfo
			{
				get{ return _LockInfo;}
				set{_LockInfo = value;}
			}

			public MetaTable()
			{
				LinkContact = false;
				LinkCompany = false;
				LinkGroup = false;
				LinkOpportunity = false;
				ShowListViewInMenu = false;
				ShowInLookupMenu = false;
				IsLocked = false;
			}
		}

		/// <summary>
		/// Picklist parsed from a field element; MetaPickListItems starts null until AddMetaFields
		/// creates the list.
		/// </summary>
		public class MetaPicklist
		{
			private string _PicklistName;
			private List<MetaPicklistItem> _MetaPickListItems;

			public string PicklistName
			{
				get{ return _PicklistName;}
				set{_PicklistName = value;}
			}

			public List<MetaPicklistItem> MetaPickListItems
			{
				get{ return _MetaPickListItems;}
				set{_MetaPickListItems = value;}
			}

			public class MetaPicklistItem
			{
				private string _Name;
				private string _Description;

				public string Name
				{
					get{ return _Name;}
					set{_Name = value;}
				}

				public string Description
				{
					get{ return _Description;}
					set{_Description = value;}
				}
			}
		}

		/// <summary>
		/// Parsed description of one field, carrying the settings AddMetaDataField applies when
		/// creating it.
		/// </summary>
		public class MetaField
		{
			private EntityTypes _EntityType;
			/// <summary>
			/// Set by CreateSchema just before creation; AddMetaDataField reads it for
			/// custom-entity fields.
			/// </summary>
			private ACTEntity _ParentEntity;

			private string _Name;
			private string _FieldAlias;
			private string _FieldDisplayName;
			private string _SQLFieldName;

			private Act.Framework.Database.FieldDataType _FieldType;
			private string _DefaultValue;
			private bool _IsTracked;

			private string _MaxLength;
			private int _PrecisionLeft;
			private int _PrecsionRight;

			private bool _Dropdown;
			private string _PicklistName;
			private bool _IsLimitToList;
			private bool _IsMultiSelect;
			private bool _IsTypeAhead;
			private bool _ShowDescription;

			private bool _AllowBlank;

			private MetaPicklist _MetaPicklist;

			public EntityTypes EntityType
			{
				get{ return _EntityType;}
				set{_EntityType = value;}
			}

			public ACTEntity ParentEntity
			{
				get{ return _ParentEntity;}
				set{_ParentEntity = value;}
			}

			public string Name
			{
				get{ return _Name;}
				set{_Name = value;}
			}

			public string FieldAlias
			{
				get{ return _FieldAlias;}
				set{_FieldAlias = value;}
			}

			public string FieldDisplayName
			{
				get{ return _FieldDisplayName;}
				set{_FieldDisplayName = value;}
			}

			public string SQLFieldName
			{
				get{ return _SQLFieldName;}
				set{_SQLFieldName = value;}
			}

			/// <summary>
			/// Stored as FieldDataType and converted through byte in both directions, so only the
			/// low eight bits of a value survive.
			/// </summary>
			public FieldDataTypes FieldType
			{
				get{ return (FieldDataTypes)_FieldType;}
				set{_FieldType = (Act.Framework.Database.FieldDataType)(byte)value;}
			}

			public string DefaultValue
			{
				get{ return _DefaultValue;}
				set{_DefaultValue = value;}
			}

			public bool IsTracked
			{
				get{ return _IsTracked;}
				set{_IsTracked = value;}
			}

			public string MaxLength
			{
				get{ return _MaxLength;}
				set{_MaxLength = value;}
			}

			public int PrecisionLeft
			{
				get{ return _PrecisionLeft;}
				set{_PrecisionLeft = value;}
			}

			public int PrecsionRight
			{
				get{ return _PrecsionRight;}
				set{_PrecsionRight = value;}
			}

			public bool Dropdown
			{
				get{ return _Dropdown;}
				set{_Dropdown = value;}
			}

			public string PicklistName
			{
				get{ return _PicklistName;}
				set{_PicklistName = value;}
			}

			public bool IsLimitToList
			{
				get{ return _IsLimitToList;}
				set{_IsLimitToList = value;}
			}

			public bool IsMultiSelect
			{
				get{ return _IsMultiSelect;}
				set{_IsMultiSelect = value;}
			}

			public bool IsTypeAhead
			{
				get{ return _IsTypeAhead;}
				set{_IsTypeAhead = value;}
			}

			public bool ShowDescription
			{
				get{ return _ShowDescription;}
				set{_ShowDescription = value;}
			}

			public bool AllowBlank
			{
				get{ return _AllowBlank;}
				set{_AllowBlank = value;}
			}

			public MetaPicklist MetaPicklist
			{
				get{ return _MetaPicklist;}
				set{_MetaPicklist = value;}
			}

			/// <summary>
			/// These defaults hold only for fields built directly; AddMetaFields overwrites every
			/// one of them, so missing attributes there become null strings or 0.
			/// </summary>
			public MetaField()
			{
				Name = "";
				FieldAlias = "";
				FieldDisplayName = "";
				SQLFieldName="";
				_FieldType = (Act.Framework.Database.FieldDataType)1;
				DefaultValue = "";
				MaxLength = "";
				PrecisionLeft = 8;
				PrecsionRight = 4;

				Dropdown = false;
				IsLimitToList = false; 
				IsMultiSelect = false;
				IsTypeAhead = false; 
				ShowDescription = false; 

				PicklistName = "";
				AllowBlank = true;
			}
		}

		/// <summary>
		/// Layout text stays Base64 until SaveLayoutBase64ToFile decodes it; Type is passed along
		/// to that method.
		/// </summary>
		public class MetaLayout
		{
			public string _Name;
			public string Name
			{
				get{ return _Name;}
				set{_Name = value;}
			}

			public string Type;

			public string Layout64;
		
		}

		/// <summary>
		/// Template64 holds the template file bytes as Base64.
		/// </summary>
		public class MetaTemplate
		{
			public string _Name;
			public string Name
			{
				get{ return _Name;}
				set{_Name = value;}
			}

			public string Template64;
		}

		/// <summary>
		/// Parsed script: source with percent placeholders restored, lock state and optional lock
		/// details.
		/// </summary>
		public class MetaScript
		{
			private string _Name;
			private string _SourceCode;
			private string _TemplateVersion;
			private bool _IsLocked;
			private LockInfo _LockInfo;

			public string Name
			{
				get{ return _Name;}
				set{_Name = value;}
			}
			public string SourceCode
			{
				get{ return _SourceCode;}
				set{_SourceCode = value;}
			}

			public string TemplateVersion
			{
				get{ return _TemplateVersion;}
				set{_TemplateVersion = value;}
			}
			public bool IsLocked
			{
				get{ return _IsLocked;}
				set{_IsLocked = value;}
			}

			public LockInfo LockInfo
			{
				get{ return _LockInfo;}
				set{_LockInfo = value;}
			}
		}

		/// <summary>
		/// Orders fields by display name in reverse by swapping -1 and 1 from string.CompareTo. For
		/// example, Alpha against Beta gives -1, which becomes 1, so Beta sorts first. Any other
		/// result is returned as is, and an exception, such as a null display name on x, yields 0.
		/// </summary>
		public class MetafieldComparer : IComparer<MetaField>
		{
			public int Compare(MetaField x, MetaField y)
			{
				try
				{
					int i;

					i = ((string)x.FieldDisplayName).CompareTo((string)y.FieldDisplayName);

		            if(i == -1)
		            {
			            i = 1;
		            }
		            else if(i == 1)
		            {
			            i = -1;
		            }

	                return i;
				}
				catch
				{

				}

				return 0;
			}
		}
		#endregion "Meta classes"
	}
}
