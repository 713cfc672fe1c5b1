using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml;

using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;

using Log = KQC.Logging.Log;
using Screen = TeldaFen.Grid.Layout.Screen;

namespace TeldaFen.Grid
{


	public partial class UltraScreen : UserControl
	{
		//******************************************************
		// Private Variables
		//******************************************************
		private MetaDataManager _MetadataManager;
		public CustomTable _CustomTable;
		private Screen _Screen;
		private CustomEntityList<CustomSubEntity> _SubEntityList;
		private Grid.IUltraScript _UltraScript;
		
		private bool bDesignMode; // set once the control is found to be hosted by the designer; scripts are not run then
		
		//******************************************************
		// Private Title
		//******************************************************
		private string _ScreenTitle = "";

		//******************************************************
		// Private Index
		//******************************************************
		private int _Index = 0;

		public bool CloseButtonClicked;
		
		
		
		/********************************************************
		* UltraScreen Constructor.
		********************************************************/
		public UltraScreen()
		{
			InitializeScreen(this);

			InitializeComponent();

			CloseButtonClicked = false;

			// Names the buttons are found by at runtime
			this._btnProperties.Name = "btnProperties";
			this._btnScriptEditor.Name = "btnScriptEditor";
			this._btnCancel.Name = "btnCancel";
			this._btnOK.Name = "btnOK";
			this._btnEditMode.Name = "btnEditMode";
			this._btnNext.Name = "btnNext";
			this._btnPrevious.Name = "btnPrevious";
		}

		/********************************************************
		* Returns a reference to the Form that contains this UltraScreen.
		********************************************************/
		public UltraScreenForm Form
		{
			// Parent must be null or an UltraScreenForm; any other parent type makes this cast
			// throw.
			get { return (UltraScreenForm)this.Parent; }
		}

		/********************************************************
		* Returns a list of TabControls placed on the TabList.
		********************************************************/
		public System.Collections.Generic.List<TabControl> Tabs
		{
			get { return _TabList.Tabs; }
		}

		/********************************************************
		* Returns a reference to the specific TabControl asked for.
		********************************************************/
		public TabControl get_Tab(string TabName)
		{
			// Null and "" are treated as the same name; the first match wins.
			foreach (TabControl tabCtrl in this.Tabs)
				if ((tabCtrl.TabName ?? "") == (TabName ?? ""))
					return tabCtrl;
			return null;
		}

		/********************************************************
		* The Metadata Manager that holds the Metadata for this system.
		********************************************************/
		public MetaDataManager MetadataManager
		{
			get { return _MetadataManager; }
			set { _MetadataManager = value; }
		}

		/********************************************************
		* The CustomTable this screen is linked to.
		********************************************************/
		public CustomTable CustomTable
		{
			get { return _CustomTable; }
			set { _CustomTable = value; }
		}

		/********************************************************
		* The underlying Layout.Screen that represents this on screen
		* (visually designed page).
		********************************************************/
		public Screen Screen
		{
			get { return _Screen; }
			set { _Screen = value; }
		}

		/********************************************************
		* Gets/Sets the title that shows on the title bar of the screen.
		* If this title is not explicityly set, it gets the title
		* from the underlying Screen layout.
		* The title appears on the designer and runtime screens.
		********************************************************/
		public string ScreenTitle
		{
			get
			{
				// An empty explicit title falls back to the Screen name, and to "" when there is
				// no Screen.
				return (!String.IsNullOrEmpty(_ScreenTitle))
					? _ScreenTitle
					: ((Screen != null)
						? Screen.Name
						: "");
			}
			set
			{
				_ScreenTitle = value;
				// Shows the resolved title, so setting "" displays the Screen name.
				lblTitle.Text = ScreenTitle;
			}
		}

		/********************************************************
		* Gets/Sets the IUltraScript reference that implements the
		* Runtime Grid scripting functions.
		********************************************************/
		public Grid.IUltraScript ScreenScript
		{
			get { return _UltraScript; }
			set { _UltraScript = value; }
		}

		/********************************************************
		* Gets/Sets the list of sub entities shown on this control.
		********************************************************/
		public CustomEntityList<CustomSubEntity> SubEntityList
		{
			get { return _SubEntityList; }
			set
			{
				// This runs against the previous list, so pending changes on the record it showed
				// are saved before the list is replaced. With no previous list the Index setter
				// returns early and the index keeps its old value.
				this.Index = -1; // set it to the "null" index
				_SubEntityList = value;

				SetLabel(); // Set the header label at the top
			}
		}

		/********************************************************
		* Returns the index of the subentity that's currently being
		* displayed on the control.
		********************************************************/
		public int Index
		{
			get { return _Index; }
			set
			{
				// must be a valid list
				if (SubEntityList == null)
					return;

				// Read before the assignment so the record being left can still be saved.
				int oldIndex = Index;

				_Index = value;

				SetLabel();

				// save the record we are moving away from
				if (oldIndex >= 0 && this.get_CSE(oldIndex) != null && this.get_CSE(oldIndex).HasChanges)
					this.get_CSE(oldIndex).Update();

				// An out-of-range value, including -1, only updates the index and label. The tab
				// list keeps the record it showed and no script runs. With 3 records, -1 shows "0
				// of 3".
				if (value >= 0 && value < SubEntityList.Count)
				{
					_TabList.SetRecord(this.SubEntityList, this.SubEntityList[Index]);

					// Latched: nothing here clears it, so once seen in the designer, scripts stay
					// off for the life of the control.
					if (this.DesignMode)
						bDesignMode = true;

					if (!bDesignMode && !this.EditMode)
					{
						// Fetched again on every record move, so OnLoad runs once for each record
						// shown, not once per screen.
						ScreenScript = (Grid.IUltraScript)MetadataManager.ScriptManager.get_GetIUltraScript(this);

						if (ScreenScript != null)
						{
							try
							{
								if (this.Form != null)
									ScreenScript.OnLoad(new ScriptUltraOnLoadEventArgs(Form.IsNew));
							}
							catch (Exception err)
							{
								// Script errors are logged and swallowed so a faulty script cannot
								// block paging.
								Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, err, Log.DiagnosticLevel.ErrorLog);
							}
						}
					}
				}

				// Cleared after any index change, so only the first OnLoad is told the record is
				// new.
				if (this.Form != null)
					this.Form.IsNew = false;
			}
		}

