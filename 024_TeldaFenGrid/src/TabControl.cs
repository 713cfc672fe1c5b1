/*
 * A collapsible tab that stacks SectionControl children top-down inside flDetail and sizes itself
 * to fit them. AddSection, InsertSection and RemoveSection change the Sections list and flDetail's
 * controls together, then call SetTabHeight. IsExpanded and EditMode both decide whether the
 * footer shows and how tall the tab is. EditMode also shows the edit and delete icons and is
 * passed down to every section. Clicking the title or expand icon toggles expansion, while the
 * footer button and header icons open dialogs or pass removal to the owning TabListControl.
 */
using TeldaFen.Grid.Properties;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Norreren.Forms;
using Act.Framework.CustomEntities;

namespace TeldaFen.Grid
{
    [Serializable()]
    public partial class TabControl : UserControl
    {
        #region Member variables

        private string _tabName;
        /// <summary>
        /// Starts expanded, which matches the spk image the designer puts on btnExpand.
        /// </summary>
        private bool _blnExpanded = true;
        private List<SectionControl> _mSections = new List<SectionControl>();
        private bool _editMode = false;

#endregion
        #region Constructor

        public TabControl()
        {
            InitializeComponent();

            // Each new tab holds one section from the start, so RemoveSection's rule against
            // deleting the last section is met from construction on.
            this.AddSection("New Section");

            // These run after InitializeComponent has named the controls, so they override the
            // designer names; every instance gets the same names.
            pnlDelete.Name = "pnl_Tab1_Delete";
            pnlEdit.Name = "pnl_Tab1_Edit";
            lblTitle.Name = "lbl_Tab1";
            btnExpand.Name = "btn_Tab1_Hdr";
            flDetail.Name = "fl_Tab1";
            btnAddSection.Name = "butSection1";
        }

        #endregion
        #region Public properties

        public string TabName
        {
            get
            {
                return this._tabName;
            }
            set
            {
                this._tabName = value;
                this.lblTitle.Text = this.TabName;
            }
        }

        public TabListControl TabList
        {
            get
            {
                // The owning list is taken as the grandparent control, so the tab must sit exactly
                // two levels below a TabListControl.
                return (TabListControl)this.Parent.Parent;
            }
        }

        public FlowLayoutPanel MainPanel
        {
            get
            {
                return this.flDetail;
            }
        }

        public bool EditMode
        {
            get
            {
                return this._editMode;
            }
            set
            {
                this._editMode = value;

                // The footer with the Add Section button shows only while editing and expanded.
                if (this.EditMode && this.IsExpanded)
                    this.pnlFooter.Visible = true;
                else
                    this.pnlFooter.Visible = false;

                this.pnlEdit.Visible = value;
                this.pnlDelete.Visible = value;

                foreach (SectionControl ctlSection in this.Sections)
                    ctlSection.EditMode = value;

                // The footer's visibility changes the height, so the height is recalculated here.
                this.SetTabHeight();
            }
        }

        public List<SectionControl> Sections
        {
            get
            {
                return this._mSections;
            }
            set
            {
                this._mSections = value;
            }
        }

        /// <summary>
        /// Linear search that compares each Title.ToString() with sectionTitle; with duplicate
        /// titles the first match wins, and no match returns null.
        /// </summary>
        public SectionControl get_Section(string sectionTitle)
        {
            foreach (SectionControl s in this.Sections)
                if (s.Title.ToString() == sectionTitle)
                    return s;

            return null;
        }

        public int NumSections
        {
            get { return this.Sections.Count; }
        }

        /// <summary>
        /// Every section receives the same list and record.
        /// </summary>
        public void SetRecord(CustomEntityList<CustomSubEntity> pCustomSubEntityList, CustomSubEntity recCustomSubEntity)
        {
            foreach (SectionControl s in this.Sections)
                s.SetRecord(pCustomSubEntityList, recCustomSubEntity);
        }

        public bool IsExpanded
        {
            get
            {
                return this._blnExpanded;
            }
            set
            {
                this._blnExpanded = value;

                // spk marks the expanded state and spl the collapsed one.
                if (this.IsExpanded)
                    this.btnExpand.BackgroundImage = Resources.spk;
                else
                    this.btnExpand.BackgroundImage = Resources.spl;

                if (this.EditMode && this.IsExpanded)
                    this.pnlFooter.Visible = true;
                else
                    this.pnlFooter.Visible = false;

                this.SetTabHeight();
            }
        }

        public override Color BackColor
        {
            get
            {
                return base.BackColor;
            }
            set
            {
                base.BackColor = value;
            }
        }

