/*
 * A dialog that lets the user pick a code snippet from an embedded XML resource, fill in its
 * placeholders and get back the finished code text. Load parses the resource into Snippet objects
 * and lists them. Load also fills the trigger-field combo from CustomTable. Selecting a row
 * rebuilds the insert panel with one label, input and description per placeholder. OK finds each
 * input by the placeholder's name and substitutes its text into the snippet, leaving the result in
 * ReturnCode. CustomTable must be assigned before the form loads, and lookup-type inputs read
 * their choices from MetadataManager.ActFwk.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    public class SnippetsClass : BaseDialog
    {
        private MetaDataManager _metadataManager;
        public MetaDataManager MetadataManager { get { return _metadataManager; } }
        /// <summary>
        /// Snippets parsed from the resource, in document order; Load fills this list and then
        /// copies it into the list view.
        /// </summary>
        private List<Snippet> lstSnippet;
        /// <summary>
        /// Its FieldDescriptors supply the trigger-field combo and the LOOKUP, FIELDLIST and
        /// DATERANGE inputs, so it must be set before Load runs.
        /// </summary>
        public CustomTable CustomTable;
        /// <summary>
        /// Written only by btnOK_Click: the substituted snippet text, or an empty string when no
        /// row was selected.
        /// </summary>
        public string ReturnCode;

        private IContainer components = null;

        private System.Windows.Forms.ListView _lstSnippets;

        internal System.Windows.Forms.SplitContainer SplitContainer1;
        internal System.Windows.Forms.ColumnHeader chName;
        internal System.Windows.Forms.ColumnHeader chDesc;
        internal System.Windows.Forms.TableLayoutPanel pnlInserts;
        internal System.Windows.Forms.Panel pnlInsertPlacement;
        internal System.Windows.Forms.Label Label1;
        private System.Windows.Forms.RadioButton _optOnFieldChange;
        private System.Windows.Forms.RadioButton _optOnBeforeClose;
        private System.Windows.Forms.RadioButton _optOnLoad;
        internal System.Windows.Forms.ToolTip ToolTip1;
        internal System.Windows.Forms.ComboBox cmbFields;

        /// <summary>
        /// Walks the XML node by node rather than loading a DOM. Each Snippet element's Name,
        /// Description and Text attributes become a Snippet, and Insert elements nested inside it
        /// become its inserts. A NodeType of None marks the end of the input, which is how both
        /// loops stop.
        /// </summary>
        private void SnippetsClass_Load(object sender, EventArgs e)
        {
            Snippet snippet = default(Snippet);
            object snippetsXml = TeldaFen.Grid.Properties.Resources.Snippets;
            var RefArg = new System.Xml.XmlReaderSettings();
            System.Xml.XmlReader reader = System.Xml.XmlReader.Create(new System.IO.StringReader((string)snippetsXml), RefArg);
            // Moves onto the first node, because the loop inspects the current node before
            // advancing.
            reader.Read();
            while (true)
            {
                if (reader.NodeType == System.Xml.XmlNodeType.Element && reader.Name == "Snippet")
                {
                    snippet = new Snippet();
                    snippet.Name = (string)reader["Name"];
                    snippet.Description = (string)reader["Description"];
                    snippet.Code = (string)reader["Text"];
                    if (!reader.IsEmptyElement)
                    {
                        // Steps past the Snippet start tag so the inner loop starts on its first
                        // child.
                        reader.Read();
                        while (true)
                        {
                            if (reader.NodeType == System.Xml.XmlNodeType.Element && reader.Name == "Insert")
                            {
                                Snippet.Insert item = new Snippet.Insert();
                                item.Name = (string)reader["Name"];
                                item.Type = (string)reader["Type"];
                                item.Description = (string)reader["Description"];
                                snippet.Inserts.Add(item);
                            }
                            // Advances first and then tests, so an Insert element is read before
                            // the reader moves past it.
                            reader.Read();
                            // Reaching the closing Snippet tag ends the inner loop; the outer
                            // loop's Read then moves past it to the next sibling.
                            if (reader.NodeType == System.Xml.XmlNodeType.EndElement && reader.Name == "Snippet")
                            {
                                break;
                            }
                            if (reader.NodeType == System.Xml.XmlNodeType.None)
                            {
                                break;
                            }
                        }
                    }
                    // A self-closing Snippet element skips the inner loop, so it is added with no
                    // inserts read.
                    lstSnippet.Add(snippet);
                }
                if (reader.NodeType == System.Xml.XmlNodeType.None)
                {
                    break;
                }
                reader.Read();
            }

            foreach (Snippet item2 in lstSnippet)
            {
                var _temp = lstSnippets.Items.Add(item2.Name);
                _temp.SubItems.Add(item2.Description);
                // The Tag holds the Snippet itself, which is how the selection handler and OK
                // recover it from the selected row.
                _temp.Tag = item2;
            }

            cmbFields.Items.Clear();
            foreach (FieldClass fd in this.CustomTable.FieldDescriptors)
            {
                cmbFields.Items.Add(fd.DisplayName);
            }
            // cmbFields is Sorted, so index 0 is the alphabetically first display name, not the
            // first descriptor. Setting index 0 needs at least one field descriptor in
            // CustomTable.
            cmbFields.SelectedIndex = 0;
        }

        /// <summary>
        /// Maps the three radio buttons to the strings "BeforeClose", "FieldChange" and "Load". The
        /// getter returns an empty string when none is checked. The setter ignores any other string
        /// and leaves the current choice as it was.
        /// </summary>
        public string InsertLocation
        {
            get
            {
                if (optOnBeforeClose.Checked)
                {
                    return "BeforeClose";
                }
                else if (optOnFieldChange.Checked)
                {
                    return "FieldChange";
                }
                else if (optOnLoad.Checked)
                {
                    return "Load";
                }
                return "";
            }
            set
            {
                switch (value)
                {
                    case "BeforeClose":
                        optOnBeforeClose.Checked = true;
                        break;
                    case "FieldChange":
                        optOnFieldChange.Checked = true;
                        break;
                    case "Load":
                        optOnLoad.Checked = true;
                        break;
                }
            }
        }

        /// <summary>
        /// The base handler runs first, then each placeholder name in the snippet's Code is
        /// replaced by the text of the input control with the same name. The substituted text is
        /// written back into the Snippet held in the row's Tag, so that object keeps it afterwards.
        /// </summary>
        protected override void btnOK_Click(object sender, EventArgs e)
        {
            base.btnOK_Click(sender, e);
            if (lstSnippets.SelectedItems.Count > 0)
            {
                Snippet Snip;
                Snip = (Snippet)lstSnippets.SelectedItems[0].Tag;
                foreach (Snippet.Insert Ins in Snip.Inserts)
                {
                    // Find searches nested controls for the control named exactly as the insert.
                    // The selection handler created one such input per insert, and the labels it
                    // adds have no Name set, so [0] is that input.
                    Control ctr = (Control)this.pnlInserts.Controls.Find(Ins.Name, true)[0];
                    // Color combos are tagged COLORNAME, and their choice is written with a
                    // leading "= ". For example, picking Red replaces the placeholder with "=
                    // Red".
                    if (ctr.Tag != null && ctr.Tag.ToString() == "COLORNAME")
                    {
                        Snip.Code = Snip.Code.Replace(Ins.Name, "= " + ctr.Text);
                    }
                    else
                    {
                        // String.Replace swaps every occurrence of the placeholder name, not just
                        // the first.
                        Snip.Code = Snip.Code.Replace(Ins.Name, ctr.Text);
                    }
                }
                ReturnCode = "";
                // For the field-change trigger the code is wrapped in a Sub named after the chosen
                // field. With field Amount and code X the result is "Public Sub
                // Amount_OnFieldChange()XEnd Sub" followed by two CRLFs. The other two triggers
                // return the code unwrapped, and a caller can read InsertLocation to place it.
                if (optOnFieldChange.Checked)
                {
                    string[] codeParts = new string[]
                    {
                        "Public Sub ",
                        this.cmbFields.Text,
                        "_OnFieldChange()",
                        Snip.Code,
                        "End Sub\r\n\r\n"
                    };
                    Snip.Code = string.Concat(codeParts);
                }
                // ReturnCode was just reset to empty, so this leaves it equal to the snippet's
                // final Code.
                ReturnCode = ReturnCode + Snip.Code;
            }
            else
            {
                ReturnCode = "";
            }
        }

        /// <summary>
        /// The trigger-field combo is shown only for the field-change trigger. This radio button
        /// starts checked in InitializeComponent, so the combo is visible by default.
        /// </summary>
        private void optOnFieldChange_CheckedChanged(object sender, EventArgs e)
        {
            this.cmbFields.Visible = true;
        }

        /// <summary>
        /// Hides the trigger-field combo, since a before-close snippet is not tied to a field.
        /// </summary>
        private void optOnBeforeClose_CheckedChanged(object sender, EventArgs e)
        {
            this.cmbFields.Visible = false;
        }

        /// <summary>
        /// Hides the trigger-field combo, since a load snippet is not tied to a field.
        /// </summary>
        private void optOnLoad_CheckedChanged(object sender, EventArgs e)
        {
            this.cmbFields.Visible = false;
        }

        /// <summary>
        /// Disposes the designer container, which owns ToolTip1, and then lets the base dialog
        /// dispose itself and its child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out a horizontal split: the snippet list is on top, and the insert table sits above
        /// the placement panel on the bottom. Event handlers are attached here straight to the
        /// backing fields. pnlFooter belongs to BaseDialog and is only resized here.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this._lstSnippets = new System.Windows.Forms.ListView();
            this.chName = new System.Windows.Forms.ColumnHeader();
            this.chDesc = new System.Windows.Forms.ColumnHeader();
            this.SplitContainer1 = new System.Windows.Forms.SplitContainer();
            this.pnlInserts = new System.Windows.Forms.TableLayoutPanel();
            this.pnlInsertPlacement = new System.Windows.Forms.Panel();
            this.cmbFields = new System.Windows.Forms.ComboBox();
            this.Label1 = new System.Windows.Forms.Label();
            this._optOnFieldChange = new System.Windows.Forms.RadioButton();
            this._optOnBeforeClose = new System.Windows.Forms.RadioButton();
            this._optOnLoad = new System.Windows.Forms.RadioButton();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.SplitContainer1)).BeginInit();
            this.SplitContainer1.Panel1.SuspendLayout();
            this.SplitContainer1.Panel2.SuspendLayout();
            this.SplitContainer1.SuspendLayout();
            this.pnlInsertPlacement.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new System.Drawing.Point(0, 459);
            this.pnlFooter.Size = new System.Drawing.Size(672, 31);
            // 
            // lstSnippets
            // 
            this._lstSnippets.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chName,
            this.chDesc});
            this._lstSnippets.Dock = System.Windows.Forms.DockStyle.Fill;
            this._lstSnippets.FullRowSelect = true;
            this._lstSnippets.HideSelection = false;
            this._lstSnippets.Location = new System.Drawing.Point(0, 0);
            this._lstSnippets.MultiSelect = false;
            this._lstSnippets.Name = "lstSnippets";
            this._lstSnippets.Size = new System.Drawing.Size(672, 183);
            this._lstSnippets.TabIndex = 3;
            this._lstSnippets.UseCompatibleStateImageBehavior = false;
            this._lstSnippets.View = System.Windows.Forms.View.Details;
            this._lstSnippets.SelectedIndexChanged += new System.EventHandler(this.lstSnippets_SelectedIndexChanged);
            // 
            // chName
            // 
            this.chName.Text = "Name";
            this.chName.Width = 145;
            // 
            // chDesc
            // 
            this.chDesc.Text = "Description";
            this.chDesc.Width = 475;
            // 
            // SplitContainer1
            // 
            this.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.SplitContainer1.Location = new System.Drawing.Point(0, 36);
            this.SplitContainer1.Name = "SplitContainer1";
            this.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // SplitContainer1.Panel1
            // 
            this.SplitContainer1.Panel1.Controls.Add(this._lstSnippets);
            // 
            // SplitContainer1.Panel2
            // 
            this.SplitContainer1.Panel2.Controls.Add(this.pnlInserts);
            this.SplitContainer1.Panel2.Controls.Add(this.pnlInsertPlacement);
            this.SplitContainer1.Size = new System.Drawing.Size(672, 423);
            this.SplitContainer1.SplitterDistance = 183;
            this.SplitContainer1.TabIndex = 4;
            // 
            // pnlInserts
            // 
            this.pnlInserts.AutoScroll = true;
            this.pnlInserts.ColumnCount = 3;
            this.pnlInserts.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.pnlInserts.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.pnlInserts.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.pnlInserts.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlInserts.Location = new System.Drawing.Point(0, 0);
            this.pnlInserts.Name = "pnlInserts";
            this.pnlInserts.RowCount = 1;
            this.pnlInserts.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.pnlInserts.Size = new System.Drawing.Size(672, 144);
            this.pnlInserts.TabIndex = 0;
            // 
            // pnlInsertPlacement
            // 
            this.pnlInsertPlacement.Controls.Add(this.cmbFields);
            this.pnlInsertPlacement.Controls.Add(this.Label1);
            this.pnlInsertPlacement.Controls.Add(this._optOnFieldChange);
            this.pnlInsertPlacement.Controls.Add(this._optOnBeforeClose);
            this.pnlInsertPlacement.Controls.Add(this._optOnLoad);
            this.pnlInsertPlacement.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlInsertPlacement.Location = new System.Drawing.Point(0, 144);
            this.pnlInsertPlacement.Name = "pnlInsertPlacement";
            this.pnlInsertPlacement.Size = new System.Drawing.Size(672, 92);
            this.pnlInsertPlacement.TabIndex = 1;
            // 
            // cmbFields
            // 
            this.cmbFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbFields.FormattingEnabled = true;
            this.cmbFields.Location = new System.Drawing.Point(499, 66);
            this.cmbFields.Name = "cmbFields";
            this.cmbFields.Size = new System.Drawing.Size(169, 21);
            this.cmbFields.Sorted = true;
            this.cmbFields.TabIndex = 4;
            this.ToolTip1.SetToolTip(this.cmbFields, "");
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(326, 5);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(152, 13);
            this.Label1.TabIndex = 3;
            this.Label1.Text = "Where should insert code will go:";
            // 
            // optOnFieldChange
            // 
            this._optOnFieldChange.AutoSize = true;
            this._optOnFieldChange.Checked = true;
            this._optOnFieldChange.Location = new System.Drawing.Point(501, 49);
            this._optOnFieldChange.Name = "optOnFieldChange";
            this._optOnFieldChange.Size = new System.Drawing.Size(129, 17);
            this._optOnFieldChange.TabIndex = 2;
            this._optOnFieldChange.TabStop = true;
            this._optOnFieldChange.Text = "When User Field Changes";
            this.ToolTip1.SetToolTip(this._optOnFieldChange, "");
            this._optOnFieldChange.UseVisualStyleBackColor = true;
            this._optOnFieldChange.CheckedChanged += new System.EventHandler(this.optOnFieldChange_CheckedChanged);
            // 
            // optOnBeforeClose
            // 
            this._optOnBeforeClose.AutoSize = true;
            this._optOnBeforeClose.Location = new System.Drawing.Point(501, 26);
            this._optOnBeforeClose.Name = "optOnBeforeClose";
            this._optOnBeforeClose.Size = new System.Drawing.Size(146, 17);
            this._optOnBeforeClose.TabIndex = 1;
            this._optOnBeforeClose.TabStop = true;
            this._optOnBeforeClose.Text = "Before Record Is Saved/Closed";
            this.ToolTip1.SetToolTip(this._optOnBeforeClose, "");
            this._optOnBeforeClose.UseVisualStyleBackColor = true;
            this._optOnBeforeClose.CheckedChanged += new System.EventHandler(this.optOnBeforeClose_CheckedChanged);
            // 
            // optOnLoad
            // 
            this._optOnLoad.AutoSize = true;
            this._optOnLoad.Location = new System.Drawing.Point(501, 3);
            this._optOnLoad.Name = "optOnLoad";
            this._optOnLoad.Size = new System.Drawing.Size(167, 17);
            this._optOnLoad.TabIndex = 0;
            this._optOnLoad.Text = "When Form is Loaded";
            this.ToolTip1.SetToolTip(this._optOnLoad, "");
            this._optOnLoad.UseVisualStyleBackColor = true;
            this._optOnLoad.CheckedChanged += new System.EventHandler(this.optOnLoad_CheckedChanged);
            // 
            // SnippetsClass
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(672, 490);
            this.Controls.Add(this.SplitContainer1);
            this.MinimizeBox = false;
            this.Name = "SnippetsClass";
            this.ShowCancelButton = true;
            this.ShowOKButton = true;
            this.Text = "Pick A Snippet";
            this.Title = "Pick A Snippet";
            this.Load += new System.EventHandler(this.SnippetsClass_Load);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.SplitContainer1, 0);
            this.SplitContainer1.Panel1.ResumeLayout(false);
            this.SplitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.SplitContainer1)).EndInit();
            this.SplitContainer1.ResumeLayout(false);
            this.pnlInsertPlacement.ResumeLayout(false);
            this.pnlInsertPlacement.PerformLayout();
            this.ResumeLayout(false);

        }

        /// <summary>
        /// The setter moves the SelectedIndexChanged subscription from the old list to the new one,
        /// so the handler stays attached to exactly one list.
        /// </summary>
        internal ListView lstSnippets
        {
            get
            {
                return this._lstSnippets;
            }
            set
            {
                if (this._lstSnippets != null)
                {
                    this._lstSnippets.SelectedIndexChanged -= lstSnippets_SelectedIndexChanged;
                }

                this._lstSnippets = value;
                if (this._lstSnippets != null)
                {
                    this._lstSnippets.SelectedIndexChanged += lstSnippets_SelectedIndexChanged;
                }
            }
        }

        /// <summary>
        /// Same pattern as lstSnippets: the CheckedChanged handler follows whichever radio button
        /// is assigned.
        /// </summary>
        internal RadioButton optOnFieldChange
        {
            get
            {
                return this._optOnFieldChange;
            }
            set
            {
                if (this._optOnFieldChange != null)
                {
                    _optOnFieldChange.CheckedChanged -= optOnFieldChange_CheckedChanged;
                }

                this._optOnFieldChange = value;
                if (this._optOnFieldChange != null)
                {
                    _optOnFieldChange.CheckedChanged += optOnFieldChange_CheckedChanged;
                }
            }
        }

        /// <summary>
        /// Keeps optOnBeforeClose_CheckedChanged attached only to the current button.
        /// </summary>
        internal RadioButton optOnBeforeClose
        {
            get
            {
                return this._optOnBeforeClose;
            }
            set
            {
                if (this._optOnBeforeClose != null)
                {
                    _optOnBeforeClose.CheckedChanged -= optOnBeforeClose_CheckedChanged;
                }

                this._optOnBeforeClose = value;
                if (this._optOnBeforeClose != null)
                {
                    _optOnBeforeClose.CheckedChanged += optOnBeforeClose_CheckedChanged;
                }
            }
        }

        /// <summary>
        /// Keeps optOnLoad_CheckedChanged attached only to the current button.
        /// </summary>
        internal RadioButton optOnLoad
        {
            get
            {
                return this._optOnLoad;
            }
            set
            {
                if (this._optOnLoad != null)
                {
                    _optOnLoad.CheckedChanged -= optOnLoad_CheckedChanged;
                }

                this._optOnLoad = value;
                if (this._optOnLoad != null)
                {
                    _optOnLoad.CheckedChanged += optOnLoad_CheckedChanged;
                }
            }
        }

        /// <summary>
        /// Rebuilds the insert table for the selected snippet. Each insert adds three cells (name
        /// label, input, description label), matching the panel's three columns, so each insert
        /// fills one row.
        /// </summary>
        private void lstSnippets_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The old controls are copied to an array and the collection is cleared before they
            // are disposed, so disposal does not change the collection while it is being
            // enumerated.
            Control[] oldControls = new Control[this.pnlInserts.Controls.Count];
            this.pnlInserts.Controls.CopyTo(oldControls, 0);
            this.pnlInserts.Controls.Clear();
            foreach (Control oldCtl in oldControls)
                oldCtl.Dispose();
            if (lstSnippets.SelectedItems.Count > 0)
            {
                foreach (Snippet.Insert Insert in ((Snippet)lstSnippets.SelectedItems[0].Tag).Inserts)
                {
                    Label lbl = new Label();
                    // Every "{{" is stripped for display only; for example, "{{Amount" shows as
                    // "Amount". The input keeps the full name so OK can match it.
                    lbl.Text = Insert.Name.Replace("{{", "");
                    lbl.AutoSize = true;
                    this.pnlInserts.Controls.Add(lbl);
                    // A missing Type attribute becomes an empty string and falls through to the
                    // plain text box.
                    string type = Insert.Type ?? "";
                    switch (type)
                    {
                        // Offers every field of CustomTable, by display name.
                        case "LOOKUP":
                            {
                                ComboBox cmb = GetComboBox(Insert.Name);
                                foreach (FieldClass field in this.CustomTable.FieldDescriptors)
                                {
                                    cmb.Items.Add(field.DisplayName);
                                }
                                break;
                            }
                        case "FIELDLIST":
                            {
                                ComboBox cmb2 = GetComboBox(Insert.Name);
                                foreach (FieldClass field2 in this.CustomTable.FieldDescriptors)
                                {
                                    // FIELDLIST offers only Number, Decimal and Currency fields.
                                    if (field2.ACTFieldType == FieldDataTypes.Number
                                        || field2.ACTFieldType == FieldDataTypes.Decimal
                                        || field2.ACTFieldType == FieldDataTypes.Currency)
                                    {
                                        cmb2.Items.Add(field2.DisplayName);
                                    }
                                }
                                break;
                            }
                        case "DATERANGE":
                            {
                                ComboBox cmb3 = GetComboBox(Insert.Name);
                                foreach (FieldClass field3 in this.CustomTable.FieldDescriptors)
                                {
                                    // DATERANGE offers only DateTime, Date and Time fields.
                                    if (field3.ACTFieldType == FieldDataTypes.DateTime
                                        || field3.ACTFieldType == FieldDataTypes.Date
                                        || field3.ACTFieldType == FieldDataTypes.Time)
                                    {
                                        cmb3.Items.Add(field3.DisplayName);
                                    }
                                }
                                break;
                            }
                        case "CONTACTTYPE":
                            {
                                ComboBox cmb4 = GetComboBox(Insert.Name);
                                // Lists the display name of each contact field descriptor from the
                                // framework.
                                foreach (Act.Framework.ComponentModel.DBFieldDescriptor descriptor in MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors())
                                {
                                    cmb4.Items.Add(descriptor.DisplayName);
                                }
                                break;
                            }
                        case "COMPANYTYPE":
                            {
                                ComboBox cmb5 = GetComboBox(Insert.Name);
                                // Lists the display name of each company field descriptor from the
                                // framework.
                                foreach (Act.Framework.ComponentModel.DBFieldDescriptor descriptor2 in MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors())
                                {
                                    cmb5.Items.Add(descriptor2.DisplayName);
                                }
                                break;
                            }
                        case "GROUPTYPE":
                            {
                                ComboBox cmb6 = GetComboBox(Insert.Name);
                                // Lists the display name of each group field descriptor from the
                                // framework.
                                foreach (Act.Framework.ComponentModel.DBFieldDescriptor descriptor3 in MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors())
                                {
                                    cmb6.Items.Add(descriptor3.DisplayName);
                                }
                                break;
                            }
                        // Lists each framework user's display name; an insert's Type must match
                        // this label exactly to get the list.
                        case "UESRS":
                            {
                                ComboBox cmb7 = GetComboBox(Insert.Name);
                                foreach (Act.Framework.Users.User user in MetadataManager.ActFwk.Users.Users)
                                {
                                    cmb7.Items.Add(user.DisplayName);
                                }
                                break;
                            }
                        case "HIGHLIGHTS":
                            {
                                // A fixed list of five user roles.
                                ComboBox cmb8 = GetComboBox(Insert.Name);
                                cmb8.Items.Add("Current User");
                                cmb8.Items.Add("Assigned User");
                                cmb8.Items.Add("Creator User");
                                cmb8.Items.Add("Last Modified User");
                                cmb8.Items.Add("Deleted User");
                                break;
                            }
                        case "COLORNAME":
                            {
                                ComboBox cmb9 = GetComboBox(Insert.Name);
                                // The COLORNAME tag is what btnOK_Click checks to prefix the
                                // chosen value with "= ".
                                cmb9.Tag = "COLORNAME";
                                // Every KnownColor enum name becomes a choice, shown sorted
                                // alphabetically.
                                foreach (string colorName in Enum.GetNames(typeof(KnownColor)))
                                {
                                    cmb9.Items.Add(colorName);
                                }
                                break;
                            }
                        case "ACTIVITYTYPE":
                            {
                                ComboBox cmb10 = GetComboBox(Insert.Name);
                                foreach (Act.Framework.Activities.ActivityType activityType in MetadataManager.ActFwk.Activities.GetActivityTypes(false))
                                {
                                    cmb10.Items.Add(activityType.Name);
                                }
                                break;
                            }
                        case "HISTORYTYPES":
                            {
                                ComboBox cmb11 = GetComboBox(Insert.Name);
                                // Lists each history type name returned by GetHistoryTypes(false,
                                // false).
                                foreach (Act.Framework.Histories.HistoryType historyType in MetadataManager.ActFwk.Histories.GetHistoryTypes(false, false))
                                {
                                    cmb11.Items.Add(historyType.Name);
                                }
                                break;
                            }
                        // Any other Type, including an empty one, gets a free-text box named after
                        // the insert so OK can find it.
                        default:
                            {
                                TextBox txt = new TextBox();
                                txt.Name = Insert.Name;
                                txt.Text = "";
                                txt.Margin = new Padding(0);
                                txt.Width = 160;
                                this.pnlInserts.Controls.Add(txt);
                                break;
                            }
                    }
                    Label lblDesc = new Label();
                    lblDesc.Text = Insert.Description;
                    lblDesc.AutoSize = true;
                    this.pnlInserts.Controls.Add(lblDesc);
                }
            }
            // Sets every row style to AutoSize after the rebuild so each row fits its controls.
            foreach (TableLayoutStyle style in this.pnlInserts.RowStyles)
            {
                style.SizeType = SizeType.AutoSize;
            }
        }

        /// <summary>
        /// Creates a combo named after the insert, adds it to the next cell of pnlInserts and
        /// returns it for filling. Sorted lists its items alphabetically, and the default DropDown
        /// style also lets the user type a value that is not in the list.
        /// </summary>
        private ComboBox GetComboBox(string Name)
        {
            ComboBox cmb = new ComboBox();
            cmb.Name = Name;
            cmb.Margin = new Padding(0);
            cmb.Width = 160;
            cmb.Sorted = true;
            this.pnlInserts.Controls.Add(cmb);
            return cmb;
        }
    }
}
