namespace TeldaFen.Grid
{
    using System.Windows.Forms;
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using Infragistics.Win.UltraWinGrid;
    using System.Collections.Generic;

    public class DefineScreens : BaseDialog
    {
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Screens", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn1 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column1");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn2 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column2");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn3 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column3");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn4 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column4");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn5 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column5");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn6 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column6");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn7 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column7");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn8 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column8");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn9 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column9");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn10 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column10");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn11 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column11");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn12 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column12");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn13 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column13");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn14 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column14");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn15 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column15");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn16 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Screen");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn17 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column17");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn18 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column18");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn19 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column19");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn20 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Column20");
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand2 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Screen", 0);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ID = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ID");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ScreenName = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
            Infragistics.Win.UltraWinGrid.UltraGridColumn Primary = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Primary");
            Infragistics.Win.UltraWinGrid.UltraGridColumn TableName = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TableName");
            Infragistics.Win.UltraWinGrid.UltraGridColumn TableStyle = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TableStyle");
            Infragistics.Win.UltraWinGrid.UltraGridColumn FormType = new Infragistics.Win.UltraWinGrid.UltraGridColumn("FormType");
            Infragistics.Win.UltraWinGrid.UltraGridColumn LayoutType = new Infragistics.Win.UltraWinGrid.UltraGridColumn("LayoutType");
            Infragistics.Win.UltraWinGrid.UltraGridColumn AddFormFile = new Infragistics.Win.UltraWinGrid.UltraGridColumn("AddFormFile");
            Infragistics.Win.UltraWinGrid.UltraGridColumn Description = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Description");
            Infragistics.Win.UltraWinGrid.UltraGridColumn FileFolder = new Infragistics.Win.UltraWinGrid.UltraGridColumn("FileFolder");
            Infragistics.Win.UltraWinGrid.UltraGridColumn FileName = new Infragistics.Win.UltraWinGrid.UltraGridColumn("FileName");
            Infragistics.Win.UltraWinGrid.UltraGridColumn IsDefault = new Infragistics.Win.UltraWinGrid.UltraGridColumn("IsDefault");
            Infragistics.Win.UltraWinGrid.UltraGridColumn Key = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Key");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ScreensColumn = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Screens");
            Infragistics.Win.UltraWinGrid.UltraGridColumn FormSize = new Infragistics.Win.UltraWinGrid.UltraGridColumn("FormSize");
            Infragistics.Win.UltraWinGrid.UltraGridColumn UpgradedFormSize = new Infragistics.Win.UltraWinGrid.UltraGridColumn("UpgradedFormSize");

			this.pnlMain = new System.Windows.Forms.Panel();
			this.pnlTasks = new System.Windows.Forms.Panel();
			this.lnkSetDefault = new System.Windows.Forms.LinkLabel();
			this.lnkScreenProperties = new System.Windows.Forms.LinkLabel();
			this.lnkDesignScreen = new System.Windows.Forms.LinkLabel();
			this.lblTasks = new System.Windows.Forms.Label();
			this.lnkAddScreen = new System.Windows.Forms.LinkLabel();
			this.lnkDeleteScreen = new System.Windows.Forms.LinkLabel();
			this.cboTable = new System.Windows.Forms.ComboBox();
			this.grdScreens = new Infragistics.Win.UltraWinGrid.UltraGrid();
			this.bsScreen = new System.Windows.Forms.BindingSource(this.components);
			this.lblAppTitle = new System.Windows.Forms.Label();
			this.Label3 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.lnkDefineFields = new System.Windows.Forms.LinkLabel();

			this.pnlMain.SuspendLayout();
			this.pnlTasks.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.grdScreens)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.bsScreen)).BeginInit();
            this.SuspendLayout();
			//
			//pnlFooter
			//
			this.pnlFooter.Location = new System.Drawing.Point(0, 423);
			this.pnlFooter.Size = new System.Drawing.Size(764, 31);
			//
			//pnlMain
			//
			this.pnlMain.BackColor = System.Drawing.Color.FromArgb(129, 164, 213);
			this.pnlMain.Controls.Add(this.pnlTasks);
			this.pnlMain.Dock = System.Windows.Forms.DockStyle.Left;
			this.pnlMain.Location = new System.Drawing.Point(0, 36);
			this.pnlMain.Name = "pnlMain";
			this.pnlMain.Size = new System.Drawing.Size(149, 387);
			this.pnlMain.TabIndex = 2;
			//
			//pnlTasks
			//
			this.pnlTasks.BackColor = System.Drawing.Color.FromArgb(213, 228, 242);
			this.pnlTasks.Controls.Add(this.lnkSetDefault);
			this.pnlTasks.Controls.Add(this.lnkScreenProperties);
			this.pnlTasks.Controls.Add(this.lnkDesignScreen);
			this.pnlTasks.Controls.Add(this.lblTasks);
			this.pnlTasks.Controls.Add(this.lnkAddScreen);
			this.pnlTasks.Controls.Add(this.lnkDeleteScreen);
			this.pnlTasks.Location = new System.Drawing.Point(5, 6);
			this.pnlTasks.Name = "pnlTasks";
			this.pnlTasks.Size = new System.Drawing.Size(135, 136);
			this.pnlTasks.TabIndex = 1;
			//
			//lnkSetDefault
			//
			this.lnkSetDefault.AutoSize = true;
			this.lnkSetDefault.Enabled = false;
			this.lnkSetDefault.Location = new System.Drawing.Point(3, 114);
			this.lnkSetDefault.Name = "lnkSetDefault";
			this.lnkSetDefault.Size = new System.Drawing.Size(112, 13);
			this.lnkSetDefault.TabIndex = 6;
			this.lnkSetDefault.TabStop = true;
			this.lnkSetDefault.Text = "Set As Default";
			this.lnkSetDefault.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkSetDefault_LinkClicked);
			//
			//lnkScreenProperties
			//
			this.lnkScreenProperties.AutoSize = true;
			this.lnkScreenProperties.Enabled = false;
			this.lnkScreenProperties.Location = new System.Drawing.Point(3, 70);
			this.lnkScreenProperties.Name = "lnkScreenProperties";
			this.lnkScreenProperties.Size = new System.Drawing.Size(91, 13);
			this.lnkScreenProperties.TabIndex = 5;
			this.lnkScreenProperties.TabStop = true;
			this.lnkScreenProperties.Text = "Screen Properties";
			this.lnkScreenProperties.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkScreenProperties_LinkClicked);
			//
			//lnkDesignScreen
			//
			this.lnkDesignScreen.AutoSize = true;
			this.lnkDesignScreen.Enabled = false;
			this.lnkDesignScreen.Location = new System.Drawing.Point(3, 48);
			this.lnkDesignScreen.Name = "lnkDesignScreen";
			this.lnkDesignScreen.Size = new System.Drawing.Size(77, 13);
			this.lnkDesignScreen.TabIndex = 4;
			this.lnkDesignScreen.TabStop = true;
			this.lnkDesignScreen.Text = "Design Screen";
			this.lnkDesignScreen.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkDesignScreen_LinkClicked);
			//
			//lblTasks
			//
			this.lblTasks.BackColor = System.Drawing.Color.FromArgb(161, 187, 215);
			this.lblTasks.Dock = System.Windows.Forms.DockStyle.Top;
			this.lblTasks.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblTasks.Location = new System.Drawing.Point(0, 0);
			this.lblTasks.Name = "lblTasks";
			this.lblTasks.Size = new System.Drawing.Size(135, 17);
			this.lblTasks.TabIndex = 3;
			this.lblTasks.Text = "Tasks";
			this.lblTasks.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			//lnkAddScreen
			//
			this.lnkAddScreen.AutoSize = true;
			this.lnkAddScreen.Enabled = false;
			this.lnkAddScreen.Location = new System.Drawing.Point(3, 26);
			this.lnkAddScreen.Name = "lnkAddScreen";
			this.lnkAddScreen.Size = new System.Drawing.Size(63, 13);
			this.lnkAddScreen.TabIndex = 0;
			this.lnkAddScreen.TabStop = true;
			this.lnkAddScreen.Text = "Create a Screen";
			this.lnkAddScreen.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkAddScreen_LinkClicked);
			//
			//lnkDeleteScreen
			//
			this.lnkDeleteScreen.AutoSize = true;
			this.lnkDeleteScreen.Enabled = false;
			this.lnkDeleteScreen.Location = new System.Drawing.Point(3, 92);
			this.lnkDeleteScreen.Name = "lnkDeleteScreen";
			this.lnkDeleteScreen.Size = new System.Drawing.Size(75, 13);
			this.lnkDeleteScreen.TabIndex = 1;
			this.lnkDeleteScreen.TabStop = true;
			this.lnkDeleteScreen.Text = "Delete Screen";
			this.lnkDeleteScreen.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkDeleteScreen_LinkClicked);
			//
			//cboTable
			//
			this.cboTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboTable.FormattingEnabled = true;
			this.cboTable.Location = new System.Drawing.Point(167, 120);
			this.cboTable.Name = "cboTable";
			this.cboTable.Size = new System.Drawing.Size(255, 21);
			this.cboTable.Sorted = true;
			this.cboTable.TabIndex = 0;
			this.cboTable.SelectedIndexChanged += new System.EventHandler(this.cboTable_SelectedIndexChanged);
			//
			//grdScreens
			//
			this.grdScreens.DataSource = this.bsScreen;
			appearance1.BackColor = System.Drawing.Color.White;
			this.grdScreens.DisplayLayout.Appearance = appearance1;
			ultraGridColumn1.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn1.Header.VisiblePosition = 0;
			ultraGridColumn1.Hidden = true;
			ultraGridColumn2.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn2.Header.VisiblePosition = 1;
			ultraGridColumn2.Hidden = true;
			ultraGridColumn3.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn3.Header.VisiblePosition = 5;
			ultraGridColumn3.RowLayoutColumnInfo.PreferredCellSize = new System.Drawing.Size(159, 0);
			ultraGridColumn4.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn4.Header.VisiblePosition = 7;
			ultraGridColumn4.Hidden = true;
			ultraGridColumn5.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn5.Header.VisiblePosition = 6;
			ultraGridColumn5.Hidden = true;
			ultraGridColumn6.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn6.Header.VisiblePosition = 8;
			ultraGridColumn6.Hidden = true;
			ultraGridColumn7.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn7.Header.VisiblePosition = 9;
			ultraGridColumn7.Hidden = true;
			ultraGridColumn8.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn8.Header.VisiblePosition = 10;
			ultraGridColumn8.Hidden = true;
			ultraGridColumn9.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn9.Header.VisiblePosition = 11;
			ultraGridColumn9.Hidden = true;
			ultraGridColumn10.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn10.Header.VisiblePosition = 12;
			ultraGridColumn10.Hidden = true;
			ultraGridColumn11.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn11.Header.VisiblePosition = 13;
			ultraGridColumn11.Hidden = true;
			ultraGridColumn12.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn12.Header.VisiblePosition = 14;
			ultraGridColumn12.Hidden = true;
			ultraGridColumn13.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn13.Header.VisiblePosition = 15;
			ultraGridColumn13.Hidden = true;
			ultraGridColumn13.RowLayoutColumnInfo.PreferredCellSize = new System.Drawing.Size(119, 0);
			ultraGridColumn14.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn14.Header.VisiblePosition = 2;
			ultraGridColumn14.Hidden = true;
			ultraGridColumn15.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn15.Header.VisiblePosition = 3;
			ultraGridColumn15.Hidden = true;
			ultraGridColumn16.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn16.Header.VisiblePosition = 19;
			ultraGridColumn17.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn17.Header.VisiblePosition = 16;
			ultraGridColumn17.Hidden = true;
			ultraGridColumn18.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn18.Header.VisiblePosition = 4;
			ultraGridColumn18.Hidden = true;
			ultraGridColumn19.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn19.Header.VisiblePosition = 18;
			ultraGridColumn20.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ultraGridColumn20.Header.VisiblePosition = 17;
			ultraGridColumn20.Hidden = true;
			ultraGridBand1.Columns.AddRange(new object[] { ultraGridColumn1, ultraGridColumn2, ultraGridColumn3, ultraGridColumn4, ultraGridColumn5, ultraGridColumn6, ultraGridColumn7, ultraGridColumn8, ultraGridColumn9, ultraGridColumn10, ultraGridColumn11, ultraGridColumn12, ultraGridColumn13, ultraGridColumn14, ultraGridColumn15, ultraGridColumn16, ultraGridColumn17, ultraGridColumn18, ultraGridColumn19, ultraGridColumn20 });
			ultraGridBand1.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.ColumnLayout;
			ID.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ID.Header.VisiblePosition = 0;
			ID.Hidden = true;
			ScreenName.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ScreenName.Header.VisiblePosition = 1;
			ScreenName.Hidden = true;
			Primary.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			Primary.Header.VisiblePosition = 2;
			Primary.Hidden = true;
			TableName.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			TableName.Header.VisiblePosition = 3;
			TableStyle.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			TableStyle.Header.VisiblePosition = 4;
			FormType.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			FormType.Header.VisiblePosition = 5;
			FormType.Hidden = true;
			LayoutType.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			LayoutType.Header.VisiblePosition = 6;
			LayoutType.Hidden = true;
			AddFormFile.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			AddFormFile.Header.VisiblePosition = 7;
			AddFormFile.Hidden = true;
			Description.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			Description.Header.VisiblePosition = 8;
			Description.Hidden = true;
			FileFolder.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			FileFolder.Header.VisiblePosition = 9;
			FileFolder.Hidden = true;
			FileName.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			FileName.Header.VisiblePosition = 10;
			FileName.Hidden = true;
			IsDefault.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			IsDefault.Header.VisiblePosition = 11;
			IsDefault.Hidden = true;
			Key.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			Key.Header.VisiblePosition = 12;
			ScreensColumn.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			ScreensColumn.Header.VisiblePosition = 13;
			FormSize.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			FormSize.Header.VisiblePosition = 14;
			FormSize.Hidden = true;
			UpgradedFormSize.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
			UpgradedFormSize.Header.VisiblePosition = 15;
			ultraGridBand2.Columns.AddRange(new object[] { ID, ScreenName, Primary, TableName, TableStyle, FormType, LayoutType, AddFormFile, Description, FileFolder, FileName, IsDefault, Key, ScreensColumn, FormSize, UpgradedFormSize });
			ultraGridBand2.Hidden = true;
			this.grdScreens.DisplayLayout.BandsSerializer.Add(ultraGridBand1);
			this.grdScreens.DisplayLayout.BandsSerializer.Add(ultraGridBand2);
			this.grdScreens.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			this.grdScreens.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
			this.grdScreens.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None;
			this.grdScreens.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None;
			this.grdScreens.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
			this.grdScreens.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle;
			this.grdScreens.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
			this.grdScreens.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed;
			this.grdScreens.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None;
			this.grdScreens.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
			this.grdScreens.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem;
			this.grdScreens.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
			this.grdScreens.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.grdScreens.Location = new System.Drawing.Point(167, 147);
			this.grdScreens.Name = "grdScreens";
			this.grdScreens.Size = new System.Drawing.Size(593, 276);
			this.grdScreens.SyncWithCurrencyManager = false;
			this.grdScreens.TabIndex = 1;
			this.grdScreens.Text = "Screens";
			this.grdScreens.AfterSelectChange += new Infragistics.Win.UltraWinGrid.AfterSelectChangeEventHandler(this.grdScreens_AfterSelectChange);
			this.grdScreens.DoubleClickRow += new Infragistics.Win.UltraWinGrid.DoubleClickRowEventHandler(this.grdScreens_DoubleClickRow);
			//
			//bsScreen
			//
			this.bsScreen.DataSource = typeof(List<TeldaFen.Grid.Layout.Screen>);
			//
			//lblAppTitle
			//
			this.lblAppTitle.AutoSize = true;
			this.lblAppTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblAppTitle.ForeColor = System.Drawing.Color.FromArgb(96, 153, 255);
			this.lblAppTitle.Location = new System.Drawing.Point(163, 51);
			this.lblAppTitle.Name = "lblAppTitle";
			this.lblAppTitle.Size = new System.Drawing.Size(247, 20);
			this.lblAppTitle.TabIndex = 6;
			this.lblAppTitle.Text = "Screens";
			//
			//Label3
			//
			this.Label3.AutoSize = true;
			this.Label3.Location = new System.Drawing.Point(164, 71);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(317, 13);
			this.Label3.TabIndex = 7;
			this.Label3.Text = "Here is the list of all the Screens already defined";
			//
			//label1
			//
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(164, 104);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(88, 13);
			this.label1.TabIndex = 8;
			this.label1.Text = "Select The Table";
			//
			//lnkDefineFields
			//
			this.lnkDefineFields.AutoSize = true;
			this.lnkDefineFields.Location = new System.Drawing.Point(428, 123);
			this.lnkDefineFields.Name = "lnkDefineFields";
			this.lnkDefineFields.Size = new System.Drawing.Size(68, 13);
			this.lnkDefineFields.TabIndex = 11;
			this.lnkDefineFields.TabStop = true;
			this.lnkDefineFields.Text = "Define Fields";
			this.lnkDefineFields.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkDefineFields_LinkClicked);
			//
			//DefineScreens
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
			this.BackColor = System.Drawing.Color.White;
			this.ClientSize = new System.Drawing.Size(764, 454);
			this.ControlBox = false;
			this.Controls.Add(this.lnkDefineFields);
			this.Controls.Add(this.cboTable);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.Label3);
			this.Controls.Add(this.lblAppTitle);
			this.Controls.Add(this.grdScreens);
			this.Controls.Add(this.pnlMain);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "DefineScreens";
			this.ShowCancelButton = true;
			this.ShowOKButton = true;
			this.StartPosition = FormStartPosition.CenterParent;
			this.Text = "Define Screens";
			this.Title = "Define Screens";
			this.Closed += new System.EventHandler(this.Screens_Closed);
			this.Load += new System.EventHandler(this.DefineScreens_Load);
			this.Controls.SetChildIndex(this.pnlFooter, 0);
			this.Controls.SetChildIndex(this.pnlMain, 0);
			this.Controls.SetChildIndex(this.grdScreens, 0);
			this.Controls.SetChildIndex(this.lblAppTitle, 0);
			this.Controls.SetChildIndex(this.Label3, 0);
			this.Controls.SetChildIndex(this.label1, 0);
			this.Controls.SetChildIndex(this.cboTable, 0);
			this.Controls.SetChildIndex(this.lnkDefineFields, 0);
			this.pnlMain.ResumeLayout(false);
			this.pnlTasks.ResumeLayout(false);
			this.pnlTasks.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.grdScreens)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.bsScreen)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#region " Windows Form Designer generated code "

		internal System.Windows.Forms.Panel pnlMain;
		internal ComboBox cboTable;
		internal UltraGrid grdScreens;
		internal Label lblAppTitle;
		internal System.Windows.Forms.Label Label3; 
		internal System.Windows.Forms.Label label1; 
		internal System.Windows.Forms.Panel pnlTasks;
		internal System.Windows.Forms.Label lblTasks;
		internal LinkLabel lnkAddScreen;
		internal LinkLabel lnkDeleteScreen;
		internal BindingSource bsScreen;
		internal LinkLabel lnkScreenProperties;
		internal LinkLabel lnkDesignScreen;
		internal LinkLabel lnkDefineFields;
		internal LinkLabel lnkSetDefault;
		#endregion

		#region Event Handlers
		private MetaDataManager metaDataManager;
		private List<TeldaFen.Grid.Layout.Screen> screens;

		private MetaDataManager MetadataManager
		{
			get
			{
				return metaDataManager;
			}
		}

		private List<TeldaFen.Grid.Layout.Screen> Screens
		{
			get
			{
				return screens;
			}
			set
			{
				screens = value;
			}
		}

		private void DefineScreens_Load(object sender, EventArgs e)
		{
		}

		private void Screens_Closed(object sender, EventArgs e)
		{
			MetadataManager.Save(MetadataManager.MetadataFile, AppInfo.Metadata);
		}

		private void LoadTables()
		{
			cboTable.DisplayMember = "Name";
			cboTable.Items.Clear();

			if (ModifierKeys == Keys.Control)
			{
				foreach (ACTEntity entity in MetadataManager.ATM.ACTEntities)
				{
					cboTable.Items.Add(entity);
				}
			}

			foreach (CustomTable table in MetadataManager.CTM.CustomTables)
			{
				cboTable.Items.Add(table);
			}

			if (cboTable.Items.Count > 0)
			{
				cboTable.SelectedIndex = 0;
			}
		}

		private void RefreshScreens()
		{
			if (cboTable.SelectedIndex > -1)
			{
				Screens = ((CustomTable)cboTable.SelectedItem).Screens;
				grdScreens.DataSource = Screens;
				grdScreens.DataBind();

				if (Screens.Count > 0)
				{
					try
					{
						grdScreens.Rows[0].Selected = true;
					}
					catch
					{

					}
				}

				if (this.CustomTable != null)
				{
					lnkAddScreen.Enabled = this.CustomTable.CanI(EntityPermissions.CreateScreen);
					lnkScreenProperties.Enabled = this.CustomTable.CanI(EntityPermissions.EditScreen);
					lnkDesignScreen.Enabled = this.CustomTable.CanI(EntityPermissions.EditScreen);
					lnkDeleteScreen.Enabled = this.CustomTable.CanI(EntityPermissions.DeleteScreen);
				}
			}
			else
			{
				grdScreens.DataSource = new List<TeldaFen.Grid.Layout.Screen>();
				grdScreens.DataBind();
				lnkAddScreen.Enabled = false;
				lnkDesignScreen.Enabled = false;
				lnkScreenProperties.Enabled = false;
				lnkDeleteScreen.Enabled = false;
				lnkSetDefault.Enabled = false;
			}

			if (this.CustomTable != null && this.CustomTable.IsLocked)
			{
				Label3.Text = "This table is locked. Its screens cannot be changed.";
			}
			else
			{
				Label3.Text = "Here is the list of all the Screens already defined";
			}
		}

		private void cboTable_SelectedIndexChanged(object sender, EventArgs e)
		{
			RefreshScreens();
		}

		private CustomTable CustomTable
		{
			get
			{
				return (CustomTable)cboTable.SelectedItem;
			}
		}

		private TeldaFen.Grid.Layout.Screen Screen
		{
			get
			{
				if (grdScreens.Selected.Rows.Count > 0)
				{
					return (TeldaFen.Grid.Layout.Screen)grdScreens.Selected.Rows[0].ListObject;
				}
				return null;
			}
		}

		private void grdScreens_AfterSelectChange(object sender, Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs e)
		{
			if (grdScreens.Selected.Rows.Count > 0)
			{
				if (CustomTable != null)
				{
					lnkAddScreen.Enabled = this.CustomTable.CanI(EntityPermissions.CreateScreen);
					lnkScreenProperties.Enabled = this.CustomTable.CanI(EntityPermissions.EditScreen);
					lnkDesignScreen.Enabled = this.CustomTable.CanI(EntityPermissions.EditScreen);
					lnkDeleteScreen.Enabled = this.CustomTable.CanI(EntityPermissions.DeleteScreen);
					lnkSetDefault.Enabled = true;
				}
			}
			else
			{
				lnkAddScreen.Enabled = CustomTable != null && this.CustomTable.CanI(EntityPermissions.CreateScreen);
				lnkScreenProperties.Enabled = false;
				lnkDesignScreen.Enabled = false;
				lnkDeleteScreen.Enabled = false;
				lnkSetDefault.Enabled = false;
			}
		}

		private void grdScreens_DoubleClickRow(object sender, Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs e)
		{
			if (Screen == null)
			{
				return;
			}

			if (CustomTable == null || this.CustomTable.CanI(EntityPermissions.EditScreen) == false)
			{
				return;
			}

			if (Screen.ScreenType == TeldaFen.Grid.Layout.Screen.ScreenTypes.Form)
			{
				var frmEntity = Screen.EntityForm;
				frmEntity.DesignMode = true;
				frmEntity.ShowDesignerButton = false;
				frmEntity.ShowDialog(this);
				frmEntity.Dispose();
			}
			else
			{
				Screen.ResetUltraScreen();
				var frmUltra = Screen.UltraScreen;
				frmUltra.StartPosition = FormStartPosition.CenterScreen;
				frmUltra.Width = Screen.ScreenWidth;
				frmUltra.Height = Screen.ScreenHeight;
				frmUltra.EditMode = true;
				frmUltra.ShowDialog();
				frmUltra.EditMode = false;
				frmUltra.Serialize();
				Screen.IsModified = true;
				frmUltra.Dispose();
			}
		}

		private void lnkAddScreen_LinkClicked(System.Object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			ScreenWizard frmWizard = new ScreenWizard(MetadataManager);
			{
				var withBlock = frmWizard;
				withBlock.CustomTable = this.CustomTable;
				withBlock.ShowDialog(this);
				RefreshScreens();
				withBlock.Dispose();
			}
		}

		private void lnkDeleteScreen_LinkClicked(System.Object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			if (Screen is null)
			{
				return;
			}

			if (MessageBox.Show("The selected screen will be deleted permanently. Do you want to continue?", AppInfo.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
			{
				foreach (Relationship r in this.CustomTable.Relationships)
				{
					if ((r.ScreenName ?? "") == (Screen.Name ?? ""))
					{
						MetadataManager.DeleteRelationship(r);
					}
				}

				MetadataManager.LayoutManager.RemoveScreen(Screen);

				grdScreens.DataSource = null;
				grdScreens.DataSource = this.CustomTable.Screens;
			}
		}

		private void lnkDesignScreen_LinkClicked(System.Object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			grdScreens_DoubleClickRow(null, null);
		}

		private void lnkScreenProperties_LinkClicked(System.Object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			if ((Screen != null))
			{
				ScreenWizard frmWizard = new ScreenWizard(MetadataManager);
				{
					var withBlock = frmWizard;
					withBlock.CustomTable = this.CustomTable;
					withBlock.Screen = Screen;
					withBlock.ShowDialog(this);
					RefreshScreens();
					withBlock.Dispose();
				}
			}
		}

		public void SetTable(string itsTable)
		{
			foreach (CustomTable table in cboTable.Items)
			{
				if ((itsTable ?? "") == (table.Name ?? ""))
				{
					cboTable.SelectedItem = table;
					return;
				}
			}
		}

		private void lnkDefineFields_LinkClicked(System.Object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			DefineFields frmFields = new DefineFields(MetadataManager);
			{
				var withBlock = frmFields;
				withBlock.ACTEntity = (ACTEntity)cboTable.SelectedItem;
				Visible = false;
				Close();
				Application.DoEvents();
				withBlock.ShowDialog();
				withBlock.Dispose();
			}
		}

		private void lnkSetDefault_LinkClicked(System.Object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			if (Screen != null)
			{
				foreach (Relationship r in MetadataManager.Relationships)
				{
					if (r.ChildTable == this.CustomTable)
					{
						r.ScreenName = Screen.Name;
					}
				}

				RefreshScreens();
			}
		}
		#endregion

	}
}