		/********************************************************
		* Returns the Act.Framework.CustomEntities.CustomSubEntity reference
		* with the "index" specified for this grid control, or null
		* when there is no such record.
		********************************************************/
		public CustomSubEntity get_CSE(int index)
		{
			// Null for no list, a negative index or one past the end, so callers can test it
			// before Cancel or Update.
			if (SubEntityList == null || index < 0)
				return null;

			if (index >= SubEntityList.Count)
				return null;

			return SubEntityList[index];
		}

		/********************************************************
		* Returns a System.Collections.Generic.List<> collection to hold all of the DesignerControl references.
		********************************************************/
		public System.Collections.Generic.List<DesignerControl> DesignerControlsOnScreen
		{
			get
			{
				System.Collections.Generic.List<DesignerControl> tabbedList = new System.Collections.Generic.List<DesignerControl>();

				// Order is tab, section, column, field, the same order Serialize writes. A new
				// list is built on each call.
				foreach(TabControl tab in this._TabList.Tabs)
				{
					foreach (SectionControl section in tab.Sections)
					{
						foreach (SectionColumn column in section.Columns)
						{
							foreach (DesignerControl ctlDbf in column.Fields)
							{
								tabbedList.Add(ctlDbf);
							}
						}
					}
				}

				return tabbedList;
			}
		}

		/********************************************************
		* Loops through every DesignerControl on the screen and adds all referenced
		* fields to the list.
		********************************************************/
		public System.Collections.Generic.List<FieldClass> FieldsInUse
		{
			get
			{
				System.Collections.Generic.List<FieldClass> list = new System.Collections.Generic.List<FieldClass>();

				// A field placed twice appears twice in the list.
				foreach (DesignerControl ctlDbf in this.DesignerControlsOnScreen)
				{
					if (ctlDbf.Field!=null)
						list.Add(ctlDbf.Field);
				}

				return list;
			}
		}

		/********************************************************
		* Loops through every DesignerControl on the screen and adds all referenced
		* relationships to the list.
		********************************************************/
		public System.Collections.Generic.List<Relationship> RelationshipsInUse
		{
			get
			{
				System.Collections.Generic.List<Relationship> list = new System.Collections.Generic.List<Relationship>();

				foreach (DesignerControl ctlDbf in this.DesignerControlsOnScreen)
				{
					if (ctlDbf.Relationship != null)
						list.Add(ctlDbf.Relationship);
				}

				return list;
			}
		}

		/********************************************************
		* Gets/Sets the state of the form -- whether it will allow
		* editing of the controls/layout or whether it's just a
		* form for live running.
		********************************************************/
		public bool EditMode
		{
			get 
			{
				return _TabList.EditMode;
			}
			set
			{
				
				this._TabList.EditMode = value;

				this.btnEditMode.Text = "Mode: " + this.EditMode.ToString();

				this.btnScriptEditor.Visible = this.EditMode;

				btnProperties.Visible = this.EditMode;
			
				// Cancel is disabled in edit mode, matching On_CancelChanges_Click, which skips
				// the rollback then.
				btnCancel.Enabled = !this.EditMode;
			}
		}

		/********************************************************
		* Sets the display of the toggle button for EditMode
		********************************************************/
		private void On_EditMode_Click(object sender, EventArgs e)
		{
			this.EditMode = !this.EditMode;
		}

		/********************************************************
		* Changes the background color of the controls on the form.
		********************************************************/
		public void UpdateBackgroundColors(Color color)
		{
			foreach (DesignerControl ctlDbf in this.DesignerControlsOnScreen)
			{
				// Compared by ARGB because Color equality also compares the known-color name, so
				// SystemColors.Control never equals an identical color read back from XML. Only
				// controls still on the default color or on the screen's current color are
				// recolored, so custom colors survive.
				if (ctlDbf.BackColor.ToArgb() == SystemColors.Control.ToArgb()
					|| ctlDbf.BackColor.ToArgb() == this.BackColor.ToArgb())
					ctlDbf.BackColor = color;
			}

			foreach (TabControl tabPage in _TabList.Tabs)
			{
				tabPage.BackColor = color;
				foreach(SectionControl sectionCtrl in tabPage.Sections)
					sectionCtrl.BackColor = color;
			}

			// Must come after the loop, which compares each control against the old screen color.
			this.BackColor = color;
		}

		/********************************************************
		* Displays the "# of #" visual indicator about the number of records available.
		********************************************************/
		private void SetLabel()
		{
			// If there is no list, say so...
			if (SubEntityList == null)
			{
				this.lblRecordOf.Text = "0 of 0";
				return;
			}

			// display the record display of X of Y
			this.lblRecordOf.Text = String.Format("{0} of {1}",
				Index + 1, SubEntityList.Count);
		}

