' Provides the Act! list display style, a grid list that "ACT Panel" components may use, except
' contact-details, calendar and custom OLE DB query components. When a grid row is selected, it
' looks for a "Contact Details" cell on the hosting dashboard and passes that cell's style the
' contact built from the row. Rows from components whose direct base type is AdvancedQueryInfo are
' first resolved to a component through the Guid in their first column. Export to Excel runs only
' when the current Act! user's role grants list-view export.
Imports Infragistics.Win.UltraWinGrid

Imports Act.Framework
Imports Act.Framework.Groups
Imports Act.Framework.Users
Imports Act.Framework.Features

Public Class ACTUltraListControl
    Inherits UltraList

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

#Region " Implementation of DisplayStyle "

    Public Overrides ReadOnly Property StyleType() As String
        Get
            Return "List"
        End Get
    End Property
    Public Overrides ReadOnly Property StyleName() As String
        Get
            Return "ACTList"
        End Get
    End Property
    Public Overrides Function IsDisplayStyleAllowed(ByVal Panel As BasePanel) As Boolean
        ' The CType casts assume that any "ACT Panel" component is a BaseACTComponent.
        If Globals.IsVersionAllowed AndAlso Panel.Component IsNot Nothing AndAlso Panel.Component.PanelType = "ACT Panel" AndAlso CType(Panel.Component, BaseACTComponent).ComponentType <> Globals.ComponentTypes.ContactDetails AndAlso CType(Panel.Component, BaseACTComponent).ComponentType <> Globals.ComponentTypes.ACTCalendar AndAlso CType(Panel.Component, BaseACTComponent).ComponentType <> Globals.ComponentTypes.CustomOLEDBQuery Then
            Return True
        End If
        Return False
    End Function

    Private Sub lstList_SelectedIndexChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles grdData.AfterSelectChange
        ' Acts only on row selections, ignoring cell or column selections, and only when a row is
        ' actually selected; the first selected row is used.
        If e.Type.Name = "UltraGridRow" AndAlso Me.grdData.Selected.Rows.Count > 0 Then
            ' The null-conditional operator leaves contactDetailsStyle Nothing when there is no
            ' "Contact Details" cell, and TryCast does the same when that cell uses another style.
            Dim contactDetailsStyle As ContactDetails = TryCast(MyBase.ParentPanel.HostDashboard.CellPanel("Contact Details")?.DisplayStyle, ContactDetails)
            If contactDetailsStyle IsNot Nothing Then
                ' Only a direct subclass of AdvancedQueryInfo matches here, because BaseType looks
                ' exactly one level up.
                If CType(Component, BaseACTComponent).GetType.BaseType Is GetType(AdvancedQueryInfo) Then
                    Dim row As System.Data.DataRow = CType(Me.grdData.Selected.Rows(0).ListObject, System.Data.DataRow)
                    ' The row's first column must hold a Guid; the lookup result is used only when
                    ' it is not Nothing.
                    Dim contactObj As Object = CType(Component, AdvancedQueryInfo).GetComponent(CType(row(0), Guid))
                    If contactObj IsNot Nothing Then
                        contactDetailsStyle.SetContact(ACTComponentController.GetSubComponent(Nothing, contactObj, Globals.ComponentTypes.Contact, "Contact", Nothing))
                    End If
                Else
                    contactDetailsStyle.SetContact(ACTComponentController.GetSubComponent(Nothing, Me.grdData.Selected.Rows(0).ListObject, Globals.ComponentTypes.Contact, "Contact", Nothing))
                End If
            End If
        End If
    End Sub

    Protected Overrides Sub ExportToExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The check uses the current user's role and list-view export feature; without it, the
        ' base export never runs.
        If Globals.ACTApp.CurrentUser.Role.CanI(Globals.ACTApp.CurrentUser, FeatureManager.DataExchange_ExportToExcel_ListViewsOnly) Then
            MyBase.ExportToExcel_Click(sender, e)
        Else
            MsgBox("You do not have permissions to export to excel", MsgBoxStyle.Information, "Access Denied")
        End If
    End Sub

#End Region

End Class