        #endregion
        #region Public methods

        public SectionControl AddSection()
        {
            return this.AddSection("");
        }

        public SectionControl AddSection(string strTitle)
        {
            SectionControl sc = new SectionControl();
            sc.Title = strTitle;

            // The Sections list and flDetail's controls are kept in the same order, so both get
            // the new section. EditMode is copied only after the height has been set.
            this.Sections.Add(sc);
            this.flDetail.Controls.Add(sc);
            this.SetTabHeight();
            sc.EditMode = this.EditMode;

            return sc;
        }

        public void InsertSection(SectionControl ctlSection, int intAtIndex)
        {
            // Controls.Add appends and SetChildIndex then moves the control. For example,
            // inserting at index 1 into [A, B] gives [A, new, B] in both the list and the panel.
            this.Sections.Insert(intAtIndex, ctlSection);
            this.flDetail.Controls.Add(ctlSection);
            this.flDetail.Controls.SetChildIndex(ctlSection, intAtIndex);

            this.SetTabHeight();
        }

        public bool RemoveSection(SectionControl ctlSection)
        {
            // When one section is left, a message is shown and false is returned; neither the list
            // nor the panel is changed.
            if (this.Sections.Count == 1)
            {
                MessageBox.Show("Cannot delete all sections.", AppInfo.AppName,
                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                return false;
            }
            else
                this.Sections.Remove(ctlSection);

            this.flDetail.Controls.Remove(ctlSection);
            this.SetTabHeight();

            return true;
        }

        public void SetTabHeight()
        {
            // Example: two 100-pixel sections while expanded and editing give 200 + 32 header + 28
            // footer = 260. The same sections give 232 when not editing. A collapsed tab is 32 in
            // either mode.
            int intCalcHeight = 0;

            if (this.IsExpanded)
            {
                intCalcHeight = 0;

                foreach (SectionControl ctlSection in this.Sections)
                    intCalcHeight += ctlSection.Height;

                if (EditMode)
                    this.Height = intCalcHeight + this.pnlHeader.Height + this.pnlFooter.Height;
                else
                    this.Height = intCalcHeight + this.pnlHeader.Height;
            }
            else
                this.Height = this.pnlHeader.Height;

            // Width follows the parent only once the tab is attached; before that only the height
            // is set.
            if (this.Parent == null)
                return;

            this.Width = this.Parent.Width;
        }

        #endregion
        #region Event handlers

        private void lblTitle_Click(object sender, EventArgs e)
        {
            this.IsExpanded = !this.IsExpanded;
        }

        /// <summary>
        /// Overload for btnExpand's MouseUp, which performs the same toggle as the label click.
        /// </summary>
        private void lblTitle_Click(object sender, MouseEventArgs e)
        {
            this.IsExpanded = !this.IsExpanded;
        }

        /// <summary>
        /// On every resize of the flow panel, each section is set to the panel's width.
        /// </summary>
        private void flDetail_Resize(object sender, EventArgs e)
        {
            foreach (SectionControl c in this.Sections)
                c.Width = this.flDetail.Width;
        }

        private void UserControl1_Load(object sender, EventArgs e)
        {
            // In the designer only, two sample sections are added after the one from the
            // constructor.
            if (this.DesignMode)
            {
                this.AddSection();
                this.AddSection();
                this.Sections[0].Title = "Prescreen";
                this.Sections[1].Title = "Post Screen";
            }
        }

        private void btnAddSection_Click(object sender, EventArgs e)
        {
            InputForm frmInputForm = new InputForm("Enter section title", "Title", "");
            string strValue;

            // Cancel disposes the form and adds nothing; a null or empty title also adds nothing.
            if (DialogResult.Cancel == frmInputForm.ShowDialog())
            {
                frmInputForm.Dispose();
                return;
            }

            strValue = frmInputForm.ReturnValue;
            frmInputForm.Dispose();

            if(string.IsNullOrEmpty(strValue))
                return;

            this.AddSection(strValue);
        }
        private void pnlEdit_MouseUp(object sender, MouseEventArgs e)
        {
            // TabName is written back from TabLabel after the dialog closes; ShowDialog's result
            // is not checked.
            TabProperties frmAddTab = new TabProperties();
            frmAddTab.TabLabel = this.TabName;
            frmAddTab.ShowDialog();
            this.TabName = frmAddTab.TabLabel;
            frmAddTab.Dispose();
        }

        private void pnlDelete_MouseUp(object sender, MouseEventArgs e)
        {
            // Removal is handed to the owning TabListControl, which is found through TabList.
            this.TabList.RemoveTab(this);
        }

        #endregion
    }
}
