' Edits the settings held in a ProductInfo object that SetComponent receives. The Load handler
' fills the controls for process, date field, date range, status, stages and products from those
' settings. The OK handler writes the control values back into the settings. Stage choices depend
' on the selected process, so LoadStages rebuilds the stage list on load and again whenever the
' process selection changes. SetComponent has to run before Load, because every handler reads
' ProductInfo.
Imports Act.Framework
Imports Act.Framework.Opportunities
Imports Act.Framework.ComponentModel

Public Class ProductsListPreferences
    Inherits BaseComponentProperties

    Public Sub New()
        InitializeComponent()
    End Sub


    Private ReadOnly Property ProductInfo() As ProductInfo
        Get
            Return _ProductInfo
        End Get
    End Property

    Public Overrides Sub SetComponent(ByVal Component As IDataComponent)
        ' The incoming component is converted implicitly, so it must actually be a ProductInfo.
        _ProductInfo = Component
    End Sub

    Private Sub OpportunitiesListPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.cboProcess.Items.Clear()
        Dim prc As Act.Framework.Opportunities.Process
        For Each prc In Globals.ACTApp.StageManager.Processes
            Me.cboProcess.Items.Add(prc.Name)
        Next


        Dim desc As DBFieldDescriptor
        For Each desc In Globals.ACTApp.Opportunities.GetFieldDescriptors
            If desc.ACTFieldType = Act.Framework.Database.FieldDataType.Date OrElse desc.ACTFieldType = Act.Framework.Database.FieldDataType.DateTime Then
                ' Date and DateTime fields are offered, except the one whose display name is
                ' exactly "Date".
                If Not desc.DisplayName = "Date" Then
                    Dim itm As Integer
                    itm = cboDateField.Items.Add(New ACTField(desc, Globals.ComponentTypes.Opportunity))
                    ' The saved field is matched by display name, so the last matching descriptor
                    ' wins if names repeat.
                    If ProductInfo.DateFieldDescriptorName = desc.DisplayName Then
                        cboDateField.SelectedIndex = itm
                    End If
                End If
            End If
        Next

        ' When no saved name matched, the fourth item is selected as a fallback.
        If cboDateField.SelectedIndex = -1 Then
            cboDateField.SelectedIndex = 3
        End If

        Me.dfFrom.Text = ProductInfo.DateFrom(False)
        Me.dfTo.Text = ProductInfo.DateTo
        Me.cboProcess.Text = ProductInfo.Process


        ' Choosing index 0 raises SelectedIndexChanged, which already calls LoadStages before the
        ' explicit call below.
        If Me.cboProcess.Text = "" Then
            If Me.cboProcess.Items.Count > 0 Then
                Me.cboProcess.SelectedIndex = 0
            End If
        End If

        Me.chkOpen.Checked = ProductInfo.ShowOpen
        Me.chkWon.Checked = ProductInfo.ShowWon
        Me.chkLost.Checked = ProductInfo.ShowLost

        ' At least one status is always shown, with Open as the default.
        If Not Me.chkOpen.Checked AndAlso Not Me.chkWon.Checked AndAlso Not Me.chkLost.Checked Then
            Me.chkOpen.Checked = True
        End If

        LoadStages()


    End Sub

    Private Sub LoadStages()
        Dim pp As Act.Framework.Opportunities.Process

        ' Both lists are cleared first, so the repeated LoadStages calls during load never
        ' duplicate items.
        Me.lstStages.List.Items.Clear()
        Dim loc As Integer
        loc = FindProcess(Me.cboProcess.Text)
        If loc <> -1 Then

            pp = Globals.ACTApp.StageManager.Processes(loc)
            Dim s As Act.Framework.Opportunities.Stage

            For Each s In pp
                Me.lstStages.AddItem(s.Name)
            Next
        End If

        ' If no process matched, the stage list stays empty and no saved stages get checked.
        Me.lstStages.SetChecked(ProductInfo.Stages)

        If Me.lstStages.List.CheckedItems.Count = 0 Then
            Me.lstStages.SelectAll()
        End If


        Me.lstProducts.List.Items.Clear()
        Dim prods As ProductList

        prods = Globals.ACTApp.Products.GetProducts(Nothing)
        For Each prod As Product In prods
            Me.lstProducts.AddItem(prod.Name)
        Next

        Me.lstProducts.SetChecked(ProductInfo.Products)

    End Sub

    ''' <summary>
    ''' Looks for an exact name match and returns the first match, or -1 when none is found.
    ''' </summary>
    Private Function FindProcess(ByVal Process As String) As Integer
        For i As Long = 0 To Globals.ACTApp.StageManager.Processes.Length - 1
            If Globals.ACTApp.StageManager.Processes(CInt(i)).Name = Process Then
                Return CInt(i)
            End If
        Next

        Return -1
    End Function


    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ProductInfo.SetDateField(CType(cboDateField.SelectedItem, ACTField))
        ProductInfo.DateFrom = Me.dfFrom.Text
        ProductInfo.DateTo = Me.dfTo.Text

        ProductInfo.Process = Me.cboProcess.Text

        ProductInfo.ShowOpen = Me.chkOpen.Checked
        ProductInfo.ShowWon = Me.chkWon.Checked
        ProductInfo.ShowLost = Me.chkLost.Checked

        ' Only the items that are checked are saved, for both stages and products.
        ProductInfo.Stages = lstStages.GetChecked
        ProductInfo.Products = lstProducts.GetChecked
    End Sub


    Private Sub cboProcess_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProcess.SelectedIndexChanged
        LoadStages()
    End Sub

    Private _ProductInfo As ProductInfo
End Class
