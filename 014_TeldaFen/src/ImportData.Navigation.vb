Imports Norreren.Core.Import
Imports System.Data.OleDb
Imports System.IO
Imports Norreren.Core.Parsing
Imports Norreren.Components.Controls
Imports Norreren.Common

Partial Public Class ImportData
    Inherits BaseDialog

#Region " Windows Form Designer generated code "

#End Region

#Region "Private Members"

    Private _ParentMatchDropdown As New Hashtable

    ' File import results
    Private NewRecords As Long = 0
    Private UpdatedRecords As Long = 0
    Private NoFieldChanges As Long = 0
    Private NoMainEntityFound As Long = 0
#End Region

#Region "Properties"

    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    Public Property PreviousTab() As Infragistics.Win.UltraWinTabControl.UltraTab
        Get
            Return _PreviousTab
        End Get
        Set(ByVal value As Infragistics.Win.UltraWinTabControl.UltraTab)
            _PreviousTab = value
        End Set
    End Property

    Public Property NextTab() As Infragistics.Win.UltraWinTabControl.UltraTab
        Get
            Return _NextTab
        End Get
        Set(ByVal value As Infragistics.Win.UltraWinTabControl.UltraTab)
            _NextTab = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The helper and the dialog share the same MetaDataManager instance.
    ''' </summary>
    Public Sub New(ByVal MetadataManager As MetaDataManager)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        IH = New ImportHelper(MetadataManager)
        _MetadataManager = MetadataManager
    End Sub


#Region "Public Functions"

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        ' The button caption decides between stepping forward and running the import, so this
        ' literal must match the caption text exactly.
        If btnNext.Text = "Next >>" Then
            ' BeforeTabChange runs first because it may set NextTab back to the current tab, which
            ' turns the following assignment into a stay-put.
            BeforeTabChange(tabMain.SelectedTab.Text)
            tabMain.SelectedTab = NextTab

            AfterTabChange(tabMain.SelectedTab.Text)
        Else
            ' Any exception from Import leaves the handler before the completion message, so the
            ' dialog stays open.
            Import()

            MsgBox("Import Complete.", MsgBoxStyle.Information)
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Going back skips BeforeTabChange, so no validation runs and NextTab is left as it is.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        tabMain.SelectedTab = PreviousTab

        AfterTabChange(tabMain.SelectedTab.Text)
    End Sub


    ''' <summary>
    ''' Before the tab changes we want to perform some processing depending on the tab we are leaving.
    ''' 
    ''' Remeber to check if the form is loading, because if we are preforming some processing and show a MsgBox
    ''' the tab change event will not be able to finish, so the form will not be allowed to show up
    ''' </summary>
    ''' <param name="TabName"></param>
    ''' <remarks></remarks>
    Private Sub BeforeTabChange(ByVal TabName As String)
        ' Steps are found by tab Text, so renaming a tab silently drops its checks. "Start" and
        ' "DataMap" have none.
        Select Case TabName
            Case "Start"
            Case "DataSource"
                ' Check if radio csv is checked
                If optCSV.Checked Then
                    ' Validate filename is not blank
                    If Trim(txtSourceFile.Text) = "" Then
                        MsgBox("You must select a valid file")
                    Else
                        IH.DataSet = IH.ReadCSVintoDataSet(txtSourceFile.Text)

                        ' Only the file name, without the directory, goes into the title.
                        Me.Text = "Import: " + Path.GetFileName(txtSourceFile.Text)
                    End If
                Else
                    Try
                        Dim Cn As New OleDbConnection(txtConnectionString.Text)

                        Dim DA As New OleDbDataAdapter(txtSelectStatement.Text, Cn)

                        Try
                            ' A new DataSet on each pass means rows from an earlier query are not
                            ' merged with the new ones.
                            IH.DataSet = New DataSet
                            DA.Fill(IH.DataSet)

                        Catch Exception As System.Exception
                            MsgBox("Invalid data source or select statement.  " + Exception.Message)
                            ' Fill failed, but IH.DataSet was already set to a new empty DataSet
                            ' above, so the Nothing check further down won't catch it. Pinning
                            ' NextTab to the current tab keeps the wizard on this step.
                            NextTab = tabMain.SelectedTab
                        End Try

                    Catch argumentException As ArgumentException
                        MsgBox(argumentException.Message)
                        NextTab = tabMain.SelectedTab
                    Catch Exception As System.Exception
                        ' The OleDbConnection constructor throws ArgumentException for a malformed
                        ' connection string before any DataSet is assigned. In that case the
                        ' handler above pins NextTab to hold the wizard on this step.
                        MsgBox("Invalid data source or select statement.  " + Exception.Message)
                    End Try
                End If

                ' If the previous tab is the start tab stop and wait for them to choose something
                ' otherwise dont go forward because there is not a data set
                If IH.DataSet Is Nothing Then
                    ' This only checks whether any data set exists. One loaded on an earlier pass
                    ' still counts, even if this pass showed an error.
                    NextTab = tabMain.SelectedTab
                End If
            Case "Entity"
                ' Determine if we are creating a new data map or loading an old one
                If optCreateNewDataMap.Checked Then
                    ' We need to populate the buttons with parent entities
                    If IH.CustomTable IsNot Nothing Then
                        ' Populate parent entities which are a table
                        If IH.CustomTable.AllowedLinkToContact Then
                            ' Each group key must exist in expParentMatching. A group is shown
                            ' only when the custom table allows a link to that parent kind.
                            expParentMatching.Groups("Contact").Visible = True
                        Else
                            expParentMatching.Groups("Contact").Visible = False
                        End If

                        If IH.CustomTable.AllowedLinkToCompany Then
                            expParentMatching.Groups("Company").Visible = True
                        Else
                            expParentMatching.Groups("Company").Visible = False
                        End If

                        If IH.CustomTable.AllowedLinkToGroup Then
                            expParentMatching.Groups("Group").Visible = True
                        Else
                            expParentMatching.Groups("Group").Visible = False
                        End If

                        If IH.CustomTable.AllowedLinkToOpportunity Then
                            expParentMatching.Groups("Opportunity").Visible = True
                        Else
                            expParentMatching.Groups("Opportunity").Visible = False
                        End If
                    Else
                        MsgBox("You must select an entity to import into.")
                        ' With no entity chosen, NextTab is pinned to the current tab so the
                        ' wizard cannot leave this step.
                        NextTab = tabMain.SelectedTab
                    End If

                ElseIf optLoadDataMap.Checked Then
                    ' Load the datamap
                    IH.LoadDataMap(Me.txtDataMapPath.Text)

                    ' Select the cboEntities entities
                    For Each CT As CustomTable In cboEntities.Items
                        ' Items are matched by DisplayName, not by reference. If no item matches,
                        ' the combo selection stays unchanged.
                        If CT.DisplayName = IH.CustomTable.DisplayName Then
                            cboEntities.SelectedItem = CT
                        End If
                    Next
                End If
            Case "Match"
                ' At least one match rule is needed across the four parent kinds, and any single
                ' kind is enough. With none, the wizard stays on this tab.
                If (IH.ContactMatch.Count = 0 AndAlso IH.CompanyMatch.Count = 0 AndAlso IH.GroupMatch.Count = 0 AndAlso IH.OpportunityMatch.Count = 0) Then
                    MsgBox("You must create match rules")
                    NextTab = tabMain.SelectedTab
                End If
            Case "DataMap"

        End Select
    End Sub


#End Region

End Class