		/********************************************************
		* Save the Layout back to the Screen object.
		********************************************************/
		public void Serialize()
		{
			//==============================================
			// Save the raw XML to the Screen object
			//==============================================

			// Build the XML document
			StringBuilder HTML = new StringBuilder();
			XmlTextWriter xmlw = new XmlTextWriter(new StringWriter(HTML));

			xmlw.WriteStartDocument();
				xmlw.WriteStartElement("screen");
					// Screen must be set before saving.
					xmlw.WriteAttributeString("name", this.Screen.Name); // The name of the screen from the UltraScreen Entity
					xmlw.WriteAttributeString("title", this.ScreenTitle); // The title of the screen
					// Stored as a signed ARGB int: opaque white is -1.
					xmlw.WriteAttributeString("backcolor", this.BackColor.ToArgb().ToString());
					foreach (TabControl tabCtrl in _TabList.Tabs)  // Loop through the Tabs...
					{
						xmlw.WriteStartElement("tab"); // <tab name="Datasheet2"
							xmlw.WriteAttributeString("name", tabCtrl.TabName); // name="Datasheet2"
							xmlw.WriteAttributeString("expanded", Parser.GetString(tabCtrl.IsExpanded));  // expanded="true"
							
							// Write the set of Sections on this tab...
							foreach (SectionControl sectionCtrl in tabCtrl.Sections)
							{
								xmlw.WriteStartElement("section"); // <section name="Company And Contact" ShowHeader="true" numcolumns="2" labelwidth="120"
									xmlw.WriteAttributeString("name", Parser.GetString(sectionCtrl.Title));
									xmlw.WriteAttributeString("ShowHeader", Parser.GetString(sectionCtrl.ShowHeader));
									// Written for reference only; Deserialize takes the column
									// count from the <column> elements.
									xmlw.WriteAttributeString("numcolumns", sectionCtrl.NumColumns.ToString());  
									xmlw.WriteAttributeString("labelwidth", sectionCtrl.LabelWidth.ToString());

									foreach (SectionColumn columnCtrl in sectionCtrl.Columns)
									{
										xmlw.WriteStartElement("column");
											foreach (DesignerControl dbfCtrl in columnCtrl.Fields)
											{
												xmlw.WriteStartElement("field");
													xmlw.WriteAttributeString("labeltext", dbfCtrl.LabelText);
													xmlw.WriteAttributeString("height", dbfCtrl.ControlHeight.ToString()); 

													// A field wins over a relationship. A control with
													// neither writes only labeltext and height.
													if (dbfCtrl.Field != null)
													{
														xmlw.WriteAttributeString("name", dbfCtrl.Field.Name);
														xmlw.WriteAttributeString("displayname", dbfCtrl.Field.DisplayName);
														xmlw.WriteAttributeString("controlbackcolor", dbfCtrl.ControlBackColor.ToArgb().ToString());
														xmlw.WriteAttributeString("fieldbackcolor", dbfCtrl.FieldBackColor.ToArgb().ToString());
														// "font" holds the text color, not a font;
														// LoadFields reads it back the same way.
														xmlw.WriteAttributeString("font", dbfCtrl.ControlTextColor.ToArgb().ToString());
														xmlw.WriteAttributeString("labelcolor", dbfCtrl.LabelTextColor.ToArgb().ToString());
														xmlw.WriteAttributeString("labelvisible", Parser.GetString(dbfCtrl.LabelVisible));
													}	

													else if (dbfCtrl.Relationship != null)
													{
														xmlw.WriteAttributeString("relationshipname", dbfCtrl.Relationship.RelationshipName);
														xmlw.WriteAttributeString("controlbackcolor", dbfCtrl.ControlBackColor.ToArgb().ToString());
														xmlw.WriteAttributeString("fieldbackcolor", dbfCtrl.FieldBackColor.ToArgb().ToString());
														xmlw.WriteAttributeString("font", dbfCtrl.ControlTextColor.ToArgb().ToString());
														xmlw.WriteAttributeString("labelcolor", dbfCtrl.LabelTextColor.ToArgb().ToString());
														xmlw.WriteAttributeString("labelvisible", Parser.GetString(dbfCtrl.LabelVisible));
													}

												xmlw.WriteEndElement(); // </field>
											}

										xmlw.WriteEndElement(); // </column>
									}

								xmlw.WriteEndElement(); // </section>
							}

						xmlw.WriteEndElement(); // </tab>
					}

				xmlw.WriteEndElement(); // </screen>

			xmlw.Flush();
			xmlw.Close();

			// Read only after Close, which flushes the writer, so the string is complete.
			this.Screen.UltraScreenXML = HTML.ToString();
		}

		/********************************************************
		* Deserialize the Screen object, setting the screen to display
		* it's visual layout as part of ACT!.NET.
		********************************************************/
		public void Deserialize(string Xml)
		{
			XmlDocument xmlDoc;
			XmlNodeList xmlTabs;

			// Null or empty XML leaves the current layout untouched.
			if (String.IsNullOrEmpty(Xml))
				return;

			// Remove the tabs currently on the screen
			int lastTab = _TabList.Tabs.Count - 1;
			for (int i = 0; i <= lastTab; i++)
				this._TabList.RemoveTab(_TabList.Tabs[0]);

			xmlDoc = new XmlDocument();
			// No resolver, so DTDs and external entities in the stored XML are not fetched.
			xmlDoc.XmlResolver = null;

			try
			{
				xmlDoc.LoadXml(Xml);

				// <screen>
				XmlNode xmlScreen = xmlDoc.GetElementsByTagName("screen")[0];
				// A missing <screen> element makes this throw. The catch logs it and loading
				// continues with whatever tabs the document holds.
				this.ScreenTitle = this.GetAttributeValue(xmlScreen, "title");
				this.BackColor = GetAttributeValue(xmlScreen, "backcolor", SystemColors.Control);
			}
			catch (Exception err)
			{
				// Screen must be non-null here. The whole XML text goes into the log.
				Log.WriteToLog("Screen Title: " + Screen.Name + " -- Error in the xml deserialize stream: " + Xml, err, Log.DiagnosticLevel.ErrorLog);

			}

			// <tab> tags
			xmlTabs = xmlDoc.GetElementsByTagName("tab");

			LoadTabs(xmlTabs);

			// Fix the background color on tab pages
			UpdateBackgroundColors(this.BackColor);
		}

		/********************************************************
		* Adds a tab for every <tab> node.
		********************************************************/
		private void LoadTabs(XmlNodeList xmlTabs)
		{
			foreach (XmlNode xmlTab in xmlTabs)
			{
				string tabName = this.GetAttributeValue(xmlTab, "name");
				// A tab missing "expanded" opens expanded.
				bool isExpanded = this.GetAttributeValue(xmlTab, "expanded", true);

				// Add the tab control
				TabControl tabCtrl = this._TabList.AddTab();

				// Set the attribute values
				tabCtrl.TabName = tabName;
				tabCtrl.IsExpanded = isExpanded;

				// loop over the sections...
				LoadSections(tabCtrl, xmlTab.ChildNodes);
			}
		}

