' Members that TeldaFen.Grid (024's own classes: DesignerGridView, the lookup engine, the layout grid of 006)
' calls on the classes it shares with this part.
Imports Act.Framework.MutableEntities

Partial Public Class MetaDataManager
    ''' <summary>
    ''' The metadata manager of the running designer: the one ACTPlugin creates at logon; Nothing before that.
    ''' </summary>
    Public Shared ReadOnly Property Instance As MetaDataManager
        Get
            If Globals.ACTPlugin Is Nothing Then Return Nothing
            Return Globals.ACTPlugin.MetadataManager
        End Get
    End Property
End Class

Partial Public Class Constants
    Public Shared ReadOnly ColumnSettingsFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "EVTAVIK\Norreren")
    Public Const ProgramName As String = "Norreren"
    ''' <summary>
    ''' Copied grid rows go to the clipboard as "Table:name|ID:guid|ID:guid"; pasting reads them back.
    ''' </summary>
    Public Const CopiedTablePrefix As String = "Table:"
    Public Const CustomerId As String = "|ID:"
    Public Const PasteRecordsError As String = "The records could not be pasted."
    Public Const RelationFieldCopyError As String = "A relation field could not be copied."
    Public Const _selected As String = " selected"
    Public Const _WillAddRelationshipsFor As String = "Relationships will be added for {0} record(s). Continue?"
    Public Const _ThereWasAnProblemAddingRelationshipBetweenTheseRecords As String = "There was a problem adding a relationship between these records. Stop? "
    Public Const _Relationships As String = "{0} relationship(s) added."
End Class

Partial Public Class ACTTableManager
    Public ReadOnly Property ContactFields As List(Of MutableEntityFieldDescriptor)
        Get
            Return MetadataManager.ActFwk.Contacts.GetContactFieldDescriptors().Cast(Of MutableEntityFieldDescriptor)().ToList()
        End Get
    End Property

    Public ReadOnly Property CompanyFields As List(Of MutableEntityFieldDescriptor)
        Get
            Return MetadataManager.ActFwk.Companies.GetCompanyFieldDescriptors().Cast(Of MutableEntityFieldDescriptor)().ToList()
        End Get
    End Property

    Public ReadOnly Property GroupFields As List(Of MutableEntityFieldDescriptor)
        Get
            Return MetadataManager.ActFwk.Groups.GetGroupFieldDescriptors().Cast(Of MutableEntityFieldDescriptor)().ToList()
        End Get
    End Property

    Public ReadOnly Property OpportunityFields As List(Of MutableEntityFieldDescriptor)
        Get
            Return MetadataManager.ActFwk.Opportunities.GetOpportunityFieldDescriptors().Cast(Of MutableEntityFieldDescriptor)().ToList()
        End Get
    End Property
End Class

Partial Public Class CustomTable
    ''' <summary>The table's fields as the framework describes them.</summary>
    Public ReadOnly Property CustomFields As List(Of MutableEntityFieldDescriptor)
        Get
            Return Manager.GetCustomEntityFieldDescriptors().Cast(Of MutableEntityFieldDescriptor)().ToList()
        End Get
    End Property

    ''' <summary>The framework's description of the table.</summary>
    Public ReadOnly Property Table As Act.Framework.CustomEntities.CustomEntityDescriptor
        Get
            Return Descriptor
        End Get
    End Property

    ''' <summary>The record with this ID, or Nothing.</summary>
    Public Function GetEntity(ByVal ID As String) As Object
        Return GetRecordByID(ID)
    End Function
End Class

Partial Public Class Relationship
    ''' <summary>The child table's field that holds the parent record's ID.</summary>
    Public ReadOnly Property ReferenceName As String
        Get
            Return ChildTableFieldName
        End Get
    End Property

    Public ReadOnly Property Field As Field
        Get
            Return ChildTableField
        End Get
    End Property

    ''' <summary>The table the child rows point at.</summary>
    Public ReadOnly Property Table As ACTEntity
        Get
            Return ParentTable
        End Get
    End Property

    Public ReadOnly Property DisplayFieldName As String
        Get
            If ParentTableDisplayField Is Nothing Then Return Nothing
            Return ParentTableDisplayField.Name
        End Get
    End Property
End Class

Partial Public Class Field
    ''' <summary>A field of a relationship: it holds the ID of a parent record.</summary>
    Public ReadOnly Property IsRelationField As Boolean
        Get
            Return Relationship IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property Relation As String
        Get
            If Relationship Is Nothing Then Return Nothing
            Return Relationship.RelationshipName
        End Get
    End Property

    ''' <summary>The field its values are read from: the field itself.</summary>
    Public ReadOnly Property SourceField As Field
        Get
            Return Me
        End Get
    End Property

    ''' <summary>Fields of this part are data fields: none is a menu or shown on the detail only.</summary>
    Public ReadOnly Property IsMenu As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsDetailOnly As Boolean
        Get
            Return False
        End Get
    End Property
End Class

