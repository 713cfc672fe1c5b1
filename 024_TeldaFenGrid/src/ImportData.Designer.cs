using Act.Data;
using Act.Data.ActDb;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinExplorerBar;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTabControl;
using TeldaFen.Licensing;
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
   public partial class ImportData : BaseDialog
   {
      private MetaDataManager metaDataManager;
      private UltraTab previousTab;
      private UltraTab nextTab;
      private Hashtable mappings;
      private ImportLog importLog;
      private ImportHelper importHelper;
      private StreamWriter logWriter;
      private long addedCount;
      private long updatedCount;
      private long noFieldsChangedCount;
      private long noMainEntityFoundCount;
      private IContainer components;
      internal UltraTabControl tabWizard;
      internal UltraTabSharedControlsPage tabSharedControlsPage;
      internal UltraTabPageControl tpiWelcome;
      internal Panel pnlButtons;
      private Button _btnPrevious;
      private Button _btnNext;
      private Button _btnCancel;
      internal UltraTabPageControl tpiSource;
      internal UltraTabPageControl tpiEntity;
      internal UltraTabPageControl tpiMap;
      internal UltraTabPageControl tpiDedup;
      internal UltraTabPageControl tpiSummary;
      private Button _btnBrowseCsv;
      internal TextBox txtFileName;
      internal Label lblFileName;
      private ComboBox _cboEntities;
      internal Label lblEntity;
      internal UltraComboEditor cboContactMatch;
      private UltraGrid _gridMap;
      internal UltraComboEditor cboCompanyMatch;
      internal UltraComboEditor cboGroupMatch;
      internal Label lblMatch;
      internal UltraComboEditor cboOpportunityMatch;
      internal UltraComboEditor cboUniqueField;
      internal BindingSource bindingSourceContacts;
      internal BindingSource bindingSourceCompanies;
      internal BindingSource bindingSourceGroups;
      internal Label lblContactMatch;
      internal Label lblCompanyMatch;
      internal UltraExplorerBar explorerBarSource;
      internal UltraExplorerBarContainerControl containerSource;
      internal UltraExplorerBar explorerBarEntity;
      internal UltraExplorerBarContainerControl containerEntity;
      internal UltraExplorerBar explorerBarMatch;
      internal UltraExplorerBarContainerControl containerContactMatch;
      internal Label lblGroupMatch;
      internal UltraExplorerBarContainerControl containerCompanyMatch;
      private UltraGrid _gridContactMatch;
      private Button _btnAddContactMatch;
      internal UltraExplorerBarContainerControl containerGroupMatch;
      private Button _btnAddCompanyMatch;
      private UltraGrid _gridCompanyMatch;
      internal UltraExplorerBarContainerControl containerOpportunityMatch;
      private Button _btnAddGroupMatch;
      private UltraGrid _gridGroupMatch;
      internal UltraExplorerBar explorerBarSummary;
      internal UltraExplorerBarContainerControl containerSummary;
      internal Panel pnlSummary;
      internal Panel pnlLog;
      internal UltraExplorerBar explorerBarOptions;
      internal UltraExplorerBarContainerControl containerOptions;
      internal UltraExplorerBar explorerBarWelcome;
      internal UltraExplorerBarContainerControl containerWelcome;
      internal NumericUpDown nudBatchSize;
      private RadioButton _optLogYes;
      private RadioButton _optLogNo;
      internal UltraExplorerBarContainerControl containerDuplicates;
      internal RadioButton optDuplicateAdd;
      internal RadioButton optDuplicateUpdate;
      internal RadioButton optDuplicateSkip;
      internal Label lblDuplicates;
      internal Label lblConnection;
      internal TextBox txtConnectionString;
      private Button _btnBuildConnection;
      private RadioButton _optCSV;
      private RadioButton _optExcel;
      internal Label lblQuery;
      internal TextBox txtQuery;
      internal UltraExplorerBarContainerControl containerCsv;
      internal Label lblCsv;
      internal UltraExplorerBarContainerControl containerExcel;
      internal Label lblExcel;
      internal UltraExplorerBarContainerControl containerDataMap;
      private Button _btnBrowseDataMap;
      internal TextBox txtDataMapFile;
      private RadioButton _optCreateNewDataMap;
      private RadioButton _optLoadDataMap;
      internal UltraExplorerBarContainerControl containerLog;
      private Button _btnViewLog;
      internal Label lblLog;
      internal UltraExplorerBarContainerControl containerPreview;
      internal DataGridView dgvPreview;
      private Button _btnPreview;
      internal Label lblPreview;
      internal UltraExplorerBarContainerControl containerResults;
      internal Label lblResults;
      internal UltraExplorerBarContainerControl containerOpportunityGrid;
      private Button _btnAddOpportunityMatch;
      private UltraGrid _gridOpportunityMatch;
      internal UltraComboEditor cboDataMap;
      internal Label lblDataMap;

      private MetaDataManager MetadataManager
      {
         [MethodImpl(MethodImplOptions.NoInlining)]
         get
         {
            return metaDataManager;
         }
      }

      public UltraTab PreviousTab
      {
         [MethodImpl(MethodImplOptions.NoInlining)]
         get
         {
            return previousTab;
         }

         [MethodImpl(MethodImplOptions.NoInlining)]
         set
         {
            previousTab = value;
         }
      }

      public UltraTab NextTab
      {
         [MethodImpl(MethodImplOptions.NoInlining)]
         get
         {
            return nextTab;
         }

         [MethodImpl(MethodImplOptions.NoInlining)]
         set
         {
            nextTab = value;
         }
      }

      [MethodImpl(MethodImplOptions.NoInlining)]
      private void btnNext_Click(object sender, EventArgs e)
      {
         if (btnNext.Text == "&Next >")
         {
            InfoImportMessage(tabWizard.SelectedTab.Key);
            tabWizard.SelectedTab = NextTab;
            SetupPage(tabWizard.SelectedTab.Key);
         }
         else
         {
            RunImport();
            MessageBox.Show("The import has completed.", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            Close();
         }
      }

      [MethodImpl(MethodImplOptions.NoInlining)]
      private void btnPrevious_Click(object sender, EventArgs e)
      {
         tabWizard.SelectedTab = PreviousTab;
         SetupPage(tabWizard.SelectedTab.Key);
      }

      [MethodImpl(MethodImplOptions.NoInlining)]
      private void InfoImportMessage(string selectedItem)
      {
         string pageKey = selectedItem ?? "";

         switch (pageKey)
         {
            case "Source":
            {
               if (optCSV.Checked)
               {
                  if (string.IsNullOrEmpty(txtFileName.Text.Trim()))
                  {
                     MessageBox.Show("You have not chosen a Source location.");
                  }
                  else
                  {
                     importHelper.ImportDataSet = importHelper.LoadCsvFile(txtFileName.Text);

                     Text = "Import Data - " + Path.GetFileName(txtFileName.Text);
                  }
               }
               else
               {
                  try
                  {
                     OleDbConnection oleDbConnection = new OleDbConnection(txtConnectionString.Text);
                     OleDbDataAdapter oleDbDataAdapter = new OleDbDataAdapter(txtQuery.Text, oleDbConnection);

                     try
                     {
                        importHelper.ImportDataSet = new DataSet();

                        _ = oleDbDataAdapter.Fill(importHelper.ImportDataSet);
                     }
                     catch (Exception ex)
                     {
                        MessageBox.Show("Could not load Excel Sheet.  " + ex.Message);

                        NextTab = tabWizard.SelectedTab;
                     }
                  }
                  catch (ArgumentException ex)
                  {
                     MessageBox.Show(ex.Message);

                     NextTab = tabWizard.SelectedTab;
                  }
                  catch (Exception ex)
                  {
                     MessageBox.Show("Could not load Excel Sheet.  " + ex.Message);
                  }
               }

               if (importHelper.ImportDataSet is null)
               {
                  NextTab = tabWizard.SelectedTab;
               }

               break;
            }

            case "Entity":
            {
               if (optCreateNewDataMap.Checked)
               {
                  if (importHelper.SelectedTable is null)
                  {
                     MessageBox.Show("You have not chosen a Source and Map first.");

                     NextTab = tabWizard.SelectedTab;

                     return;
                  }

                  explorerBarMatch.Groups["Contact"].Visible = importHelper.SelectedTable.HasContactFields;
                  explorerBarMatch.Groups["Company"].Visible = importHelper.SelectedTable.HasCompanyFields;
                  explorerBarMatch.Groups["Group"].Visible = importHelper.SelectedTable.HasGroupFields;
                  explorerBarMatch.Groups["Opportunity"].Visible = importHelper.SelectedTable.HasOpportunityFields;
               }
               else if (optLoadDataMap.Checked)
               {
                  importHelper.DataMapFileName = txtDataMapFile.Text;

                  IEnumerator dataObjectsEnumerator = cboEntities.Items.GetEnumerator();

                  try
                  {
                     while (dataObjectsEnumerator.MoveNext())
                     {
                        var dataObj = (CustomTable)dataObjectsEnumerator.Current;

                        object tableName = dataObj.Name ?? "";

                        if (Equals(tableName, importHelper.SelectedTable.Name ?? ""))
                        {
                           cboEntities.SelectedItem = dataObj;
                        }
                     }
                  }
                  finally
                  {
                     if (dataObjectsEnumerator is IDisposable disposable)
                     {
                        disposable.Dispose();
                     }
                  }
               }

               break;
            }

            case "Dedup":
            {
               if (Convert.ToInt32(importHelper.ContactMatch) == 0
                  && Convert.ToInt32(importHelper.CompanyMatch) == 0
                  && Convert.ToInt32(importHelper.GroupMatch) == 0
                  && Convert.ToInt32(importHelper.OpportunityMatch) == 0)
               {
                  MessageBox.Show("You have not chosen an option.");

                  NextTab = tabWizard.SelectedTab;
               }

               break;
            }
         }
      }
   }
}