		/********************************************************
		* Fills the sections of a tab; the tab already holds its first section.
		********************************************************/
		private void LoadSections(TabControl tabCtrl, XmlNodeList xmlSections)
		{
			int iSection = 0;
			foreach (XmlNode xmlSection in xmlSections)
			{
				// Section definition
				iSection++;

				string title = this.GetAttributeValue(xmlSection, "name");
				bool showHeader = this.GetAttributeValue(xmlSection, "ShowHeader", true);
				// Defaults: headers shown, label width 100.
				int labelWidth = this.GetAttributeValue(xmlSection, "labelwidth", 100);

				// Every child node counts, whatever its name; an XML comment inside <tab> adds an
				// empty section. The first child reuses the section the tab already holds.
				if (iSection > 1)
					tabCtrl.AddSection();

				SectionControl sectionCtrl = tabCtrl.Sections[iSection - 1];
				sectionCtrl.Title = title;
				sectionCtrl.ShowHeader = showHeader;
				sectionCtrl.LabelWidth = labelWidth;

				// Loop over the columns...
				LoadColumns(sectionCtrl, xmlSection.ChildNodes);
			}
		}

		/********************************************************
		* Fills the columns of a section; the section already holds its first column.
		********************************************************/
		private void LoadColumns(SectionControl sectionCtrl, XmlNodeList xmlColumns)
		{
			int iColumn = 0;
			foreach (XmlNode xmlColumn in xmlColumns)
			{
				iColumn++;

				// Same rule as sections: the first child fills the existing column and each later
				// child node adds one. The column count comes from these nodes; numcolumns is
				// never read back.
				if (iColumn > 1)
					sectionCtrl.AddColumn();

				SectionColumn columnCtrl = sectionCtrl.Columns[iColumn - 1];

				LoadFields(columnCtrl, xmlColumn.ChildNodes);
			}
		}

		/********************************************************
		* Places a field or relationship control for every <field> node.
		********************************************************/
		private void LoadFields(SectionColumn columnCtrl, XmlNodeList xmlFields)
		{
			foreach (XmlNode fld in xmlFields)
			{
				DesignerControl ctlDbf = null;

				// Get the field NAME, DISPLAY NAME and RELATIONSHIP NAME
				String sFldName = this.GetAttributeValue(fld, "name");
				String sDisplayName = this.GetAttributeValue(fld, "displayname");
				String sLabelText = this.GetAttributeValue(fld, "labeltext");
				// Default 22 when height is missing or not numeric.
				int height = this.GetAttributeValue(fld, "height", 22);
				String sRelName = this.GetAttributeValue(fld, "relationshipname");
				Color controlBackColor = this.GetAttributeValue(fld, "controlbackcolor", SystemColors.Control);
				Color fieldBackColor = this.GetAttributeValue(fld, "fieldbackcolor", SystemColors.Control);
				Color controlTextColor = this.GetAttributeValue(fld, "font", SystemColors.ControlText);
				Color labelTextColor = this.GetAttributeValue(fld, "labelcolor", SystemColors.ControlText);
				bool labelVisible = this.GetAttributeValue(fld, "labelvisible", true);

				// Field -- looked up by name first, then by display name
				if (!String.IsNullOrEmpty(sDisplayName))
				{
					if (String.IsNullOrEmpty(sLabelText))
						sLabelText = sDisplayName;

					FieldClass Fld = (FieldClass)CustomTable.GetField(sFldName);
					if (Fld == null)
						Fld = (FieldClass)CustomTable.GetField(sDisplayName);

					// An unknown field is logged and the element is skipped. An unknown
					// relationship below is skipped without a log entry.
					if (Fld == null)
						Log.WriteToLog("Could not locate a field in the system called '" + sDisplayName + "'.  This is may be because the Metadata is corrupt with regard to this screen '" + Screen.Name, Log.DiagnosticLevel.ErrorLog, false);
					else
						ctlDbf = (DesignerControl)columnCtrl.AddField(Fld);
				}

				// Relationship
				if (!String.IsNullOrEmpty(sRelName))
				{
					if (String.IsNullOrEmpty(sLabelText))
						sLabelText = sRelName;

					Relationship rel = (Relationship)MetadataManager.GetRelationship(sRelName);
					if (rel != null)
						ctlDbf = (DesignerControl)columnCtrl.AddRelationship(rel);
				}

				// Elements that resolved to nothing, including ones written with neither a field
				// nor a relationship, are dropped here.
				if (ctlDbf == null)
					continue;

				ctlDbf.ControlHeight = height;
				ctlDbf.LabelText = sLabelText;
				ctlDbf.ControlBackColor = controlBackColor;
				ctlDbf.FieldBackColor = fieldBackColor;
				ctlDbf.ControlTextColor = controlTextColor;
				ctlDbf.LabelTextColor = labelTextColor;
				ctlDbf.LabelVisible = labelVisible;
			}
		}

		/********************************************************
		* Returns the text of an attribute, or "" when it is missing.
		********************************************************/
		private string GetAttributeValue(XmlNode node, string name)
		{
			if (node.Attributes != null && node.Attributes[name] != null)
				return node.Attributes[name].Value;

			return "";
		}

		/********************************************************
		* Returns the numeric value of an attribute, or the default.
		********************************************************/
		private int GetAttributeValue(XmlNode node, string name, int defaultValue = 22)
		{
			if (node.Attributes == null || node.Attributes[name] == null)
				return defaultValue;

			string value = node.Attributes[name].Value;
			if (Parser.IsNumeric(value))
				return Parser.GetIntValue(value);

			return defaultValue;
		}

		/********************************************************
		* Returns the boolean value of an attribute, or the default.
		********************************************************/
		private bool GetAttributeValue(XmlNode node, string name, bool defaultValue = false)
		{
			if (node.Attributes == null || node.Attributes[name] == null)
				return defaultValue;

			bool result;
			// Text that is not a boolean gives the default.
			if (bool.TryParse(node.Attributes[name].Value, out result))
				return result;

			return defaultValue;
		}

		/********************************************************
		* Returns the color stored (as ARGB) in an attribute, or the default.
		********************************************************/
		private Color GetAttributeValue(XmlNode node, string name, Color defaultValue)
		{
			if (node.Attributes == null || node.Attributes[name] == null)
				return defaultValue;

			string value = node.Attributes[name].Value;
			Color color = defaultValue;

			if (Parser.IsNumeric(value))
			{
				try
				{
					// Reads the signed ARGB int Serialize wrote: "-1" gives opaque white.
					// Non-numeric text keeps the default.
					color = Color.FromArgb(Parser.GetIntValue(value));
				}
				catch (Exception)
				{
					color = defaultValue;
				}
			}

			return color;
		}

