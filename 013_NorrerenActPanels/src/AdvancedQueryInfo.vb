' Builds a set of base queries for one entity table and runs the user's advanced query to supply
' data rows to a dashboard panel. A subclass supplies BaseTable and BaseTableDisplayName, and
' LoadQueries calls LoadMainEntityQueries, which appends default, activity, history, note,
' opportunity and custom-table queries to the shared Globals.QueryEngine.BaseQueries list. The
' properties dialog edits QueryItems. Serialize and Deserialize round-trip QueryItems as XML
' through the query engine, and Components turns it into SQL, wrapped in a GROUP BY for KPI panels
' or cut down to the displayed columns for list panels. Clone works by serializing this object and
' deserializing the text into a new instance of the same runtime type.
Imports Norreren.QueryFramework

Public Class AdvancedQueryInfo
    Inherits BaseACTComponent
    ''' <summary>
    ''' The user's current query definition. It is replaced when the properties dialog closes with
    ''' OK or when Deserialize runs, and both Fields and Components derive their results from it.
    ''' </summary>
    Public QueryItems As QueryItemsList
    ''' <summary>
    ''' Template for the final row-returning SQL. The trailing {0} is appended after String.Format
    ''' runs, so it stays in the text as a literal placeholder. LoadMainEntityQueries fills it only
    ''' while it is empty, so a value preset by a subclass is kept.
    ''' </summary>
    Protected ReturnSQL As String = ""

    Public Sub New()
        MyBase.New()
        ' Reads Globals.ACTApp during construction, so Globals must be initialised before any
        ' instance is created, including the instance Clone creates.
        QueryItems = New QueryItemsList(Globals.ACTApp)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Advanced Query"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Basic Advanced Query"
        End Get
    End Property

    ''' <summary>
    ''' Every SQL string and the custom-table Select Case in this class name the table only through
    ''' this value. The base returns empty, so a subclass must override it to get meaningful
    ''' queries.
    ''' </summary>
    Public Overridable ReadOnly Property BaseTable() As String
        Get
            Return ""
        End Get
    End Property

    Protected Overridable ReadOnly Property BaseTableDisplayName() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property UsesDateFields() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The base component reports itself as not allowed; subclasses override this to enable
    ''' themselves.
    ''' </summary>
    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            Return False
        End Get
    End Property

    Private _DefaultQuery As BaseQuery
    Public Overridable Property DefaultQuery() As BaseQuery
        Get
            Return _DefaultQuery
        End Get
        Set(ByVal value As BaseQuery)
            _DefaultQuery = value
        End Set
    End Property

    ''' <summary>
    ''' Printing is not handled here; the method returns False without drawing anything.
    ''' </summary>
    Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The NOT keyword is spliced into the format string before formatting, and " {0})" is added
    ''' after formatting. For BaseTable COMPANY with IsException True the result is SELECT
    ''' "COMPANY".COMPANYID, "COMPANY".* FROM "COMPANY" WHERE NOT "COMPANY".COMPANYID IN ( {0}).
    ''' With IsException False the text matches the default ReturnSQL.
    ''' </summary>
    Private Function GetNewReturnSQL(ByVal SubTable As String, ByVal IsException As Boolean) As String
        Return String.Format("SELECT ""{0}"".{0}ID, ""{0}"".* FROM ""{0}"" WHERE " _
                            & IIf(IsException, "NOT", "") & " ""{0}"".{0}ID IN (", BaseTable) _
                             & " {0})"
    End Function

    ''' <summary>
    ''' Each call appends new BaseQuery entries to the shared engine list. Nothing here checks for
    ''' or removes entries that already exist. Each related-table section is skipped when the base
    ''' table is that related table itself.
    ''' </summary>
    Protected Sub LoadMainEntityQueries()
        Dim sql, desc, rtnsql As String
        sql = ""
        desc = ""

        rtnsql = ""

        ' Builds the same text GetNewReturnSQL gives with IsException False, but only when no
        ' subclass has already set ReturnSQL.
        If ReturnSQL = "" Then ReturnSQL = String.Format("SELECT ""{0}"".{0}ID, ""{0}"".* FROM ""{0}"" WHERE ""{0}"".{0}ID IN (", BaseTable) _
                                                     & " {0})"

        ' The unfiltered query selects every ID of the base table. Its description tells the user
        ' this returns all records.
        sql = String.Format("SELECT ""{0}"".{0}ID FROM ""{0}""", BaseTable)
        desc = String.Format("Returns a list of {0}.  If you do not filter any further, you will receive a list of all of the {0} in the database.", BaseTableDisplayName)

        ' Kept in DefaultQuery as well as added to the engine, so callers can reach the plain
        ' base-table query directly.
        DefaultQuery = New BaseQuery With _
            {.Name = BaseTableDisplayName, .Description = desc, .ReturnEntity = BaseTable, .ReturnSQL = ReturnSQL, .QuerySQL = sql}
        Globals.QueryEngine.BaseQueries.Add(DefaultQuery)

