/*
 * Holds one user script tied to a screen, a field or a trigger event: its source text, edit
 * metadata and lock state, written to and read from an ACTScript XML element. Source text is
 * filled on first read from a resource template chosen by what the script is tied to, with
 * @(ModeName) replaced by an identifier built from Name. Deserialize sets TriggerEvent and Name
 * before upgrading older source text, because the upgrade steps read both. Licence state from the
 * MetaDataManager decides IsDisabled, and a LockInfo that reports Expired makes IsLocked read
 * false.
 */
using System;
using System.Xml;
using TeldaFen.Grid.Layout;
using TeldaFen.Grid.Properties;

namespace TeldaFen.Grid.Scripting {
    public class Script: ILockableItem {
        /// <summary>
        /// In this class it is used for the licence check in DisabledReason and IsDisabled.
        /// </summary>
        private MetaDataManager MetadataManager { get; set; }
        private Screen screen;
        private FieldClass field;
        private string lastEditUser;
        private DateTime lastEditDate;
        private string sourceCode;
        private long version;
        private ScriptManager.Events triggerEvent;
        private string name;
        /// <summary>
        /// Has no setter, so it stays 4; Serialize writes it and Deserialize compares the stored
        /// value against it to decide whether to upgrade the source text.
        /// </summary>
        private int templateVersion = 4;
        private bool isDisabled;
        private bool isLocked;
        private LockInfo lockInfo;

        public Script(MetaDataManager metaDataManager) {
            MetadataManager = metaDataManager;
        }

        public FieldClass Field {
            get { return this.field; }
            // Assigning a non-null field also points that field's Script back at this instance, so
            // both sides see the link.
            set {
                this.field = value;

                if(this.Field != null)
                    this.Field.Script = this;
            }
        }
        public Screen Screen {
            get { return this.screen; }
            set { this.screen = value; }
        }

        public string Name {
            // A screen takes precedence over a field, and the stored name is used only when
            // neither is set. For example, field "Due-Date" on entity "Order" gives
            // "OrderField_DueDate"; the entity's display name is not stripped.
            get {
                if(this.Screen != null) return this.Screen.Name.Replace(" ", "").Replace("-", "");
                if(this.Field != null) return this.Field.Entity.DisplayName + "Field_" + this.Field.DisplayName.Replace(" ", "").Replace("-", "").Replace(".", "");

                return name;
            }
            set { name = value; }
        }
        public int TemplateVersion { get { return templateVersion; } }
        public TeldaFen.Grid.Scripting.ScriptManager.Events TriggerEvent { get => 
        triggerEvent; set => triggerEvent = value; }

        public string LastEditUser { get => lastEditUser; set => 
        lastEditUser = value; }
        public DateTime LastEditDate { get => lastEditDate; set => lastEditDate = value; }
        public long Version { get => version; set => version = value; }

        public string SourceCode {
            // On first read, an empty source is replaced by a template and then kept in the field,
            // so later reads return that text. Setting it to null or empty brings the template
            // back on the next read.
            get {
                if(string.IsNullOrEmpty(sourceCode)) {
                    if(this.Screen != null && this.Screen.ScreenType == TeldaFen.Grid.Layout.Screen.ScreenTypes.Ultra) {
                        sourceCode = Resources.UltraScreenScriptTemplate;
                    } else if(this.Screen != null) {
                        sourceCode = Resources.ScreenScriptTemplate;
                    } else if(this.Field != null) {
                        sourceCode = Resources.FieldScriptTemplate;
                    } else if(this.TriggerEvent == ScriptManager.Events.ACT) {
                        sourceCode = Resources.ActScriptTemplate;
                    } else {
                        // No screen, no field and a trigger other than ACT: no template applies
                        // and the empty or null value is returned unchanged.
                        return sourceCode;
                    }

                    // For a screen named "Main (New)", Name gives "Main(New)" and ToIdentifier
                    // then gives "MainNew".
                    sourceCode = sourceCode.Replace("@(ModeName)", ToIdentifier(this.Name));
                }

                return sourceCode;
            }
            set { sourceCode = value; }
        }


