Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Xml
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Synchronization

Imports Act.Framework.Versions
Imports Norreren.AdvancedQuery
Imports Norreren.PrintProvider

''' <summary>
''' Admin panel listing the subscriber databases returned by the synchronization manager.
''' </summary>
Public Class SyncInfo
    Inherits BaseACTComponent

#Region " Property "

    ''' <summary>
    ''' Panel title shown to users; the XML uses ComponentType rather than this text.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Synchronization"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            ' Two literals are joined into one help text, so the first must keep its trailing
            ' spaces to separate the sentences.
            Return "This panel can only be run from a publisher database.  " + _
                "Selecting Synchronization allows users to view synchronization data from the Act! database and provides data such as last sync complete date, # of syncs completed and # of days left."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            ' Puts this panel in the Admin group, alongside the role check in IsAllowed.
            Return "Admin"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            ' Sync is also the type passed to every GetField lookup below and written by
            ' Serialize.
            Return Globals.ComponentTypes.Sync
        End Get
    End Property

    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            ' Nothing here means the panel has no settings form, which fits Deserialize reading
            ' nothing.
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            ' AndAlso keeps CurrentUser.Role from being read when ACTApp is Nothing.
            If Globals.IsVersionAllowed AndAlso Globals.ACTApp IsNot Nothing Then
                ' Role names are compared exactly, so only roles named Manager or Administrator
                ' pass. Any other spelling or role is refused.
                If Globals.ACTApp.CurrentUser.Role.Name = "Manager" OrElse Globals.ACTApp.CurrentUser.Role.Name = "Administrator" Then
                    Return True
                End If
                ' Reached when the version and application checks pass but the role name matches
                ' neither accepted name.
                Return False
            Else
                ' Covers both a disallowed version and an application that is not yet available.
                Return False
            End If
        End Get
    End Property

    Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As Norreren.PrintProvider.PrintEventArgs) As Boolean
        ' Draws nothing on the page and returns False for every call.
        Return False
    End Function

    Public Overrides ReadOnly Property fdRecordManager() As Norreren.IField
        Get
            ' The panel has no record manager field.
            Return Nothing
        End Get
    End Property
#End Region

#Region " Functions "

    Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
        Get
            ' A new list is built on each read, so a caller that edits it leaves the collection
            ' from GetSyncFields unchanged.
            Dim arReturn As New ArrayList

            arReturn.AddRange(ACTComponentController.GetSyncFields)
            Return arReturn
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            ' Eleven columns, each 100 wide, are looked up by field name; their order here is the
            ' default column order.
            Dim arvColumns As New ArrayList
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "RemoteName"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "DaysLeft"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "SyncsCompleted"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "Status"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "CreateDate"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "LastSuccessDate"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "LastAttemptDate"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "LastCompleteDate"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "RecvSuccessDate"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "RecvAttemptDate"), 100))
            arvColumns.Add(New ListColumn(ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "SyncDur"), 100))

            Return arvColumns
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphCategoryField() As Norreren.IField
        Get
            ' Graphs group by RemoteName, giving one category per subscriber database.
            Return ACTComponentController.GetField(Globals.ComponentTypes.Sync, ACTComponentController.FieldNameType.Name, "RemoteName")
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphGroupField() As Norreren.IField
        Get
            ' No second grouping field, so graphs use the category field alone.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only the component type is saved. The panel has no settings, so Deserialize reads nothing.
    ''' </summary>
    Public Overrides Sub Serialize(ByRef xw As System.Xml.XmlWriter)
        xw.WriteStartElement("ACTComponent")
        ' ComponentType is an enum, so VB's implicit conversion writes its numeric value as the
        ' Type attribute.
        xw.WriteAttributeString("Type", ComponentType)
        xw.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Left empty because Serialize writes only the type and there is nothing to restore.
    ''' </summary>
    Public Overrides Sub Deserialize(ByVal reader As System.Xml.XmlReader)
    End Sub

    Public Overrides Property Components() As System.Collections.ICollection
        Get
            ' Only Administrators get rows, so a Manager who passes IsAllowed sees an empty list.
            ' The role is checked before the cache, so cached rows are never returned to another
            ' role.
            If Globals.ACTApp.CurrentUser.Role.Name = "Administrator" Then
                If _Components IsNot Nothing Then Return _Components
                ' The begin and complete events fire only when data is fetched, not when the
                ' cached list is returned.
                onRetrieveDataBegin(Me, New EventArgs)
                ' Assigned before the fetch. If GetAllSubDBs throws, this empty list stays cached
                ' and later reads return it without fetching until the setter clears it.
                _Components = New ArrayList
                ' Kept in _Components until the setter replaces it. Setting Nothing makes the next
                ' get reload from the synchronization manager.
                Dim subDBs() As SyncDB = Globals.ACTApp.SynchronizationManager.GetAllSubDBs
                ' Each SyncDB is stored as it comes back, so the rows are the manager's subscriber
                ' database objects.
                CType(_Components, ArrayList).AddRange(subDBs)
                onRetrieveDataComplete(Me, New EventArgs)
                Return _Components
            Else
                ' Non-Administrators get a new empty list on each read, and the cache is left
                ' alone.
                Return New ArrayList
            End If
        End Get
        Set(ByVal value As System.Collections.ICollection)
            ' Assigning Nothing is the only way shown to make the next read fetch fresh data.
            _Components = value
        End Set
    End Property

    ''' <summary>
    ''' Double-clicking a sync row does nothing.
    ''' </summary>
    Public Overrides Sub DoubleClickAction(ByVal Component As Object)
    End Sub

    ''' <summary>
    ''' Always returns an empty list, so sync rows offer no right-click actions.
    ''' </summary>
    Default Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of Norreren.RightClickAction)
        Get
            Dim arReturn As New List(Of RightClickAction)
            ' This block is empty, so the list is returned empty whether or not ACTUI is set.
            If Globals.ACTUI Is Nothing Then
            End If
            Return arReturn
        End Get
    End Property

    ''' <summary>
    ''' This panel defines no KPIs and always returns an empty list.
    ''' </summary>
    Public Overrides ReadOnly Property KPIs() As System.Collections.Generic.List(Of KPI)
        Get
            ' Callers receive a new empty list on each read.
            Dim newList As New List(Of KPI)

            Return newList

        End Get
    End Property

#End Region

End Class