#Region "Activities"
        ' Activity queries are added only when the host framework assembly is version 12.1 or
        ' later. For example, 12.0 is excluded, while 12.1 and 13.0 are included.
        If (System.Reflection.Assembly.GetAssembly(GetType(Act.Framework.ActFramework)).GetName.Version.Major = 12 AndAlso System.Reflection.Assembly.GetAssembly(GetType(Act.Framework.ActFramework)).GetName.Version.Minor >= 1) _
        OrElse System.Reflection.Assembly.GetAssembly(GetType(Act.Framework.ActFramework)).GetName.Version.Major > 12 Then

            ' Skipped when the base table is ACTIVITY itself. Otherwise the join would link
            ' ACTIVITY to a table built from its own name.
            If BaseTable <> "ACTIVITY" Then
                ' For CONTACT this joins ACTIVITY to CONTACT_ACTIVITY to "CONTACT", returning each
                ' contact ID linked to at least one activity.
                sql = String.Format("SELECT ""{0}"".{0}ID FROM ACTIVITY INNER JOIN {0}_ACTIVITY" & _
                                         " ON ACTIVITY.ACTIVITYID = {0}_ACTIVITY.ACTIVITYID INNER JOIN ""{0}""" & _
                                         " ON {0}_ACTIVITY.{0}ID = ""{0}"".{0}ID", BaseTable)
                desc = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to show only {0} " & _
                                     "that have an activity associated with it.  You can further refine this list using the grid " & _
                                     "below.  For example, you can filter to show only {0} that have had an activity within the " & _
                                     "last 90 days by choosing " & _
                                     "TABLE=ACTIVITY, FIELD=Start Date/Time, OPERATOR=Within Last (Days), VALUE=90.", BaseTableDisplayName)
                rtnsql = GetNewReturnSQL("ACTIVITY", False)

                Globals.QueryEngine.BaseQueries.Add(New BaseQuery With _
                    {.Name = BaseTableDisplayName & " with Activities", .Description = desc, .ReturnEntity = BaseTable, .ReturnSQL = rtnsql, .QuerySQL = sql})


                ' The SQL is identical to the "with" variant. The two queries differ only in the
                ' NOT inside ReturnSQL and in QueryEntities, so the result is base records whose
                ' IDs are not in the set of IDs matched through the join.
                sql = String.Format("SELECT ""{0}"".{0}ID FROM ACTIVITY INNER JOIN {0}_ACTIVITY" & _
                                         " ON ACTIVITY.ACTIVITYID = {0}_ACTIVITY.ACTIVITYID INNER JOIN ""{0}""" & _
                                         " ON {0}_ACTIVITY.{0}ID = ""{0}"".{0}ID", BaseTable)
                desc = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to show only {0} " & _
                                     "that do not have an activity associated with it that meets the criteria that you specify below.  " & _
                                     "For example, you can filter to show only {0} that have not had an activity within the " & _
                                     "last 90 days by choosing " & _
                                     "TABLE=ACTIVITY, FIELD=Start Date/Time, OPERATOR=Within Last (Days), VALUE=90.", BaseTableDisplayName)
                rtnsql = GetNewReturnSQL("ACTIVITY", True)

                ' QueryEntities is set only on the "without" variants, naming the related table
                ' that the criteria apply to.
                Globals.QueryEngine.BaseQueries.Add(New BaseQuery With _
                    {.Name = BaseTableDisplayName & " without Activities", .Description = desc, .ReturnEntity = BaseTable, _
                     .ReturnSQL = rtnsql, .QuerySQL = sql, .QueryEntities = New String() {"ACTIVITY"}})

            End If
        End If
#End Region

