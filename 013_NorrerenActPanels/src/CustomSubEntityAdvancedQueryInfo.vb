' Turns each custom table known to the designer into a selectable advanced-query component.
' MultiNames lists the tables, SelectedMultiName records the pick, and the private CustomTable
' property resolves that pick again on every access. LoadQueries runs each time PropertiesForm is
' read and refills the shared Globals.QueryEngine.BaseQueries list with a plain query plus
' per-link queries, whose SQL is built by GetBaseQuery, CreateQuery and the three join helpers.
' Every generated query selects the table's ID column first, and DoubleClickAction relies on that
' when it reads a grid row. The right-click handlers load the selected records through the table's
' Manager and pass them to delete, navigate, merge or replace-field code.
Imports Act.Shared
Imports Act.Shared.Collections
Imports Norreren.AdvancedQuery
Imports Norreren.Dashboard
Imports Norreren.QueryFramework
Imports Act.Data
Imports Act.Windows.Forms.DataEngine
Imports Act.UI.Windows.Forms.DataEngine
Imports TeldaFen
Imports Norreren.Framework
Imports Act.Framework.CustomEntities

''' <summary>
''' Most members depend on CustomTable, so they only produce results after SelectedMultiName has
''' been set to a name taken from MultiNames.
''' </summary>
Public Class CustomSubEntityAdvancedQueryInfo
    Inherits AdvancedQueryInfo

    ''' <summary>
    ''' Backing store for SelectedMultiName; its Name is the custom table's DisplayName as produced
    ''' by MultiNames.
    ''' </summary>
    Private _SelectedMultiName As NameDescriptionPair
    Private mmeExceptionShown As Boolean

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Advanced Query - Custom Sub Entities"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return ""
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayGroup As String
        Get
            Return "Custom Tables"
        End Get
    End Property
    ''' <summary>
    ''' Builds one pair per custom table, sorted by DisplayName, each with a generated help text.
    ''' Returns an empty list when the designer has no CTM, so callers never receive Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property MultiNames As List(Of NameDescriptionPair)
        Get
            Dim Pairs As New List(Of NameDescriptionPair)
            If Not Globals.Designer.CTM Is Nothing Then
                Dim Tables = (From Table In Globals.Designer.CTM.CustomTables Order By Table.DisplayName).ToList
                For Each CT As CustomTable In Tables
                    Dim s As String = ""
                    s = String.Format("Selecting this will allow you to perform an advanced query on {0}.  This will allow you to take all of the {0} records in the database and filter them to show only the information that you're need to see.", CT.DisplayName.ToLower)
                    Pairs.Add(New NameDescriptionPair With {.Name = CT.DisplayName, .Description = s})
                Next
            End If
            Return Pairs
        End Get
    End Property
    ''' <summary>
    ''' Looked up fresh on each read, so it follows SelectedMultiName at once. It returns Nothing
    ''' until a selection exists, and every caller that tests it relies on that.
    ''' </summary>
    Private ReadOnly Property CustomTable As CustomTable
        Get
            If SelectedMultiName Is Nothing Then Return Nothing
            ' The lookup key is the pair's Name, which MultiNames set to CT.DisplayName. A pair
            ' built any other way must carry the same display name.
            Return Globals.Designer.CTM.CustomTable(SelectedMultiName.Name)
        End Get
    End Property
    Public Overrides Property SelectedMultiName As NameDescriptionPair
        Get
            Return _SelectedMultiName
        End Get
        Set(value As NameDescriptionPair)
            _SelectedMultiName = value
        End Set
    End Property
    Public Overrides ReadOnly Property ComponentType() As Norreren.Globals.ComponentTypes
        Get
            Return Globals.ComponentTypes.CustomSubEntityAdvancedQuery
        End Get
    End Property
    ''' <summary>
    ''' True only when the designer, its CTM and at least one custom table all exist. With zero
    ''' tables the component is not offered.
    ''' </summary>
    Public Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            If Not Globals.Designer Is Nothing Then
                If Not Globals.Designer.CTM Is Nothing Then
                    If Globals.Designer.CTM.CustomTables.Count > 0 Then Return True
                End If
            End If
            Return False
        End Get
    End Property

#Region "Queries"
    ''' <summary>
    ''' Link queries are added first, in the order contact, company, group, opportunity, and only
    ''' for links the table allows. The unlinked base query is added last. Each CreateQuery call
    ''' also adds the relationship-based variants for that link.
    ''' </summary>
    Public Overrides Sub LoadQueries()
        '---Load the base profile
        Globals.QueryEngine.BaseQueries.Clear()
        If Not CustomTable Is Nothing Then
            If Not Globals.QueryEngine Is Nothing Then
                Globals.QueryEngine.BaseQueries.Clear()
                Dim BaseName As String = CustomTable.Name.ToUpper

                If CustomTable.AllowedLinkToContact Then CreateQuery("CONTACT", "Contacts")
                If CustomTable.AllowedLinkToCompany Then CreateQuery("COMPANY", "Companies")
                If CustomTable.AllowedLinkToGroup Then CreateQuery("GROUP", "Groups")
                If CustomTable.AllowedLinkToOpportunity Then CreateQuery("OPPORTUNITY", "Opportunities")

                Dim Description As String = String.Format("This query will return a list of all of the {0} records in the database.  You will be able to query and use fields in this table only.  You can further refine this list by using the grid below.", BaseName.ToLower)
                ' The "base" option makes GetBaseQuery skip every relationship that has a child
                ' field, and it adds no LINK keyword, so this query reads only the custom table
                ' itself.
                Globals.QueryEngine.BaseQueries.Add(New Norreren.QueryFramework.BaseQuery With {
                    .Name = CustomTable.DisplayName,
                    .Description = Description,
                    .ReturnEntity = CustomTable.DisplayName,
                    .QuerySQL = Me.GetBaseQuery("base")
                })
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the query list on every read, so the form always shows queries for the currently
    ''' selected table. Returns Nothing when no table is selected or no query engine exists.
    ''' </summary>
    Public Overrides ReadOnly Property PropertiesForm() As Form
        Get
            If Not CustomTable Is Nothing Then
                If Not Globals.QueryEngine Is Nothing Then
                    LoadQueries()
                    Return MyBase.PropertiesForm
                End If
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' The handler removes itself first, so it runs once per form instance. The query items are
    ''' copied back only when the form closed with OK; a cancel leaves the existing QueryItems
    ''' untouched.
    ''' </summary>
    Private Sub aq_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim AQ As Norreren.AdvancedQuery.AdvancedQuery
        Dim f As Form
        f = CType(sender, Form)
        RemoveHandler f.Closing, AddressOf aq_Closing
        AQ = CType(sender, Norreren.AdvancedQuery.AdvancedQuery)
        If AQ.DialogResult = DialogResult.OK Then
            Me.QueryItems = AQ.QueryItems
        End If
    End Sub
    ''' <summary>
    ''' Options is a keyword string tested with case-sensitive Contains. "base" suppresses joins for
    ''' relationships that have a child field, "LINK X" enables the join through table X's link
    ''' table, and "NO X" vetoes joins to X. For table "Service Call" with a contact relationship
    ''' and Options "LINK CONTACT base", the result is SELECT "SERVICE CALL"."SERVICECALLID",
    ''' "SERVICE CALL".*, "CONTACT".* FROM "SERVICE CALL" INNER JOIN "CONTACT_SERVICECALL" ... INNER
    ''' JOIN "CONTACT" ....
    ''' </summary>
    Private Function GetBaseQuery(Options As String) As String
        Dim BaseName As String = CustomTable.Name.ToUpper
        ' Spaces are stripped only for the ID column name. "SERVICE CALL" keeps its space as the
        ' quoted table name but yields the key "SERVICECALLID".
        Dim BaseField As String = BaseName.Replace(" ", "") & "ID"
        Dim SQLJoins As String = ""

        '---Join all of the top level tables
        Dim Joins As New List(Of String)
        ' Relationships with a ChildTableField link through a field on one of the two tables.
        ' Those without one link through a separate table named PARENT_CHILD, which the else
        ' branch joins.
        For Each newR As Relationship In CustomTable.Relationships
            If Not newR.ChildTableField Is Nothing Then

                If Not Options.Contains("base") Then

                    '---This is a field on this table
                    '#If NO Is in the options then we will not join the table.  All of the rules will be in the higher level queries but well be replaced with "0 = 0"

                    If newR.ParentTableName.ToUpper <> BaseName Then

                        '---Join in the parent table.  Ensure that we set the Joins flag to indicate not to create and additional join in the sub query
                        Dim BaseTableID As String = newR.ParentTableName.ToUpper.Replace(" ", "") & "ID"
                        ' The parent table is aliased by the child field name, so columns from it
                        ' are addressed through that field's name.
                        Dim BaseTableName As String = newR.ChildTableFieldName.ToUpper
                        Dim LinkEntityName As String = newR.ParentTableName.ToUpper
                        If Not Options.Contains("NO " & LinkEntityName) Then
                            ' Names recorded in Joins later become extra "alias".* entries in the
                            ' select list.
                            Joins.Add(BaseTableName)
                            SQLJoins &= String.Format(" LEFT OUTER JOIN ""{0}"" AS ""{1}"" ON ""{2}"".""{1}"" = ""{1}"".""{3}""", LinkEntityName, BaseTableName, BaseName, BaseTableID)
                        End If

                    Else

                        '---Join the related linked table
                        Dim LinkField As String = newR.ChildTableName.ToUpper
                        Dim LinkFieldKey As String = newR.ChildTableFieldName.ToUpper
                        If Not Options.Contains("NO " & LinkField) Then SQLJoins &= String.Format(" LEFT OUTER JOIN ""{0}"" ON ""{0}"".""{1}"" = ""{2}"".""{3}""", LinkField, LinkFieldKey, BaseName, BaseField)
                    End If
                End If
            Else

                '---This is a table below this level.  We need to join it to all of the base record
                Dim LinkTableName As String = newR.ChildTableName.ToUpper
                Dim LinkTableNoSpaces As String = LinkTableName.Replace(" ", "")
                Dim LinkTableID As String = LinkTableNoSpaces & "ID"
                Dim BaseTableNoSpaces As String = newR.ParentTableName.ToUpper
                Dim BaseTableID As String = BaseTableNoSpaces & "ID"
                Dim BaseTable As String = String.Format("{0}_{1}", newR.ParentTableName.ToUpper, LinkTableNoSpaces)
                ' The link table name is capped at 27 characters. For example,
                ' "OPPORTUNITY_EQUIPMENTRENTALS" is 28 characters and becomes
                ' "OPPORTUNITY_EQUIPMENTRENTAL". GetParentTableSQLJoin applies the same cap, so
                ' both build the same name.
                BaseTable = BaseTable.Substring(0, Math.Min(BaseTable.Length, 27))
                Dim LinkEntityName As String = newR.ParentTableName.ToUpper
                ' Both conditions must hold: an explicit "LINK X" and no "NO X". Plain "base"
                ' therefore never pulls in the link tables.
                If Not Options.Contains("NO " & LinkEntityName) AndAlso Options.Contains("LINK " & LinkEntityName) Then
                    ' First the link table is joined on the custom table's ID, then the parent
                    ' table on the parent's ID. The INNER joins drop custom records that have no
                    ' link to that parent.
                    SQLJoins &= String.Format(" INNER JOIN ""{5}"" ON ""{5}"".""{3}"" = ""{4}"".""{3}"" INNER JOIN ""{0}"" ON ""{0}"".""{2}"" = ""{5}"".""{2}""", newR.ParentTableName.ToUpper, LinkTableNoSpaces, BaseTableID, LinkTableID, LinkTableName, BaseTable)
                    Joins.Add(newR.ParentTableName.ToUpper)
                End If
            End If
        Next

        '---Join all of the extra fields
        Dim Fields As String = ""
        For Each FieldName As String In Joins
            Fields &= String.Format(", ""{0}"".*", FieldName)
        Next

        ' The ID column is placed first and repeated inside ".*", which keeps column 0 of every
        ' row the record ID.
        GetBaseQuery = String.Format("SELECT ""{0}"".""{1}"", ""{0}"".*{2} FROM ""{0}""{3}",
                                     BaseName,
                                     BaseField,
                                     Fields,
                                     SQLJoins)
    End Function
    ''' <summary>
    ''' Adds the query for records linked to MainEntity, then two queries for each relationship
    ''' where this table holds a field pointing elsewhere, and one for each relationship where
    ''' another table points here. MainEntity must be an upper-case entity name such as "CONTACT",
    ''' because it is spliced into table names and option keywords.
    ''' </summary>
    Private Sub CreateQuery(MainEntity As String, MainEntityDisplayPlurl As String)
        Dim BaseName As String = CustomTable.Name.ToUpper
        Dim Description As String = ""
        Description = String.Format("This query will return a list of all of the {0} records that are linked to {1}.  You will be able to query and use fields in the {0} table and the {2} table.  You can further refine this list by using the grid below.", BaseName.ToLower, MainEntityDisplayPlurl.ToLower, MainEntity.ToLower)
        Dim Q As New Norreren.QueryFramework.BaseQuery With {
            .Name = CustomTable.DisplayName & " linked to " & MainEntityDisplayPlurl.ToLower,
            .Description = Description,
            .ReturnEntity = CustomTable.DisplayName,
            .QuerySQL = Me.GetBaseQuery("LINK " & MainEntity & " base")
        }
        ' Only the contact-linked query becomes DefaultQuery. If contact links are not allowed,
        ' this class never sets it.
        If MainEntity = "CONTACT" Then DefaultQuery = Q
        Globals.QueryEngine.BaseQueries.Add(Q)

        '---Now create a query for all of the tables linked to this table with a linked field on it
        For Each newR In CustomTable.Relationships
            If Not newR.ChildTableField Is Nothing Then

                '---Set the variables
                Dim BaseTableNoSpaces As String = BaseName.Replace(" ", "")
                ' When the parent differs from this table, this table holds the linking field.
                ' Otherwise another table points at this one.
                If newR.ParentTableName.ToUpper <> BaseName Then
                    Dim FieldName As String
                    If Not newR.ChildTableField Is Nothing AndAlso Not newR.ChildTableField.FieldAlias Is Nothing Then
                        FieldName = newR.ChildTableField.FieldAlias.ToUpper
                    Else
                        FieldName = newR.ChildTableFieldName.ToUpper
                    End If
                    Dim FieldName2 As String = newR.ChildTableFieldName.ToLower

                    '---Ok, this is a different table which is linked to this one via a parent field.
                    Description = String.Format("This query will return a list of all of the {0} records that are linked to {1} and also have the {2} field filled in.  You will be able to query and use fields in the {0}, {4} (via the {2} field), and {3} tables.  You can further refine this list by using the grid below.", BaseName.ToLower, MainEntityDisplayPlurl.ToLower, FieldName2, MainEntity.ToLower, newR.ParentTableName.ToLower)
                    ' The alias from GetParentTableSQLJoin is unquoted MainEntity & "1", for
                    ' example CONTACT1, so it is written the same unquoted way in the select list.
                    ' The INNER join keeps only rows whose linking field is filled.
                    Dim SQL As String = String.Format("SELECT ""{0}"".""{5}ID"", ""{0}"".*, ""{2}"".*, {4}.* FROM ""{0}"" {1} {3}", BaseName, GetParentCustomTableSQLJoin(newR), FieldName2, GetParentTableSQLJoin(MainEntity), MainEntity & "1", BaseTableNoSpaces)
                    Globals.QueryEngine.BaseQueries.Add(New Norreren.QueryFramework.BaseQuery With {
                        .Name = String.Format("{0} linked to {1} and a {2} record", CustomTable.DisplayName, MainEntityDisplayPlurl.ToLower, FieldName2),
                        .Description = Description,
                        .ReturnEntity = CustomTable.DisplayName,
                        .QuerySQL = SQL
                    })

                    '---Ok, this is a different table which is linked to this one via a parent field.
                    Description = String.Format("This query will return a list of all of the {0} records that are linked to {1} and also do not have the {2} field filled in.  You will be able to query and use fields in the {0}, {4} (via the {2} field), and {3} tables.  You can further refine this list by using the grid below.", BaseName.ToLower, MainEntityDisplayPlurl.ToLower, FieldName2, MainEntity.ToLower, newR.ParentTableName.ToLower)
                    ' QuerySQL returns only the base ID column, through the same inner joins as
                    ' the "filled" query.
                    SQL = String.Format("SELECT ""{0}"".""{5}ID"" FROM ""{0}"" {1} {3}", BaseName, GetParentCustomTableSQLJoin(newR), FieldName, GetParentTableSQLJoin(MainEntity), MainEntity, BaseTableNoSpaces)
                    ' "({0})" is appended after String.Format, so the literal {0} survives in
                    ' ReturnSQL. NOT IN then returns linked records whose ID is absent from the ID
                    ' list.
                    Dim R2 As String = String.Format("SELECT ""{0}"".""{3}ID"", ""{0}"".*, ""{2}"".* FROM ""{0}"" {1} WHERE ""{0}"".""{3}ID"" NOT IN ", BaseName, GetParentTableSQLJoin(MainEntity), MainEntity & "1", BaseTableNoSpaces) & "({0})"
                    Globals.QueryEngine.BaseQueries.Add(New Norreren.QueryFramework.BaseQuery With {
                        .Name = String.Format("{0} linked to {1} and are not linked to a {2} record", CustomTable.DisplayName, MainEntityDisplayPlurl.ToLower, FieldName2),
                        .Description = Description,
                        .ReturnEntity = CustomTable.DisplayName,
                        .QuerySQL = SQL,
                        .ReturnSQL = R2
                    })
                Else
                    '---This table is linking to this table from the base table.
                    Dim LinkField As String = newR.ChildTableName.ToUpper

                    '---Create a query to return all of the records of the "child" table.
                    Description = String.Format("This query will return a list of all of the {0} records that are linked to {1} and also have {2} records linked to them.  You will be able to query and use fields in the {0}, {3}, and {2} tables.  You can further refine this list by using the grid below.", BaseName.ToLower, MainEntityDisplayPlurl.ToLower, LinkField.ToLower, MainEntity.ToLower)
                    ' This is the mirror of the NOT IN case: IN keeps linked records whose ID
                    ' appears in the ID list from QuerySQL.
                    Dim r2 As String = String.Format("SELECT ""{0}"".""{3}ID"", ""{0}"".*, ""{2}"".* FROM ""{0}"" {1} WHERE ""{0}"".""{3}ID"" IN ", BaseName, GetParentTableSQLJoin(MainEntity), MainEntity & "1", BaseTableNoSpaces) & "({0})"
                    ' The child table is joined by its field matching this table's ID, so only
                    ' records that at least one child row points at survive.
                    Dim SQL As String = String.Format("SELECT ""{0}"".""{5}ID"" FROM ""{0}"" {1} {3}", BaseName, GetChildCustomTableSQLJoin(newR), LinkField, GetParentTableSQLJoin(MainEntity), MainEntity, BaseTableNoSpaces)
                    Globals.QueryEngine.BaseQueries.Add(New Norreren.QueryFramework.BaseQuery With {
                        .Name = String.Format("{0} linked to {1} and contains {2} records", CustomTable.DisplayName, MainEntityDisplayPlurl.ToLower, LinkField.ToLower),
                        .Description = Description,
                        .ReturnEntity = CustomTable.DisplayName,
                        .QuerySQL = SQL,
                        .ReturnSQL = r2
                    })
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' For ParentTable "CONTACT" and table "SERVICE CALL", this returns INNER JOIN
    ''' "CONTACT_SERVICECALL" ON "CONTACT_SERVICECALL"."SERVICECALLID" = "SERVICE
    ''' CALL"."SERVICECALLID" INNER JOIN "CONTACT" AS CONTACT1 ON CONTACT1."CONTACTID" =
    ''' "CONTACT_SERVICECALL"."CONTACTID". The suffix "1" keeps the entity table distinct from other
    ''' joins of the same table.
    ''' </summary>
    Private Function GetParentTableSQLJoin(ParentTable As String) As String
        Dim BaseTableName As String = CustomTable.Name.ToUpper
        Dim BaseTableNoSpaces As String = BaseTableName.Replace(" ", "")
        Dim BaseTableID As String = BaseTableNoSpaces & "ID"
        Dim LinkTableID As String = ParentTable & "ID"
        Dim BaseTable As String = String.Format("{0}_{1}", ParentTable, BaseTableNoSpaces)
        BaseTable = BaseTable.Substring(0, Math.Min(BaseTable.Length, 27))
        GetParentTableSQLJoin = String.Format(" INNER JOIN ""{5}"" ON ""{5}"".""{3}"" = ""{4}"".""{3}"" INNER JOIN ""{0}"" AS {0}1 ON {0}1.""{2}"" = ""{5}"".""{2}""", ParentTable, BaseTableNoSpaces, LinkTableID, BaseTableID, BaseTableName, BaseTable)
    End Function
    ''' <summary>
    ''' Joins the table named by the relationship's parent, aliased by the child field name. The
    ''' custom table's linking column, which is the field alias when one exists, must equal the
    ''' parent's ID.
    ''' </summary>
    Private Function GetParentCustomTableSQLJoin(Relationship As Relationship) As String
        Dim BaseTableID As String = Relationship.ParentTableName.ToUpper.Replace(" ", "") & "ID"
        Dim LinkTableField As String
        If Not Relationship.ChildTableField Is Nothing AndAlso Not Relationship.ChildTableField.FieldAlias Is Nothing Then
            LinkTableField = Relationship.ChildTableField.FieldAlias.ToUpper
        Else
            LinkTableField = Relationship.ChildTableFieldName
        End If
        Dim LinkTable As String = Relationship.ParentTableName.ToUpper
        GetParentCustomTableSQLJoin = String.Format(" INNER JOIN ""{0}"" AS ""{4}"" ON ""{2}"".""{1}"" = ""{4}"".""{3}""", LinkTable, LinkTableField, CustomTable.Name.ToUpper, BaseTableID, Relationship.ChildTableFieldName)
    End Function
    ''' <summary>
    ''' Joins the child table wherever its linking field equals the parent table's ID. Callers use
    ''' it only when the parent is the selected custom table.
    ''' </summary>
    Private Function GetChildCustomTableSQLJoin(Relationship As Relationship) As String
        Dim BaseField As String = Relationship.ParentTableName.ToUpper.Replace(" ", "") & "ID"
        Dim ChildTableField As String = Relationship.ChildTableFieldName.ToUpper

        Dim LinkTable As String = Relationship.ChildTableName.ToUpper
        GetChildCustomTableSQLJoin = String.Format(" INNER JOIN ""{0}"" ON ""{0}"".""{1}"" = ""{4}"".""{3}""", LinkTable, ChildTableField, CustomTable.Name.ToUpper, BaseField, Relationship.ParentTableName.ToUpper)
    End Function
#End Region

#Region "Fields"
    ''' <summary>
    ''' Returns the first field whose internal Name contains "RECORD_MANAGER", or Nothing if there
    ''' is none. It assumes Fields is an ArrayList of OLEDBField, and the cast fails otherwise.
    ''' </summary>
    Public Overrides ReadOnly Property fdRecordManager As IField
        Get
            Dim mySortedFields As ArrayList = CType(Fields, ArrayList)
            For Each fdVisible As OLEDBField In mySortedFields
                If fdVisible.Name.Contains("RECORD_MANAGER") Then Return fdVisible
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Puts the record-manager column first when one exists, then adds at most five other fields at
    ''' width 100, skipping audit, manager and privacy fields by display name. For fields Name,
    ''' Create Date, Status, Amount, Private, Notes, Due and Owner, the result is Name, Status,
    ''' Amount, Notes and Due, and the loop stops before Owner.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultFields As System.Collections.ICollection
        Get
            Dim d As New ArrayList
            If Not fdRecordManager Is Nothing Then d.Add(New ListColumn(fdRecordManager, 100))
            Dim i As Integer = 0
            Dim mySortedFields As ArrayList = CType(Fields, ArrayList)
            For Each fdVisible As OLEDBField In mySortedFields
                If Not fdVisible.DisplayName.Contains("Create Date") AndAlso
              Not fdVisible.DisplayName.Contains("Record Creator") AndAlso
              Not fdVisible.DisplayName.Contains("Edit Date") AndAlso
              Not fdVisible.DisplayName.Contains("Last Edited By") AndAlso
              Not fdVisible.DisplayName.Contains("Record Manager") AndAlso
              fdVisible.DisplayName <> "Manager" AndAlso
              Not fdVisible.DisplayName.Contains("Private") Then
                    d.Add(New ListColumn(fdVisible, 100))
                    i += 1
                    If i >= 5 Then Exit For
                End If
            Next
            Return d
        End Get
    End Property
    Public Overrides ReadOnly Property DefaultGraphCategoryField As IField
        Get
            Return GetField(CustomTable.Name, "Record Manager")
        End Get
    End Property
    Public Overrides ReadOnly Property DefaultGraphGroupField As IField
        Get
            Return Nothing
        End Get
    End Property