		/********************************************************
		* Hooked into the Cancel button on the form, cancel/abort all
		* changes made to the record since the last save.
		********************************************************/
		internal void On_CancelChanges_Click(object sender, EventArgs e)
		{
			// In edit mode the record is not rolled back and no script runs.
			if (!this.EditMode)
			{
				// throw away the changes on the record
				if (get_CSE(Index) != null)
					get_CSE(Index).Cancel();

				if (!bDesignMode && ScreenScript != null)
				{
					try
					{
						bool cancel = false;

						// The record changes are already cancelled before the script runs, so a
						// script that keeps the form open cannot restore them.
						ScriptUltraOnBeforeCloseEventArgs args = new ScriptUltraOnBeforeCloseEventArgs("Cancel", ref cancel);

						ScreenScript.OnBeforeClose(args);
						// DialogResult None stops the Cancel button from closing the form.
						// OnUnload runs only when the close goes ahead.
						if (args.Cancel)  //  need to cancel the close event
							this.Form.DialogResult = DialogResult.None;
						else
							ScreenScript.OnUnload();
					}
					catch (Exception err)
					{
						Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, err, Log.DiagnosticLevel.ErrorLog);
					}
				}
			}

			// Form must be set here. CloseButtonClicked is raised only when the form is actually
			// closing.
			if (this.Form.DialogResult != DialogResult.None)
				CloseButtonClicked = true;
		}


		/// <summary>
		/// Code executes just before the control is drawn...
		/// </summary>
		private void On_UltraScreen_Load(object sender, System.EventArgs e)
		{
			// the Edit Mode button only shows when Shift is held down as the screen opens
			if (Control.ModifierKeys == Keys.Shift)
				btnEditMode.Visible = true;
			else
				btnEditMode.Visible = false;

			CloseButtonClicked = false;

			// Heights are set on load, after the layout has been placed on the screen.
			foreach (TabControl tab in _TabList.Tabs)
				foreach (SectionControl section in tab.Sections)
					section.SetSectionHeight();
		}
		
		/********************************************************
		* Code executes when the OK button closes the form.
		********************************************************/
		internal void On_UltraScreen_Closing(object sender, System.EventArgs e)
		{
			if (!EditMode)
			{
				bool invalid = false;

				if (!bDesignMode && ScreenScript != null)
				{
					try
					{
						Boolean cancel = false;
						ScriptUltraOnBeforeCloseEventArgs args = new ScriptUltraOnBeforeCloseEventArgs("Close", ref cancel);

						// Runs before the record is saved; a script that cancels keeps the form
						// open but does not stop the save.
						ScreenScript.OnBeforeClose(args);
						if (args.Cancel)  //  need to cancel the close event
							this.Form.DialogResult = DialogResult.None;
					}
					catch (Exception err)
					{
						Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, err, Log.DiagnosticLevel.ErrorLog);
					}
				}

				foreach (DesignerControl ctlDbf in DesignerControlsOnScreen)
				{
					// Every control whose ValidateMe returns true holds the form open and shows
					// its own message. Two such controls give two message boxes.
					if (ctlDbf.ValidateMe())
					{
						this.Form.DialogResult = DialogResult.None;
						invalid = true;
						MessageBox.Show("One or more fields contain invalid values.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					}
				}

				// copy the pictures into the record and save it, once every field check has passed
				if (!invalid && get_CSE(Index) != null)
				{
					CustomSubEntity cse = get_CSE(Index);

					try
					{
						foreach (DesignerControl ctlDbf in DesignerControlsOnScreen)
						{
							if (ctlDbf.Field == null)
								continue;

							// Only picture fields are copied from their editors into the record
							// here; other fields are not touched before Update.
							if (ctlDbf.Field.ACTFieldType != FieldDataTypes.Picture)
								continue;

							Bitmap picture = (Bitmap)((Act.Shared.Windows.Forms.PropertyEditor)((BaseFieldControl)ctlDbf.qiy()).InputControl).Value;
							cse.Fields[ctlDbf.Field.FieldAlias, FieldNameType.Alias] = picture;
						}

						cse.Update();
					}
					catch (Exception err)
					{
						// Keep the form open so the changes are not lost.
						Log.WriteToLog("Error saving the record.", err, Log.DiagnosticLevel.ErrorLog);
						this.Form.DialogResult = DialogResult.None;
						MessageBox.Show("The record could not be saved.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					}
				}
			}

			// Held open by the script or by validation: no calculations run and OnUnload is not
			// called.
			if (this.Form.DialogResult == DialogResult.None)
				return;

			CloseButtonClicked = true;

			// recalculate the calculations that run off this table with the current record
			System.Collections.Generic.List<Calculation> calculations = MetadataManager.GetCalculations(this.CustomTable);
			if (calculations != null && calculations.Count > 0)
			{
				foreach (Calculation calculation in calculations)
				{
					// Only calculations whose relationship has this table as its child table are
					// recalculated against the current record.
					if (calculation.Relationship.ChildTable != this.CustomTable)
						continue;

					calculation.Calculate(get_CSE(Index));
				}

				// The view is refreshed only when at least one calculation exists for the table.
				MetadataManager.ActUI.CurrentView.RefreshView();
			}

			// Runs whenever a script was obtained earlier, even if EditMode has since been
			// switched on.
			if (ScreenScript != null)
				ScreenScript.OnUnload();
		}

		/// <summary>
		/// Passes a field or relationship change on to the screen's script.
		/// </summary>
		internal void On_PropertyChanged(DesignerControl args)
		{
			if (ScreenScript!=null)
				try
				{
					// A field takes precedence over a relationship; a control with neither raises
					// no event. Script errors are logged, not rethrown.
					if (args.Field!=null)
						ScreenScript.OnFieldChange(new ScriptUltraOnFieldChangeEventArgs(args.Field));
					else 
                        if (args.Relationship != null)
							ScreenScript.OnFieldChange(new ScriptUltraOnFieldChangeEventArgs(args.Relationship));

				}
				catch (Exception err)
				{
					Log.WriteToLog(Constants.SCRIPTINGERRORMESSAGE, err, Log.DiagnosticLevel.ErrorLog);
				}


		}

		/// <summary>
		/// Next Button Hooked into Form to go to the next record.
		/// </summary>
		private void On_NextButton_Click(object sender, System.EventArgs e)
		{
			// Stops at the last record; does nothing without a list.
			if (this.SubEntityList != null && this.Index < this.SubEntityList.Count - 1)
				this.Index++;
		}

		/// <summary>
		/// Previous Button Hooked into Form to go to the previous record.
		/// </summary>
		private void On_PreviousButton_Click(object sender, System.EventArgs e)
		{
			// Stops at the first record; from -1 it does nothing.
			if (this.SubEntityList != null && this.Index > 0)
				this.Index--;
		}

		/// <summary>
		/// Edit Script Hooked into Form
		/// </summary>
		private void On_EditScript(object sender, System.EventArgs e)
		{
			ScriptEditor scriptEditor = new ScriptEditor(this.MetadataManager);

			Scripting.Script script = (Scripting.Script)MetadataManager.ScriptManager.get_Script(Screen);
			
			// One script per screen. It is created and registered before the editor opens, so it
			// stays registered even if the editor is closed without changes.
			if (script == null)
			{
				script = new Scripting.Script(MetadataManager);
				script.TriggerEvent = Scripting.ScriptManager.Events.Ultra;
				script.Screen = this.Screen;
				MetadataManager.ScriptManager.AddScript(script);
			}

			scriptEditor.Script = script;
			
			scriptEditor.TopMost = true;

			scriptEditor.ShowDialog(this);

			scriptEditor.Dispose();

		}

		/// <summary>
		/// Properties Hooked into Screen
		/// </summary>
		private void On_Properties(object sender, System.EventArgs e)
		{
			UltraScreenProperties prop = new UltraScreenProperties();
			
			prop.UltraScreen = this;

			prop.ShowDialog();

			prop.Dispose();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			try
			{
				if( disposing )
				{
					if( this.components != null )
						this.components.Dispose();
				}
			}
			finally
			{
				base.Dispose( disposing );
			}
		}		
		
		#region Component Designer generated code

		private System.ComponentModel.IContainer components = null;
		internal System.Windows.Forms.Panel pnlButtons;
		internal System.Windows.Forms.Panel pnlHeader;
		internal TabListControl _TabList;
		private System.Windows.Forms.Button _btnEditMode;
		internal System.Windows.Forms.Label lblTitle;
		private System.Windows.Forms.Button _btnCancel;
		private System.Windows.Forms.Button _btnOK;
		private System.Windows.Forms.PictureBox _btnNext;
		private System.Windows.Forms.PictureBox _btnPrevious;
		internal System.Windows.Forms.PictureBox picNextImage;
		internal System.Windows.Forms.PictureBox picPreviousImage;
		internal System.Windows.Forms.Panel pnlNavigation;
		internal System.Windows.Forms.Label lblRecordOf;
		private System.Windows.Forms.Button _btnScriptEditor;
		private System.Windows.Forms.Button _btnProperties;
		private System.Windows.Forms.Button btnDialogCancel;

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UltraScreen));
			this.pnlButtons = new System.Windows.Forms.Panel();
			this._btnProperties = new System.Windows.Forms.Button();
			this._btnScriptEditor = new System.Windows.Forms.Button();
			this._btnCancel = new System.Windows.Forms.Button();
			this._btnOK = new System.Windows.Forms.Button();
			this._btnEditMode = new System.Windows.Forms.Button();
			this.pnlHeader = new System.Windows.Forms.Panel();
			this.lblTitle = new System.Windows.Forms.Label();
			this.pnlNavigation = new System.Windows.Forms.Panel();
			this._btnNext = new System.Windows.Forms.PictureBox();
			this.lblRecordOf = new System.Windows.Forms.Label();
			this._btnPrevious = new System.Windows.Forms.PictureBox();
			this._TabList = new TabListControl();
			this.picNextImage = new System.Windows.Forms.PictureBox();
			this.picPreviousImage = new System.Windows.Forms.PictureBox();
			this.btnDialogCancel = new System.Windows.Forms.Button();
			this.pnlButtons.SuspendLayout();
			this.pnlHeader.SuspendLayout();
			this.pnlNavigation.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this._btnNext)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this._btnPrevious)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.picNextImage)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.picPreviousImage)).BeginInit();
			this.SuspendLayout();
			// 
			// pnlButtons
			// 
			this.pnlButtons.Controls.Add(this._btnProperties);
			this.pnlButtons.Controls.Add(this._btnScriptEditor);
			this.pnlButtons.Controls.Add(this._btnCancel);
			this.pnlButtons.Controls.Add(this._btnOK);
			this.pnlButtons.Controls.Add(this._btnEditMode);
			this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.pnlButtons.Location = new System.Drawing.Point(0, 323);
			this.pnlButtons.Name = "pnlButtons";
			this.pnlButtons.Size = new System.Drawing.Size(436, 34);
			this.pnlButtons.TabIndex = 1;
			// 
			// btnProperties
			// 
			this._btnProperties.Location = new System.Drawing.Point(85, 7);
			this._btnProperties.Name = "cmdProperties";
			this._btnProperties.Size = new System.Drawing.Size(75, 23);
			this._btnProperties.TabIndex = 4;
			this._btnProperties.Text = "Properties";
			this._btnProperties.UseVisualStyleBackColor = true;
			this._btnProperties.Click += new System.EventHandler(this.On_Properties);
			// 
			// btnScriptEditor
			// 
			this._btnScriptEditor.Location = new System.Drawing.Point(4, 7);
			this._btnScriptEditor.Name = "cmdScriptEditor";
			this._btnScriptEditor.Size = new System.Drawing.Size(75, 23);
			this._btnScriptEditor.TabIndex = 3;
			this._btnScriptEditor.Text = "Script";
			this._btnScriptEditor.UseVisualStyleBackColor = true;
			this._btnScriptEditor.Click += new System.EventHandler(this.On_EditScript);
			// 
			// btnCancel
			// 
			this._btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this._btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._btnCancel.Location = new System.Drawing.Point(358, 7);
			this._btnCancel.Name = "cmdCancel";
			this._btnCancel.Size = new System.Drawing.Size(75, 23);
			this._btnCancel.TabIndex = 2;
			this._btnCancel.Text = "Cancel";
			this._btnCancel.UseVisualStyleBackColor = true;
			this._btnCancel.Click += new System.EventHandler(this.On_CancelChanges_Click);
			// 
			// btnOK
			// 
			this._btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this._btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._btnOK.Location = new System.Drawing.Point(277, 7);
			this._btnOK.Name = "cmdOK";
			this._btnOK.Size = new System.Drawing.Size(75, 23);
			this._btnOK.TabIndex = 1;
			this._btnOK.Text = "Close";
			this._btnOK.UseVisualStyleBackColor = true;
			this._btnOK.Click += new System.EventHandler(this.On_UltraScreen_Closing);
			// 
			// btnEditMode
			// 
			this._btnEditMode.Location = new System.Drawing.Point(184, 7);
			this._btnEditMode.Name = "cmdEditMode";
			this._btnEditMode.Size = new System.Drawing.Size(75, 23);
			this._btnEditMode.TabIndex = 0;
			this._btnEditMode.Text = "Mode";
			this._btnEditMode.UseVisualStyleBackColor = true;
			this._btnEditMode.Click += new System.EventHandler(this.On_EditMode_Click);
			// 
			// pnlHeader
			// 
			this.pnlHeader.Controls.Add(this.lblTitle);
			this.pnlHeader.Controls.Add(this.pnlNavigation);
			this.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlHeader.Location = new System.Drawing.Point(0, 0);
			this.pnlHeader.Name = "pnlHeader";
			this.pnlHeader.Size = new System.Drawing.Size(436, 29);
			this.pnlHeader.TabIndex = 0;
			this.pnlHeader.Visible = false;
			// 
			// lblTitle
			// 
			this.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 14F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblTitle.Location = new System.Drawing.Point(0, 0);
			this.lblTitle.Name = "lblTitle";
			this.lblTitle.Size = new System.Drawing.Size(364, 29);
			this.lblTitle.TabIndex = 0;
			this.lblTitle.Text = "Screen Title";
			this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// pnlNavigation
			// 
			this.pnlNavigation.Controls.Add(this._btnNext);
			this.pnlNavigation.Controls.Add(this.lblRecordOf);
			this.pnlNavigation.Controls.Add(this._btnPrevious);
			this.pnlNavigation.Dock = System.Windows.Forms.DockStyle.Right;
			this.pnlNavigation.Location = new System.Drawing.Point(364, 0);
			this.pnlNavigation.Name = "pnlNavigation";
			this.pnlNavigation.Size = new System.Drawing.Size(72, 29);
			this.pnlNavigation.TabIndex = 4;
			this.pnlNavigation.Visible = false;
			// 
			// btnNext
			// 
			this._btnNext.Dock = System.Windows.Forms.DockStyle.Left;
			this._btnNext.Image = Properties.Resources.Next;
			this._btnNext.Location = new System.Drawing.Point(50, 0);
			this._btnNext.Name = "picNext";
			this._btnNext.Size = new System.Drawing.Size(16, 29);
			this._btnNext.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this._btnNext.TabIndex = 2;
			this._btnNext.TabStop = false;
			this._btnNext.Click += new System.EventHandler(this.On_NextButton_Click);
			// 
			// lblRecordOf
			// 
			this.lblRecordOf.AutoSize = true;
			this.lblRecordOf.Dock = System.Windows.Forms.DockStyle.Left;
			this.lblRecordOf.Location = new System.Drawing.Point(16, 0);
			this.lblRecordOf.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
			this.lblRecordOf.Name = "lblRecordOf";
			this.lblRecordOf.Padding = new System.Windows.Forms.Padding(0, 6, 0, 0);
			this.lblRecordOf.Size = new System.Drawing.Size(34, 19);
			this.lblRecordOf.TabIndex = 4;
			this.lblRecordOf.Text = "0 of 0";
			// 
			// btnPrevious
			// 
			this._btnPrevious.Dock = System.Windows.Forms.DockStyle.Left;
			this._btnPrevious.Image = Properties.Resources.Previous;
			this._btnPrevious.Location = new System.Drawing.Point(0, 0);
			this._btnPrevious.Name = "picPrevious";
			this._btnPrevious.Size = new System.Drawing.Size(16, 29);
			this._btnPrevious.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this._btnPrevious.TabIndex = 3;
			this._btnPrevious.TabStop = false;
			this._btnPrevious.Click += new System.EventHandler(this.On_PreviousButton_Click);
			// 
			// TabList
			// 
			this._TabList.AutoScroll = true;
			this._TabList.Dock = System.Windows.Forms.DockStyle.Fill;
			this._TabList.EditMode = false;
			this._TabList.Location = new System.Drawing.Point(0, 29);
			this._TabList.Margin = new System.Windows.Forms.Padding(0);
			this._TabList.Name = "TabList";
			this._TabList.Size = new System.Drawing.Size(436, 294);
			this._TabList.TabIndex = 2;
			// 
			// picNextImage
			// 
			this.picNextImage.Image = Properties.Resources.Next;
			this.picNextImage.Location = new System.Drawing.Point(410, 3);
			this.picNextImage.Name = "picNextImage";
			this.picNextImage.Size = new System.Drawing.Size(16, 24);
			this.picNextImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.picNextImage.TabIndex = 2;
			this.picNextImage.TabStop = false;
			// 
			// picPreviousImage
			// 
			this.picPreviousImage.Image = Properties.Resources.Previous;
			this.picPreviousImage.Location = new System.Drawing.Point(388, 3);
			this.picPreviousImage.Name = "picPreviousImage";
			this.picPreviousImage.Size = new System.Drawing.Size(16, 24);
			this.picPreviousImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.picPreviousImage.TabIndex = 3;
			this.picPreviousImage.TabStop = false;
			// 
			// btnDialogCancel
			// 
			this.btnDialogCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnDialogCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnDialogCancel.Location = new System.Drawing.Point(358, 7);
			this.btnDialogCancel.Name = "btnDialogCancel";
			this.btnDialogCancel.Size = new System.Drawing.Size(75, 23);
			this.btnDialogCancel.TabIndex = 2;
			this.btnDialogCancel.Text = "Cancel";
			this.btnDialogCancel.UseVisualStyleBackColor = true;
			this.btnDialogCancel.Click += new System.EventHandler(this.On_CancelChanges_Click);
			// 
			// UltraScreen
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this._TabList);
			this.Controls.Add(this.pnlHeader);
			this.Controls.Add(this.pnlButtons);
			this.Name = "screen";
			this.Size = new System.Drawing.Size(436, 357);
			this.Load += new System.EventHandler(this.On_UltraScreen_Load);
			this.pnlButtons.ResumeLayout(false);
			this.pnlHeader.ResumeLayout(false);
			this.pnlNavigation.ResumeLayout(false);
			this.pnlNavigation.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this._btnNext)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this._btnPrevious)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.picNextImage)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.picPreviousImage)).EndInit();
			this.ResumeLayout(false);

		}