#Region "History"
        ' History queries follow the activity pattern but are not gated on the framework version.
        If BaseTable <> "HISTORY" Then
            sql = String.Format("SELECT ""{0}"".{0}ID FROM HISTORY INNER JOIN {0}_HISTORY" & _
                                     " ON HISTORY.HISTORYID = {0}_HISTORY.HISTORYID INNER JOIN ""{0}""" & _
                                     " ON {0}_HISTORY.{0}ID = ""{0}"".{0}ID", BaseTable)
            desc = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to show only {0} " & _
                                 "that have an HISTORY associated with it.  You can further refine this list using" & _
                                 " the grid " & _
                                 "below.  For example, you can filter to show only {0} that have had an HISTORY within" & _
                                 " the " & _
                                 "last 90 days by choosing TABLE=HISTORY, FIELD=Start Date/Time, OPERATOR=Within Last " & _
                                 "(Days), VALUE=90.", BaseTableDisplayName)
            rtnsql = GetNewReturnSQL("HISTORY", False)

            Globals.QueryEngine.BaseQueries.Add(New BaseQuery With _
                {.Name = BaseTableDisplayName & " with Histories", .Description = desc, .ReturnEntity = BaseTable, .ReturnSQL = rtnsql, .QuerySQL = sql})

            sql = String.Format("SELECT ""{0}"".{0}ID FROM HISTORY INNER JOIN {0}_HISTORY" & _
                                     " ON HISTORY.HISTORYID = {0}_HISTORY.HISTORYID INNER JOIN ""{0}""" & _
                                     " ON {0}_HISTORY.{0}ID = ""{0}"".{0}ID", BaseTable)
            desc = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to show only {0} " & _
                                 "that do not have an HISTORY associated with it that meets the criteria that you specify below." & _
                                 "  For example, you can filter to " & _
                                 "show only {0} that have not had an HISTORY within" & _
                                 " the " & _
                                 "last 90 days by choosing TABLE=HISTORY, FIELD=Start Date/Time, OPERATOR=Within Last " & _
                                 "(Days), VALUE=90.", BaseTableDisplayName)
            rtnsql = GetNewReturnSQL("HISTORY", True)

            Globals.QueryEngine.BaseQueries.Add(New BaseQuery With _
                {.Name = BaseTableDisplayName & " without Histories", .Description = desc, .ReturnEntity = BaseTable, .ReturnSQL = rtnsql, .QuerySQL = sql, .QueryEntities = New String() {"HISTORY"}})

        End If
#End Region

#Region "Notes"
        ' Note queries repeat the history pattern with NOTE and its {0}_NOTE link table.
        If BaseTable <> "NOTE" Then
            sql = String.Format("SELECT ""{0}"".{0}ID FROM NOTE INNER JOIN {0}_NOTE" & _
                                     " ON NOTE.NOTEID = {0}_NOTE.NOTEID INNER JOIN ""{0}""" & _
                                     " ON {0}_NOTE.{0}ID = ""{0}"".{0}ID", BaseTable)
            desc = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to show only {0} " & _
                                 "that have an NOTE associated with it.  You can further refine this list using" & _
                                 " the grid " & _
                                 "below.  For example, you can filter to show only {0} that have had an NOTE within" & _
                                 " the " & _
                                 "last 90 days by choosing TABLE=NOTE, FIELD=Start Date/Time, OPERATOR=Within Last " & _
                                 "(Days), VALUE=90.", BaseTableDisplayName)
            rtnsql = GetNewReturnSQL("NOTE", False)

            Globals.QueryEngine.BaseQueries.Add(New BaseQuery With _
                {.Name = BaseTableDisplayName & " with Notes", .Description = desc, .ReturnEntity = BaseTable, .ReturnSQL = rtnsql, .QuerySQL = sql})

            sql = String.Format("SELECT ""{0}"".{0}ID FROM NOTE INNER JOIN {0}_NOTE" & _
                                     " ON NOTE.NOTEID = {0}_NOTE.NOTEID INNER JOIN ""{0}""" & _
                                     " ON {0}_NOTE.{0}ID = ""{0}"".{0}ID", BaseTable)
            desc = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to show only {0} " & _
                                 "that do not have an NOTE associated with it " & _
                                 "that meets the criteria that you specify below." & _
                                 "  For example, you can filter to " & _
                                 "show only {0} that have not had an NOTE within" & _
                                 " the " & _
                                 "last 90 days by choosing TABLE=NOTE, FIELD=Start Date/Time, OPERATOR=Within Last " & _
                                 "(Days), VALUE=90.", BaseTableDisplayName)
            rtnsql = GetNewReturnSQL("NOTE", True)

            Globals.QueryEngine.BaseQueries.Add(New BaseQuery With _
                {.Name = BaseTableDisplayName & " without Notes", .Description = desc, .ReturnEntity = BaseTable, _
                 .ReturnSQL = rtnsql, .QuerySQL = sql, .QueryEntities = New String() {"NOTE"}})

        End If
#End Region

