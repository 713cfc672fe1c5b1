' Wraps an ACT group lookup as a dashboard component, flagged as deprecated, whose criteria come
' from a QueryDialog. The properties form reloads any saved query XML, and an OK close stores both
' the criteria array and that XML. Serialize writes only the XML, Deserialize rebuilds the
' criteria from it, and Clone chains the two to copy the query into a fresh instance. Components
' prefers an assigned collection; otherwise it resolves dates, validates and runs the group
' lookup, raising retrieve-begin and retrieve-complete events around the work. A right-click
' action opens the selected groups in the ACT UI.
Imports TDataTypes = Act.Shared.DataTypes
Imports System.Xml
Imports Act.Framework.Lookups
Imports Act.Framework.ActObjects.Filtering

''' <summary>
''' Contained class which holds the information for the Group Query component.  
''' This query provides the ability to query from any set of fields.
''' </summary>
''' <remarks></remarks>
Public Class GroupQueryInfo
    Inherits BaseACTComponent

    ''' <summary>
    ''' Filled by an OK close of the dialog or by Deserialize; while it is Nothing or empty,
    ''' Components returns Nothing without running a lookup.
    ''' </summary>
    Private Criteria() As Act.Framework.Lookups.Criteria
    ''' <summary>
    ''' The dialog's saved query; while empty, the dialog opens blank and Serialize writes an empty
    ''' Data attribute.
    ''' </summary>
    Private XML As String = ""

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Group Query"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Selecting Group Query allows users to filter from any group fields by an advanced query."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "Group"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.GroupQuery
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            Return Globals.IsVersionAllowed AndAlso Globals.ACTApp IsNot Nothing
        End Get
    End Property

    Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            Dim form As New QueryDialog(Globals.ACTApp, QueryDialog.LookupComponents.Group)
            form.LookupComponent = QueryDialog.LookupComponents.Group
            ' A new dialog and a new handler are created on each read of this property; QL_Closing
            ' detaches the handler from its own form.
            AddHandler form.Closing, AddressOf QL_Closing

            If XML <> "" Then
                form.LoadFromXML(XML)
            End If
            Return form
        End Get
    End Property

    Private Sub QL_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        ' The handler is removed before the OK check, so a cancelled close also detaches it.
        RemoveHandler CType(sender, Form).Closing, AddressOf QL_Closing

        ' This runs on every close of the dialog; only an OK close overwrites both Criteria and
        ' XML.
        If CType(sender, Form).DialogResult <> System.Windows.Forms.DialogResult.OK Then Return
        Criteria = CType(CType(sender, QueryDialog).Lookup.ToArray(GetType(Act.Framework.Lookups.Criteria)), Act.Framework.Lookups.Criteria())

        XML = CType(sender, QueryDialog).SaveToXML

    End Sub

    Public Overrides ReadOnly Property fdRecordManager() As IField
        Get
            Return ACTComponentController.GetField(Globals.ComponentTypes.Company, _
                ACTComponentController.FieldNameType.Name, "TBL_GROUP.MANAGERUSERNAME")
        End Get
    End Property

    Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
        Get
            Dim list As New ArrayList
            list.AddRange(ACTComponentController.GetGroupFields)

            Return list
        End Get
    End Property

    Public Overrides ReadOnly Property GraphShortFieldList() As System.Collections.ICollection
        Get
            Return New ArrayList()
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultFields() As System.Collections.ICollection
        Get
            Return New ArrayList

        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphCategoryField() As Norreren.IField
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultGraphGroupField() As Norreren.IField
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides Sub Serialize(ByRef xw As System.Xml.XmlWriter)

        xw.WriteStartElement("ACTComponent")
        ' The component type is written as its numeric enum value; Deserialize skips this element
        ' and reads only the nested GroupQuery.
        xw.WriteAttributeString("Type", CStr(Globals.ComponentTypes.GroupQuery))

        xw.WriteStartElement("GroupQuery")
        xw.WriteAttributeString("Data", XML)
        xw.WriteEndElement()

        xw.WriteEndElement()

    End Sub

    Public Overrides Sub Deserialize(ByVal reader As System.Xml.XmlReader)

        ' Reading advances node by node and stops once the reader sits on a node named GroupQuery,
        ' after its Data attribute has been taken.
        Do
            reader.Read()
            If reader.NodeType = XmlNodeType.Element Then
                Select Case reader.LocalName
                    Case "ACTComponent"
                    Case "GroupQuery"
                        'ok here we deserialize into criteria not just xml
                        XML = reader.Item("Data")
                        ' Rebuilding the criteria here lets a loaded component run its lookup
                        ' without the dialog being reopened.
                        Criteria = Query.LoadFromXML(Globals.ACTApp, XML)
                End Select
            End If
        Loop Until reader.LocalName = "GroupQuery"

    End Sub

    Public Overrides Property Components() As ICollection
        Get

            ' A collection assigned through the setter takes precedence, and no lookup or retrieve
            ' event happens.
            If _Components IsNot Nothing Then
                Return _Components
            End If

            ' Each Return below is preceded by onRetrieveDataComplete, so begin and complete stay
            ' paired on these paths.
            onRetrieveDataBegin(Me, New System.EventArgs)

            If Criteria IsNot Nothing AndAlso Criteria.Length > 0 Then
                Dim c() As Act.Framework.Lookups.Criteria

                ' The lookup runs on c, the output of Query.GetRealDates, while the stored
                ' Criteria array is kept as the starting point for later reads.
                c = Query.GetRealDates(Criteria)

                'run new check here
                Try
                    ' A validation failure is logged and turned into a Nothing result instead of
                    ' being thrown to the caller.
                    Globals.ACTApp.Lookups.ValidateCriteria(c)
                Catch ex As Exception
                    Logging.WriteToLog("Your query is invalid.", Logging.DiagnosticLevel.ErrorLog, ex)
                    onRetrieveDataComplete(Me, New System.EventArgs)
                    Return Nothing
                End Try

                Dim groups As Act.Framework.Groups.GroupList
                Dim FirstLP, LastRP As Byte
                Try
                    ' The outer parentheses of the first and last stored criteria are recorded
                    ' before the lookup and written back afterwards if they changed. For example,
                    ' a LeftParentheses of 1 on the first criterion is still 1 on the next read of
                    ' Components.
                    FirstLP = Criteria(0).LeftParentheses 'get the very first one
                    LastRP = Criteria(Criteria.Length - 1).RightParentheses 'get the very last one

                    With Globals.ACTApp.Lookups.LookupGroupsReplace(c)
                        If Criteria(0).LeftParentheses <> FirstLP Then
                            Criteria(0).LeftParentheses = FirstLP
                        End If
                        If Criteria(Criteria.Length - 1).RightParentheses <> LastRP Then
                            Criteria(Criteria.Length - 1).RightParentheses = LastRP
                        End If
                        groups = .GetGroups(Nothing)
                    End With

                    onRetrieveDataComplete(Me, New System.EventArgs)
                Catch ex As CriteriaValidationException
                    onRetrieveDataComplete(Me, New System.EventArgs)
                    Return Nothing
                End Try

                Return groups

            Else
                onRetrieveDataComplete(Me, New System.EventArgs)
                Return Nothing
            End If
        End Get
        Set(ByVal value As ICollection)
            _Components = value
        End Set

    End Property

    Public Overrides Sub DoubleClickAction(ByVal Component As Object)

    End Sub

    Default Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of RightClickAction)
        Get
            Dim lst As New System.Collections.Generic.List(Of RightClickAction)

            If Globals.ACTUI IsNot Nothing Then
                lst.Add(New RightClickAction("Go To Group", New RightClickAction.RightClickActionEventHandler(AddressOf GoToGroup)))
            End If

            Return lst
        End Get
    End Property

    Private Sub GoToGroup(ByVal sender As Object, ByVal e As RightClickAction.RightClickActionEventArgs)

        If e.SelectedObjects.Count > 0 Then

            Dim grpids As New ArrayList
            ' Each selected object is cast to ListViewItem, and its Tag to Group; rows without a
            ' Tag are skipped.
            For Each lvi As ListViewItem In e.SelectedObjects
                If lvi.Tag IsNot Nothing Then
                    grpids.Add(CType(lvi.Tag, Act.Framework.Groups.Group).ID)
                End If

            Next

            ' The lookup runs before the count check, so it also runs with an empty ID array.
            Dim grpl As Act.Framework.Groups.GroupList = Globals.ACTApp.Groups.GetGroupsByID(Nothing, CType(grpids.ToArray(GetType(Guid)), Guid()))

            If grpids.Count <> 0 Then

                ' Several IDs become the current group list shown in list view. Exactly one ID
                ' shows that group in detail view, provided the lookup returned it. For example,
                ' three tagged rows open the list view and one opens the detail view.
                If grpids.Count > 1 Then

                    Globals.ACTUI.ApplicationState.CurrentGroupList = grpl

                    Globals.ACTUI.UIGroupManager.ShowListView()
                ElseIf grpl IsNot Nothing AndAlso grpl.Count > 0 Then
                    Globals.ACTUI.UIGroupManager.ShowGroup(grpl(0))
                    Globals.ACTUI.UIGroupManager.ShowDetailView()
                End If

            End If

        End If
    End Sub

    Public Overrides ReadOnly Property KPIs() As System.Collections.Generic.List(Of KPI)
        Get
            Return New List(Of KPI)
        End Get
    End Property

    ''' <summary>
    ''' Copies by round trip: serialize into an indented string, create a new instance of the
    ''' runtime type through its parameterless constructor, and deserialize into it. Only the query
    ''' XML and the criteria rebuilt from it carry over; an assigned Components collection does not.
    ''' </summary>
    Public Overrides Function Clone() As Norreren.IDataComponent
        Dim xws As New XmlWriterSettings
        xws.NewLineChars = vbCrLf
        xws.Indent = True
        xws.IndentChars = vbTab

        Dim sb As New System.Text.StringBuilder
        Dim xw As XmlWriter = XmlWriter.Create(sb, xws)
        Serialize(xw)
        xw.Flush()

        ' Activator.CreateInstance needs a public parameterless constructor on the runtime type;
        ' this class relies on the implicit one.
        Dim dc As IDataComponent = CType(Activator.CreateInstance(Me.GetType), IDataComponent)

        Dim xrs As New XmlReaderSettings

        Dim xr As XmlReader = XmlReader.Create(New System.IO.StringReader(sb.ToString), xrs)
        dc.Deserialize(xr)

        Return dc
    End Function

    ''' <summary>
    ''' Flags this component as deprecated to callers that check the property.
    ''' </summary>
    Public Overrides ReadOnly Property IsDepricated() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