/// <summary>
/// Get/Set the Edit Mode button
/// </summary>	
internal System.Windows.Forms.Button btnEditMode
{
	[System.Diagnostics.DebuggerStepThrough()]
	get
	{
		return this._btnEditMode;
	}
		
	[System.Diagnostics.DebuggerStepThrough()]
	set
	{
		// Unhooked before the swap so the replaced button no longer fires the handler.
		// InitializeComponent hooks the fields directly, not through these setters.
		if (this._btnEditMode != null)
				this._btnEditMode.Click -= new EventHandler(this.On_EditMode_Click);
				
		this._btnEditMode = value;

		if (this._btnEditMode != null)
				this._btnEditMode.Click += new EventHandler(this.On_EditMode_Click);
			
	}
}

/// <summary>
/// Get/Set the Cancel button
/// </summary>	
internal System.Windows.Forms.Button btnCancel
{
	[System.Diagnostics.DebuggerStepThrough()]
	get
	{
		return this._btnCancel;
	}
		
	[System.Diagnostics.DebuggerStepThrough()]
	set
	{
		
		if (this._btnCancel != null)
			this._btnCancel.Click -= new EventHandler(this.On_CancelChanges_Click);
		
		this._btnCancel = value;
		
		if (this._btnCancel != null)
			this._btnCancel.Click += new EventHandler(this.On_CancelChanges_Click);
	}
}

