using System.ComponentModel;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    public partial class ImportData
    {
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ImportData));
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn1 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TargetColumn");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn2 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("SourceColumn");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn3 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("DataType");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn4 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Length");
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand2 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn5 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TargetColumn");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn6 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("SourceColumn");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn7 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("DataType");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn8 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Length");
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand3 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn9 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TargetColumn");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn10 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("SourceColumn");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn11 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("DataType");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn12 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Length");
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand4 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn13 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TargetColumn");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn14 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("SourceColumn");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn15 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("DataType");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn16 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Length");
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand5 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn17 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TargetColumn");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn18 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("DataType");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn19 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("SourceColumn");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn20 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Length");
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup2 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup3 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup4 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup5 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup6 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup7 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup8 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup9 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup10 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup11 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup12 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup13 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup14 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup15 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup16 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup17 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab4 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab5 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab6 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            this.cboTargetColumn = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.cboDataType = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.cboDataType2 = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.cboDataType3 = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.cboDataType4 = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.cboLayoutDataType = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ucStart = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblWelcomeInfo = new System.Windows.Forms.Label();
            this.lblWelcomeTitle = new System.Windows.Forms.Label();
            this.ucSourceFile = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblFile = new System.Windows.Forms.Label();
            this.lbTableName = new System.Windows.Forms.Label();
            this.lblDirectory = new System.Windows.Forms.Label();
            this.txtTargetTable = new System.Windows.Forms.TextBox();
            this.ctf_txtSchemaOwner = new System.Windows.Forms.TextBox();
            this.btnBrowseDirectory = new System.Windows.Forms.Button();
            this.radFile = new System.Windows.Forms.RadioButton();
            this.radDirectory = new System.Windows.Forms.RadioButton();
            this.txtFile = new System.Windows.Forms.TextBox();
            this.btnBrowseFile = new System.Windows.Forms.Button();
            this.ucPreview = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lbPreview = new System.Windows.Forms.Label();
            this.dgvPreview = new System.Windows.Forms.DataGridView();
            this.btnPreview = new System.Windows.Forms.Button();
            this.ucTarget = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblTargetInfo = new System.Windows.Forms.Label();
            this.btnBrowse = new System.Windows.Forms.Button();
            this.txtLayoutFile = new System.Windows.Forms.TextBox();
            this.radTargetTable = new System.Windows.Forms.RadioButton();
            this.radLayoutFile = new System.Windows.Forms.RadioButton();
            this.ucTable = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblTableInfo = new System.Windows.Forms.Label();
            this.lblTable = new System.Windows.Forms.Label();
            this.cboTable = new System.Windows.Forms.ComboBox();
            this.ucTableDetails = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblTableDetails = new System.Windows.Forms.Label();
            this.ucMappingInfo = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblMappingInfo = new System.Windows.Forms.Label();
            this.ucMapping1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.grdMapping1 = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.bsFieldList = new System.Windows.Forms.BindingSource(this.components);
            this.btnMapping1 = new System.Windows.Forms.Button();
            this.ucMapping2 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.btnMapping2 = new System.Windows.Forms.Button();
            this.grdMapping2 = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.ucMapping3 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.btnMapping3 = new System.Windows.Forms.Button();
            this.grdMapping3 = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.bsSourceList = new System.Windows.Forms.BindingSource(this.components);
            this.ucMapping4 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.btnMapping4 = new System.Windows.Forms.Button();
            this.grdMapping4 = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.ucLayoutInfo = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblLayoutInfo = new System.Windows.Forms.Label();
            this.ucLayout = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.grdLayout = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.ucFileType = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lbSourceFile = new System.Windows.Forms.Label();
            this.radCSV = new System.Windows.Forms.RadioButton();
            this.radTab = new System.Windows.Forms.RadioButton();
            this.radXLS = new System.Windows.Forms.RadioButton();
            this.ucHeader = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.nudHeaderLine = new System.Windows.Forms.NumericUpDown();
            this.radHeaderLine = new System.Windows.Forms.RadioButton();
            this.radNoHeader = new System.Windows.Forms.RadioButton();
            this.ucCheck = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblCheck = new System.Windows.Forms.Label();
            this.btnCheck = new System.Windows.Forms.Button();
            this.ucSummary = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblSummary = new System.Windows.Forms.Label();
            this.tabPageStart = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebStart = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.tabPageSource = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebSource = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.tabPageTable = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebTable = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.tabPageMapping = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebMapping = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.pnlMappingEditors = new System.Windows.Forms.Panel();
            this.tabPageLayout = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebLayout = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.pnlLayoutEditors = new System.Windows.Forms.Panel();
            this.tabPageOptions = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ebOptions = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.bsTableData = new System.Windows.Forms.BindingSource(this.components);
            this.tabWizard = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.tabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.pnlButtons = new System.Windows.Forms.Panel();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnBack = new System.Windows.Forms.Button();
            this.btnNext = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.cboTargetColumn)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboDataType)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboDataType2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboDataType3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboDataType4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboLayoutDataType)).BeginInit();
            this.ucStart.SuspendLayout();
            this.ucSourceFile.SuspendLayout();
            this.ucPreview.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvPreview)).BeginInit();
            this.ucTarget.SuspendLayout();
            this.ucTable.SuspendLayout();
            this.ucTableDetails.SuspendLayout();
            this.ucMappingInfo.SuspendLayout();
            this.ucMapping1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdMapping1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsFieldList)).BeginInit();
            this.ucMapping2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdMapping2)).BeginInit();
            this.ucMapping3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdMapping3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsSourceList)).BeginInit();
            this.ucMapping4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdMapping4)).BeginInit();
            this.ucLayoutInfo.SuspendLayout();
            this.ucLayout.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdLayout)).BeginInit();
            this.ucFileType.SuspendLayout();
            this.ucHeader.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudHeaderLine)).BeginInit();
            this.ucCheck.SuspendLayout();
            this.ucSummary.SuspendLayout();
            this.tabPageStart.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebStart)).BeginInit();
            this.ebStart.SuspendLayout();
            this.tabPageSource.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebSource)).BeginInit();
            this.ebSource.SuspendLayout();
            this.tabPageTable.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebTable)).BeginInit();
            this.ebTable.SuspendLayout();
            this.tabPageMapping.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebMapping)).BeginInit();
            this.ebMapping.SuspendLayout();
            this.pnlMappingEditors.SuspendLayout();
            this.tabPageLayout.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebLayout)).BeginInit();
            this.ebLayout.SuspendLayout();
            this.pnlLayoutEditors.SuspendLayout();
            this.tabPageOptions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ebOptions)).BeginInit();
            this.ebOptions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.bsTableData)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tabWizard)).BeginInit();
            this.tabWizard.SuspendLayout();
            this.pnlButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new System.Drawing.Point(0, 494);
            this.pnlFooter.Size = new System.Drawing.Size(685, 31);
            this.pnlFooter.Visible = false;
            // 
            // cboTargetColumn
            // 
            this.cboTargetColumn.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
            this.cboTargetColumn.LimitToList = true;
            this.cboTargetColumn.Location = new System.Drawing.Point(451, 7);
            this.cboTargetColumn.Name = "cboTargetColumn";
            this.cboTargetColumn.Size = new System.Drawing.Size(144, 21);
            this.cboTargetColumn.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending;
            this.cboTargetColumn.TabIndex = 3;
            // 
            // cboDataType
            // 
            this.cboDataType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
            this.cboDataType.LimitToList = true;
            this.cboDataType.Location = new System.Drawing.Point(301, 6);
            this.cboDataType.Name = "cboDataType";
            this.cboDataType.Size = new System.Drawing.Size(144, 21);
            this.cboDataType.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending;
            this.cboDataType.TabIndex = 4;
            // 
            // cboDataType2
            // 
            this.cboDataType2.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
            this.cboDataType2.LimitToList = true;
            this.cboDataType2.Location = new System.Drawing.Point(3, 6);
            this.cboDataType2.Name = "cboDataType2";
            this.cboDataType2.Size = new System.Drawing.Size(144, 21);
            this.cboDataType2.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending;
            this.cboDataType2.TabIndex = 9;
            // 
            // cboDataType3
            // 
            this.cboDataType3.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
            this.cboDataType3.LimitToList = true;
            this.cboDataType3.Location = new System.Drawing.Point(152, 6);
            this.cboDataType3.Name = "cboDataType3";
            this.cboDataType3.Size = new System.Drawing.Size(144, 21);
            this.cboDataType3.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending;
            this.cboDataType3.TabIndex = 8;
            // 
            // cboDataType4
            // 
            this.cboDataType4.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
            this.cboDataType4.LimitToList = true;
            this.cboDataType4.Location = new System.Drawing.Point(601, 6);
            this.cboDataType4.Name = "cboDataType4";
            this.cboDataType4.Size = new System.Drawing.Size(80, 21);
            this.cboDataType4.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending;
            this.cboDataType4.TabIndex = 10;
            // 
            // cboLayoutDataType
            // 
            this.cboLayoutDataType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
            this.cboLayoutDataType.LimitToList = true;
            this.cboLayoutDataType.Location = new System.Drawing.Point(5, 3);
            this.cboLayoutDataType.Name = "cboLayoutDataType";
            this.cboLayoutDataType.Size = new System.Drawing.Size(144, 21);
            this.cboLayoutDataType.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending;
            this.cboLayoutDataType.TabIndex = 3;
            this.cboLayoutDataType.Visible = false;
            // 
            // ucStart
            // 
            this.ucStart.Controls.Add(this.lblWelcomeInfo);
            this.ucStart.Controls.Add(this.lblWelcomeTitle);
            this.ucStart.Location = new System.Drawing.Point(28, 47);
            this.ucStart.Name = "ucStart";
            this.ucStart.Size = new System.Drawing.Size(636, 93);
            this.ucStart.TabIndex = 0;
            // 
            // lblWelcomeInfo
            // 
            this.lblWelcomeInfo.AutoSize = true;
            this.lblWelcomeInfo.BackColor = System.Drawing.Color.Transparent;
            this.lblWelcomeInfo.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblWelcomeInfo.Location = new System.Drawing.Point(113, 51);
            this.lblWelcomeInfo.Name = "lblWelcomeInfo";
            this.lblWelcomeInfo.Size = new System.Drawing.Size(414, 26);
            this.lblWelcomeInfo.TabIndex = 0;
            this.lblWelcomeInfo.Text = "This wizard imports data from a file into a table.";
            this.lblWelcomeInfo.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // lblWelcomeTitle
            // 
            this.lblWelcomeTitle.AutoSize = true;
            this.lblWelcomeTitle.BackColor = System.Drawing.Color.Transparent;
            this.lblWelcomeTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 24F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblWelcomeTitle.Location = new System.Drawing.Point(162, 14);
            this.lblWelcomeTitle.Name = "lblWelcomeTitle";
            this.lblWelcomeTitle.Size = new System.Drawing.Size(295, 37);
            this.lblWelcomeTitle.TabIndex = 1;
            this.lblWelcomeTitle.Text = "Import Data";
            // 
            // ucSourceFile
            // 
            this.ucSourceFile.Controls.Add(this.lblFile);
            this.ucSourceFile.Controls.Add(this.lbTableName);
            this.ucSourceFile.Controls.Add(this.lblDirectory);
            this.ucSourceFile.Controls.Add(this.txtTargetTable);
            this.ucSourceFile.Controls.Add(this.ctf_txtSchemaOwner);
            this.ucSourceFile.Controls.Add(this.btnBrowseDirectory);
            this.ucSourceFile.Controls.Add(this.radFile);
            this.ucSourceFile.Controls.Add(this.radDirectory);
            this.ucSourceFile.Controls.Add(this.txtFile);
            this.ucSourceFile.Controls.Add(this.btnBrowseFile);
            this.ucSourceFile.Location = new System.Drawing.Point(28, 47);
            this.ucSourceFile.Name = "ucSourceFile";
            this.ucSourceFile.Size = new System.Drawing.Size(636, 158);
            this.ucSourceFile.TabIndex = 0;
            // 
            // lblFile
            // 
            this.lblFile.AutoSize = true;
            this.lblFile.BackColor = System.Drawing.Color.Transparent;
            this.lblFile.Location = new System.Drawing.Point(5, 41);
            this.lblFile.Name = "lblFile";
            this.lblFile.Size = new System.Drawing.Size(88, 13);
            this.lblFile.TabIndex = 0;
            this.lblFile.Text = "Source File(*):";
            // 
            // lbTableName
            // 
            this.lbTableName.AutoSize = true;
            this.lbTableName.BackColor = System.Drawing.Color.Transparent;
            this.lbTableName.Location = new System.Drawing.Point(5, 130);
            this.lbTableName.Name = "lbTableName";
            this.lbTableName.Size = new System.Drawing.Size(99, 13);
            this.lbTableName.TabIndex = 10;
            this.lbTableName.Text = "File Search Pattern:";
            // 
            // lblDirectory
            // 
            this.lblDirectory.AutoSize = true;
            this.lblDirectory.BackColor = System.Drawing.Color.Transparent;
            this.lblDirectory.Location = new System.Drawing.Point(5, 109);
            this.lblDirectory.Name = "lblDirectory";
            this.lblDirectory.Size = new System.Drawing.Size(91, 13);
            this.lblDirectory.TabIndex = 8;
            this.lblDirectory.Text = "Directory/Path(*):";
            // 
            // txtTargetTable
            // 
            this.txtTargetTable.Enabled = false;
            this.txtTargetTable.Location = new System.Drawing.Point(107, 127);
            this.txtTargetTable.Name = "txtTargetTable";
            this.txtTargetTable.Size = new System.Drawing.Size(249, 20);
            this.txtTargetTable.TabIndex = 9;
            // 
            // ctf_txtSchemaOwner
            // 
            this.ctf_txtSchemaOwner.Enabled = false;
            this.ctf_txtSchemaOwner.Location = new System.Drawing.Point(107, 106);
            this.ctf_txtSchemaOwner.Name = "ctf_txtSchemaOwner";
            this.ctf_txtSchemaOwner.Size = new System.Drawing.Size(249, 20);
            this.ctf_txtSchemaOwner.TabIndex = 6;
            // 
            // btnBrowseDirectory
            // 
            this.btnBrowseDirectory.Enabled = false;
            this.btnBrowseDirectory.Location = new System.Drawing.Point(362, 103);
            this.btnBrowseDirectory.Name = "btnBrowseDirectory";
            this.btnBrowseDirectory.Size = new System.Drawing.Size(25, 23);
            this.btnBrowseDirectory.TabIndex = 7;
            this.btnBrowseDirectory.Text = "...";
            this.btnBrowseDirectory.UseVisualStyleBackColor = true;
            this.btnBrowseDirectory.Click += new System.EventHandler(this.btnBrowseDirectory_Click);
            // 
            // radFile
            // 
            this.radFile.AutoSize = true;
            this.radFile.BackColor = System.Drawing.Color.Transparent;
            this.radFile.Checked = true;
            this.radFile.Location = new System.Drawing.Point(6, 19);
            this.radFile.Name = "radFile";
            this.radFile.Size = new System.Drawing.Size(65, 17);
            this.radFile.TabIndex = 5;
            this.radFile.TabStop = true;
            this.radFile.Text = "File";
            this.radFile.UseVisualStyleBackColor = false;
            this.radFile.CheckedChanged += new System.EventHandler(this.radFile_CheckedChanged);
            // 
            // radDirectory
            // 
            this.radDirectory.AutoSize = true;
            this.radDirectory.BackColor = System.Drawing.Color.Transparent;
            this.radDirectory.Location = new System.Drawing.Point(6, 83);
            this.radDirectory.Name = "radDirectory";
            this.radDirectory.Size = new System.Drawing.Size(114, 17);
            this.radDirectory.TabIndex = 4;
            this.radDirectory.Text = "Directory";
            this.radDirectory.UseVisualStyleBackColor = false;
            this.radDirectory.CheckedChanged += new System.EventHandler(this.radDirectory_CheckedChanged);
            // 
            // txtFile
            // 
            this.txtFile.Location = new System.Drawing.Point(107, 38);
            this.txtFile.Name = "txtFile";
            this.txtFile.Size = new System.Drawing.Size(249, 20);
            this.txtFile.TabIndex = 1;
            // 
            // btnBrowseFile
            // 
            this.btnBrowseFile.Location = new System.Drawing.Point(362, 35);
            this.btnBrowseFile.Name = "btnBrowseFile";
            this.btnBrowseFile.Size = new System.Drawing.Size(25, 23);
            this.btnBrowseFile.TabIndex = 2;
            this.btnBrowseFile.Text = "...";
            this.btnBrowseFile.UseVisualStyleBackColor = true;
            this.btnBrowseFile.Click += new System.EventHandler(this.btnBrowseFile_Click);
            // 
            // ucPreview
            // 
            this.ucPreview.Controls.Add(this.lbPreview);
            this.ucPreview.Controls.Add(this.dgvPreview);
            this.ucPreview.Controls.Add(this.btnPreview);
            this.ucPreview.Location = new System.Drawing.Point(28, 262);
            this.ucPreview.Name = "ucPreview";
            this.ucPreview.Size = new System.Drawing.Size(619, 0);
            this.ucPreview.TabIndex = 1;
            this.ucPreview.Visible = false;
            // 
            // lbPreview
            // 
            this.lbPreview.AutoSize = true;
            this.lbPreview.BackColor = System.Drawing.Color.Transparent;
            this.lbPreview.Location = new System.Drawing.Point(84, 5);
            this.lbPreview.Name = "lbPreview";
            this.lbPreview.Size = new System.Drawing.Size(274, 13);
            this.lbPreview.TabIndex = 2;
            this.lbPreview.Text = "Preview of Source";
            // 
            // dgvPreview
            // 
            this.dgvPreview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvPreview.Location = new System.Drawing.Point(3, 29);
            this.dgvPreview.Name = "dgvPreview";
            this.dgvPreview.Size = new System.Drawing.Size(613, 228);
            this.dgvPreview.TabIndex = 1;
            // 
            // btnPreview
            // 
            this.btnPreview.Location = new System.Drawing.Point(3, 0);
            this.btnPreview.Name = "btnPreview";
            this.btnPreview.Size = new System.Drawing.Size(75, 23);
            this.btnPreview.TabIndex = 0;
            this.btnPreview.Text = "Preview";
            this.btnPreview.UseVisualStyleBackColor = true;
            this.btnPreview.Click += new System.EventHandler(this.btnPreview_Click);
            // 
            // ucTarget
            // 
            this.ucTarget.Controls.Add(this.lblTargetInfo);
            this.ucTarget.Controls.Add(this.btnBrowse);
            this.ucTarget.Controls.Add(this.txtLayoutFile);
            this.ucTarget.Controls.Add(this.radTargetTable);
            this.ucTarget.Controls.Add(this.radLayoutFile);
            this.ucTarget.Location = new System.Drawing.Point(28, 47);
            this.ucTarget.Name = "ucTarget";
            this.ucTarget.Size = new System.Drawing.Size(636, 78);
            this.ucTarget.TabIndex = 1;
            // 
            // lblTargetInfo
            // 
            this.lblTargetInfo.Location = new System.Drawing.Point(269, 47);
            this.lblTargetInfo.Name = "lblTargetInfo";
            this.lblTargetInfo.Size = new System.Drawing.Size(222, 29);
            this.lblTargetInfo.TabIndex = 4;
            this.lblTargetInfo.Text = "Layout file for the target table";
            // 
            // btnBrowse
            // 
            this.btnBrowse.Location = new System.Drawing.Point(236, 47);
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.Size = new System.Drawing.Size(27, 23);
            this.btnBrowse.TabIndex = 3;
            this.btnBrowse.Text = "...";
            this.btnBrowse.UseVisualStyleBackColor = true;
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            // 
            // txtLayoutFile
            // 
            this.txtLayoutFile.Location = new System.Drawing.Point(25, 49);
            this.txtLayoutFile.Name = "txtLayoutFile";
            this.txtLayoutFile.Size = new System.Drawing.Size(205, 20);
            this.txtLayoutFile.TabIndex = 2;
            // 
            // radTargetTable
            // 
            this.radTargetTable.AutoSize = true;
            this.radTargetTable.BackColor = System.Drawing.Color.Transparent;
            this.radTargetTable.Checked = true;
            this.radTargetTable.Location = new System.Drawing.Point(3, 3);
            this.radTargetTable.Name = "radTargetTable";
            this.radTargetTable.Size = new System.Drawing.Size(113, 17);
            this.radTargetTable.TabIndex = 0;
            this.radTargetTable.TabStop = true;
            this.radTargetTable.Text = "Database Table";
            this.radTargetTable.UseVisualStyleBackColor = false;
            this.radTargetTable.CheckedChanged += new System.EventHandler(this.radTargetTable_CheckedChanged);
            // 
            // radLayoutFile
            // 
            this.radLayoutFile.AutoSize = true;
            this.radLayoutFile.BackColor = System.Drawing.Color.Transparent;
            this.radLayoutFile.Location = new System.Drawing.Point(3, 26);
            this.radLayoutFile.Name = "radLayoutFile";
            this.radLayoutFile.Size = new System.Drawing.Size(138, 17);
            this.radLayoutFile.TabIndex = 1;
            this.radLayoutFile.Text = "Layout File";
            this.radLayoutFile.UseVisualStyleBackColor = false;
            this.radLayoutFile.CheckedChanged += new System.EventHandler(this.radLayoutFile_CheckedChanged);
            // 
            // ucTable
            // 
            this.ucTable.Controls.Add(this.lblTableInfo);
            this.ucTable.Controls.Add(this.lblTable);
            this.ucTable.Controls.Add(this.cboTable);
            this.ucTable.Location = new System.Drawing.Point(28, 182);
            this.ucTable.Name = "ucTable";
            this.ucTable.Size = new System.Drawing.Size(636, 70);
            this.ucTable.TabIndex = 0;
            // 
            // lblTableInfo
            // 
            this.lblTableInfo.AutoSize = true;
            this.lblTableInfo.BackColor = System.Drawing.Color.Transparent;
            this.lblTableInfo.Location = new System.Drawing.Point(11, 10);
            this.lblTableInfo.Name = "lblTableInfo";
            this.lblTableInfo.Size = new System.Drawing.Size(172, 13);
            this.lblTableInfo.TabIndex = 2;
            this.lblTableInfo.Text = "Select the target table:";
            // 
            // lblTable
            // 
            this.lblTable.AutoSize = true;
            this.lblTable.BackColor = System.Drawing.Color.Transparent;
            this.lblTable.Location = new System.Drawing.Point(22, 38);
            this.lblTable.Name = "lblTable";
            this.lblTable.Size = new System.Drawing.Size(33, 13);
            this.lblTable.TabIndex = 0;
            this.lblTable.Text = "Table";
            // 
            // cboTable
            // 
            this.cboTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboTable.FormattingEnabled = true;
            this.cboTable.Location = new System.Drawing.Point(61, 35);
            this.cboTable.Name = "cboTable";
            this.cboTable.Size = new System.Drawing.Size(190, 21);
            this.cboTable.Sorted = true;
            this.cboTable.TabIndex = 1;
            this.cboTable.SelectedIndexChanged += new System.EventHandler(this.cboTable_SelectedIndexChanged);
            // 
            // ucTableDetails
            // 
            this.ucTableDetails.Controls.Add(this.lblTableDetails);
            this.ucTableDetails.Location = new System.Drawing.Point(28, 309);
            this.ucTableDetails.Name = "ucTableDetails";
            this.ucTableDetails.Size = new System.Drawing.Size(636, 45);
            this.ucTableDetails.TabIndex = 2;
            // 
            // lblTableDetails
            // 
            this.lblTableDetails.BackColor = System.Drawing.Color.Transparent;
            this.lblTableDetails.Location = new System.Drawing.Point(4, 4);
            this.lblTableDetails.Name = "lblTableDetails";
            this.lblTableDetails.Size = new System.Drawing.Size(627, 41);
            this.lblTableDetails.TabIndex = 0;
            this.lblTableDetails.Text = "Table details";
            // 
            // ucMappingInfo
            // 
            this.ucMappingInfo.AutoSize = true;
            this.ucMappingInfo.Controls.Add(this.lblMappingInfo);
            this.ucMappingInfo.Location = new System.Drawing.Point(28, 47);
            this.ucMappingInfo.Name = "ucMappingInfo";
            this.ucMappingInfo.Size = new System.Drawing.Size(622, 29);
            this.ucMappingInfo.TabIndex = 0;
            // 
            // lblMappingInfo
            // 
            this.lblMappingInfo.BackColor = System.Drawing.Color.Transparent;
            this.lblMappingInfo.Location = new System.Drawing.Point(0, 0);
            this.lblMappingInfo.Name = "lblMappingInfo";
            this.lblMappingInfo.Size = new System.Drawing.Size(619, 29);
            this.lblMappingInfo.TabIndex = 1;
            this.lblMappingInfo.Text = resources.GetString("lblMappingInfo.Text");
            // 
            // ucMapping1
            // 
            this.ucMapping1.AutoSize = true;
            this.ucMapping1.Controls.Add(this.grdMapping1);
            this.ucMapping1.Controls.Add(this.btnMapping1);
            this.ucMapping1.Location = new System.Drawing.Point(28, 129);
            this.ucMapping1.Name = "ucMapping1";
            this.ucMapping1.Size = new System.Drawing.Size(619, 99);
            this.ucMapping1.TabIndex = 1;
            // 
            // grdMapping1
            // 
            this.grdMapping1.DataSource = this.bsFieldList;
            appearance1.BackColor = System.Drawing.Color.Transparent;
            this.grdMapping1.DisplayLayout.Appearance = appearance1;
            ultraGridColumn1.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn1.EditorComponent = this.cboTargetColumn;
            ultraGridColumn1.ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True;
            ultraGridColumn1.Header.Caption = "Target Column";
            ultraGridColumn1.Header.VisiblePosition = 1;
            ultraGridColumn1.Width = 250;
            ultraGridColumn2.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn2.Header.VisiblePosition = 2;
            ultraGridColumn2.Hidden = true;
            ultraGridColumn3.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn3.EditorComponent = this.cboDataType;
            ultraGridColumn3.ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True;
            ultraGridColumn3.Header.Caption = "Data Type";
            ultraGridColumn3.Header.VisiblePosition = 0;
            ultraGridColumn3.Width = 250;
            ultraGridColumn4.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn4.Header.VisiblePosition = 3;
            ultraGridColumn4.Hidden = true;
            ultraGridBand1.Columns.AddRange(new object[] {
            ultraGridColumn1,
            ultraGridColumn2,
            ultraGridColumn3,
            ultraGridColumn4});
            this.grdMapping1.DisplayLayout.BandsSerializer.Add(ultraGridBand1);
            this.grdMapping1.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True;
            this.grdMapping1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grdMapping1.Location = new System.Drawing.Point(80, 0);
            this.grdMapping1.Name = "grdMapping1";
            this.grdMapping1.Size = new System.Drawing.Size(522, 96);
            this.grdMapping1.TabIndex = 2;
            this.grdMapping1.CellDataError += new Infragistics.Win.UltraWinGrid.CellDataErrorEventHandler(this.grdMapping1_CellDataError);
            // 
            // bsFieldList
            // 
            this.bsFieldList.DataSource = typeof(ImportHelper.DataMapItem);
            // 
            // btnMapping1
            // 
            this.btnMapping1.Location = new System.Drawing.Point(3, 0);
            this.btnMapping1.Name = "btnMapping1";
            this.btnMapping1.Size = new System.Drawing.Size(75, 23);
            this.btnMapping1.TabIndex = 1;
            this.btnMapping1.Text = "Add Field";
            this.btnMapping1.UseVisualStyleBackColor = true;
            this.btnMapping1.Click += new System.EventHandler(this.btnMapping1_Click);
            // 
            // ucMapping2
            // 
            this.ucMapping2.AutoSize = true;
            this.ucMapping2.Controls.Add(this.btnMapping2);
            this.ucMapping2.Controls.Add(this.grdMapping2);
            this.ucMapping2.Location = new System.Drawing.Point(28, 281);
            this.ucMapping2.Name = "ucMapping2";
            this.ucMapping2.Size = new System.Drawing.Size(619, 99);
            this.ucMapping2.TabIndex = 2;
            // 
            // btnMapping2
            // 
            this.btnMapping2.Location = new System.Drawing.Point(3, 0);
            this.btnMapping2.Name = "btnMapping2";
            this.btnMapping2.Size = new System.Drawing.Size(75, 23);
            this.btnMapping2.TabIndex = 1;
            this.btnMapping2.Text = "Add Field";
            this.btnMapping2.UseVisualStyleBackColor = true;
            this.btnMapping2.Click += new System.EventHandler(this.btnMapping2_Click);
            // 
            // grdMapping2
            // 
            this.grdMapping2.DataSource = this.bsFieldList;
            appearance2.BackColor = System.Drawing.Color.Transparent;
            this.grdMapping2.DisplayLayout.Appearance = appearance2;
            ultraGridColumn5.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn5.EditorComponent = this.cboTargetColumn;
            ultraGridColumn5.ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True;
            ultraGridColumn5.Header.Caption = "Target Column";
            ultraGridColumn5.Header.VisiblePosition = 1;
            ultraGridColumn5.Width = 250;
            ultraGridColumn6.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn6.Header.VisiblePosition = 2;
            ultraGridColumn6.Hidden = true;
            ultraGridColumn7.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn7.EditorComponent = this.cboDataType2;
            ultraGridColumn7.ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True;
            ultraGridColumn7.Header.Caption = "Data Type";
            ultraGridColumn7.Header.VisiblePosition = 0;
            ultraGridColumn7.Width = 250;
            ultraGridColumn8.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn8.Header.VisiblePosition = 3;
            ultraGridColumn8.Hidden = true;
            ultraGridBand2.Columns.AddRange(new object[] {
            ultraGridColumn5,
            ultraGridColumn6,
            ultraGridColumn7,
            ultraGridColumn8});
            this.grdMapping2.DisplayLayout.BandsSerializer.Add(ultraGridBand2);
            this.grdMapping2.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True;
            this.grdMapping2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grdMapping2.Location = new System.Drawing.Point(80, 0);
            this.grdMapping2.Name = "grdMapping2";
            this.grdMapping2.Size = new System.Drawing.Size(522, 96);
            this.grdMapping2.TabIndex = 0;
            this.grdMapping2.CellDataError += new Infragistics.Win.UltraWinGrid.CellDataErrorEventHandler(this.grdMapping2_CellDataError);
            // 
            // ucMapping3
            // 
            this.ucMapping3.AutoSize = true;
            this.ucMapping3.Controls.Add(this.btnMapping3);
            this.ucMapping3.Controls.Add(this.grdMapping3);
            this.ucMapping3.Location = new System.Drawing.Point(28, 433);
            this.ucMapping3.Name = "ucMapping3";
            this.ucMapping3.Size = new System.Drawing.Size(619, 102);
            this.ucMapping3.TabIndex = 3;
            // 
            // btnMapping3
            // 
            this.btnMapping3.Location = new System.Drawing.Point(3, 3);
            this.btnMapping3.Name = "btnMapping3";
            this.btnMapping3.Size = new System.Drawing.Size(75, 23);
            this.btnMapping3.TabIndex = 1;
            this.btnMapping3.Text = "Add Field";
            this.btnMapping3.UseVisualStyleBackColor = true;
            this.btnMapping3.Click += new System.EventHandler(this.btnMapping3_Click);
            // 
            // grdMapping3
            // 
            this.grdMapping3.DataSource = this.bsSourceList;
            ultraGridColumn9.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn9.EditorComponent = this.cboTargetColumn;
            ultraGridColumn9.ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True;
            ultraGridColumn9.Header.Caption = "Target Column";
            ultraGridColumn9.Header.VisiblePosition = 1;
            ultraGridColumn9.Width = 250;
            ultraGridColumn10.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn10.Header.VisiblePosition = 2;
            ultraGridColumn10.Hidden = true;
            ultraGridColumn11.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn11.EditorComponent = this.cboDataType3;
            ultraGridColumn11.ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True;
            ultraGridColumn11.Header.Caption = "Data Type";
            ultraGridColumn11.Header.VisiblePosition = 0;
            ultraGridColumn11.Width = 250;
            ultraGridColumn12.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn12.Header.VisiblePosition = 3;
            ultraGridColumn12.Hidden = true;
            ultraGridBand3.Columns.AddRange(new object[] {
            ultraGridColumn9,
            ultraGridColumn10,
            ultraGridColumn11,
            ultraGridColumn12});
            this.grdMapping3.DisplayLayout.BandsSerializer.Add(ultraGridBand3);
            this.grdMapping3.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True;
            this.grdMapping3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grdMapping3.Location = new System.Drawing.Point(80, 3);
            this.grdMapping3.Name = "grdMapping3";
            this.grdMapping3.Size = new System.Drawing.Size(522, 96);
            this.grdMapping3.TabIndex = 0;
            this.grdMapping3.CellDataError += new Infragistics.Win.UltraWinGrid.CellDataErrorEventHandler(this.grdMapping3_CellDataError);
            // 
            // bsSourceList
            // 
            this.bsSourceList.DataSource = typeof(ImportHelper.DataMapItem);
            // 
            // ucMapping4
            // 
            this.ucMapping4.Controls.Add(this.btnMapping4);
            this.ucMapping4.Controls.Add(this.grdMapping4);
            this.ucMapping4.Location = new System.Drawing.Point(-10000, -10000);
            this.ucMapping4.Name = "ucMapping4";
            this.ucMapping4.Size = new System.Drawing.Size(619, 103);
            this.ucMapping4.TabIndex = 4;
            // 
            // btnMapping4
            // 
            this.btnMapping4.Location = new System.Drawing.Point(3, 3);
            this.btnMapping4.Name = "btnMapping4";
            this.btnMapping4.Size = new System.Drawing.Size(75, 23);
            this.btnMapping4.TabIndex = 3;
            this.btnMapping4.Text = "Add Field";
            this.btnMapping4.UseVisualStyleBackColor = true;
            this.btnMapping4.Click += new System.EventHandler(this.btnMapping4_Click);
            // 
            // grdMapping4
            // 
            this.grdMapping4.DataSource = this.bsSourceList;
            ultraGridColumn13.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn13.EditorComponent = this.cboTargetColumn;
            ultraGridColumn13.ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True;
            ultraGridColumn13.Header.Caption = "Target Column";
            ultraGridColumn13.Header.VisiblePosition = 1;
            ultraGridColumn13.Width = 250;
            ultraGridColumn14.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn14.Header.VisiblePosition = 2;
            ultraGridColumn14.Hidden = true;
            ultraGridColumn15.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn15.EditorComponent = this.cboDataType4;
            ultraGridColumn15.ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True;
            ultraGridColumn15.Header.Caption = "Data Type";
            ultraGridColumn15.Header.VisiblePosition = 0;
            ultraGridColumn15.Width = 250;
            ultraGridColumn16.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append;
            ultraGridColumn16.Header.VisiblePosition = 3;
            ultraGridColumn16.Hidden = true;
            ultraGridBand4.Columns.AddRange(new object[] {
            ultraGridColumn13,
            ultraGridColumn14,
            ultraGridColumn15,
            ultraGridColumn16});
            this.grdMapping4.DisplayLayout.BandsSerializer.Add(ultraGridBand4);
            this.grdMapping4.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True;
            this.grdMapping4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grdMapping4.Location = new System.Drawing.Point(80, 3);
            this.grdMapping4.Name = "grdMapping4";
            this.grdMapping4.Size = new System.Drawing.Size(522, 96);
            this.grdMapping4.TabIndex = 2;
            this.grdMapping4.CellDataError += new Infragistics.Win.UltraWinGrid.CellDataErrorEventHandler(this.grdMapping4_CellDataError);
            // 
            // ucLayoutInfo
            // 
            this.ucLayoutInfo.Controls.Add(this.lblLayoutInfo);
            this.ucLayoutInfo.Location = new System.Drawing.Point(28, 47);
            this.ucLayoutInfo.Name = "ucLayoutInfo";
            this.ucLayoutInfo.Size = new System.Drawing.Size(636, 45);
            this.ucLayoutInfo.TabIndex = 1;
            // 
            // lblLayoutInfo
            // 
            this.lblLayoutInfo.BackColor = System.Drawing.Color.Transparent;
            this.lblLayoutInfo.Location = new System.Drawing.Point(-3, 0);
            this.lblLayoutInfo.Name = "lblLayoutInfo";
            this.lblLayoutInfo.Size = new System.Drawing.Size(622, 41);
            this.lblLayoutInfo.TabIndex = 0;
            this.lblLayoutInfo.Text = resources.GetString("lblLayoutInfo.Text");
            // 
            // ucLayout
            // 
            this.ucLayout.Controls.Add(this.grdLayout);
            this.ucLayout.Location = new System.Drawing.Point(28, 149);
            this.ucLayout.Name = "ucLayout";
            this.ucLayout.Size = new System.Drawing.Size(636, 230);
            this.ucLayout.TabIndex = 0;
            // 
            // grdLayout
            // 
            appearance3.BackColor = System.Drawing.Color.Transparent;
            this.grdLayout.DisplayLayout.Appearance = appearance3;
            ultraGridColumn17.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
            ultraGridColumn17.Header.Caption = "Column";
            ultraGridColumn17.Header.VisiblePosition = 0;
            ultraGridColumn17.Width = 150;
            ultraGridColumn18.EditorComponent = this.cboLayoutDataType;
            ultraGridColumn18.ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True;
            ultraGridColumn18.Header.Caption = "Data Type";
            ultraGridColumn18.Header.VisiblePosition = 1;
            ultraGridColumn18.Width = 150;
            ultraGridColumn19.Header.VisiblePosition = 3;
            ultraGridColumn19.Hidden = true;
            ultraGridColumn20.Header.Caption = "Length";
            ultraGridColumn20.Header.VisiblePosition = 2;
            ultraGridBand5.Columns.AddRange(new object[] {
            ultraGridColumn17,
            ultraGridColumn18,
            ultraGridColumn19,
            ultraGridColumn20});
            this.grdLayout.DisplayLayout.BandsSerializer.Add(ultraGridBand5);
            this.grdLayout.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None;
            appearance4.BackColor = System.Drawing.Color.Transparent;
            this.grdLayout.DisplayLayout.Override.CellAppearance = appearance4;
            this.grdLayout.DisplayLayout.Override.CellPadding = 3;
            appearance5.TextHAlignAsString = "Left";
            this.grdLayout.DisplayLayout.Override.HeaderAppearance = appearance5;
            this.grdLayout.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle;
            appearance6.BorderColor = System.Drawing.SystemColors.ControlDark;
            appearance6.TextVAlignAsString = "Middle";
            this.grdLayout.DisplayLayout.Override.RowSelectorAppearance = appearance6;
            this.grdLayout.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            appearance7.BackColor = System.Drawing.SystemColors.Highlight;
            appearance7.BorderColor = System.Drawing.SystemColors.HighlightText;
            appearance7.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.grdLayout.DisplayLayout.Override.SelectedRowAppearance = appearance7;
            this.grdLayout.DisplayLayout.RowConnectorStyle = Infragistics.Win.UltraWinGrid.RowConnectorStyle.None;
            this.grdLayout.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdLayout.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grdLayout.Location = new System.Drawing.Point(0, 0);
            this.grdLayout.Name = "grdLayout";
            this.grdLayout.Size = new System.Drawing.Size(636, 230);
            this.grdLayout.TabIndex = 2;
            this.grdLayout.CellDataError += new Infragistics.Win.UltraWinGrid.CellDataErrorEventHandler(this.grdLayout_CellDataError);
            // 
            // ucFileType
            // 
            this.ucFileType.Controls.Add(this.lbSourceFile);
            this.ucFileType.Controls.Add(this.radCSV);
            this.ucFileType.Controls.Add(this.radTab);
            this.ucFileType.Controls.Add(this.radXLS);
            this.ucFileType.Location = new System.Drawing.Point(28, 47);
            this.ucFileType.Name = "ucFileType";
            this.ucFileType.Size = new System.Drawing.Size(619, 72);
            this.ucFileType.TabIndex = 1;
            // 
            // lbSourceFile
            // 
            this.lbSourceFile.AutoSize = true;
            this.lbSourceFile.BackColor = System.Drawing.Color.Transparent;
            this.lbSourceFile.Location = new System.Drawing.Point(4, 9);
            this.lbSourceFile.Name = "lbSourceFile";
            this.lbSourceFile.Size = new System.Drawing.Size(111, 13);
            this.lbSourceFile.TabIndex = 3;
            this.lbSourceFile.Text = "Source File Type(*):";
            // 
            // radCSV
            // 
            this.radCSV.AutoSize = true;
            this.radCSV.BackColor = System.Drawing.Color.Transparent;
            this.radCSV.Checked = true;
            this.radCSV.Location = new System.Drawing.Point(4, 52);
            this.radCSV.Name = "radCSV";
            this.radCSV.Size = new System.Drawing.Size(46, 17);
            this.radCSV.TabIndex = 2;
            this.radCSV.TabStop = true;
            this.radCSV.Text = "CSV Seperate";
            this.radCSV.UseVisualStyleBackColor = false;
            // 
            // radTab
            // 
            this.radTab.AutoSize = true;
            this.radTab.BackColor = System.Drawing.Color.Transparent;
            this.radTab.Location = new System.Drawing.Point(4, 28);
            this.radTab.Name = "radTab";
            this.radTab.Size = new System.Drawing.Size(114, 17);
            this.radTab.TabIndex = 1;
            this.radTab.Text = "Tab Seperated";
            this.radTab.UseVisualStyleBackColor = false;
            // 
            // radXLS
            // 
            this.radXLS.AutoSize = true;
            this.radXLS.BackColor = System.Drawing.Color.Transparent;
            this.radXLS.Location = new System.Drawing.Point(146, 28);
            this.radXLS.Name = "radXLS";
            this.radXLS.Size = new System.Drawing.Size(442, 17);
            this.radXLS.TabIndex = 0;
            this.radXLS.Text = "XLS Excel File";
            this.radXLS.UseVisualStyleBackColor = false;
            this.radXLS.Visible = false;
            // 
            // ucHeader
            // 
            this.ucHeader.Controls.Add(this.nudHeaderLine);
            this.ucHeader.Controls.Add(this.radHeaderLine);
            this.ucHeader.Controls.Add(this.radNoHeader);
            this.ucHeader.Location = new System.Drawing.Point(28, 176);
            this.ucHeader.Name = "ucHeader";
            this.ucHeader.Size = new System.Drawing.Size(619, 52);
            this.ucHeader.TabIndex = 0;
            // 
            // nudHeaderLine
            // 
            this.nudHeaderLine.Location = new System.Drawing.Point(140, 25);
            this.nudHeaderLine.Maximum = new decimal(new int[] {
            32767,
            0,
            0,
            0});
            this.nudHeaderLine.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nudHeaderLine.Name = "nudHeaderLine";
            this.nudHeaderLine.Size = new System.Drawing.Size(53, 20);
            this.nudHeaderLine.TabIndex = 2;
            this.nudHeaderLine.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // radHeaderLine
            // 
            this.radHeaderLine.AutoSize = true;
            this.radHeaderLine.BackColor = System.Drawing.Color.Transparent;
            this.radHeaderLine.Location = new System.Drawing.Point(0, 25);
            this.radHeaderLine.Name = "radHeaderLine";
            this.radHeaderLine.Size = new System.Drawing.Size(136, 17);
            this.radHeaderLine.TabIndex = 1;
            this.radHeaderLine.Text = "Header First Line(*):";
            this.radHeaderLine.UseVisualStyleBackColor = false;
            this.radHeaderLine.CheckedChanged += new System.EventHandler(this.radHeaderLine_CheckedChanged);
            // 
            // radNoHeader
            // 
            this.radNoHeader.AutoSize = true;
            this.radNoHeader.BackColor = System.Drawing.Color.Transparent;
            this.radNoHeader.Checked = true;
            this.radNoHeader.Location = new System.Drawing.Point(0, 2);
            this.radNoHeader.Name = "radNoHeader";
            this.radNoHeader.Size = new System.Drawing.Size(111, 17);
            this.radNoHeader.TabIndex = 0;
            this.radNoHeader.TabStop = true;
            this.radNoHeader.Text = "No Header Line";
            this.radNoHeader.UseVisualStyleBackColor = false;
            this.radNoHeader.CheckedChanged += new System.EventHandler(this.radNoHeader_CheckedChanged);
            // 
            // ucCheck
            // 
            this.ucCheck.Controls.Add(this.lblCheck);
            this.ucCheck.Controls.Add(this.btnCheck);
            this.ucCheck.Location = new System.Drawing.Point(28, 285);
            this.ucCheck.Name = "ucCheck";
            this.ucCheck.Size = new System.Drawing.Size(619, 48);
            this.ucCheck.TabIndex = 3;
            // 
            // lblCheck
            // 
            this.lblCheck.AutoSize = true;
            this.lblCheck.BackColor = System.Drawing.Color.Transparent;
            this.lblCheck.Location = new System.Drawing.Point(-2, 0);
            this.lblCheck.Name = "lblCheck";
            this.lblCheck.Size = new System.Drawing.Size(357, 13);
            this.lblCheck.TabIndex = 7;
            this.lblCheck.Text = "Check the settings before importing.";
            // 
            // btnCheck
            // 
            this.btnCheck.Location = new System.Drawing.Point(0, 16);
            this.btnCheck.Name = "btnCheck";
            this.btnCheck.Size = new System.Drawing.Size(75, 23);
            this.btnCheck.TabIndex = 6;
            this.btnCheck.Text = "Check";
            this.btnCheck.UseVisualStyleBackColor = true;
            this.btnCheck.Click += new System.EventHandler(this.btnCheck_Click);
            // 
            // ucSummary
            // 
            this.ucSummary.Controls.Add(this.lblSummary);
            this.ucSummary.Location = new System.Drawing.Point(28, 390);
            this.ucSummary.Name = "ucSummary";
            this.ucSummary.Size = new System.Drawing.Size(619, 21);
            this.ucSummary.TabIndex = 2;
            // 
            // lblSummary
            // 
            this.lblSummary.AutoSize = true;
            this.lblSummary.BackColor = System.Drawing.Color.Transparent;
            this.lblSummary.Location = new System.Drawing.Point(7, 4);
            this.lblSummary.Name = "lblSummary";
            this.lblSummary.Size = new System.Drawing.Size(176, 13);
            this.lblSummary.TabIndex = 0;
            this.lblSummary.Text = "Ready to import.";
            // 
            // tabPageStart
            // 
            this.tabPageStart.Controls.Add(this.ebStart);
            this.tabPageStart.Location = new System.Drawing.Point(0, 0);
            this.tabPageStart.Name = "tabPageStart";
            this.tabPageStart.Size = new System.Drawing.Size(685, 428);
            // 
            // ebStart
            // 
            this.ebStart.Controls.Add(this.ucStart);
            this.ebStart.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup1.Container = this.ucStart;
            ultraExplorerBarGroup1.Settings.ContainerHeight = 93;
            ultraExplorerBarGroup1.Text = "Welcome";
            this.ebStart.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup1});
            this.ebStart.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebStart.Location = new System.Drawing.Point(0, 0);
            this.ebStart.Name = "ebStart";
            this.ebStart.Size = new System.Drawing.Size(685, 428);
            this.ebStart.TabIndex = 7;
            this.ebStart.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            // 
            // tabPageSource
            // 
            this.tabPageSource.Controls.Add(this.ebSource);
            this.tabPageSource.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageSource.Name = "tabPageSource";
            this.tabPageSource.Size = new System.Drawing.Size(685, 434);
            // 
            // ebSource
            // 
            this.ebSource.Controls.Add(this.ucSourceFile);
            this.ebSource.Controls.Add(this.ucPreview);
            this.ebSource.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup2.Container = this.ucSourceFile;
            ultraExplorerBarGroup2.Settings.ContainerHeight = 158;
            ultraExplorerBarGroup2.Text = "Source File";
            ultraExplorerBarGroup3.Container = this.ucPreview;
            ultraExplorerBarGroup3.Expanded = false;
            ultraExplorerBarGroup3.Settings.ContainerHeight = 260;
            ultraExplorerBarGroup3.Text = "Preview";
            this.ebSource.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup2,
            ultraExplorerBarGroup3});
            this.ebSource.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebSource.Location = new System.Drawing.Point(0, 0);
            this.ebSource.Name = "ebSource";
            this.ebSource.Size = new System.Drawing.Size(685, 434);
            this.ebSource.TabIndex = 4;
            this.ebSource.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            // 
            // tabPageTable
            // 
            this.tabPageTable.Controls.Add(this.ebTable);
            this.tabPageTable.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageTable.Name = "tabPageTable";
            this.tabPageTable.Size = new System.Drawing.Size(685, 434);
            // 
            // ebTable
            // 
            this.ebTable.Controls.Add(this.ucTable);
            this.ebTable.Controls.Add(this.ucTarget);
            this.ebTable.Controls.Add(this.ucTableDetails);
            this.ebTable.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup4.Container = this.ucTarget;
            ultraExplorerBarGroup4.Settings.ContainerHeight = 78;
            ultraExplorerBarGroup4.Text = "Target";
            ultraExplorerBarGroup5.Container = this.ucTable;
            ultraExplorerBarGroup5.Key = "Table";
            ultraExplorerBarGroup5.Settings.ContainerHeight = 70;
            ultraExplorerBarGroup5.Text = "Table";
            ultraExplorerBarGroup6.Container = this.ucTableDetails;
            ultraExplorerBarGroup6.Settings.ContainerHeight = 45;
            ultraExplorerBarGroup6.Text = "Table Information";
            this.ebTable.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup4,
            ultraExplorerBarGroup5,
            ultraExplorerBarGroup6});
            this.ebTable.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebTable.Location = new System.Drawing.Point(0, 0);
            this.ebTable.Name = "ebTable";
            this.ebTable.Size = new System.Drawing.Size(685, 434);
            this.ebTable.TabIndex = 6;
            this.ebTable.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            // 
            // tabPageMapping
            // 
            this.tabPageMapping.Controls.Add(this.ebMapping);
            this.tabPageMapping.Controls.Add(this.pnlMappingEditors);
            this.tabPageMapping.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageMapping.Name = "tabPageMapping";
            this.tabPageMapping.Size = new System.Drawing.Size(685, 434);
            // 
            // ebMapping
            // 
            this.ebMapping.Controls.Add(this.ucMappingInfo);
            this.ebMapping.Controls.Add(this.ucMapping1);
            this.ebMapping.Controls.Add(this.ucMapping2);
            this.ebMapping.Controls.Add(this.ucMapping3);
            this.ebMapping.Controls.Add(this.ucMapping4);
            this.ebMapping.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup7.Container = this.ucMappingInfo;
            ultraExplorerBarGroup7.Settings.ContainerHeight = 29;
            ultraExplorerBarGroup7.Text = "Information";
            ultraExplorerBarGroup8.Container = this.ucMapping1;
            ultraExplorerBarGroup8.Key = "Mapping1";
            ultraExplorerBarGroup8.Settings.ContainerHeight = 99;
            ultraExplorerBarGroup8.Text = "Mapping 1";
            ultraExplorerBarGroup9.Container = this.ucMapping2;
            ultraExplorerBarGroup9.Key = "Mapping2";
            ultraExplorerBarGroup9.Settings.ContainerHeight = 99;
            ultraExplorerBarGroup9.Text = "Mapping 2";
            ultraExplorerBarGroup10.Container = this.ucMapping3;
            ultraExplorerBarGroup10.Key = "Mapping3";
            ultraExplorerBarGroup10.Settings.ContainerHeight = 102;
            ultraExplorerBarGroup10.Text = "Mapping 3";
            ultraExplorerBarGroup11.Container = this.ucMapping4;
            ultraExplorerBarGroup11.Key = "Mapping4";
            ultraExplorerBarGroup11.Settings.ContainerHeight = 103;
            ultraExplorerBarGroup11.Text = "Mapping 4";
            this.ebMapping.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup7,
            ultraExplorerBarGroup8,
            ultraExplorerBarGroup9,
            ultraExplorerBarGroup10,
            ultraExplorerBarGroup11});
            this.ebMapping.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebMapping.GroupSpacing = 0;
            this.ebMapping.Location = new System.Drawing.Point(0, 0);
            this.ebMapping.Name = "ebMapping";
            this.ebMapping.Size = new System.Drawing.Size(685, 401);
            this.ebMapping.TabIndex = 10;
            this.ebMapping.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            // 
            // pnlMappingEditors
            // 
            this.pnlMappingEditors.Controls.Add(this.cboDataType4);
            this.pnlMappingEditors.Controls.Add(this.cboDataType2);
            this.pnlMappingEditors.Controls.Add(this.cboTargetColumn);
            this.pnlMappingEditors.Controls.Add(this.cboDataType);
            this.pnlMappingEditors.Controls.Add(this.cboDataType3);
            this.pnlMappingEditors.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlMappingEditors.Location = new System.Drawing.Point(0, 401);
            this.pnlMappingEditors.Name = "pnlMappingEditors";
            this.pnlMappingEditors.Size = new System.Drawing.Size(685, 33);
            this.pnlMappingEditors.TabIndex = 11;
            this.pnlMappingEditors.Visible = false;
            // 
            // tabPageLayout
            // 
            this.tabPageLayout.Controls.Add(this.ebLayout);
            this.tabPageLayout.Controls.Add(this.pnlLayoutEditors);
            this.tabPageLayout.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageLayout.Name = "tabPageLayout";
            this.tabPageLayout.Size = new System.Drawing.Size(685, 434);
            // 
            // ebLayout
            // 
            this.ebLayout.Controls.Add(this.ucLayout);
            this.ebLayout.Controls.Add(this.ucLayoutInfo);
            this.ebLayout.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup12.Container = this.ucLayoutInfo;
            ultraExplorerBarGroup12.Settings.ContainerHeight = 45;
            ultraExplorerBarGroup12.Text = "Information";
            ultraExplorerBarGroup13.Container = this.ucLayout;
            ultraExplorerBarGroup13.Settings.ContainerHeight = 230;
            ultraExplorerBarGroup13.Text = "Layout";
            this.ebLayout.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup12,
            ultraExplorerBarGroup13});
            this.ebLayout.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebLayout.Location = new System.Drawing.Point(0, 0);
            this.ebLayout.Name = "ebLayout";
            this.ebLayout.Size = new System.Drawing.Size(685, 404);
            this.ebLayout.TabIndex = 7;
            this.ebLayout.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            // 
            // pnlLayoutEditors
            // 
            this.pnlLayoutEditors.Controls.Add(this.cboLayoutDataType);
            this.pnlLayoutEditors.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlLayoutEditors.Location = new System.Drawing.Point(0, 404);
            this.pnlLayoutEditors.Name = "pnlLayoutEditors";
            this.pnlLayoutEditors.Size = new System.Drawing.Size(685, 30);
            this.pnlLayoutEditors.TabIndex = 8;
            this.pnlLayoutEditors.Visible = false;
            // 
            // tabPageOptions
            // 
            this.tabPageOptions.Controls.Add(this.ebOptions);
            this.tabPageOptions.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageOptions.Name = "tabPageOptions";
            this.tabPageOptions.Size = new System.Drawing.Size(685, 434);
            // 
            // ebOptions
            // 
            this.ebOptions.Controls.Add(this.ucHeader);
            this.ebOptions.Controls.Add(this.ucFileType);
            this.ebOptions.Controls.Add(this.ucSummary);
            this.ebOptions.Controls.Add(this.ucCheck);
            this.ebOptions.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup14.Container = this.ucFileType;
            ultraExplorerBarGroup14.Settings.ContainerHeight = 72;
            ultraExplorerBarGroup14.Text = "File Type";
            ultraExplorerBarGroup15.Container = this.ucHeader;
            ultraExplorerBarGroup15.Settings.ContainerHeight = 52;
            ultraExplorerBarGroup15.Text = "Header";
            ultraExplorerBarGroup16.Container = this.ucCheck;
            ultraExplorerBarGroup16.Settings.ContainerHeight = 48;
            ultraExplorerBarGroup16.Text = "Check";
            ultraExplorerBarGroup17.Container = this.ucSummary;
            ultraExplorerBarGroup17.Settings.ContainerHeight = 21;
            ultraExplorerBarGroup17.Text = "Summary";
            this.ebOptions.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup14,
            ultraExplorerBarGroup15,
            ultraExplorerBarGroup16,
            ultraExplorerBarGroup17});
            this.ebOptions.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ebOptions.Location = new System.Drawing.Point(0, 0);
            this.ebOptions.Name = "ebOptions";
            this.ebOptions.Size = new System.Drawing.Size(685, 434);
            this.ebOptions.TabIndex = 8;
            this.ebOptions.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            // 
            // bsTableData
            // 
            this.bsTableData.DataSource = typeof(ImportHelper.DataMapItem);
            // 
            // tabWizard
            // 
            this.tabWizard.Controls.Add(this.tabSharedControlsPage1);
            this.tabWizard.Controls.Add(this.tabPageStart);
            this.tabWizard.Controls.Add(this.tabPageSource);
            this.tabWizard.Controls.Add(this.tabPageTable);
            this.tabWizard.Controls.Add(this.tabPageLayout);
            this.tabWizard.Controls.Add(this.tabPageMapping);
            this.tabWizard.Controls.Add(this.tabPageOptions);
            this.tabWizard.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabWizard.Location = new System.Drawing.Point(0, 36);
            this.tabWizard.Name = "tabWizard";
            this.tabWizard.SharedControlsPage = this.tabSharedControlsPage1;
            this.tabWizard.Size = new System.Drawing.Size(685, 428);
            this.tabWizard.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Wizard;
            this.tabWizard.TabIndex = 3;
            ultraTab1.Key = "Start";
            ultraTab1.TabPage = this.tabPageStart;
            ultraTab1.Text = "Start";
            ultraTab2.Key = "Source";
            ultraTab2.TabPage = this.tabPageSource;
            ultraTab2.Text = "Source";
            ultraTab3.Key = "Table";
            ultraTab3.TabPage = this.tabPageTable;
            ultraTab3.Text = "Table";
            ultraTab4.Key = "Mapping";
            ultraTab4.TabPage = this.tabPageMapping;
            ultraTab4.Text = "Mapping";
            ultraTab5.Key = "Layout";
            ultraTab5.TabPage = this.tabPageLayout;
            ultraTab5.Text = "Layout";
            ultraTab6.Key = "Options";
            ultraTab6.TabPage = this.tabPageOptions;
            ultraTab6.Text = "Options";
            this.tabWizard.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab1,
            ultraTab2,
            ultraTab3,
            ultraTab4,
            ultraTab5,
            ultraTab6});
            // 
            // tabSharedControlsPage1
            // 
            this.tabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
            this.tabSharedControlsPage1.Name = "tabSharedControlsPage1";
            this.tabSharedControlsPage1.Size = new System.Drawing.Size(685, 428);
            // 
            // pnlButtons
            // 
            this.pnlButtons.BackColor = System.Drawing.SystemColors.Control;
            this.pnlButtons.Controls.Add(this.btnCancel);
            this.pnlButtons.Controls.Add(this.btnBack);
            this.pnlButtons.Controls.Add(this.btnNext);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.Location = new System.Drawing.Point(0, 464);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Size = new System.Drawing.Size(685, 30);
            this.pnlButtons.TabIndex = 4;
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(441, 3);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnBack
            // 
            this.btnBack.Enabled = false;
            this.btnBack.Location = new System.Drawing.Point(522, 3);
            this.btnBack.Name = "btnBack";
            this.btnBack.Size = new System.Drawing.Size(75, 23);
            this.btnBack.TabIndex = 1;
            this.btnBack.Text = "< Back";
            this.btnBack.UseVisualStyleBackColor = true;
            this.btnBack.Click += new System.EventHandler(this.btnBack_Click);
            // 
            // btnNext
            // 
            this.btnNext.Location = new System.Drawing.Point(603, 3);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(75, 23);
            this.btnNext.TabIndex = 0;
            this.btnNext.Text = "Next >";
            this.btnNext.UseVisualStyleBackColor = true;
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // ImportData
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(685, 525);
            this.Controls.Add(this.tabWizard);
            this.Controls.Add(this.pnlButtons);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ImportData";
            this.ShowCancelButton = true;
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Import Data";
            this.Title = "Import Data";
            this.Load += new System.EventHandler(this.ImportData_Load);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.pnlButtons, 0);
            this.Controls.SetChildIndex(this.tabWizard, 0);
            ((System.ComponentModel.ISupportInitialize)(this.cboTargetColumn)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboDataType)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboDataType2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboDataType3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboDataType4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboLayoutDataType)).EndInit();
            this.ucStart.ResumeLayout(false);
            this.ucStart.PerformLayout();
            this.ucSourceFile.ResumeLayout(false);
            this.ucSourceFile.PerformLayout();
            this.ucPreview.ResumeLayout(false);
            this.ucPreview.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvPreview)).EndInit();
            this.ucTarget.ResumeLayout(false);
            this.ucTarget.PerformLayout();
            this.ucTable.ResumeLayout(false);
            this.ucTable.PerformLayout();
            this.ucTableDetails.ResumeLayout(false);
            this.ucMappingInfo.ResumeLayout(false);
            this.ucMapping1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdMapping1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsFieldList)).EndInit();
            this.ucMapping2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdMapping2)).EndInit();
            this.ucMapping3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdMapping3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsSourceList)).EndInit();
            this.ucMapping4.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdMapping4)).EndInit();
            this.ucLayoutInfo.ResumeLayout(false);
            this.ucLayout.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdLayout)).EndInit();
            this.ucFileType.ResumeLayout(false);
            this.ucFileType.PerformLayout();
            this.ucHeader.ResumeLayout(false);
            this.ucHeader.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudHeaderLine)).EndInit();
            this.ucCheck.ResumeLayout(false);
            this.ucCheck.PerformLayout();
            this.ucSummary.ResumeLayout(false);
            this.ucSummary.PerformLayout();
            this.tabPageStart.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebStart)).EndInit();
            this.ebStart.ResumeLayout(false);
            this.tabPageSource.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebSource)).EndInit();
            this.ebSource.ResumeLayout(false);
            this.tabPageTable.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebTable)).EndInit();
            this.ebTable.ResumeLayout(false);
            this.tabPageMapping.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebMapping)).EndInit();
            this.ebMapping.ResumeLayout(false);
            this.ebMapping.PerformLayout();
            this.pnlMappingEditors.ResumeLayout(false);
            this.pnlMappingEditors.PerformLayout();
            this.tabPageLayout.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebLayout)).EndInit();
            this.ebLayout.ResumeLayout(false);
            this.pnlLayoutEditors.ResumeLayout(false);
            this.pnlLayoutEditors.PerformLayout();
            this.tabPageOptions.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ebOptions)).EndInit();
            this.ebOptions.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.bsTableData)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tabWizard)).EndInit();
            this.tabWizard.ResumeLayout(false);
            this.pnlButtons.ResumeLayout(false);
            this.ResumeLayout(false);

        }
    }
}