        public string DisabledReason {
            get {
                if(!this.MetadataManager.IsLicenseUnlocked())
                    return "(Referencing this script will require a valid licence.)";
                else
                    return "";
            }
        }
        public bool IsDisabled {
            // The getter reflects only the licence state; the value given to the setter is kept
            // separately and is what Serialize writes.
            get {
                if(this.MetadataManager.IsLicenseUnlocked())
                    return false;
                else
                    return true;
            }
            set { isDisabled = value; }
        }
        public bool IsLocked {
            // An expired lock reads as unlocked even if the stored flag is true; with no LockInfo
            // the stored flag is returned.
            get {
                if(this.LockInfo != null)
                    if(this.LockInfo.Expired())
                        return false;

                return isLocked;
            }
            set { isLocked = value; }
        }
        /// <summary>
        /// Passing true skips the expiry check and returns the raw stored flag.
        /// </summary>
        public object get_IsLocked(bool ignoreExpiration) {
            if(ignoreExpiration) return isLocked;

            return IsLocked;
        }
        public LockInfo LockInfo { get => lockInfo; set => 
        lockInfo = value; }

        /// <summary>
        /// Reading SourceCode here may fill it from a template, so a script never edited is still
        /// written with its template text.
        /// </summary>
        public void Serialize(System.Xml.XmlWriter writer) {
            string sourceCode = this.SourceCode;

            writer.WriteStartElement("ACTScript");
            writer.WriteAttributeString("TemplateVersion", this.TemplateVersion.ToString());
            writer.WriteAttributeString("Version", this.Version.ToString());
            // Deserialize reverses this replacement when reading the attribute back.
            writer.WriteAttributeString("SourceCode", this.SourceCode.Replace("]]>", "]]&gt;"));
            writer.WriteAttributeString("LastEditUser", this.LastEditUser);
            // Both parts use the current culture's long formats, and Deserialize reads them back
            // with DateTime.TryParse in the current culture.
            writer.WriteAttributeString("LastEditDate", this.LastEditDate.ToLongDateString() + " " + this.LastEditDate.ToLongTimeString());
            writer.WriteAttributeString("Name", this.Name);
            writer.WriteAttributeString("TriggerEvent", ((int)this.TriggerEvent).ToString());
            // The stored flags are written, not the getters, so neither the licence state nor lock
            // expiry affects what is saved.
            writer.WriteAttributeString("IsDisabled", Parser.GetString(this.isDisabled));
            writer.WriteAttributeString("IsLocked", Parser.GetString(this.isLocked));

            if(this.LockInfo != null) {
                writer.WriteStartElement("lockInfo");
                writer.WriteAttributeString("SKU", this.LockInfo.ProductSKU);
                writer.WriteAttributeString("Company", this.LockInfo.Company);
                writer.WriteAttributeString("Name", this.LockInfo.Name);
                writer.WriteAttributeString("Phone", this.LockInfo.Phone);
                writer.WriteAttributeString("Website", this.LockInfo.Website);
                writer.WriteAttributeString("Password", this.LockInfo.Password);
                writer.WriteAttributeString("ProductVersion", this.LockInfo.ProductVersion.ToString());
                writer.WriteEndElement();
            }

            writer.WriteEndElement();

            // Writes back the text read at the start of the method.
            this.SourceCode = sourceCode;
        }
        /// <summary>
        /// Expects the reader to be on an ACTScript start element; if it is not, nothing changes.
        /// </summary>
        public void Deserialize(System.Xml.XmlReader reader) {
            if(reader.LocalName != "ACTScript") return;

            string templateVersion = reader["TemplateVersion"];

            long v;
            // A missing or unparsable value leaves v at 0.
            long.TryParse(reader["Version"], out v);
            this.Version = v;

            this.SourceCode = reader["SourceCode"].Replace("]]&gt;", "]]>");

            DateTime lastEdit;
            // On a failed parse the date becomes DateTime.MinValue.
            DateTime.TryParse(reader["LastEditDate"], out lastEdit);
            this.LastEditDate = lastEdit;

            this.LastEditUser = reader["LastEditUser"];
            this.Name = reader["Name"];
            // TriggerEvent and Name must be set before ResolveTemplateVersion, which branches on
            // the trigger and builds method names from Name.
            this.TriggerEvent = (ScriptManager.Events)Parser.GetIntValue(reader["TriggerEvent"]);

            // A missing or non-numeric stored version counts as 0. Since TemplateVersion is 4,
            // only a stored 0 leads to a conversion; 2 or 3 get just the whitespace clean-up.
            ResolveTemplateVersion(Parser.GetIntValue(Parser.IsNumeric(templateVersion) ? templateVersion : "0"), this.TemplateVersion);

            bool disabled;
            bool.TryParse(reader["IsDisabled"], out disabled);
            this.IsDisabled = disabled;

            bool locked;
            bool.TryParse(reader["IsLocked"], out locked);
            this.IsLocked = locked;

            // A self-closing element has no children and no end tag, so the loop below must be
            // skipped.
            if(reader.IsEmptyElement) return;

            // Walks the child nodes until the ACTScript end tag, building a LockInfo from any
            // lockInfo child.
            while(true) {
                reader.Read();

                if(reader.NodeType == System.Xml.XmlNodeType.Element && (reader.LocalName ?? "") == "lockInfo") {
                    this.LockInfo = new LockInfo();
                    this.LockInfo.ProductSKU = reader["SKU"];
                    this.LockInfo.Company = reader["Company"];
                    this.LockInfo.Name = reader["Name"];
                    this.LockInfo.Phone = reader["Phone"];
                    this.LockInfo.Website = reader["Website"];
                    this.LockInfo.Password = reader["Password"];

                    decimal pv;
                    // A failed parse leaves the product version at 0.
                    decimal.TryParse(reader["ProductVersion"], out pv);
                    this.LockInfo.ProductVersion = pv;
                }

                if(reader.NodeType == System.Xml.XmlNodeType.EndElement && reader.LocalName == "ACTScript") return;
            }
        }