/// <summary>
/// Get/Set the OK button
/// </summary>	
internal System.Windows.Forms.Button btnOK
{
	[System.Diagnostics.DebuggerStepThrough()]
	get
	{
		return this._btnOK;
	}
		
	[System.Diagnostics.DebuggerStepThrough()]
	set
	{
		if (this._btnOK != null)
			this._btnOK.Click -= new EventHandler(this.On_UltraScreen_Closing);
		
		this._btnOK = value;
		
		if (this._btnOK != null)
			this._btnOK.Click += new EventHandler(this.On_UltraScreen_Closing);
	}
}

/// <summary>
/// Get/Set the Next button
/// </summary>	
internal System.Windows.Forms.PictureBox btnNext
{
	[System.Diagnostics.DebuggerStepThrough()]
	get
	{
		return this._btnNext;
	}
		
	[System.Diagnostics.DebuggerStepThrough()]
	set
	{
		
		if (this._btnNext != null)
			this._btnNext.Click -= new EventHandler(this.On_NextButton_Click);
		
		this._btnNext = value;
		
		if (this._btnNext != null)
			this._btnNext.Click += new EventHandler(this.On_NextButton_Click);
	}
}

/// <summary>
/// Get/Set the Previous button
/// </summary>	
internal System.Windows.Forms.PictureBox btnPrevious
{
	[System.Diagnostics.DebuggerStepThrough()]
	get
	{
		return this._btnPrevious;
	}
		
	[System.Diagnostics.DebuggerStepThrough()]
	set
	{
		
		if (this._btnPrevious != null)
			this._btnPrevious.Click -= new EventHandler(this.On_PreviousButton_Click);
		
		this._btnPrevious = value;
		
		if (this._btnPrevious != null)
			this._btnPrevious.Click += new EventHandler(this.On_PreviousButton_Click);
	}
}

