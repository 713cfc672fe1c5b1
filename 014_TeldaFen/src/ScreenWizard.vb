' Drives a tabbed wizard that creates a new layout screen for a custom table or edits an existing
' one. Navigation is data-driven: AfterTabChange sets PreviousTab and NextTab for the page just
' shown and relabels the buttons, while BeforeTabChange checks the page being left and can block
' the move. The caller sets CustomTable, and Screen when editing, before the form loads. Pressing
' the button labelled Finish runs CreateScreen, which writes the page values into the layout
' manager and closes the form.
Imports Act.Framework
Imports Act.Framework.Documents
Imports Act.UI
Imports Infragistics.Win.UltraWinTabControl

Public Class ScreenWizard

    ''' <summary>
    ''' Supplies the LayoutManager used both for duplicate-name checks and for saving; it is set
    ''' once in the constructor.
    ''' </summary>
    Private _MetadataManager As MetaDataManager

    Public Sub New(ByVal MetadataManager As MetaDataManager)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        _MetadataManager = MetadataManager

    End Sub

    ''' <summary>
    ''' First Page is configured, then a Next click is simulated. With First Page selected, no check
    ''' runs and NextTab is Screen Name, so the user lands on Screen Name with Previous enabled.
    ''' </summary>
    Private Sub GettingStartedWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.AfterTabChange("First Page")

        btnNext_Click(Nothing, Nothing)

    End Sub

    Private ReadOnly Property MetadataManager() As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    ''' <summary>
    ''' Target of the Previous button; Nothing on the first page, which disables Previous.
    ''' </summary>
    Private _PreviousTab As UltraTab
    Public Property PreviousTab() As UltraTab
        Get
            Return Me._PreviousTab
        End Get
        Set(ByVal value As UltraTab)
            Me._PreviousTab = value
        End Set
    End Property

    ''' <summary>
    ''' Target of the Next button; Nothing on Finish, which turns Next into the Finish button.
    ''' </summary>
    Private _NextTab As UltraTab
    Public Property NextTab() As UltraTab
        Get
            Return Me._NextTab
        End Get
        Set(ByVal value As UltraTab)
            Me._NextTab = value
        End Set
    End Property

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        ' The caption doubles as the mode flag, because AfterTabChange sets it to Finish exactly
        ' when NextTab is Nothing.
        If btnNext.Text = "Next >>" Then

            Dim Cancel As Boolean = False
            ' Cancel is passed ByRef so the checks for the current page can stop the move.
            Me.BeforeTabChange(Me.tabMain.SelectedTab.Key, Cancel)

            If Cancel = False Then
                Me.tabMain.SelectedTab = Me.NextTab
                Me.AfterTabChange(Me.tabMain.SelectedTab.Key)
            End If

        Else

            Me.CreateScreen()
            Me.Close()

        End If

    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click

        ' Going back does not call BeforeTabChange, so leaving a page backwards runs no checks.
        Me.tabMain.SelectedTab = Me.PreviousTab
        Me.AfterTabChange(Me.tabMain.SelectedTab.Key)

    End Sub

#Region " Tab Stuff "

    ''' <summary>
    ''' Receives the key of the page being left. Only Screen Name has checks, and each failing check
    ''' sets Cancel and shows its own message.
    ''' </summary>
    Private Sub BeforeTabChange(ByVal TabName As String, ByRef Cancel As Boolean)

        Select Case TabName
            Case "First Page"

            Case "Screen Name"

                If txtScreenName.Text.Length <= 0 Then

                    Cancel = True
                    MsgBox("Screen name cannot be blank")

                End If

                ' Screen names are checked for duplicates, ignoring case. An edited screen may keep
                ' its own name.
                For Each Screen As Layout.Screen In Me.MetadataManager.LayoutManager.GetScreens
                    ' Example: while editing screen Orders, typing orders passes because that
                    ' screen is the same object. For a new screen (Screen is Nothing), typing
                    ' ORDERS fails if Orders exists.
                    If Screen IsNot Me.Screen AndAlso txtScreenName.Text.ToLower = Screen.Name.ToLower Then
                        Cancel = True
                        MsgBox("Screen name already exists")
                        Exit For
                    End If
                Next

            Case "TabType"

            Case "Finish"

        End Select

    End Sub

    ''' <summary>
    ''' Sets the navigation targets for the page now shown and fills its controls, then derives both
    ''' button states from those targets.
    ''' </summary>
    Private Sub AfterTabChange(ByVal TabName As String)

        Select Case TabName
            Case "First Page"

                Me.PreviousTab = Nothing
                Me.NextTab = Me.tabMain.Tabs("Screen Name")

            Case "Screen Name"

                Me.PreviousTab = Me.tabMain.Tabs("First Page")
                Me.NextTab = Me.tabMain.Tabs("TabType")

                txtScreenName.Focus()

                ' When editing, the fields are pre-filled and the current counts become minimums.
                ' For a screen with 10 rows, the rows box then cannot go below 10, so the grid can
                ' grow but not shrink.
                If Me.Screen IsNot Nothing Then

                    txtScreenName.Text = Me.Screen.Name
                    txtRows.Value = Me.Screen.NumRows
                    txtColumns.Value = Me.Screen.NumCols
                    txtRows.Minimum = Me.Screen.NumRows
                    txtColumns.Minimum = Me.Screen.NumCols

                Else

                    txtRows.Minimum = Constants.MINIMUMFORMROWS
                    txtColumns.Minimum = Constants.MINIMUMFORMCOLUMNS

                End If

            Case "TabType"

                Me.PreviousTab = Me.tabMain.Tabs("Screen Name")
                Me.NextTab = Me.tabMain.Tabs("Finish")

                ' For a new screen the option buttons keep whatever state they already have.
                If Me.Screen IsNot Nothing Then
                    If Me.Screen.TabOrder = TeldaFen.Layout.Screen.TabOrderType.Horizontal Then
                        Me.optHorizontal.Checked = True
                    Else
                        Me.optVertical.Checked = True
                    End If
                End If

            Case "Finish"

                Me.PreviousTab = Me.tabMain.Tabs("TabType")
                Me.NextTab = Nothing

        End Select

        If Me.NextTab Is Nothing Then
            btnNext.Text = "Finish"
        Else
            btnNext.Text = "Next >>"
        End If

        If Me.PreviousTab Is Nothing Then
            btnPrevious.Enabled = False
        Else
            btnPrevious.Enabled = True
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Closes without calling CreateScreen, so the layout is left unchanged.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