#End Region

#Region "Actions"
    ''' <summary>
    ''' Column 0 of the row is the record ID, because every generated query selects it first. A
    ''' string is parsed as a Guid, and a Guid is used as is. Any other type, such as DBNull, leaves
    ''' ID as Guid.Empty.
    ''' </summary>
    Public Overrides Sub DoubleClickAction(ByVal Component As Object)
        '---Open up the manager for the Component
        If Not Globals.ACTUI Is Nothing AndAlso Not CustomTable Is Nothing Then
            Dim cs As New TeldaFen.UIHelper(Globals.Designer)
            Dim ID As Guid
            Dim o = CType(Component, System.Data.DataRow)(0)
            If o.GetType Is GetType(String) Then
                ID = New Guid(o.ToString)
            ElseIf o.GetType Is GetType(Guid) Then
                ID = CType(o, Guid)
            End If
            Dim cse As CustomEntityList(Of CustomSubEntity) = CustomTable.Manager.GetCustomEntitiesByID(Nothing, New Guid() {ID})
            ' The entity list holds the single requested record, so index 0 opens it.
            cs.OpenRecord(CustomTable, cse, 0)
        End If
    End Sub
    ''' <summary>
    ''' Delete and the merge, email and replace entries are always offered. The go-to entries need
    ''' Globals.ACTUI and follow the same link permissions LoadQueries checks. Entries titled "-"
    ''' carry no handler.
    ''' </summary>
    Default Public Overrides ReadOnly Property RightClickActions(ByVal SampleData As System.Collections.ICollection) As System.Collections.Generic.List(Of RightClickAction)
        Get
            Dim Actions As New List(Of RightClickAction)

            Actions.Add(New RightClickAction("Delete " & CustomTable.DisplayName,
                                             My.Resources.Delete,
                                             AddressOf DeleteCustomSubEntity))
            Actions.Add(New RightClickAction("-", Nothing))
            If Not Globals.ACTUI Is Nothing Then
                If CustomTable.AllowedLinkToContact Then Actions.Add(New RightClickAction("Go to Contact", My.Resources.ACTContact, AddressOf GoToContact))
                If CustomTable.AllowedLinkToCompany Then Actions.Add(New RightClickAction("Go to Company", My.Resources.ACTCompany, AddressOf GoToCompany))
                If CustomTable.AllowedLinkToGroup Then Actions.Add(New RightClickAction("Go to Groups", My.Resources.ACTGroup, AddressOf GoToGroup))
                If CustomTable.AllowedLinkToOpportunity Then Actions.Add(New RightClickAction("Go to Opportunities", My.Resources.ACTOpportunity, AddressOf GoToOpportunity))
            End If
            Actions.Add(New RightClickAction("-", Nothing))
            Actions.Add(New RightClickAction("Merge to Word", My.Resources.WordExport, AddressOf MergeToWord))
            Actions.Add(New RightClickAction("Send Email Merge", My.Resources.Mail, AddressOf SendEmail))
            Actions.Add(New RightClickAction("Replace Field Values", AddressOf ReplaceFieldValues))
            Return Actions
        End Get
    End Property

    ''' <summary>
    ''' Each record is deleted inside its own Try, so one failure is reported through
    ''' ErrorController and the remaining records are still processed. Nothing happens without a
    ''' selection or when the user answers No.
    ''' </summary>
    Private Sub DeleteCustomSubEntity(sender As Object, e As RightClickAction.RightClickActionEventArgs)
        '---Delete the records
        If GetSelectedComponents(e.SelectedObjects).Count > 0 Then
            If MsgBox("Warning: This will delete all selected " & CustomTable.DisplayName & ".  Are you sure that you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim IDs As List(Of System.Guid) = GetSelectedRecordIDs(e.SelectedObjects)
                For Each item In CustomTable.Manager.GetCustomEntitiesByID(Nothing, IDs.ToArray)
                    If Not item Is Nothing Then
                        Try
                            CustomTable.Manager.DeleteCustomEntity(item)
                        Catch ex As Exception
                            ErrorController.HandleError(ex, "Could not delete item")
                        End Try
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Contact IDs from all selected records are merged without duplicates. Reflection then finds
    ''' the public two-argument SetCurrentContactList overload by its exact parameter types and
    ''' calls it with the list and its lookup. More than one contact opens the list view and exactly
    ''' one opens the detail view. With none, the empty list is still set but no view changes.
    ''' </summary>
    Private Sub GoToContact(sender As Object, e As RightClickAction.RightClickActionEventArgs)
        If GetSelectedComponents(e.SelectedObjects).Count > 0 Then
            Dim Contacts As New ArrayList
            Dim IDs As List(Of System.Guid) = GetSelectedRecordIDs(e.SelectedObjects)
            For Each item In CustomTable.Manager.GetCustomEntitiesByID(Nothing, IDs.ToArray)
                If Not item Is Nothing AndAlso Not item.GetContacts Is Nothing Then
                    For Each C As Act.Framework.Contacts.Contact In item.GetContacts
                        If Not Contacts.Contains(C.ID) Then Contacts.Add(C.ID)
                    Next
                End If
            Next
            Dim NewC As Act.Framework.Contacts.ContactList = Globals.ACTApp.Contacts.GetContactsByID(Nothing, CType(Contacts.ToArray(GetType(Guid)), Guid()))
            Dim t As System.Type = GetType(Act.UI.ActApplicationState)
            Dim par(1) As Type
            par(0) = GetType(Act.Framework.Contacts.ContactList)
            par(1) = GetType(Act.Framework.Contacts.IContactSource)
            Dim m As System.Reflection.MethodInfo = t.GetMethod("SetCurrentContactList", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public, Nothing, par, Nothing)
            m.Invoke(Globals.ACTUI.ApplicationState, New Object() {NewC, Globals.ACTApp.Lookups.LookupContacts(NewC)})
            If Contacts.Count > 1 Then
                Globals.ACTUI.UIContactManager.ShowListView()
            ElseIf Contacts.Count = 1 Then
                Globals.ACTUI.UIContactManager.ShowDetailView()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Company IDs are gathered without duplicates. Several companies replace the current list and
    ''' show it. A single company is selected with ShowCompany before the detail view opens, so that
    ''' view shows the right record.
    ''' </summary>
    Private Sub GoToCompany(sender As Object, e As RightClickAction.RightClickActionEventArgs)
        If GetSelectedComponents(e.SelectedObjects).Count > 0 Then
            Dim CL As New ArrayList
            Dim IDs As List(Of System.Guid) = GetSelectedRecordIDs(e.SelectedObjects)
            For Each item In CustomTable.Manager.GetCustomEntitiesByID(Nothing, IDs.ToArray)
                If Not item Is Nothing AndAlso Not item.GetCompanies Is Nothing Then
                    For Each C As Act.Framework.Companies.Company In item.GetCompanies
                        If Not CL.Contains(C.ID) Then CL.Add(C.ID)
                    Next
                End If
            Next
            Dim NewC As Act.Framework.Companies.CompanyList = Globals.ACTApp.Companies.GetCompaniesByID(Nothing, CType(CL.ToArray(GetType(Guid)), Guid()))
            If CL.Count > 0 Then
                If CL.Count > 1 Then
                    Globals.ACTUI.ApplicationState.CurrentCompanyList = NewC
                    Globals.ACTUI.UICompanyManager.ShowListView()
                ElseIf CL.Count = 1 Then
                    Globals.ACTUI.UICompanyManager.ShowCompany(NewC(0))
                    Globals.ACTUI.UICompanyManager.ShowDetailView()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the company pattern for groups. With no linked groups, neither view is changed.
    ''' </summary>
    Private Sub GoToGroup(sender As Object, e As RightClickAction.RightClickActionEventArgs)
        If GetSelectedComponents(e.SelectedObjects).Count > 0 Then
            Dim CL As New ArrayList
            Dim IDs As List(Of System.Guid) = GetSelectedRecordIDs(e.SelectedObjects)
            For Each item In CustomTable.Manager.GetCustomEntitiesByID(Nothing, IDs.ToArray)
                If Not item Is Nothing AndAlso Not item.GetGroups Is Nothing Then
                    For Each C As Act.Framework.Groups.Group In item.GetGroups
                        If Not CL.Contains(C.ID) Then CL.Add(C.ID)
                    Next
                End If
            Next
            Dim NewC As Act.Framework.Groups.GroupList = Globals.ACTApp.Groups.GetGroupsByID(Nothing, CType(CL.ToArray(GetType(Guid)), Guid()))
            If CL.Count > 1 Then
                Globals.ACTUI.ApplicationState.CurrentGroupList = NewC
                Globals.ACTUI.UIGroupManager.ShowListView()
            ElseIf CL.Count = 1 Then
                Globals.ACTUI.UIGroupManager.ShowGroup(NewC(0))
                Globals.ACTUI.UIGroupManager.ShowDetailView()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the company pattern for opportunities: a list view for several, and the selected
    ''' record in detail view for one.
    ''' </summary>
    Private Sub GoToOpportunity(sender As Object, e As RightClickAction.RightClickActionEventArgs)
        If GetSelectedComponents(e.SelectedObjects).Count > 0 Then
            Dim CL As New ArrayList
            Dim IDs As List(Of System.Guid) = GetSelectedRecordIDs(e.SelectedObjects)
            For Each item In CustomTable.Manager.GetCustomEntitiesByID(Nothing, IDs.ToArray)
                If Not item Is Nothing AndAlso Not item.GetOpportunities Is Nothing Then
                    For Each C As Act.Framework.Opportunities.Opportunity In item.GetOpportunities
                        If Not CL.Contains(C.ID) Then CL.Add(C.ID)
                    Next
                End If
            Next
            Dim NewC As Act.Framework.Opportunities.OpportunityList = Globals.ACTApp.Opportunities.GetOpportunitiesByID(Nothing, CType(CL.ToArray(GetType(Guid)), Guid()))
            If CL.Count > 1 Then
                Globals.ACTUI.ApplicationState.CurrentOpportunities = NewC
                Globals.ACTUI.UIOpportunityManager.ShowListView()
            ElseIf CL.Count = 1 Then
                Globals.ACTUI.UIOpportunityManager.ShowOpportunity(NewC(0))
                Globals.ACTUI.UIOpportunityManager.ShowDetailView()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The entities are copied into an ArrayList to match BeginMerge's parameter. The merge type is
    ''' the only difference from SendEmail.
    ''' </summary>
    Private Sub MergeToWord(sender As Object, e As RightClickAction.RightClickActionEventArgs)
        Dim IDs As List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)
        Dim cl As CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity) = CustomTable.Manager.GetCustomEntitiesByID(Nothing, IDs.ToArray)
        Dim CS As New ArrayList
        For Each c As Act.Framework.CustomEntities.CustomSubEntity In cl
            CS.Add(c)
        Next
        Dim Merger = New TeldaFen.MergeToWord(Globals.Designer)
        Merger.BeginMerge(CS, CustomTable, "", TeldaFen.MergeToWord.MergeTypes.Word)
    End Sub
    Private Sub SendEmail(sender As Object, e As RightClickAction.RightClickActionEventArgs)
        Dim IDs As List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)
        Dim cl As CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity) = CustomTable.Manager.GetCustomEntitiesByID(Nothing, IDs.ToArray)
        Dim CS As New ArrayList
        For Each c As Act.Framework.CustomEntities.CustomSubEntity In cl
            CS.Add(c)
        Next
        Dim Merger = New TeldaFen.MergeToWord(Globals.Designer)
        Merger.BeginMerge(CS, CustomTable, "", TeldaFen.MergeToWord.MergeTypes.Email)
    End Sub
    ''' <summary>
    ''' The dialog receives both the table and the loaded entities, so the field choices and the
    ''' records to change come from the same table.
    ''' </summary>
    Private Sub ReplaceFieldValues(sender As Object, e As RightClickAction.RightClickActionEventArgs)
        Dim IDs As List(Of Guid) = GetSelectedRecordIDs(e.SelectedObjects)
        Dim cl As CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity) = CustomTable.Manager.GetCustomEntitiesByID(Nothing, IDs.ToArray)
        With New TeldaFen.ReplaceField(Globals.Designer)
            .CustomTable = CustomTable
            .Entities = cl
            .ShowDialog()
        End With
    End Sub
#End Region

#Region "Serialization"
    ''' <summary>
    ''' Makes a copy by writing this component to XML and reading that XML into a fresh instance of
    ''' the runtime type. Activator.CreateInstance needs a public parameterless constructor, and
    ''' only state that Serialize writes carries over to the copy.
    ''' </summary>
    Public Overrides Function Clone() As Norreren.IDataComponent
        Dim s As New Xml.XmlWriterSettings()
        s.NewLineChars = ControlChars.CrLf
        s.Indent = True
        s.IndentChars = ControlChars.Tab
        Dim b As New Text.StringBuilder()
        Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(b, s)
        Serialize(writer)
        writer.Flush()
        Dim x As IDataComponent = CType(System.Activator.CreateInstance(Me.GetType()), IDataComponent)
        Dim readerSettings As New Xml.XmlReaderSettings()
        Dim reader As Xml.XmlReader = Xml.XmlReader.Create(New System.IO.StringReader(b.ToString()), readerSettings)
        x.Deserialize(reader)
        Return x
    End Function
#End Region
End Class