/// <summary>
/// Get/Set the Script Editor button
/// </summary>	
internal System.Windows.Forms.Button btnScriptEditor
{
	[System.Diagnostics.DebuggerStepThrough()]
	get
	{
		return this._btnScriptEditor;
	}
		
	[System.Diagnostics.DebuggerStepThrough()]
	set
	{
		
		if (this._btnScriptEditor != null)
			this._btnScriptEditor.Click -= new EventHandler(this.On_EditScript);
		
		this._btnScriptEditor = value;
		
		if (this._btnScriptEditor != null)
			this._btnScriptEditor.Click += new EventHandler(this.On_EditScript);
	}
}

/// <summary>
/// Get/Set the Properties button
/// </summary>	
internal System.Windows.Forms.Button btnProperties
{
	[System.Diagnostics.DebuggerStepThrough()]
	get
	{
		return this._btnProperties;
	}
		
	[System.Diagnostics.DebuggerStepThrough()]
	set
	{
		
		if (this._btnProperties != null)
			this._btnProperties.Click -= new EventHandler(this.On_Properties);
		
		this._btnProperties = value;
		
		if (this._btnProperties != null)
			this._btnProperties.Click += new EventHandler(this.On_Properties);
	}
}
            #endregion

/// <summary>
/// Enables or disables the named control at runtime.
/// </summary>
public void EnableControl(string name, bool value)
		{
			
	
			// Null or empty names do nothing.
			if (name==null)
				return;
			
			if (name=="")
				return;
			
			
			// Searches nested controls and enables or disables every match, not just the first.
			Control [] controls=this.Controls.Find(name,true);   // find in the root controls

			for (int i=0;i<controls.Length;i++)
				controls[i].Enabled=value;
		
		}
	}

}