Partial Public Class MergeToWord
    ''' <summary>
    ''' Puts the table's records (all of them, or those of the current contact) with their field values on a
    ''' new Excel worksheet, one row each under a row of field names, and shows Excel.
    ''' </summary>
    Public Sub MergeToExcel(ByVal AllRecords As Boolean, ByVal Table As CustomTable)
        Dim Rows As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.CustomEntities.CustomSubEntity)
        Dim CurrentContact As Act.Framework.Contacts.Contact = Nothing
        If Table.ATM.MetadataManager.ActUI IsNot Nothing Then CurrentContact = Table.ATM.MetadataManager.ActUI.ApplicationState.CurrentContact
        If AllRecords OrElse CurrentContact Is Nothing Then
            Rows = Table.GetRows(Nothing)
        Else
            Rows = Table.GetRows(CurrentContact, Nothing)
        End If
        Dim Fields As List(Of MutableEntityFieldDescriptor) = Table.CustomFields
        Dim ExcelApp As New Microsoft.Office.Interop.Excel.Application
        Dim Sheet As Microsoft.Office.Interop.Excel.Worksheet = ExcelApp.Workbooks.Add(Microsoft.Office.Interop.Excel.XlWBATemplate.xlWBATWorksheet).Sheets.Item(1)
        For Col As Integer = 1 To Fields.Count
            Sheet.Cells(1, Col).Value = Fields(Col - 1).DisplayName
        Next
        Dim RowNumber As Integer = 2
        For Each Row As Act.Framework.CustomEntities.CustomSubEntity In Rows
            For Col As Integer = 1 To Fields.Count
                Sheet.Cells(RowNumber, Col).Value = Convert.ToString(Fields(Col - 1).GetValue(Row))
            Next
            RowNumber += 1
        Next
        ExcelApp.Visible = True
    End Sub
End Class

''' <summary>One database table that holds a custom table's fields, with its key column.</summary>
Public Class TableInformation
    Public Property TableName As String
    Public Property IdFieldName As String
End Class

Partial Public Class CustomTable
    Private Const UnderscoreSingle As String = "_"
    Private Const IdSuffix As String = "ID"
    Private _TableInformation As HashSet(Of TableInformation)

    ''' <summary>
    ''' The database tables that hold this table's fields (one per distinct table name), each with the primary
    ''' key column read from INFORMATION_SCHEMA over Act!'s reporting provider; a table without a primary
    ''' key takes its upper-cased name followed by IdSuffix. Read once, on first use.
    ''' </summary>
    Public ReadOnly Property TableInformation As HashSet(Of TableInformation)
        Get
            If _TableInformation IsNot Nothing Then Return _TableInformation
            Dim Names As New HashSet(Of String)
            For Each Field As MutableEntityFieldDescriptor In CustomFields
                Dim t As String = Field.TableName
                If t Is Nothing Then Continue For
                If t.Contains(UnderscoreSingle) Then t = t.Replace(UnderscoreSingle, "")
                If String.IsNullOrEmpty(t) Then Continue For
                Names.Add(t)
            Next
            Dim Result As New HashSet(Of TableInformation)
            ' The provider the connection string names: through OLE DB where it is installed (its ProgID registered),
            ' else the ADO.NET provider the machine registers under that name (system.data's DbProviderFactories).
            Dim ConnectionString As String = ATM.MetadataManager.ActFwk.CurrentACTOLEDB2
            Dim Provider As String = CStr(New Data.Common.DbConnectionStringBuilder With {.ConnectionString = ConnectionString}("Provider"))
            Dim Factory As Data.Common.DbProviderFactory = Data.OleDb.OleDbFactory.Instance
            If Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(Provider) Is Nothing Then Factory = Data.Common.DbProviderFactories.GetFactory(Provider)
            Using Conn As Data.Common.DbConnection = Factory.CreateConnection()
                Conn.ConnectionString = ConnectionString
                Conn.Open()
                For Each TableName As String In Names
                    Dim ti As New TableInformation With {.TableName = TableName}
                    Using cmd As Data.Common.DbCommand = Conn.CreateCommand()
                        cmd.CommandText = "select o.column_name, o.table_name from INFORMATION_SCHEMA.TABLE_CONSTRAINTS t " &
                            "inner join INFORMATION_SCHEMA.KEY_COLUMN_USAGE o on t.table_catalog=o.table_catalog and t.table_schema=o.table_schema and " &
                            "t.constraint_name=o.constraint_name where t.constraint_type = 'PRIMARY KEY' and o.table_name = ?"
                        Dim Parameter As Data.Common.DbParameter = cmd.CreateParameter()
                        Parameter.Value = TableName
                        cmd.Parameters.Add(Parameter)
                        Using dtSchema As New DataTable
                            dtSchema.Load(cmd.ExecuteReader())
                            If dtSchema.Rows.Count = 0 Then
                                ti.IdFieldName = TableName.ToUpper() & IdSuffix
                            ElseIf Not String.IsNullOrEmpty(Convert.ToString(dtSchema.Rows(0)(0))) Then
                                ti.IdFieldName = Convert.ToString(dtSchema.Rows(0)(0))
                            End If
                        End Using
                    End Using
                    Result.Add(ti)
                Next
            End Using
            _TableInformation = Result
            Return _TableInformation
        End Get
    End Property
End Class
