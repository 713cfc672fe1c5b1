namespace TeldaFen.Grid
{
  partial class CSEDataGrid
  {
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null)) {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
			this.components = new System.ComponentModel.Container();
			this.toolStrip1 = new System.Windows.Forms.ToolStrip();
			this.buttonClipboard = new System.Windows.Forms.ToolStripButton();
			this.buttonCopyToClipboard = new System.Windows.Forms.ToolStripMenuItem();
			this.buttonPrintPreview = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
			this.buttonSelectAll = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
			this.buttonFind = new System.Windows.Forms.ToolStripButton();
			this.buttonFindNext = new System.Windows.Forms.ToolStripButton();
			this.buttonSelectColumns = new System.Windows.Forms.ToolStripButton();
			this.buttonExportToExcel = new System.Windows.Forms.ToolStripButton();
			this.buttonExportToExcelDetailed = new System.Windows.Forms.ToolStripMenuItem();
			this.buttonExportToExcelSummarized = new System.Windows.Forms.ToolStripMenuItem();
			this.buttonMergeToWord = new System.Windows.Forms.ToolStripSplitButton();
			this.buttonMergeToWordDetailed = new System.Windows.Forms.ToolStripMenuItem();
			this.buttonMergeToWordSummarized = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator7 = new System.Windows.Forms.ToolStripSeparator();
			this.buttonMergeToWordStandardreport = new System.Windows.Forms.ToolStripMenuItem();
			this.buttonMergeToWordMonthlyReport = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
			this.buttonPrint = new System.Windows.Forms.ToolStripButton();
			this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
			this.buttonExportToMail = new System.Windows.Forms.ToolStripButton();
			this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
			this.buttonExportDataview = new System.Windows.Forms.ToolStripButton();
			this.label1 = new System.Windows.Forms.Label();
			this.picChart = new System.Windows.Forms.PictureBox();
			this.statusStrip1 = new System.Windows.Forms.StatusStrip();
			this.StatusLabelR1 = new System.Windows.Forms.ToolStripStatusLabel();
			this.StatusLabelR2 = new System.Windows.Forms.ToolStripStatusLabel();
			this.StatusLabelC1 = new System.Windows.Forms.ToolStripStatusLabel();
			this.StatusLabelC2 = new System.Windows.Forms.ToolStripStatusLabel();
			this.StatusLabelSum = new System.Windows.Forms.ToolStripStatusLabel();
			this.StatusLabelAverage = new System.Windows.Forms.ToolStripStatusLabel();
			this.StatusLabelCount = new System.Windows.Forms.ToolStripStatusLabel();
			this.StatusLabelSelection = new System.Windows.Forms.ToolStripStatusLabel();
			this.panel1 = new System.Windows.Forms.Panel();
			this.label6 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.buttonGridViewContextMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.menuItemSelectAll = new System.Windows.Forms.ToolStripMenuItem();
			this.menuItemSelectionOptions = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator10 = new System.Windows.Forms.ToolStripSeparator();
			this.menuItemCopyToClipboard = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator9 = new System.Windows.Forms.ToolStripSeparator();
			this.menuItemPrintPreview = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator11 = new System.Windows.Forms.ToolStripSeparator();
			this.menuItemSendToMail = new System.Windows.Forms.ToolStripMenuItem();
			this.menuItemViewAsCrossTable = new System.Windows.Forms.ToolStripMenuItem();
			this.menuItemDeveloperTools = new System.Windows.Forms.ToolStripMenuItem();
			this.menuItemViewInWeb = new System.Windows.Forms.ToolStripMenuItem();
			this.menuItemViewAsCrossWeb = new System.Windows.Forms.ToolStripMenuItem();
			this.menuItemViewAsCrossDataWeb = new System.Windows.Forms.ToolStripMenuItem();
			this.menuItemFindAndReplace = new System.Windows.Forms.ToolStripMenuItem();
			this.gridControlCSE = new DevExpress.XtraGrid.GridControl();
			this.gridViewCSE = new DevExpress.XtraGrid.Views.Grid.GridView();
			this.repositoryItemHyperLinkEdit = new DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit();
			this.panelMessageOverlay = new System.Windows.Forms.Panel();
			this.toolStrip1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.picChart)).BeginInit();
			this.statusStrip1.SuspendLayout();
			this.panel1.SuspendLayout();
			this.buttonGridViewContextMenu.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.gridControlCSE)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.gridViewCSE)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.repositoryItemHyperLinkEdit)).BeginInit();
			this.SuspendLayout();
			// 
			// toolStrip1
			// 
			this.toolStrip1.BackColor = System.Drawing.Color.LightSteelBlue;
			this.toolStrip1.ImageScalingSize = new System.Drawing.Size(16, 16);
			this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonClipboard,
            this.buttonSelectAll,
            this.buttonFind,
            this.buttonFindNext,
            this.buttonSelectColumns,
            this.buttonExportToExcel,
            this.buttonMergeToWord,
            this.buttonPrint,
            this.toolStripSeparator4,
            this.buttonExportToMail,
            this.toolStripSeparator5,
            this.buttonExportDataview});
			this.toolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow;
			this.toolStrip1.Location = new System.Drawing.Point(5, 5);
			this.toolStrip1.Name = "toolStrip1";
			this.toolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
			this.toolStrip1.ShowItemToolTips = false;
			this.toolStrip1.Size = new System.Drawing.Size(985, 30);
			this.toolStrip1.TabIndex = 1;
			this.toolStrip1.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.toolStrip1_ItemClicked);
			// 
			// buttonClipboard
			// 
			this.buttonClipboard.Name = "buttonClipboard";
			this.buttonClipboard.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.buttonClipboard.Size = new System.Drawing.Size(66, 27);
			this.buttonClipboard.Text = "&Copy";
			this.buttonClipboard.ToolTipText = "Copy selection to clipboard";
			this.buttonClipboard.Click += new System.EventHandler(this.buttonClipboard_Click);
			// 
			// buttonCopyToClipboard
			// 
			this.buttonCopyToClipboard.Name = "buttonCopyToClipboard";
			this.buttonCopyToClipboard.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.buttonCopyToClipboard.Size = new System.Drawing.Size(169, 22);
			this.buttonCopyToClipboard.Text = "&Copy to clipboard";
			this.buttonCopyToClipboard.Click += new System.EventHandler(this.buttonCopyToClipboard_Click_1);
			// 
			// buttonPrintPreview
			// 
			this.buttonPrintPreview.Name = "buttonPrintPreview";
			this.buttonPrintPreview.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.buttonPrintPreview.Size = new System.Drawing.Size(169, 22);
			this.buttonPrintPreview.Text = "&Print preview";
			this.buttonPrintPreview.Click += new System.EventHandler(this.buttonPrintPreview_Click_1);
			// 
			// toolStripSeparator2
			// 
			this.toolStripSeparator2.Name = "toolStripSeparator2";
			this.toolStripSeparator2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.toolStripSeparator2.Size = new System.Drawing.Size(166, 6);
			// 
			// buttonSelectAll
			// 
			this.buttonSelectAll.Name = "buttonSelectAll";
			this.buttonSelectAll.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
			this.buttonSelectAll.Size = new System.Drawing.Size(169, 22);
			this.buttonSelectAll.Text = "&Select all";
			this.buttonSelectAll.ToolTipText = "Select all";
			this.buttonSelectAll.Click += new System.EventHandler(this.buttonSelectAll_Click);
			// 
			// toolStripSeparator6
			// 
			this.toolStripSeparator6.Name = "toolStripSeparator6";
			this.toolStripSeparator6.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
			this.toolStripSeparator6.Size = new System.Drawing.Size(166, 6);
			// 
			// buttonFind
			// 
			this.buttonFind.Name = "buttonFind";
			this.buttonFind.Size = new System.Drawing.Size(35, 27);
			this.buttonFind.Text = "Fin&d";
			this.buttonFind.ToolTipText = "Find and Replace";
			this.buttonFind.Click += new System.EventHandler(this.buttonFind_Click);
			// 
			// buttonFindNext
			// 
			this.buttonFindNext.Name = "buttonFindNext";
			this.buttonFindNext.Size = new System.Drawing.Size(60, 27);
			this.buttonFindNext.Text = "Find &next";
			this.buttonFindNext.Click += new System.EventHandler(this.buttonFindNext_Click);
			// 
			// buttonSelectColumns
			// 
			this.buttonSelectColumns.Name = "buttonSelectColumns";
			this.buttonSelectColumns.Size = new System.Drawing.Size(117, 27);
			this.buttonSelectColumns.Text = "Select colu&mns";
			this.buttonSelectColumns.ToolTipText = "Select columns displayed";
			this.buttonSelectColumns.Click += new System.EventHandler(this.buttonSelectColumns_Click);
			// 
			// buttonExportToExcel
			// 
			this.buttonExportToExcel.Name = "buttonExportToExcel";
			this.buttonExportToExcel.Padding = new System.Windows.Forms.Padding(0, 0, 15, 0);
			this.buttonExportToExcel.Size = new System.Drawing.Size(95, 27);
			this.buttonExportToExcel.Text = "E&xport>";
			this.buttonExportToExcel.ToolTipText = "Export grid to Excel";
			this.buttonExportToExcel.Click += new System.EventHandler(this.buttonExportToExcel_Click);
			// 
			// buttonExportToExcelDetailed
			// 
			this.buttonExportToExcelDetailed.Name = "buttonExportToExcelDetailed";
			this.buttonExportToExcelDetailed.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.buttonExportToExcelDetailed.Size = new System.Drawing.Size(169, 22);
			this.buttonExportToExcelDetailed.Text = "Export detailed";
			this.buttonExportToExcelDetailed.Click += new System.EventHandler(this.buttonExportToExcelDetailed_Click);
			// 
			// buttonExportToExcelSummarized
			// 
			this.buttonExportToExcelSummarized.Name = "buttonExportToExcelSummarized";
			this.buttonExportToExcelSummarized.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.buttonExportToExcelSummarized.Size = new System.Drawing.Size(169, 22);
			this.buttonExportToExcelSummarized.Text = "Export summarized";
			this.buttonExportToExcelSummarized.Click += new System.EventHandler(this.buttonExportToExcelSummarized_Click);
			// 
			// buttonMergeToWord
			// 
			this.buttonMergeToWord.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonMergeToWordDetailed,
            this.buttonMergeToWordSummarized,
            this.toolStripSeparator7,
            this.buttonMergeToWordStandardreport,
            this.buttonMergeToWordMonthlyReport});
			this.buttonMergeToWord.Name = "buttonMergeToWord";
			this.buttonMergeToWord.Padding = new System.Windows.Forms.Padding(0, 0, 25, 0);
			this.buttonMergeToWord.Size = new System.Drawing.Size(144, 27);
			this.buttonMergeToWord.Text = "Export to &Word>";
			this.buttonMergeToWord.ToolTipText = "Export grid to an Excel file";
			this.buttonMergeToWord.Click += new System.EventHandler(this.buttonMergeToWord_Click);
			// 
			// buttonMergeToWordDetailed
			// 
			this.buttonMergeToWordDetailed.Name = "buttonMergeToWordDetailed";
			this.buttonMergeToWordDetailed.Size = new System.Drawing.Size(169, 22);
			this.buttonMergeToWordDetailed.Text = "Export detailed";
			this.buttonMergeToWordDetailed.Click += new System.EventHandler(this.buttonMergeToWordDetailed_Click);
			// 
			// buttonMergeToWordSummarized
			// 
			this.buttonMergeToWordSummarized.Name = "buttonMergeToWordSummarized";
			this.buttonMergeToWordSummarized.Size = new System.Drawing.Size(169, 22);
			this.buttonMergeToWordSummarized.Text = "Export summarized";
			this.buttonMergeToWordSummarized.Click += new System.EventHandler(this.buttonMergeToWordSummarized_Click);
			// 
			// toolStripSeparator7
			// 
			this.toolStripSeparator7.Name = "toolStripSeparator7";
			this.toolStripSeparator7.Size = new System.Drawing.Size(166, 6);
			// 
			// buttonMergeToWordStandardreport
			// 
			this.buttonMergeToWordStandardreport.Name = "buttonMergeToWordStandardreport";
			this.buttonMergeToWordStandardreport.Size = new System.Drawing.Size(169, 22);
			this.buttonMergeToWordStandardreport.Text = "Standard report";
			this.buttonMergeToWordStandardreport.Click += new System.EventHandler(this.buttonMergeToWordStandardreport_Click);
			// 
			// buttonMergeToWordMonthlyReport
			// 
			this.buttonMergeToWordMonthlyReport.Name = "buttonMergeToWordMonthlyReport";
			this.buttonMergeToWordMonthlyReport.Size = new System.Drawing.Size(169, 22);
			this.buttonMergeToWordMonthlyReport.Text = "Monthly report";
			this.buttonMergeToWordMonthlyReport.Click += new System.EventHandler(this.buttonMergeToWordMonthlyReport_Click);
			// 
			// toolStripSeparator3
			// 
			this.toolStripSeparator3.Name = "toolStripSeparator3";
			this.toolStripSeparator3.Size = new System.Drawing.Size(6, 24);
			// 
			// buttonPrint
			// 
			this.buttonPrint.Name = "buttonPrint";
			this.buttonPrint.Size = new System.Drawing.Size(54, 27);
			this.buttonPrint.Text = "P&rint";
			this.buttonPrint.ToolTipText = "Print grid";
			this.buttonPrint.Click += new System.EventHandler(this.buttonPrint_Click_1);
			// 
			// toolStripSeparator4
			// 
			this.toolStripSeparator4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None;
			this.toolStripSeparator4.Name = "toolStripSeparator4";
			this.toolStripSeparator4.Size = new System.Drawing.Size(6, 24);
			// 
			// buttonExportToMail
			// 
			this.buttonExportToMail.Name = "buttonExportToMail";
			this.buttonExportToMail.Size = new System.Drawing.Size(116, 27);
			this.buttonExportToMail.Text = "Send to Mai&l";
			this.buttonExportToMail.ToolTipText = "Export to your mail application";
			this.buttonExportToMail.Click += new System.EventHandler(this.buttonExportToMail_Click);
			// 
			// toolStripSeparator5
			// 
			this.toolStripSeparator5.Name = "toolStripSeparator5";
			this.toolStripSeparator5.Size = new System.Drawing.Size(6, 24);
			// 
			// buttonExportDataview
			// 
			this.buttonExportDataview.Name = "buttonExportDataview";
			this.buttonExportDataview.Size = new System.Drawing.Size(121, 27);
			this.buttonExportDataview.Text = "Create Dataview";
			this.buttonExportDataview.ToolTipText = "Export grid to a dataview";
			this.buttonExportDataview.Click += new System.EventHandler(this.buttonExportDataview_Click);
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(3, 1);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(32, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Row";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// picChart
			// 
			this.picChart.Location = new System.Drawing.Point(558, 5);
			this.picChart.Name = "picChart";
			this.picChart.Size = new System.Drawing.Size(24, 19);
			this.picChart.TabIndex = 1;
			this.picChart.TabStop = false;
			this.picChart.Visible = false;
			this.picChart.SizeModeChanged += new System.EventHandler(this.picChart_SizeModeChanged);
			// 
			// statusStrip1
			// 
			this.statusStrip1.Font = new System.Drawing.Font("Trebuchet MS", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.statusStrip1.ImageScalingSize = new System.Drawing.Size(24, 24);
			this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.StatusLabelR1,
            this.StatusLabelR2,
            this.StatusLabelC1,
            this.StatusLabelC2,
            this.StatusLabelSum,
            this.StatusLabelAverage,
            this.StatusLabelCount,
            this.StatusLabelSelection});
			this.statusStrip1.Location = new System.Drawing.Point(0, 423);
			this.statusStrip1.Name = "statusStrip1";
			this.statusStrip1.Size = new System.Drawing.Size(992, 27);
			this.statusStrip1.TabIndex = 2;
			this.statusStrip1.Text = "statusStrip1";
			// 
			// StatusLabelR1
			// 
			this.StatusLabelR1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.StatusLabelR1.Name = "StatusLabelR1";
			this.StatusLabelR1.Size = new System.Drawing.Size(43, 17);
			this.StatusLabelR1.Text = "1 : 1 =";
			// 
			// StatusLabelR2
			// 
			this.StatusLabelR2.Enabled = false;
			this.StatusLabelR2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.StatusLabelR2.Name = "StatusLabelR2";
			this.StatusLabelR2.Size = new System.Drawing.Size(46, 17);
			this.StatusLabelR2.Text = "1 : 20 =";
			// 
			// StatusLabelC1
			// 
			this.StatusLabelC1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.StatusLabelC1.Name = "StatusLabelC1";
			this.StatusLabelC1.Size = new System.Drawing.Size(48, 17);
			this.StatusLabelC1.Text = "A : 22 =";
			// 
			// StatusLabelC2
			// 
			this.StatusLabelC2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.StatusLabelC2.Name = "StatusLabelC2";
			this.StatusLabelC2.Size = new System.Drawing.Size(43, 17);
			this.StatusLabelC2.Text = "A : H =";
			// 
			// StatusLabelSum
			// 
			this.StatusLabelSum.AutoSize = false;
			this.StatusLabelSum.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.StatusLabelSum.Name = "StatusLabelSum";
			this.StatusLabelSum.Padding = new System.Windows.Forms.Padding(5, 0, 10, 0);
			this.StatusLabelSum.Size = new System.Drawing.Size(150, 17);
			this.StatusLabelSum.Text = "Total:";
			this.StatusLabelSum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// StatusLabelAverage
			// 
			this.StatusLabelAverage.AutoSize = false;
			this.StatusLabelAverage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.StatusLabelAverage.Name = "StatusLabelAverage";
			this.StatusLabelAverage.Padding = new System.Windows.Forms.Padding(5, 0, 10, 0);
			this.StatusLabelAverage.Size = new System.Drawing.Size(150, 17);
			this.StatusLabelAverage.Text = "Average:";
			this.StatusLabelAverage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// StatusLabelCount
			// 
			this.StatusLabelCount.AutoSize = false;
			this.StatusLabelCount.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.StatusLabelCount.Name = "StatusLabelCount";
			this.StatusLabelCount.Padding = new System.Windows.Forms.Padding(5, 0, 10, 0);
			this.StatusLabelCount.Size = new System.Drawing.Size(150, 17);
			this.StatusLabelCount.Text = "Count:";
			this.StatusLabelCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// StatusLabelSelection
			// 
			this.StatusLabelSelection.AutoSize = false;
			this.StatusLabelSelection.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.StatusLabelSelection.Name = "StatusLabelSelection";
			this.StatusLabelSelection.Padding = new System.Windows.Forms.Padding(5, 0, 10, 0);
			this.StatusLabelSelection.Size = new System.Drawing.Size(150, 17);
			this.StatusLabelSelection.Text = "Selection:";
			this.StatusLabelSelection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// panel1
			// 
			this.panel1.AutoScroll = true;
			this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.panel1.Controls.Add(this.label6);
			this.panel1.Controls.Add(this.label3);
			this.panel1.Controls.Add(this.picChart);
			this.panel1.Controls.Add(this.label1);
			this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panel1.Location = new System.Drawing.Point(5, 400);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(985, 18);
			this.panel1.TabIndex = 3;
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.Location = new System.Drawing.Point(537, 4);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(15, 16);
			this.label6.TabIndex = 13;
			this.label6.Text = "::";
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(477, 4);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(57, 16);
			this.label3.TabIndex = 3;
			this.label3.Text = "Selection";
			// 
			// buttonGridViewContextMenu
			// 
			this.buttonGridViewContextMenu.Font = new System.Drawing.Font("Trebuchet MS", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.buttonGridViewContextMenu.ImageScalingSize = new System.Drawing.Size(20, 20);
			this.buttonGridViewContextMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuItemSelectAll,
            this.menuItemSelectionOptions,
            this.toolStripSeparator10,
            this.menuItemCopyToClipboard,
            this.toolStripSeparator9,
            this.menuItemPrintPreview,
            this.toolStripSeparator11,
            this.menuItemSendToMail,
            this.menuItemViewAsCrossTable,
            this.menuItemDeveloperTools,
            this.menuItemViewInWeb,
            this.menuItemViewAsCrossWeb,
            this.menuItemViewAsCrossDataWeb,
            this.menuItemFindAndReplace});
			this.buttonGridViewContextMenu.Name = "contextMenuStrip1";
			this.buttonGridViewContextMenu.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.buttonGridViewContextMenu.ShowImageMargin = false;
			this.buttonGridViewContextMenu.Size = new System.Drawing.Size(214, 264);
			// 
			// menuItemSelectAll
			// 
			this.menuItemSelectAll.Name = "menuItemSelectAll";
			this.menuItemSelectAll.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
			this.menuItemSelectAll.Size = new System.Drawing.Size(213, 22);
			this.menuItemSelectAll.Text = "&Select all";
			this.menuItemSelectAll.Click += new System.EventHandler(this.menuItemSelectAll_Click);
			// 
			// menuItemSelectionOptions
			// 
			this.menuItemSelectionOptions.CheckOnClick = true;
			this.menuItemSelectionOptions.Name = "menuItemSelectionOptions";
			this.menuItemSelectionOptions.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.menuItemSelectionOptions.Size = new System.Drawing.Size(213, 22);
			this.menuItemSelectionOptions.Text = "Selection &options";
			this.menuItemSelectionOptions.DropDownItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.toolMenuItemSelectionOptions_DropDownItemClicked);
			this.menuItemSelectionOptions.DropDownOpened += new System.EventHandler(this.toolMenuItemSelectionOptions_DropDownOpened);
			this.menuItemSelectionOptions.CheckedChanged += new System.EventHandler(this.toolMenuItemSelectionOptions_CheckedChanged);
			this.menuItemSelectionOptions.Click += new System.EventHandler(this.toolMenuItemSelectionOptions_Click);
			// 
			// toolStripSeparator10
			// 
			this.toolStripSeparator10.Name = "toolStripSeparator10";
			this.toolStripSeparator10.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.toolStripSeparator10.Size = new System.Drawing.Size(210, 6);
			// 
			// menuItemCopyToClipboard
			// 
			this.menuItemCopyToClipboard.Name = "menuItemCopyToClipboard";
			this.menuItemCopyToClipboard.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.menuItemCopyToClipboard.Size = new System.Drawing.Size(213, 22);
			this.menuItemCopyToClipboard.Text = "&Copy to clipboard";
			this.menuItemCopyToClipboard.Click += new System.EventHandler(this.buttonCopyToClipboard_Click_1);
			// 
			// toolStripSeparator9
			// 
			this.toolStripSeparator9.Name = "toolStripSeparator9";
			this.toolStripSeparator9.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.toolStripSeparator9.Size = new System.Drawing.Size(210, 6);
			// 
			// menuItemPrintPreview
			// 
			this.menuItemPrintPreview.Name = "menuItemPrintPreview";
			this.menuItemPrintPreview.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.menuItemPrintPreview.Size = new System.Drawing.Size(213, 22);
			this.menuItemPrintPreview.Text = "&Print preview";
			this.menuItemPrintPreview.Click += new System.EventHandler(this.buttonPrintPreview_Click_1);
			// 
			// toolStripSeparator11
			// 
			this.toolStripSeparator11.Name = "toolStripSeparator11";
			this.toolStripSeparator11.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.toolStripSeparator11.Size = new System.Drawing.Size(210, 6);
			// 
			// menuItemSendToMail
			// 
			this.menuItemSendToMail.Name = "menuItemSendToMail";
			this.menuItemSendToMail.Size = new System.Drawing.Size(213, 22);
			this.menuItemSendToMail.Text = "Send to Mai&l";
			this.menuItemSendToMail.Click += new System.EventHandler(this.buttonExportToMail_Click);
			// 
			// menuItemViewAsCrossTable
			// 
			this.menuItemViewAsCrossTable.Name = "menuItemViewAsCrossTable";
			this.menuItemViewAsCrossTable.Size = new System.Drawing.Size(213, 22);
			this.menuItemViewAsCrossTable.Text = "View as crosstable";
			this.menuItemViewAsCrossTable.Click += new System.EventHandler(this.menuItemViewAsCrossTable_Click);
			// 
			// menuItemDeveloperTools
			// 
			this.menuItemDeveloperTools.Name = "menuItemDeveloperTools";
			this.menuItemDeveloperTools.Size = new System.Drawing.Size(213, 22);
			this.menuItemDeveloperTools.Text = "Developer Tools";
			// 
			// menuItemViewInWeb
			// 
			this.menuItemViewInWeb.Name = "menuItemViewInWeb";
			this.menuItemViewInWeb.Size = new System.Drawing.Size(213, 22);
			this.menuItemViewInWeb.Text = "View in a web browser";
			this.menuItemViewInWeb.Click += new System.EventHandler(this.menuItemViewInWeb_Click);
			// 
			// menuItemViewAsCrossWeb
			// 
			this.menuItemViewAsCrossWeb.Name = "menuItemViewAsCrossWeb";
			this.menuItemViewAsCrossWeb.Size = new System.Drawing.Size(213, 22);
			this.menuItemViewAsCrossWeb.Text = "View as crosstable in a web browser";
			this.menuItemViewAsCrossWeb.Click += new System.EventHandler(this.menuItemViewAsCrossWeb_Click);
			// 
			// menuItemViewAsCrossDataWeb
			// 
			this.menuItemViewAsCrossDataWeb.Name = "menuItemViewAsCrossDataWeb";
			this.menuItemViewAsCrossDataWeb.Size = new System.Drawing.Size(213, 22);
			this.menuItemViewAsCrossDataWeb.Text = "View as crosstable dataset in a web browser";
			this.menuItemViewAsCrossDataWeb.Click += new System.EventHandler(this.menuItemViewAsCrossDataWeb_Click);
			// 
			// menuItemFindAndReplace
			// 
			this.menuItemFindAndReplace.Name = "menuItemFindAndReplace";
			this.menuItemFindAndReplace.Size = new System.Drawing.Size(213, 22);
			this.menuItemFindAndReplace.Text = "Find and replace";
			this.menuItemFindAndReplace.Visible = false;
			this.menuItemFindAndReplace.Click += new System.EventHandler(this.menuItemFindAndReplace_Click);
			// 
			// gridControlCSE
			// 
			this.gridControlCSE.AllowDrop = true;
			this.gridControlCSE.Location = new System.Drawing.Point(5, 35);
			this.gridControlCSE.MainView = this.gridViewCSE;
			this.gridControlCSE.Name = "gridControlCSE";
			this.gridControlCSE.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
            this.repositoryItemHyperLinkEdit});
			this.gridControlCSE.Size = new System.Drawing.Size(985, 362);
			this.gridControlCSE.TabIndex = 2;
			this.gridControlCSE.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.gridViewCSE});
			this.gridControlCSE.DragDrop += new System.Windows.Forms.DragEventHandler(this.gridControlCSE_DragDrop);
			this.gridControlCSE.DragOver += new System.Windows.Forms.DragEventHandler(this.gridControlCSE_DragOver);
			// 
			// gridViewCSE
			// 
			this.gridViewCSE.Appearance.FocusedCell.BackColor = System.Drawing.Color.Red;
			this.gridViewCSE.GridControl = this.gridControlCSE;
			this.gridViewCSE.Name = "gridViewCSE";
			this.gridViewCSE.OptionsBehavior.AlignGroupSummaryInGroupRow = DevExpress.Utils.DefaultBoolean.False;
			this.gridViewCSE.OptionsPrint.PrintGroupFooter = false;
			this.gridViewCSE.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.RowSelect;
			this.gridViewCSE.OptionsSelection.UseIndicatorForSelection = false;
			this.gridViewCSE.OptionsView.ShowGroupedColumns = true;
			this.gridViewCSE.OptionsView.ShowGroupFooter = true;
			this.gridViewCSE.OptionsView.ShowViewCaption = true;
			this.gridViewCSE.PopupMenuShowing += new DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventHandler(this.gridViewCSE_PopupMenuShowing);
			this.gridViewCSE.RowCountChanged += new System.EventHandler(this.gridViewCSE_RowCountChanged);
			this.gridViewCSE.ViewCaptionVisibleChanged += new System.EventHandler(this.gridViewCSE_ViewCaptionVisibleChanged);
			this.gridViewCSE.CustomDrawFooterCell += new DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventHandler(this.gridViewCSE_CustomDrawFooterCell);
			this.gridViewCSE.SelectionChanged += new DevExpress.Data.SelectionChangedEventHandler(this.gridViewCSE_SelectionChanged);
			// 
			// repositoryItemHyperLinkEdit
			// 
			this.repositoryItemHyperLinkEdit.AutoHeight = false;
			this.repositoryItemHyperLinkEdit.Name = "repositoryItemHyperLinkEdit";
			// 
			// panelMessageOverlay
			// 
			this.panelMessageOverlay.Location = new System.Drawing.Point(5, 24);
			this.panelMessageOverlay.Name = "panelMessageOverlay";
			this.panelMessageOverlay.BackColor = System.Drawing.Color.LightSteelBlue;
			this.panelMessageOverlay.Size = new System.Drawing.Size(985, 378);
			this.panelMessageOverlay.TabIndex = 4;
			// 
			// CSEDataGrid
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.SystemColors.Control;
			this.Controls.Add(this.panelMessageOverlay);
			this.Controls.Add(this.panel1);
			this.Controls.Add(this.statusStrip1);
			this.Controls.Add(this.gridControlCSE);
			this.Controls.Add(this.toolStrip1);
			this.Name = "CSEDataGrid";
			this.Size = new System.Drawing.Size(995, 450);
			this.toolStrip1.ResumeLayout(false);
			this.toolStrip1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.picChart)).EndInit();
			this.statusStrip1.ResumeLayout(false);
			this.statusStrip1.PerformLayout();
			this.panel1.ResumeLayout(false);
			this.panel1.PerformLayout();
			this.buttonGridViewContextMenu.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.gridControlCSE)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.gridViewCSE)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.repositoryItemHyperLinkEdit)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

    }

    #endregion
    private System.Windows.Forms.ToolStrip toolStrip1;
    private System.Windows.Forms.ToolStripButton buttonClipboard;
    private System.Windows.Forms.ToolStripButton buttonSelectColumns;
    private System.Windows.Forms.ToolStripButton buttonExportToExcel;
    private System.Windows.Forms.ToolStripSplitButton buttonMergeToWord;
    private System.Windows.Forms.ToolStripButton buttonExportToMail;
    private System.Windows.Forms.ToolStripButton buttonPrint;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator10;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
    private System.Windows.Forms.ToolStripButton buttonExportDataview;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
    private System.Windows.Forms.ToolStripButton buttonFind;
    private System.Windows.Forms.ToolStripButton buttonFindNext;
    private System.Windows.Forms.ToolStripMenuItem buttonCopyToClipboard;
    private System.Windows.Forms.ToolStripMenuItem buttonPrintPreview;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
    private System.Windows.Forms.ToolStripMenuItem buttonSelectAll;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator6;
    private System.Windows.Forms.ToolStripMenuItem buttonExportToExcelDetailed;
    private System.Windows.Forms.ToolStripMenuItem buttonExportToExcelSummarized;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator7;
    private System.Windows.Forms.ToolStripMenuItem buttonMergeToWordSummarized;
    private System.Windows.Forms.ToolStripMenuItem buttonMergeToWordDetailed;
    private System.Windows.Forms.ToolStripMenuItem buttonMergeToWordStandardreport;
    private System.Windows.Forms.ToolStripMenuItem buttonMergeToWordMonthlyReport;
    private System.Windows.Forms.Label label1;
    private System.Windows.Forms.PictureBox picChart;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
    private System.Windows.Forms.StatusStrip statusStrip1;
    private System.Windows.Forms.ToolStripStatusLabel StatusLabelR1;
    private System.Windows.Forms.ToolStripStatusLabel StatusLabelR2;
    private System.Windows.Forms.ToolStripStatusLabel StatusLabelC1;
    private System.Windows.Forms.ToolStripStatusLabel StatusLabelC2;
    private System.Windows.Forms.ToolStripStatusLabel StatusLabelSum;
    private System.Windows.Forms.ToolStripStatusLabel StatusLabelAverage;
    private System.Windows.Forms.ToolStripStatusLabel StatusLabelCount;
    private System.Windows.Forms.ToolStripStatusLabel StatusLabelSelection;
    private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Label label3;
    private System.Windows.Forms.ContextMenuStrip buttonGridViewContextMenu;
    private System.Windows.Forms.ToolStripMenuItem menuItemSelectAll;
    private System.Windows.Forms.ToolStripMenuItem menuItemSelectionOptions;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator11;
    private System.Windows.Forms.ToolStripMenuItem menuItemPrintPreview;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator9;
    private System.Windows.Forms.ToolStripMenuItem menuItemCopyToClipboard;
    private System.Windows.Forms.ToolStripMenuItem menuItemSendToMail;
    private System.Windows.Forms.ToolStripMenuItem menuItemViewAsCrossTable;
    private System.Windows.Forms.ToolStripMenuItem menuItemDeveloperTools;
    private System.Windows.Forms.ToolStripMenuItem menuItemViewInWeb;
    private System.Windows.Forms.ToolStripMenuItem menuItemViewAsCrossWeb;
    private System.Windows.Forms.ToolStripMenuItem menuItemViewAsCrossDataWeb;
    private System.Windows.Forms.ToolStripMenuItem menuItemFindAndReplace;
		private DevExpress.XtraGrid.GridControl gridControlCSE;
		private DevExpress.XtraGrid.Views.Grid.GridView gridViewCSE;
    private DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit repositoryItemHyperLinkEdit;
    private System.Windows.Forms.Panel panelMessageOverlay;
  }
}