        private void ResolveTemplateVersion(int templateVersion, int currentTemplateVersion) {
            // Click scripts from version 0 go through every step up to 4, while other triggers go
            // straight to the 3-to-4 rewrite without the comment-marker conversion.
            if(templateVersion != currentTemplateVersion) {
                if(this.TriggerEvent == ScriptManager.Events.Click) {
                    if(templateVersion == 0 && currentTemplateVersion == 2) {
                        this.ProcessTemplate0to2();
                    } else if(templateVersion == 2 && currentTemplateVersion == 0) {
                        this.ProcessTemplate2to0();
                    } else if(templateVersion == 0 && currentTemplateVersion == 3) {
                        this.ProcessTemplate0to2();
                        this.ProcessTemplate2to3();
                    } else if(templateVersion == 3 && currentTemplateVersion == 0) {
                        this.ProcessTemplate2to0();
                        this.ProcessTemplate3to2();
                    } else if(templateVersion == 0 && currentTemplateVersion == 4) {
                        this.ProcessTemplate0to2();
                        this.ProcessTemplate2to3();
                        this.ProcessTemplate3to4();
                    } else if(templateVersion == 4 && currentTemplateVersion == 0) {
                        this.ProcessTemplate4to3();
                        this.ProcessTemplate3to2();
                        this.ProcessTemplate2to0();
                    }
                } else {
                    if(templateVersion == 4 && currentTemplateVersion == 0) {
                        this.ProcessTemplate4to3();
                    } else if(templateVersion == 0 && currentTemplateVersion == 4) {
                        this.ProcessTemplate3to4();
                    }
                }
            }

            // Runs for every stored version. Each Replace is one pass, so four consecutive line
            // breaks become three, not two.
            this.SourceCode = this.SourceCode.Replace("\r\n\r\n\r\n", "\r\n\r\n");
            this.SourceCode = this.SourceCode.Replace("\r\n    \r\n\r\n", "\r\n\r\n");
            this.SourceCode = this.SourceCode.Replace("\t", "    ");
        }
        private void ProcessTemplate0to2() {
            this.SourceCode = this.SourceCode.Replace("'Screen script start", "//Screen script start");
            this.SourceCode = this.SourceCode.Replace("'Screen script end", "//Screen script end");
            this.SourceCode = this.SourceCode.Replace("'enter code here", "//enter code here");
        }
        private void ProcessTemplate2to0() {
            this.SourceCode = this.SourceCode.Replace("//Screen script start", "'Screen script start");
            this.SourceCode = this.SourceCode.Replace("//Screen script end", "'Screen script end");
            this.SourceCode = this.SourceCode.Replace("//enter code here", "'enter code here");
        }
        /// <summary>
        /// These two steps make no change, so moving through versions 2 and 3 only passes the text
        /// on.
        /// </summary>
        private void ProcessTemplate2to3() {
        }
        private void ProcessTemplate3to2() {
        }
        private void ProcessTemplate3to4() {
            // Rewrites the script as the body of one C# method named after the trigger, and
            // appends an empty start/end marker block after it.
            this.SourceCode = this.SourceCode.Replace("Imports ", "using ");
            this.SourceCode = this.SourceCode.Replace("Me.", "this.");
            this.SourceCode = this.SourceCode.Replace("\t", "    ");

            string body = "";
            // Each line is trimmed, so original indentation is lost, and a trailing newline yields
            // a final blank line in the body.
            string[] lineSplit = this.SourceCode.Split(new char[] { '\n' });
            string line = "";

            for(int i = 0; i < lineSplit.Length; i++) {
                line = lineSplit[i].Trim().Replace("\r", "");

                // The old start, end and placeholder markers are dropped from the body so only the
                // user's code is wrapped.
                if(line == "//Screen script start" || line == "//Screen script end" || line == "//Field script start" || line == "//Field script end" || line == "//enter code here")
                    continue;

                body += line + "\r\n";
            }

            string newSourceCode = "    //to prevent code corruption, do not make any changes to the code section above, unless you know what you are doing." + "\r\n";

            // Only Click, ACT and ExitField add a method; for any other trigger the result is just
            // the warning line and the body is dropped.
            ScriptManager.Events events = this.TriggerEvent;
            if(events == ScriptManager.Events.Click) {
                // For Name "Save Btn" this writes "public void SaveBtn_OnClick()".
                newSourceCode += "    public void " + ToIdentifier(this.Name) + "_OnClick()" + "\r\n" + "    {" + "\r\n";
                newSourceCode += body + "    }" + "\r\n";
                newSourceCode += "\r\n" + "    //enter code between //Click script start, and //Click script end" + "\r\n";
                newSourceCode += "    //Click script start" + "\r\n";
                newSourceCode += "\r\n";
                newSourceCode += "    //Click script end" + "\r\n";
            } else if(events == ScriptManager.Events.ACT) {
                newSourceCode += "    public void " + ToIdentifier(this.Name) + "_ModeExit()" + "\r\n" + "    {" + "\r\n";
                newSourceCode += body + "    }" + "\r\n";
                newSourceCode += "\r\n" + "    //enter code between //Script start, and //Script end" + "\r\n";
                newSourceCode += "    //Script start" + "\r\n";
                newSourceCode += "\r\n";
                newSourceCode += "    //Script end" + "\r\n";
            } else if(events == ScriptManager.Events.ExitField) {
                newSourceCode += "    public void " + ToIdentifier(this.Name) + "_FieldExit()" + "\r\n" + "    {" + "\r\n";
                newSourceCode += body + "    }" + "\r\n";
                newSourceCode += "\r\n" + "    //enter code between //Script start, and //Script end" + "\r\n";
                newSourceCode += "    //Script start" + "\r\n";
                newSourceCode += "\r\n";
                newSourceCode += "    //Script end" + "\r\n";
            }

            this.SourceCode = newSourceCode;
        }
        private void ProcessTemplate4to3() {
            // Undoes only the "using"-to-"Imports" part of the 3-to-4 rewrite.
            this.SourceCode = this.SourceCode.Replace("using ", "Imports ");
        }
        private string ToIdentifier(string text) {
            // Removes spaces, parentheses, hyphens and dots, so "Order-Entry (v1.2)" becomes
            // "OrderEntryv12".
            return text.Replace(" ", "").Replace("(", "").Replace(")", "").Replace("-", "").Replace(".", "");
        }
    }
}