#Region " Properties "

    ''' <summary>
    ''' CreateScreen does nothing while this is Nothing.
    ''' </summary>
    Public CustomTable As CustomTable
    ''' <summary>
    ''' When set, the wizard edits this screen; when Nothing, it creates a new one.
    ''' </summary>
    Public Screen As Layout.Screen

#End Region

#Region " Save "

    ''' <summary>
    ''' Nothing is saved if there is no CustomTable or the name is blank, and no message is shown.
    ''' Editing and creating take separate paths.
    ''' </summary>
    Private Sub CreateScreen()

        If Not Me.CustomTable Is Nothing Then
            If txtScreenName.Text.Length > 0 Then

                If Not Me.Screen Is Nothing Then
                    ' The screen is taken out of the layout manager before its name and fields
                    ' change and added back once they are updated.
                    Me.MetadataManager.LayoutManager.RemoveScreen(Me.Screen)

                    ' Kept so that relationships pointing at the old name can be found after the
                    ' rename.
                    Dim OldName As String = Me.Screen.Name

                    Me.Screen.Name = txtScreenName.Text
                    Me.Screen.NumRows = txtRows.Value
                    Me.Screen.NumCols = txtColumns.Value
                    txtRows.Minimum = Me.Screen.NumRows
                    txtColumns.Minimum = Me.Screen.NumCols

                    ' If neither option is checked, TabOrder keeps its previous value.
                    If Me.optHorizontal.Checked Then
                        Me.Screen.TabOrder = TeldaFen.Layout.Screen.TabOrderType.Horizontal
                    End If
                    If Me.optVertical.Checked Then
                        Me.Screen.TabOrder = TeldaFen.Layout.Screen.TabOrderType.Vertical
                    End If

                    Me.MetadataManager.LayoutManager.AddScreen(Me.Screen)

                    ' update any child relationships
                    For Each Relationship As Relationship In Me.CustomTable.Relationships
                        ' Relationships with an empty screen name are also given this screen.
                        ' Example: renaming Orders to Sales moves relationships on Orders, or on
                        ' an empty name, to Sales.
                        If Relationship.ScreenName = OldName OrElse Relationship.ScreenName = "" Then
                            Relationship.ScreenName = txtScreenName.Text
                        End If
                    Next

                Else

                    ' The duplicate check is repeated for new screens. When a match is found,
                    ' Finish creates nothing and shows no message.
                    Dim ScreenExists As Boolean = False
                    For Each Screen As Layout.Screen In Me.MetadataManager.LayoutManager.GetScreens
                        If txtScreenName.Text.ToLower = Screen.Name.ToLower Then
                            ScreenExists = True
                            Exit For
                        End If
                    Next

                    If Not ScreenExists Then
                        ' Finishing while holding only Ctrl creates a plain screen with AddScreen
                        ' instead of CreateNewUltraScreen. Either takes the rows, columns and tab
                        ' order chosen on the wizard's pages.
                        Dim NewScreen As Layout.Screen
                        If Windows.Forms.Control.ModifierKeys = Windows.Forms.Keys.Control Then
                            NewScreen = Me.MetadataManager.LayoutManager.AddScreen(txtScreenName.Text)
                            NewScreen.Table = Me.CustomTable
                        Else
                            NewScreen = Me.MetadataManager.LayoutManager.CreateNewUltraScreen(txtScreenName.Text, Me.CustomTable)
                        End If
                        ' Applied the same way to the screen returned by either creation path.
                        NewScreen.NumRows = txtRows.Value
                        NewScreen.NumCols = txtColumns.Value
                        If Me.optHorizontal.Checked Then
                            NewScreen.TabOrder = TeldaFen.Layout.Screen.TabOrderType.Horizontal
                        End If
                        If Me.optVertical.Checked Then
                            NewScreen.TabOrder = TeldaFen.Layout.Screen.TabOrderType.Vertical
                        End If
                    End If

                End If

            End If
        End If

    End Sub

#End Region

End Class
