''' <summary>
''' Wraps a user-written SQL statement as a dashboard data component. The statement is held in SQL,
''' persisted through Serialize and Deserialize, and run through Globals.QueryEngine whenever
''' Components is read and no collection has been preset. The result rows come back as DataRow
''' objects. The selection helpers turn list-view items tagged with those rows into Guid IDs taken
''' from the first column. Clone round-trips the component through the XML that Serialize writes, so
''' only SQL carries over to the copy.
''' </summary>
Public Class CustomOLEDBInfo
    Inherits BaseACTComponent

    ''' <summary>
    ''' Raw SQL text passed unchanged to the query engine by Components; it is the only state
    ''' Serialize writes.
    ''' </summary>
    Private _SQL As String
    Public Property SQL() As String
        Get
            Return _SQL
        End Get
        Set(ByVal value As String)
            _SQL = value
        End Set
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Manual Query"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Allows a user to manually enter their own SQL query via the Act! SQL provider.  This is an advanced feature and should only be used under the supervision of an experienced professional." & vbCrLf & vbCrLf & "Disclaimer:  All queries are executed via the Act! SQL provider and it is the responsibility of the end user to ensure the compatiblity and functionality of the queries and the Act! SQL provider.  No guarantees are made regarding the functionality or future compatiblity of the Act! SQL provider.  Norreren does not provide support writing queries."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayGroup() As String
        Get
            Return "SQL Queries"
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.CustomOLEDBQuery
        End Get
    End Property

    Public Overrides ReadOnly Property UsesDateFields() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            ' On allowed versions a new preferences form is built on each read and bound to this
            ' instance through SetComponent. Otherwise the user sees a message box and the caller
            ' gets Nothing, so callers must handle a Nothing form.
            If Globals.IsVersionAllowed Then
                Dim cp As New CustomOLEDBPreferences
                cp.SetComponent(Me)
                Return cp
            Else
                MsgBox("This feature is not available in this version of Act!", MsgBoxStyle.OkOnly, "Feature Not Available.")
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property fdRecordManager() As IField
        Get
            If Fields Is Nothing Then
                Return Nothing
            End If

            ' Matches by substring, so a name such as OPPORTUNITY__RECORD_MANAGER qualifies, and
            ' the first match in enumeration order wins.
            For Each fd As OLEDBField In Fields
                If fd.Name.Contains("RECORD_MANAGER") Then
                    Return fd
                End If
            Next

            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
        Get
            Return Nothing
        End Get
    End Property

    Protected Function GetField(ByVal Table As String, ByVal DisplayName As String) As OLEDBField
        Return Nothing
    End Function

    Public Overrides Sub Serialize(ByRef xw As System.Xml.XmlWriter)
        xw.WriteStartElement("ACTComponent")
        ' Type takes the enum through VB's implicit conversion to String, which gives its numeric
        ' value. The inner element is named with the enum member's name, and Deserialize looks for
        ' that name.
        xw.WriteAttributeString("Type", ComponentType)

        xw.WriteStartElement(ComponentType.ToString)
        xw.WriteAttributeString("SQL", SQL)
        xw.WriteEndElement()  'ComponentType.ToString

        xw.WriteEndElement()  'ACTComponent
    End Sub

    Public Overrides Sub Deserialize(ByVal reader As System.Xml.XmlReader)
        ' Reads forward node by node and passes over the outer ACTComponent element. The SQL
        ' attribute is taken from the element named after ComponentType, and the loop ends once
        ' the reader sits on that name.
        Do
            reader.Read()
            If reader.NodeType = Xml.XmlNodeType.Element Then
                Select Case reader.LocalName
                    Case "ACTComponent"
                    Case ComponentType.ToString
                        SQL = reader("SQL")
                End Select
            End If
        Loop Until reader.LocalName = ComponentType.ToString
    End Sub

    Public Overrides Property Components() As System.Collections.ICollection
        Get
            ' A collection assigned through the setter takes priority over the query. The query
            ' result is not stored, so each read without a preset collection runs SQL again.
            If Not _Components Is Nothing Then
                Return _Components
            End If

            onRetrieveDataBegin(Me, New EventArgs)

            Dim dt As DataTable = Nothing
            ' The parse-failure handler must come before the general Exception handler, or the
            ' general one would take it. In both cases the error is reported through
            ' ErrorController and dt stays Nothing, so the getter returns Nothing after raising
            ' the complete event.
            Try
                dt = Globals.QueryEngine.ExecuteSQL(SQL)
            Catch ex As QueryFramework.FailedToParseSQLException
                ErrorController.HandleError(ex, "This dashboard cannot be shown because it contains fields that do not exist.  It may have been created using another database.", False)
            Catch ex As Exception
                ErrorController.HandleError(ex, "There was an error executing the SQL statement.", False)
            End Try

            If Not dt Is Nothing Then

                ' The rows are copied into an ArrayList of DataRow objects, the same objects
                ' GetSelectedComponents later expects in ListViewItem.Tag.
                Dim lst As New ArrayList
                For Each dr As DataRow In dt.Rows
                    lst.Add(dr)
                Next

                onRetrieveDataComplete(Me, New EventArgs)

                Return lst
            Else
                onRetrieveDataComplete(Me, New EventArgs)
                Return Nothing
            End If
        End Get
        Set(ByVal value As System.Collections.ICollection)
            _Components = value
        End Set
    End Property

    ''' <summary>
    ''' Reads column 0 of each tagged DataRow as a Guid, so the SQL must select a Guid ID first or
    ''' the CType fails.
    ''' </summary>
    Protected Function GetSelectedRecordIDs(ByVal DataRows As System.Collections.ICollection) As List(Of Guid)
        Dim results As New List(Of Guid)
        For Each dr As DataRow In GetSelectedComponents(DataRows)
            results.Add(CType(dr(0), Guid))
        Next
        Return results
    End Function

    Protected Overridable Function GetSelectedComponents(ByVal SelectedObjects As System.Collections.ICollection) As ArrayList
        Dim results As New ArrayList
        ' Every element must be a ListViewItem. Items without a Tag are skipped, so the result can
        ' be shorter than the selection.
        For Each lvi As ListViewItem In SelectedObjects
            If Not lvi.Tag Is Nothing Then
                results.Add(lvi.Tag)
            End If
        Next
        Return results
    End Function

    Public Overridable Function GetComponent(ByVal ID As Guid) As Object
        Return Nothing
    End Function

    Public Overrides Function Clone() As IDataComponent
        Dim settings As New Xml.XmlWriterSettings
        settings.NewLineChars = vbCrLf
        settings.Indent = True
        settings.IndentChars = ControlChars.Tab

        Dim output As New System.Text.StringBuilder
        Dim xw As Xml.XmlWriter
        ' Flush pushes pending output into the StringBuilder before it is read back.
        xw = Xml.XmlWriter.Create(output, settings)
        Me.Serialize(xw)
        xw.Flush()

        ' Create an instance of ourself
        Dim CloneInstance As IDataComponent
        ' Creates the runtime type, so a subclass clones as itself; this needs a public
        ' parameterless constructor.
        CloneInstance = Activator.CreateInstance(Me.GetType())

        Dim xmlRSettings As New Xml.XmlReaderSettings

        Dim xr As Xml.XmlReader
        xr = Xml.XmlReader.Create(New System.IO.StringReader(output.ToString()), xmlRSettings)
        ' The copy reads back only what Serialize wrote, so a preset Components collection is not
        ' carried over.
        CloneInstance.Deserialize(xr)

        Return CloneInstance
    End Function

End Class
