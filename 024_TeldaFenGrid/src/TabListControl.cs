/*
 * A control that stacks TabControl instances in one top-down column, with a bottom bar holding an
 * add button that is shown only in edit mode. It keeps its own list of tabs beside the flow
 * panel's child controls, and AddTab and RemoveTab update both. SetRecord and EditMode are passed
 * on to every tab in that list, and resizing keeps each tab 24 pixels narrower than the control.
 * The add button asks for a name through an InputForm and adds a tab only when a non-empty name
 * comes back.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Act.Framework.CustomEntities;
using Norreren.Forms;

namespace TeldaFen.Grid
{
    public class TabListControl : UserControl
    {
        /// <summary>
        /// The ordered list that SetRecord, EditMode and the resize handler walk; tabs reach it
        /// only through AddTab.
        /// </summary>
        List<TabControl> _tabs;
        /// <summary>
        /// Starts false, so the add button does nothing until EditMode is set to true.
        /// </summary>
        bool _editMode = false;

        public TabListControl()
        {
            InitializeComponent();
            _tabs = new List<TabControl>();

            // No wrapping keeps every tab in one vertical column; the panel's AutoScroll handles
            // overflow.
            flowLayoutPanel1.FlowDirection = FlowDirection.TopDown;
            flowLayoutPanel1.WrapContents = false;
            Margin = new Padding(0);
            // These assign Name, so the button's caption stays the Text given in
            // InitializeComponent.
            btnAddTab.Name = (string)Languages.Translation("label_addbtn");
            flowLayoutPanel1.Name = (string)Languages.Translation("label_addtab");
        }

        public UltraScreen UltraScreen
        {
            // A parent of another type throws InvalidCastException; no parent gives null.
            get { return (UltraScreen)Parent; }
        }

        public void SetRecord(CustomEntityList<CustomSubEntity> section, CustomSubEntity entity)
        {
            // The same section and entity go to every tab, in the order the tabs were added.
            foreach (TabControl tab in Tabs)
                tab.SetRecord(section, entity);
        }

        #region Properties

        public List<TabControl> Tabs
        {
            get { return _tabs; }
            set { _tabs = value; }
        }
        #endregion

        #region Public Methods

        public TabControl AddTab()
        {
            return AddTab("", (string)Languages.Translation("title_section"));
        }

        /// <summary>
        /// The "Section" default applies only when the caller omits the second argument.
        /// </summary>
        public TabControl AddTab(string tabName, string sectionName = "Section")
        {
            // The 24-pixel margin matches the resize handler: a 493-wide control gives a 469-wide
            // tab.
            TabControl tab = new TabControl()
            {
                TabName = tabName,
                Width = this.Width - 24,
            };

            // Relies on a new TabControl already holding at least one section.
            tab.Sections[0].Title = sectionName;
            // A new tab starts in whatever mode the list is in now.
            tab.EditMode = EditMode;
            tab.Margin = new Padding(0);

            this.flowLayoutPanel1.Controls.Add(tab);
            Tabs.Add(tab);
            return tab;
        }

        public bool RemoveTab(TabControl tab)
        {
            // With one tab left, any removal is refused, even for a tab not in the list. Otherwise
            // the result is true, whether or not the tab was found.
            if (Tabs.Count == 1)
            {
                MessageBox.Show((string)Languages.Translation("message_lastsectiondelete"), AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information);
                return false;
            }

            Tabs.Remove(tab);
            this.flowLayoutPanel1.Controls.Remove(tab);

            return true;
        }

        public bool EditMode
        {
            get { return _editMode; }
            set
            {
                _editMode = value;

                if (EditMode)
                {
                    panel1.Visible = true;
                }
                else
                {
                    panel1.Visible = false;
                }

                // Pushes the mode down so each tab matches the list.
                foreach (TabControl tab in Tabs)
                    tab.EditMode = value;
            }
        }
        #endregion

        #region Event Handlers

        void TabListControl_Resize(object sender, EventArgs e)
        {
            foreach (TabControl tab in Tabs)
                tab.Width = this.Width - 24;

        }

        private void btnAddTab_Click(object sender, EventArgs e)
        {
            // Outside edit mode a click is ignored.
            if (!EditMode)
                return;

            InputForm message = new InputForm((string)Languages.Translation("title_addsection"), (string)Languages.Translation("label_sectionname"),(string)Languages.Translation("label_addbtn"));
            string tabName;
            using (message)
            {
                // Only Cancel aborts here; any other result goes on to read ReturnValue.
                if (message.ShowDialog() == DialogResult.Cancel)
                    return;

                // Read before the using block disposes the form.
                tabName = message.ReturnValue;
            }

            // A null or empty name ends the click without adding a tab.
            if (string.IsNullOrEmpty(tabName))
                return;

            AddTab(tabName, (string)Languages.Translation("title_section"));
        }

        private void flowLayoutPanel1_MouseMove(object sender, MouseEventArgs e)
        {
        }
        #endregion

        #region Component Designer generated code

        private System.ComponentModel.IContainer components;
        private FlowLayoutPanel _flowLayoutPanel1;
        private Button _btnAddTab;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && (components != null))
                {
                    components.Dispose();
                }
            }
            finally
            {
                // Runs in finally so the base control is disposed even if disposing components
                // throws.
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnAddTab = new System.Windows.Forms.Button();
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.panel1.SuspendLayout();
            this.SuspendLayout();

            // 
            // UserControl1
            // 
            this.AutoScroll = true;
            this.Name = "UserControl1";
            this.Size = new System.Drawing.Size(493, 331);
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Gainsboro;
            this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel1.Location = new System.Drawing.Point(0, 299);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(493, 32);
            this.panel1.TabIndex = 0;
            // 
            // btnAddTab
            // 
            this.btnAddTab.Location = new System.Drawing.Point(4, 4);
            this.btnAddTab.Name = "btnAddTab";
            this.btnAddTab.Size = new System.Drawing.Size(75, 23);
            this.btnAddTab.TabIndex = 0;
            this.btnAddTab.Text = "Add Tab";
            this.btnAddTab.UseVisualStyleBackColor = true;
            this.panel1.Controls.Add(this.btnAddTab);

            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.AutoScroll = true;
            this.flowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flowLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(493, 299);
            this.flowLayoutPanel1.TabIndex = 1;
            this.Controls.Add(this.flowLayoutPanel1);
            this.Controls.Add(this.panel1);
            this.Resize += new EventHandler(this.TabListControl_Resize);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        internal FlowLayoutPanel flowLayoutPanel1
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _flowLayoutPanel1;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                // Detaching from the old panel first keeps MouseMove wired to one panel at a time.
                if (_flowLayoutPanel1 != null)
                {
                    _flowLayoutPanel1.MouseMove -= flowLayoutPanel1_MouseMove;
                }

                _flowLayoutPanel1 = value;
                if (_flowLayoutPanel1 != null)
                {
                    _flowLayoutPanel1.MouseMove += flowLayoutPanel1_MouseMove;
                }

            }
        }

        internal System.Windows.Forms.Panel panel1;

        internal Button btnAddTab
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnAddTab;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                // InitializeComponent assigns through this setter, and that is what wires the
                // button's Click to btnAddTab_Click.
                if (_btnAddTab != null)
                {
                    _btnAddTab.Click -= btnAddTab_Click;
                }

                _btnAddTab = value;
                if (_btnAddTab != null)
                {
                    _btnAddTab.Click += btnAddTab_Click;
                }

            }
        }

        #endregion
    }
}