#Region "Opportunity"
        ' The opportunity join starts from the base table rather than from the related table. The
        ' "with" variant passes the shared ReturnSQL instead of calling GetNewReturnSQL.
        If BaseTable <> "OPPORTUNITY" Then
            sql = String.Format("SELECT ""{0}"".{0}ID FROM ""{0}"" INNER JOIN" _
                                & " {0}_OPPORTUNITY ON ""{0}"".{0}ID = {0}_OPPORTUNITY.{0}ID" _
                                & " INNER JOIN OPPORTUNITY ON {0}_OPPORTUNITY.OPPORTUNITYID = OPPORTUNITY.OPPORTUNITYID", BaseTable)
            desc = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to show only {0} " & _
                                 "that have an opportunity associated with it.  You can further refine this list using" & _
                                 " the grid " & _
                                 "below.  For example, you can filter to show only {0} that have an opportunity that was" & _
                                 " created within " & _
                                 "the last 30 days by choosing TABLE=OPPORTUNITY, FIELD=Created On, OPERATOR=Within Last " & _
                                 "(Days), Value=30.", BaseTableDisplayName)

            Globals.QueryEngine.BaseQueries.Add(New BaseQuery With _
                {.Name = BaseTableDisplayName & " with Opportunities", .Description = desc, .ReturnEntity = BaseTable, _
                 .ReturnSQL = ReturnSQL, .QuerySQL = sql})

            sql = String.Format("SELECT ""{0}"".{0}ID FROM ""{0}"" INNER JOIN" _
                    & " {0}_OPPORTUNITY ON ""{0}"".{0}ID = {0}_OPPORTUNITY.{0}ID" _
                    & " INNER JOIN OPPORTUNITY ON {0}_OPPORTUNITY.OPPORTUNITYID = OPPORTUNITY.OPPORTUNITYID", BaseTable)
            desc = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to show only {0} " & _
                                 "that do not have an opportunity associated with it that meets the criteria that you specify below." & _
                                 "  For example, you can filter to show only {0} that do not have an opportunity that was" & _
                                 " created within " & _
                                 "the last 30 days by choosing TABLE=OPPORTUNITY, FIELD=Created On, OPERATOR=Within Last " & _
                                 "(Days), Value=30.", BaseTableDisplayName)

            ' The "without" variant gets a NOT-prefixed return query that is built from BaseTable
            ' alone.
            rtnsql = GetNewReturnSQL("OPPORTUNITY", True)

            Globals.QueryEngine.BaseQueries.Add(New BaseQuery With _
                {.Name = BaseTableDisplayName & " without Opportunities", .Description = desc, .ReturnEntity = BaseTable, _
                 .ReturnSQL = rtnsql, .QuerySQL = sql, .QueryEntities = New String() {"OPPORTUNITY"}})
        End If

