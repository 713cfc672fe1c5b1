' Lists the named users of the Act! database for administrators only, and lets them grant or
' revoke delete permission on selected users from the right-click menu. The user list is fetched
' once and cached in _Components. The administrator check is repeated on every read, both in
' IsAllowed and in Components. Serialization records only the component type, and printing, the
' properties form, graph grouping and KPIs are left empty.
Imports System.Collections.Generic
Imports Act.Framework
Imports Act.Framework.Users
Imports Norreren.AdvancedQuery

Imports Act.Framework.Versions
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Xml
Imports Norreren.PrintProvider

Public Class UserInfo
    Inherits BaseACTComponent

#Region " Property "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "User"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Selecting User provides a list of named users in the Act! database."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Admin"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.User
        End Get
    End Property

    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            If Globals.IsVersionAllowed AndAlso Globals.ACTApp IsNot Nothing Then
                ' The current user's role name must equal "Administrator"; any other role hides
                ' the component.
                If Globals.ACTApp.CurrentUser.Role.Name = "Administrator" Then
                    Return True
                End If
                Return False
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As Norreren.PrintProvider.PrintEventArgs) As Boolean
        ' Draws nothing and returns False for every page.
        Return False
    End Function

    Public Overrides ReadOnly Property fdRecordManager() As Norreren.IField
        Get
            ' The user's display name stands in as the record manager field.
            Return ACTComponentController.GetField(Globals.ComponentTypes.User, ACTComponentController.FieldNameType.Name, "DisplayName")
        End Get
    End Property
#End Region

#Region " Functions "

    Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
        Get
            Dim arReturn As New ArrayList

            arReturn.AddRange(ACTComponentController.GetUserFields)
            Return arReturn
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            Dim arvColumns As New ArrayList
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.User, ACTComponentController.FieldNameType.Name, "UserName"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.User, ACTComponentController.FieldNameType.Name, "DisplayName"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.User, ACTComponentController.FieldNameType.Name, "Status"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.User, ACTComponentController.FieldNameType.Name, "Role"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.User, ACTComponentController.FieldNameType.Name, "LastLogonDate"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.User, ACTComponentController.FieldNameType.Name, "DaysSinceLastLogon"), 100))

            Return arvColumns
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphCategoryField() As Norreren.IField
        Get
            Return ACTComponentController.GetField(Globals.ComponentTypes.User, ACTComponentController.FieldNameType.Name, "Role")
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphGroupField() As Norreren.IField
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Writes an empty ACTComponent element whose Type attribute is ComponentType converted to a
    ''' string; there are no settings to store.
    ''' </summary>
    Public Overrides Sub Serialize(ByRef xw As System.Xml.XmlWriter)
        xw.WriteStartElement("ACTComponent")
        xw.WriteAttributeString("Type", ComponentType)
        xw.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Nothing to restore, and the reader is left where it was.
    ''' </summary>
    Public Overrides Sub Deserialize(ByVal reader As System.Xml.XmlReader)
    End Sub

    Public Overrides Property Components() As System.Collections.ICollection
        Get
            ' Checked before the cache, so a non-administrator gets an empty list even after an
            ' administrator's read has filled the cache.
            If Globals.ACTApp.CurrentUser.Role.Name = "Administrator" Then
                ' The cached list is reused; assigning Nothing through the setter forces a fresh
                ' fetch on the next read.
                If _Components IsNot Nothing Then Return _Components
                onRetrieveDataBegin(Me, New EventArgs)
                _Components = New ArrayList
                Dim users() As User = Globals.ACTApp.Users.Users
                ' AddRange puts the User references into the cached list, one entry per named
                ' user.
                CType(_Components, ArrayList).AddRange(users)

                onRetrieveDataComplete(Me, New EventArgs)
                Return _Components
            Else
                Return New ArrayList
            End If
        End Get
        Set(ByVal value As System.Collections.ICollection)
            _Components = value
        End Set
    End Property

    ''' <summary>
    ''' Double-clicking a user does nothing.
    ''' </summary>
    Public Overrides Sub DoubleClickAction(ByVal Component As Object)
    End Sub

    ''' <summary>
    ''' Both entries share one handler, which tells them apart by name. They appear only when the
    ''' Act! UI is present, and SampleData is not consulted.
    ''' </summary>
    Default Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of Norreren.RightClickAction)
        Get
            Dim arReturn As New List(Of RightClickAction)

            If Globals.ACTUI IsNot Nothing Then
                arReturn.Add(New RightClickAction("Add Delete Permissions", AddressOf AddRemoveDelete))
                arReturn.Add(New RightClickAction("Remove Delete Permissions", AddressOf AddRemoveDelete))
            End If
            Return arReturn


        End Get
    End Property

    ''' <summary>
    ''' Chooses the new setting from the clicked action's name: "Add Delete Permissions" contains
    ''' "Add" and sets AllowDelete to True, while "Remove Delete Permissions" does not and sets it
    ''' to False. Selected items without a Tag are skipped, and every other Tag must be a User,
    ''' since DirectCast throws otherwise.
    ''' </summary>
    Private Sub AddRemoveDelete(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)
        If e.SelectedObjects.Count > 0 Then
            For Each lvi As ListViewItem In e.SelectedObjects
                If lvi.Tag IsNot Nothing Then
                    If e.Name.Contains("Add") Then
                        DirectCast(lvi.Tag, User).AllowDelete = True
                    Else
                        DirectCast(lvi.Tag, User).AllowDelete = False
                    End If
                End If
            Next
        End If
    End Sub


    Public Overrides ReadOnly Property KPIs() As System.Collections.Generic.List(Of Norreren.KPI)
        Get
            ' No KPIs are offered for users.
            Dim newList As New List(Of KPI)

            Return newList
        End Get
    End Property
#End Region

End Class
