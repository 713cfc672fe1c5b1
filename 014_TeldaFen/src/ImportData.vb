#Region " Imports "

Imports Act.Data
Imports Act.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl
Imports System.IO
Imports System.IO.Path
Imports System.Windows.Forms
Imports SharedStrings = Infragistics.Win.SharedStrings

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ImportData
  Inherits BaseDialog

  ''' <summary>
  ''' Nothing in this class creates the container, so it stays Nothing until some code assigns one,
  ''' and any use before that raises a NullReferenceException.
  ''' </summary>
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' These controls are declared WithEvents, so a method with a Handles clause naming one is
  ''' attached to whatever control the field holds; assigning another control moves those handlers
  ''' to it, and assigning Nothing detaches them. Friend lets other types in the assembly reach them
  ''' directly.
  ''' </summary>
  Friend WithEvents btnChooseDataSource As System.Windows.Forms.Button
  Friend WithEvents optCSV As System.Windows.Forms.RadioButton
  Friend WithEvents optOtherDataSource As System.Windows.Forms.RadioButton
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents txtSelectStatement As System.Windows.Forms.TextBox
  Friend WithEvents UltraExplorerBarContainerControl11 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents UltraExplorerBarContainerControl12 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents UltraExplorerBarContainerControl13 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
  Friend WithEvents btnBrowseDataMap As System.Windows.Forms.Button
  Friend WithEvents txtDataMapPath As System.Windows.Forms.TextBox
  Friend WithEvents optCreateNewDataMap As System.Windows.Forms.RadioButton
  Friend WithEvents optLoadDataMap As System.Windows.Forms.RadioButton
  Friend WithEvents UltraExplorerBarContainerControl14 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
  Friend WithEvents btnSaveMap As System.Windows.Forms.Button
  Friend WithEvents Label12 As System.Windows.Forms.Label
  Friend WithEvents UltraExplorerBarContainerControl15 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
  ''' <summary>
  ''' This preview grid is a standard DataGridView, while the opportunity-match grid below is an
  ''' Infragistics UltraGrid, so code that fills or reads one must be adapted before use on the
  ''' other.
  ''' </summary>
  Friend WithEvents grdPreview As System.Windows.Forms.DataGridView
  Friend WithEvents btnPreview As System.Windows.Forms.Button
  Friend WithEvents Label13 As System.Windows.Forms.Label
  Friend WithEvents UltraExplorerBarContainerControl16 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
  Friend WithEvents Label14 As System.Windows.Forms.Label
  Friend WithEvents UltraExplorerBarContainerControl17 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
  Friend WithEvents btnAddOpportunityMatch As System.Windows.Forms.Button
  Friend WithEvents gridOpportunityMatch As Infragistics.Win.UltraWinGrid.UltraGrid
  Friend WithEvents cboMatchOpportunityFields As Infragistics.Win.UltraWinEditors.UltraComboEditor
  Friend WithEvents lblDatamapWarning As System.Windows.Forms.Label

  ''' <summary>
  ''' Like the other object fields below, this starts as Nothing and needs a Nothing check before
  ''' any read.
  ''' </summary>
  Private _MetadataManager As MetaDataManager

  ''' <summary>
  ''' Both tabs start as Nothing, so code that reads them before they are assigned must check for
  ''' Nothing.
  ''' </summary>
  Private _PreviousTab As UltraTab
  Private _NextTab As UltraTab

  ''' <summary>
  ''' Closing a form shown modelessly disposes it, so a kept reference here must be checked with
  ''' IsDisposed before the form is shown again.
  ''' </summary>
  Private frmImportLog As ImportLog

  Private IH As ImportHelper

  ''' <summary>
  ''' StreamWriter buffers its output, so the log must be flushed or closed before it is read or the
  ''' form goes away, or its last lines are lost.
  ''' </summary>
  Private swLog As StreamWriter

End Class
