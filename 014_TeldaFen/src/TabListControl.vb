' A user control that stacks TabControl instances in a single vertical column inside pnlMain and
' keeps the Tabs list and pnlMain.Controls in step. EditMode and SetRecord pass from here to every
' tab and on to their sections, and each new tab copies the current EditMode. Tab widths are held
' at this control's width less 24 pixels, both when a tab is created and on every resize.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinTabControl
Imports System.Windows.Forms

Public Class TabListControl
    Inherits UserControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        pnlMain.FlowDirection = FlowDirection.TopDown
        ' With wrapping off, tabs stay in one top-down column instead of flowing into further
        ' columns.
        pnlMain.WrapContents = False

        Me.Margin = New Padding(0)

    End Sub

    ''' <summary>
    ''' Assumes the direct parent is an UltraScreen, and the implicit conversion fails otherwise.
    ''' </summary>
    Public ReadOnly Property UltraScreen As UltraScreen
        Get
            Return Me.Parent
        End Get
    End Property
    Public Sub SetRecord(CustomEntityList As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity), CSE As Act.Framework.CustomEntities.CustomSubEntity)
        For Each tabItem In Tabs
            tabItem.SetRecord(CustomEntityList, CSE)
        Next
    End Sub

    Private _Tabs As New List(Of TabControl)
    Public Property Tabs As List(Of TabControl)
        Get
            Return _Tabs
        End Get
        Set(value As List(Of TabControl))
            _Tabs = value
        End Set
    End Property
    Public Function AddTab() As TabControl
        Return AddTab("")
    End Function
    ''' <summary>
    ''' A new TabControl already holds one section from its constructor, which is why Sections(0)
    ''' can be renamed to SectionName here.
    ''' </summary>
    Public Function AddTab(ByVal Name As String, Optional ByVal SectionName As String = "Section") As TabControl
        Dim newTab As New TabControl
        newTab.Width = Me.Width - 24
        newTab.TabName = Name
        newTab.Margin = New Padding(0)
        newTab.Sections(0).Title = SectionName

        Tabs.Add(newTab)
        pnlMain.Controls.Add(newTab)

        newTab.EditMode = Me.EditMode

        Return newTab
    End Function
    Public Function RemoveTab(TabControl As TabControl) As Boolean
        ' At least one tab must remain, and the check looks only at the count.
        If Tabs.Count = 1 Then
            MsgBox("You cannot remove the last tab", vbInformation, "Remove")
            Return False
        Else
            Tabs.Remove(TabControl)
            pnlMain.Controls.Remove(TabControl)
            Return True
        End If
    End Function

    Private _EditMode As Boolean = False
    Public Property EditMode As Boolean
        Get
            Return _EditMode
        End Get
        Set(value As Boolean)
            _EditMode = value

            ' The footer, with its add-tab button, is visible only in edit mode.
            If EditMode Then
                pnlFooter.Visible = True
            Else
                pnlFooter.Visible = False
            End If

            For Each t In Tabs
                t.EditMode = value
            Next

        End Set
    End Property

#Region "Control Events"

    Private Sub TabListControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        For Each t In Tabs
            t.Width = Me.Width - 24
        Next
    End Sub
    Private Sub btnAddTab_Click(sender As Object, e As EventArgs) Handles btnAddTab.Click
        Dim tabName As String

        ' Adding tabs is ignored outside edit mode, even if the button is reached.
        If Not EditMode Then Exit Sub

        tabName = InputBox("Enter the name of the new tab you want to create.", "New Tab Name", "New Tab")
        If Not String.IsNullOrEmpty(tabName) Then AddTab(tabName, "Section")

    End Sub
    Private Sub pnlMain_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlMain.MouseMove

    End Sub

#End Region

End Class