#End Region

        'Custom Tables:
        Try
            ' The whole custom-table loop sits in one Try. An exception logs an error and stops
            ' adding further custom-table queries, but the built-in queries already added stay in
            ' the list.
            For Each ctb As TeldaFen.CustomTable In Globals.Designer.CTM.CustomTables
                Dim IsValidCondition As Boolean = False
                ' Only CONTACT, COMPANY, GROUP and OPPORTUNITY base tables can gain custom-table
                ' queries, each gated by the matching AllowedLinkTo flag. Any other base table
                ' skips every custom table.
                Select Case BaseTable

                    Case "CONTACT"
                        IsValidCondition = ctb.AllowedLinkToContact
                    Case "COMPANY"
                        IsValidCondition = ctb.AllowedLinkToCompany
                    Case "GROUP"
                        IsValidCondition = ctb.AllowedLinkToGroup
                    Case "OPPORTUNITY"
                        IsValidCondition = ctb.AllowedLinkToOpportunity
                    Case Else
                        IsValidCondition = False
                End Select
                'If part of condition:
                If IsValidCondition Then


                    ' Example: a custom table named "Service Calls" with BaseTable CONTACT gives
                    ' uName "SERVICE CALLS", nospace "SERVICECALLS", custKey "SERVICECALLSID" and
                    ' link table "CONTACT_SERVICECALLS".
                    Dim uName As String = ctb.Name.ToUpper
                    Dim nospace As String = uName.Replace(" ", "")
                    Dim custKey As String = nospace & "ID"
                    Dim fullcttable As String = String.Format("{1}_{0}", nospace, BaseTable)
                    ' The link-table name is cut to its first 27 characters. For example,
                    ' OPPORTUNITY plus "_" plus a 20-character name is 32 characters and loses its
                    ' last 5.
                    fullcttable = fullcttable.Substring(0, Math.Min(27, fullcttable.Length))

                    ' Joins the base table to the link table on the base ID, then to the custom
                    ' table on the custom key. The custom table is referenced by its quoted
                    ' upper-case name with spaces kept, while the key column has spaces removed.
                    sql = String.Format("SELECT ""{3}"".""{3}ID"" FROM ""{3}"" INNER JOIN ""{1}"" ON ""{3}"".""{3}ID"" = ""{1}"".{3}ID" _
                         & " INNER JOIN ""{0}"" ON ""{1}"".{2} = ""{0}"".{2}", uName, fullcttable, custKey, BaseTable)
                    ' Relationships without a ChildTableField are not joined. LEFT OUTER joins are
                    ' used, so base rows are not dropped when no related row exists.
                    For Each rel As TeldaFen.Relationship In ctb.Relationships

                        'Add the relationships that are not blocked:
                        If rel.ChildTableField IsNot Nothing Then
                            'Include the parent table
                            If rel.ParentTableName.ToUpper <> uName Then
                                ' For a parent table "Sales Region", tblname becomes
                                ' "SALESREGIONID". The parent is joined under an alias equal to
                                ' the child field name, matching the custom table's column of that
                                ' name to the parent's ID.
                                Dim tblname As String = rel.ParentTableName.ToUpper.Replace(" ", "") & "ID"
                                Dim pFieldName As String = rel.ChildTableFieldName.ToUpper
                                Dim pTableName As String = rel.ParentTableName.ToUpper
                                sql += String.Format(" LEFT OUTER JOIN ""{0}"" AS ""{1}"" ON ""{2}"".""{1}"" = ""{1}"".""{3}""", pTableName, pFieldName, uName, tblname)

                            Else
                                ' When the custom table is itself the parent, the child table is
                                ' joined on its field equal to the custom table's key column.
                                Dim cTable As String = rel.ChildTableName.ToUpper
                                Dim cField As String = rel.ChildTableFieldName.ToUpper
                                sql += String.Format(" LEFT OUTER JOIN ""{0}"" ON ""{0}"".""{1}"" = ""{2}"".""{3}""", cTable, cField, uName, custKey)
                            End If
                        End If

                    Next rel

                    desc = String.Format("Returns a list of {0}.  The {0} will be automatically filtered to " & _
                                      "show {0} that have a {1} record associated with it.  You can further refine this list by " _
                                      & "using the grid below.  For example, you can filter to show only {0} " _
                                      & "that have a {1} record that was " _
                                      & "created within " & _
                                      "the last 30 days by choosing TABLE={1}, FIELD=Created On, OPERATOR=Within Last " & _
                                      "(Days), Value=30.", BaseTableDisplayName, uName)
                    ' The "with" query for a custom table uses ReturnSQL unchanged.
                    Globals.QueryEngine.BaseQueries.Add(New BaseQuery With _
                            {.Name = BaseTableDisplayName & " with " & ctb.DisplayName, .Description = desc, .ReturnEntity = BaseTable, _
                             .ReturnSQL = ReturnSQL, .QuerySQL = sql})


                    '---------------------------------------------------------------------------------------------------
                    'With No Custom Table Record
                    desc = String.Format("Returns a list of {0}.  The {0} " _
                                       & "will be automatically filtered to " _
                                       & "show {0} that do not " _
                                       & "have a {1} record associated with it.  You can further refine this" _
                                       & " list by " _
                                       & "using the grid below.  For example, you can filter to show only {0} " _
                                       & "that do not have a {1} record that was " _
                                       & "created within " & _
                                       "the last 30 days by choosing TABLE={1}, FIELD=Created On, OPERATOR=Within Last " & _
                                       "(Days), Value=30.", BaseTableDisplayName, uName)
                    ' The "without" query reuses the same QuerySQL and turns every "WHERE" in
                    ' ReturnSQL into "WHERE NOT". The default ReturnSQL has exactly one WHERE.
                    ' Unlike the built-in tables, no QueryEntities is set here.
                    rtnsql = ReturnSQL.Replace("WHERE", "WHERE NOT")
                    Globals.QueryEngine.BaseQueries.Add(New BaseQuery With _
                            {.Name = BaseTableDisplayName & " without " & ctb.DisplayName, .Description = desc, .ReturnEntity = BaseTable, _
                             .ReturnSQL = rtnsql, .QuerySQL = sql})


                End If
            Next ctb
        Catch ex As Exception
            Logging.WriteToLog("There was an error loading custom entities.", Logging.DiagnosticLevel.ErrorLog, ex)

        End Try


    End Sub

    ''' <summary>
    ''' Overridable hook. The base only loads the entity queries, so subclasses can add more before
    ''' or after that call.
    ''' </summary>
    Public Overridable Sub LoadQueries()
        LoadMainEntityQueries()
    End Sub

    ''' <summary>
    ''' Each Get creates a new dialog that is handed this component's QueryItems. When the version
    ''' check fails, the user sees a message and the property returns Nothing, which callers must
    ''' handle.
    ''' </summary>
    Public Overrides ReadOnly Property PropertiesForm() As System.Windows.Forms.Form
        Get
            If Globals.IsVersionAllowed Then
                Dim aq As New Norreren.AdvancedQuery.AdvancedQuery(Globals.QueryEngine)
                aq.QueryItems = QueryItems
                AddHandler aq.Closing, AddressOf aq_Closing
                Return aq
            Else
                MsgBox("This feature is not available in this version of Act!", MsgBoxStyle.OkOnly, "Feature Not Available.")
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Detaches itself first, so a repeated close does not run this handler twice. The dialog's
    ''' QueryItems is copied back only on an OK result.
    ''' </summary>
    Private Sub aq_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        RemoveHandler CType(sender, System.Windows.Forms.Form).Closing, AddressOf aq_Closing
        Dim aq As Norreren.AdvancedQuery.AdvancedQuery
        aq = CType(sender, Norreren.AdvancedQuery.AdvancedQuery)
        If aq.DialogResult = Windows.Forms.DialogResult.OK Then
            QueryItems = aq.QueryItems
        End If

    End Sub

    ''' <summary>
    ''' Returns the first field whose name contains RECORD_MANAGER, or Nothing. The CType requires
    ''' Fields to be an ArrayList at run time.
    ''' </summary>
    Public Overrides ReadOnly Property fdRecordManager() As IField
        Get

            For Each fld As OLEDBField In CType(Fields, ArrayList)
                If fld.Name.Contains("RECORD_MANAGER") Then Return fld
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Recomputed on every access from the current query's base query, so it follows any change to
    ''' QueryItems.
    ''' </summary>
    Public Overrides ReadOnly Property Fields() As System.Collections.ICollection
        Get
            Return ACTComponentController.GetAdvancedQueryColumns(QueryItems.BaseQuery)
        End Get
    End Property

    ''' <summary>
    ''' Returns the first field matching both Table and DisplayName, or Nothing. The
    ''' non-short-circuit And evaluates both comparisons every time.
    ''' </summary>
    Protected Function GetField(Table As String, DisplayName As String) As OLEDBField
        For Each fld As OLEDBField In Fields
            If fld.Table = Table And fld.DisplayName = DisplayName Then Return fld
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Writes an ACTComponent element with a Type attribute, containing a child element named after
    ''' ComponentType. The SelectedMultiName attributes are written only when it is set, and the XML
    ''' attribute carries the query items serialized by the engine as a string.
    ''' </summary>
    Public Overrides Sub Serialize(ByRef xw As System.Xml.XmlWriter)
        xw.WriteStartElement("ACTComponent")

        xw.WriteAttributeString("Type", ComponentType)
        xw.WriteStartElement(ComponentType.ToString)
        If SelectedMultiName IsNot Nothing Then
            xw.WriteAttributeString("SelectedMultiName.Name", SelectedMultiName.Name)
            xw.WriteAttributeString("SelectedMultiName.Description", SelectedMultiName.Description)

        End If
        xw.WriteAttributeString("XML", Globals.QueryEngine.SerializeQueryItems(QueryItems))
        xw.WriteEndElement()


        xw.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Reads forward until the reader's LocalName equals ComponentType. That element both triggers
    ''' loading and ends the loop, because the reader is still positioned on it when the Until test
    ''' runs.
    ''' </summary>
    Public Overrides Sub Deserialize(ByVal reader As System.Xml.XmlReader)
        Dim xData As String
        Do
            reader.Read()
            If reader.NodeType = Xml.XmlNodeType.Element Then
                xData = reader.LocalName
                If xData <> "ACTComponent" Then
                    Select Case xData
                        Case ComponentType.ToString

                            Dim n As String = reader("SelectedMultiName.Name")
                            Dim d As String = reader("SelectedMultiName.Description")

                            ' A missing or empty name attribute leaves the current
                            ' SelectedMultiName unchanged rather than clearing it.
                            If Not String.IsNullOrEmpty(n) Then
                                Dim nd As New NameDescriptionPair
                                nd.Name = n
                                nd.Description = d
                                SelectedMultiName = nd
                            End If

                            Dim aqItems As String = reader("XML")
                            QueryItems = Globals.QueryEngine.DeserializeQueryItems(aqItems)


                    End Select
                End If

            End If


        Loop Until reader.LocalName = ComponentType.ToString
    End Sub

    ''' <summary>
    ''' Cache used only through the setter. The getter never stores its query result, so each Get
    ''' reruns the query until a caller assigns a value.
    ''' </summary>
    Private _Components As System.Collections.ICollection
    Public Overrides Property Components() As System.Collections.ICollection
        Get
            If _Components Is Nothing Then
                If Globals.QueryEngine IsNot Nothing Then
                    ' Announces the start of data retrieval. The matching completion event is
                    ' raised before each return in the getter's query path.
                    onRetrieveDataBegin(Me, New EventArgs)
                    Dim sql As String = ""
                    Try


                        'Get basic SQL
                        'For KPIs, the functions on the advanced query's columns
                        'are executed in SQL.
                        If ParentPanel Is Nothing OrElse _
                            (ParentPanel.DisplayStyle Is Nothing OrElse _
                            (ParentPanel.DisplayStyle IsNot Nothing AndAlso _
                             ParentPanel.DisplayStyle.StyleType <> "KPI")) Then
                            ' Taken when there is no panel, no display style, or a style other
                            ' than KPI; the query items are turned into SQL unchanged.
                            sql = Globals.QueryEngine.BuildSQLFromQueryItems(QueryItems)

                        Else


                            ' KPI path: the query becomes a subquery that is aggregated in SQL.
                            ' When the KPI has no columns, sql stays empty, nothing is executed
                            ' and Nothing is returned.
                            Dim aq As UltraACTAQKPI = ParentPanel.DisplayStyle
                            Dim sqlSubquery As String = Globals.QueryEngine.BuildSQLFromQueryItems(QueryItems)
                            Dim acols As List(Of ListColumn) = aq.Columns

                            If acols IsNot Nothing AndAlso acols.Count > 0 Then
                                'remove unused columns from SQL
                                sqlSubquery = RemoveUnusedColumnsFromSQL(sqlSubquery, New ArrayList(acols))

                                Dim groupByFields As New List(Of String)
                                For Each fld As IField In aq.GroupByFields
                                    groupByFields.Add(fld.Name)
                                Next

                                ' Example: group-by fields REGION and STATUS give "REGION,STATUS".
                                ' With FunctionType Count the SQL becomes SELECT REGION,STATUS,
                                ' Count(*) AS [Count] FROM (subquery) AS T GROUP BY REGION,STATUS.
                                Dim groupBy As String = String.Join(",", groupByFields.ToArray)


                                If aq.FunctionType = "Count" Then

                                    sql = String.Format("SELECT {2}, Count(*) AS [Count] FROM ({0}) AS T GROUP BY {2}", sqlSubquery, BaseTable, groupBy)
                                Else
                                    ' The measured field is the column at index NumKPIFields. For
                                    ' FunctionType Sum and a measure AMOUNT this yields
                                    ' Sum(AMOUNT) AS [Sum].
                                    Dim measure As String = aq.Columns.Item(aq.NumKPIFields).Field.Name


                                    sql = String.Format("SELECT {2}, {3}({4}) AS [{3}] FROM ({0}) AS T GROUP BY {2}", sqlSubquery, BaseTable, groupBy, aq.FunctionType, measure)
                                End If

                            End If
                        End If

                    Catch ex As Exception
                        ' Only an exception with exactly this message is swallowed, leaving sql
                        ' empty so the getter returns Nothing. Any other exception is rethrown
                        ' with its original stack.
                        If ex.Message <> "Your query is not valid." Then Throw

                    End Try

                    If sql <> "" Then
                        ' List panels run the query with its SELECT list cut down to the columns
                        ' the list displays.
                        If ParentPanel IsNot Nothing AndAlso ParentPanel.DisplayStyle IsNot Nothing AndAlso ParentPanel.DisplayStyle.StyleType = "List" Then
                            Dim ul As UltraList = ParentPanel.DisplayStyle
                            sql = RemoveUnusedColumnsFromSQL(sql, ul.Columns)

                        End If

                        Dim dt As System.Data.DataTable = Nothing

                        Try
                            ' A FailedToParseSQLException is reported to the user and leaves dt as
                            ' Nothing, so the getter falls through to return Nothing. Other
                            ' exceptions propagate to the caller.
                            dt = Globals.QueryEngine.ExecuteSQL(sql)

                        Catch ex2 As FailedToParseSQLException
                            ErrorController.HandleError(ex2, "This dashboard cannot be shown because it contains fields that do not exist.  It may have been created using another database.", False)
                        End Try
                        If dt IsNot Nothing Then
                            ' Rows are copied into an ArrayList, which becomes the panel's
                            ' component collection; an empty table yields an empty list.
                            Dim al As New ArrayList
                            For Each r As DataRow In dt.Rows
                                al.Add(r)
                            Next

                            onRetrieveDataComplete(Me, New EventArgs)
                            Return al
                        End If


                    End If
                End If
                ' This is reached only when no rows are returned. The path that returns rows raises
                ' this above before it exits.
                onRetrieveDataComplete(Me, New EventArgs)
                Return Nothing
            Else
                Return _Components
            End If

        End Get
        Set(ByVal value As System.Collections.ICollection)
            _Components = value
        End Set
    End Property


    ''' <summary>
    ''' Walks the SELECT list before the FROM position, splitting on commas and assuming each comma
    ''' is followed by one space, which is why positions advance by 2. The item before the first
    ''' comma is always kept. Items containing " ASD " are matched by the unquoted field name and
    ''' have ASD rewritten to AS, while other items need the quoted field name. The kept prefix and
    ''' tail come from the upper-cased SQL, and the kept items keep their original case.
    ''' </summary>
    Private Function RemoveUnusedColumnsFromSQL(ByVal SQL As String, ByVal Columns As ArrayList) As String
        Dim NewSQL As String
        Dim USQL As String = UCase(SQL)
        Dim frmloc As Integer = QueryTools.GetFROMLocation(SQL)
        Dim preSQL As String = SQL.Substring(0, frmloc)
        Dim sep As Integer = preSQL.IndexOf(",") + 2
        Dim newstr As String = ""
        ' A sep of 1 means IndexOf found no comma. With only one item in the list, the whole SQL
        ' is returned upper-cased.
        If sep <> 1 Then
            Dim finished As Boolean = False
            Do Until finished
                ' At the last item IndexOf returns -1, making length negative, so the remainder up
                ' to FROM is taken. Example: SELECT "C".CID, "C"."NAME", "C"."CITY" FROM "C" with
                ' only column NAME keeps "C"."NAME" and drops "C"."CITY".
                Dim length As Integer = preSQL.IndexOf(",", sep) - sep
                If length <= 0 Then
                    finished = True
                    length = preSQL.Length - sep
                End If
                Dim f As String = preSQL.Substring(sep, length)

                If f.ToUpper.Contains(" ASD ") Then

                    For Each c As ListColumn In Columns
                        If c.Field IsNot Nothing Then
                            If f.ToUpper.Contains(String.Format("{0}", c.Field.Name.ToUpper)) Then
                                newstr = newstr & f.Replace("ASD", "AS") & ", "
                                Exit For
                            End If
                        End If
                    Next
                Else
                    For Each c As ListColumn In Columns
                        If c.Field IsNot Nothing Then
                            If f.ToUpper.Contains(String.Format("""{0}""", c.Field.Name.ToUpper)) Then
                                newstr = newstr & f & ", "
                                Exit For
                            End If
                        End If
                    Next
                End If
                sep = sep + (length + 2)
            Loop

            If newstr.Length > 0 Then
                newstr = newstr.Substring(0, newstr.Length - 2)
            Else
                ' When no list item matches any column, the method returns Nothing instead of SQL.
                Return Nothing
            End If

            sep = preSQL.IndexOf(",") + 2
            ' Rebuilds the SQL from the text up to and including the first ", ", then the kept
            ' items, then everything from FROM onward.
            NewSQL = USQL.Substring(0, sep) & newstr & " " & USQL.Substring(frmloc)

            Return NewSQL
        Else
            Return USQL
        End If


    End Function


    ''' <summary>
    ''' Takes item 0 of each selected DataRow, which is the ID column in the generated return SQL,
    ''' and converts it to a Guid. A value that is not a Guid fails that conversion.
    ''' </summary>
    Protected Function GetSelectedRecordIDs(ByVal DataRows As System.Collections.ICollection) As List(Of System.Guid)
        Dim ids As New List(Of System.Guid)
        For Each r As DataRow In GetSelectedComponents(DataRows)
            ids.Add(r.Item(0))
        Next
        Return ids
    End Function

    ''' <summary>
    ''' Each selected object must be a ListViewItem, and its Tag holds the data row. Items without a
    ''' Tag are skipped.
    ''' </summary>
    Protected Overridable Function GetSelectedComponents(SelectedObjects As System.Collections.ICollection) As ArrayList
        Dim selected As New ArrayList
        For Each item As ListViewItem In SelectedObjects
            If item.Tag IsNot Nothing Then
                selected.Add(item.Tag)
            End If
        Next
        Return selected
    End Function

    ''' <summary>
    ''' The base cannot resolve an ID to an object and returns Nothing; subclasses override this.
    ''' </summary>
    Public Overridable Function GetComponent(ByVal ID As Guid) As Object
        Return Nothing
    End Function

    ''' <summary>
    ''' The copy is made by serializing this object to a string and deserializing it into a new
    ''' instance of the same runtime type. Only what Serialize writes is carried over
    ''' (SelectedMultiName and QueryItems); cached Components and DefaultQuery are not.
    ''' </summary>
    Public Overrides Function Clone() As IDataComponent
        Dim settings As New System.Xml.XmlWriterSettings
        settings.NewLineChars = ControlChars.NewLine
        settings.Indent = True
        settings.IndentChars = ControlChars.Tab
        Dim sb As New System.Text.StringBuilder
        Dim xw As System.Xml.XmlWriter = Xml.XmlWriter.Create(sb, settings)
        Serialize(xw)
        xw.Flush()

        ' Activator.CreateInstance needs a public parameterless constructor on the runtime type,
        ' so every subclass must provide one.
        Dim qf As IDataComponent = CType(Activator.CreateInstance(Me.GetType()), IDataComponent)
        Dim readSettings As New System.Xml.XmlReaderSettings()
        Dim sr = New System.IO.StringReader(sb.ToString)
        Dim xr = System.Xml.XmlReader.Create(sr, readSettings)

        qf.Deserialize(xr)
        Return qf


    End Function

End Class
