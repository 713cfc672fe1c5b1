' A collapsible user control that holds an ordered list of SectionControl children stacked in
' pnlMain, under a clickable header and above an edit-mode footer. AddSection, InsertSection and
' RemoveSection keep the Sections list and pnlMain.Controls in step. Every change to the list, to
' IsExpanded or to EditMode ends in SetTabHeight, which resizes the control to fit its parts.
' EditMode and SetRecord are passed down to each section, and removing the whole tab is handed to
' the TabListControl two levels up.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Infragistics.Win.UltraWinTabControl
Imports System.Windows.Forms

Public Class TabControl
    Inherits UserControl

    Private _TabName As String
    ''' <summary>
    ''' Tabs start expanded, so a new tab's height includes all of its sections.
    ''' </summary>
    Private _IsExpanded As Boolean = True
    Private _Sections As New List(Of SectionControl)

    Private Const HEADERHEIGHTNORMAL As Integer = 30
    Private Const HEADERHEIGHTEDITMODE As Integer = 30

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddSection("Section")

    End Sub

    Public Property TabName As String
        Get
            Return _TabName
        End Get
        Set(value As String)
            _TabName = value
            ' The header label always mirrors the stored name, so setting TabName is the way to
            ' rename the visible tab.
            lblTitle.Text = Me.TabName
        End Set
    End Property
    ''' <summary>
    ''' This assumes the tab sits in a container whose own parent is a TabListControl, as happens
    ''' when AddTab places it in that control's pnlMain. Anywhere else, the implicit conversion of
    ''' Parent.Parent fails at run time.
    ''' </summary>
    Public ReadOnly Property TabList As TabListControl
        Get
            Return Parent.Parent
        End Get
    End Property
    Public ReadOnly Property MainPanel As FlowLayoutPanel
        Get
            Return pnlMain
        End Get
    End Property

    Private _EditMode As Boolean
    Public Property EditMode As Boolean
        Get
            Return _EditMode
        End Get
        Set(value As Boolean)
            _EditMode = value

            ' The footer shows only when the tab is both in edit mode and expanded. A collapsed
            ' tab hides it even while editing, and the IsExpanded setter applies the same rule.
            If EditMode AndAlso IsExpanded Then
                pnlFooter.Visible = True
            Else
                pnlFooter.Visible = False
            End If

            pnlEdit.Visible = value
            pnlDelete.Visible = value

            For Each c In Sections
                c.EditMode = value
            Next

            ' The height is recomputed because the footer's height is counted only in edit mode.
            SetTabHeight()
        End Set
    End Property

    Public Property Sections As List(Of SectionControl)
        Get
            Return _Sections
        End Get
        Set(value As List(Of SectionControl))
            _Sections = value
        End Set
    End Property
    ''' <summary>
    ''' Default property: looks a section up by Title, returns the first match when titles repeat,
    ''' and returns Nothing when none matches.
    ''' </summary>
    Default Public ReadOnly Property Section(ByVal Name As String) As SectionControl
        Get
            For Each item In Sections
                If item.Title = Name Then
                    Return item
                End If
            Next
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property NumSections As Integer
        Get
            Return Sections.Count
        End Get
    End Property
    ''' <summary>
    ''' The tab keeps no record of its own. It only forwards the list and entity to every section.
    ''' </summary>
    Public Sub SetRecord(CustomEntityList As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity), CSE As Act.Framework.CustomEntities.CustomSubEntity)
        For Each sectionItem In Sections
            sectionItem.SetRecord(CustomEntityList, CSE)
        Next
    End Sub

#Region "Tab Methods"

    Public Property IsExpanded As Boolean
        Get
            Return _IsExpanded
        End Get
        Set(value As Boolean)
            _IsExpanded = value

            'Set the expand arrows
            If Me.IsExpanded Then
                ' The chevron points down when expanded and up when collapsed.
                btnExpand.BackgroundImage = My.Resources.Resources.appbar_chevron_down
            Else
                btnExpand.BackgroundImage = My.Resources.Resources.appbar_chevron_up
            End If

            If EditMode AndAlso IsExpanded Then
                pnlFooter.Visible = True
            Else
                pnlFooter.Visible = False
            End If

            SetTabHeight()
        End Set
    End Property
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
            ' The header panel's color is built from an HSLColor made from the new back color
            ' rather than being assigned the Color directly.
            Dim hslHeaderfooterColor As New HSLColor(value)
            Dim hslColor As HSLColor

            'Make the header color slightly darker
            hslColor = hslHeaderfooterColor
            hslColor.Luminosity = hslColor.Luminosity - 0.1
            pnlHeader.BackColor = hslHeaderfooterColor

        End Set
    End Property

#End Region

#Region "Section Methods"


    Public Function AddSection() As SectionControl
        Return AddSection("")
    End Function
    ''' <summary>
    ''' The section is added to both the list and the panel before SetTabHeight runs, so the new
    ''' height includes it. Its EditMode is then copied from the tab so edit controls match the
    ''' rest.
    ''' </summary>
    Public Function AddSection(ByVal Name As String) As SectionControl
        Dim newSection As New SectionControl
        newSection.Title = Name
        Sections.Add(newSection)
        pnlMain.Controls.Add(newSection)
        SetTabHeight()

        'Update the edit mode on the section
        newSection.EditMode = Me.EditMode

        Return newSection
    End Function

    ''' <summary>
    ''' Position must lie within 0 to Count, or List.Insert throws. SetChildIndex moves the control
    ''' to the same index, so the on-screen order in the flow panel matches the list.
    ''' </summary>
    Public Sub InsertSection(Section As SectionControl, Position As Integer)
        Sections.Insert(Position, Section)
        pnlMain.Controls.Add(Section)
        pnlMain.Controls.SetChildIndex(Section, Position)
        SetTabHeight()
    End Sub
    Public Function RemoveSection(Section As SectionControl) As Boolean
        ' At least one section must remain. The check looks only at the count, and True is
        ' returned whenever more than one section exists.
        If Sections.Count = 1 Then
            MsgBox("You cannot remove the last section.", vbInformation, "Remove")
            Return False
        Else
            Sections.Remove(Section)
            pnlMain.Controls.Remove(Section)
            SetTabHeight()
            Return True
        End If
    End Function
    ''' <summary>
    ''' The height is the sum of section heights plus the header, plus the footer in edit mode. For
    ''' example, sections of 100 and 150 with a 30 header and a 40 footer give 320 while editing and
    ''' 280 otherwise.
    ''' </summary>
    Public Sub SetTabHeight()
        Dim sectionsHeight As Integer

        If Me.IsExpanded Then
            sectionsHeight = 0
            For Each sectionItem As SectionControl In Me.Sections
                sectionsHeight += sectionItem.Height
            Next

            If EditMode Then
                Me.Height = sectionsHeight + pnlHeader.Height + pnlFooter.Height
            Else
                Me.Height = sectionsHeight + pnlHeader.Height
            End If
        Else
            ' When collapsed, only the header is shown, so both branches give the same height.
            If EditMode Then
                Me.Height = pnlHeader.Height
            Else
                Me.Height = pnlHeader.Height
            End If
        End If
    End Sub

#End Region

#Region "Control Events"

    Private Sub lblTitle_Click(sender As Object, e As EventArgs) Handles lblTitle.Click
        IsExpanded = Not IsExpanded
    End Sub
    Private Sub btnExpand_MouseUp(sender As Object, e As MouseEventArgs) Handles btnExpand.MouseUp
        IsExpanded = Not IsExpanded
    End Sub
    ''' <summary>
    ''' Sections are stretched to the panel's width whenever it resizes.
    ''' </summary>
    Private Sub pnlMain_Resize(sender As Object, e As EventArgs) Handles pnlMain.Resize
        For Each sectionItem In Sections
            sectionItem.Width = pnlMain.Width
        Next
    End Sub
    Private Sub TabControl_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' At design time, two more sections are added next to the constructor's one, so the
        ' preview shows three. The first is renamed "One" and the second "Two".
        If Me.DesignMode Then
            AddSection()
            AddSection()

            Sections(0).Title = "One"
            Sections(1).Title = "Two"
        End If

    End Sub
    Private Sub btnAddSection_Click(sender As Object, e As EventArgs) Handles btnAddSection.Click
        Dim sectionName As String

        ' InputBox returns an empty string on Cancel, so cancelling or clearing the name adds
        ' nothing.
        sectionName = InputBox("Enter the name of the new section that you want to create.", "New Section", "New Section")
        If Not String.IsNullOrEmpty(sectionName) Then AddSection(sectionName)

    End Sub
    ''' <summary>
    ''' The properties dialog is shown modally. Its TabLabel is copied back once it closes, and the
    ''' form is disposed because ShowDialog does not dispose it.
    ''' </summary>
    Private Sub pnlEdit_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlEdit.MouseUp
        Dim frmTab As TabProperties

        frmTab = New TabProperties
        frmTab.TabLabel = Me.TabName
        frmTab.ShowDialog()

        Me.TabName = frmTab.TabLabel
        frmTab.Dispose()

    End Sub
    Private Sub pnlDelete_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlDelete.MouseUp
        ' Removal goes through the parent list, which also refuses to remove its last tab.
        TabList.RemoveTab(Me)
    End Sub

#End Region


End Class
