Option Strict On
Option Explicit On
Option Infer Off


Imports Act.Framework
Imports System.Data


Public Class TableController

#Region "Declarations"
    Private _OLEDB As New OLEDB
    Private _ActFwk As ActFramework
    Private _Tables As New List(Of Table)
    Private _Fields As New List(Of Field)
    Private _Associations As New List(Of Association)
#End Region

#Region "Accessors"
    Public ReadOnly Property ActFwk() As ActFramework
        Get
            Return _ActFwk
        End Get
    End Property

    Public ReadOnly Property OLEDB() As OLEDB
        Get
            Return _OLEDB
        End Get
    End Property

    Public ReadOnly Property Tables() As List(Of Table)
        Get
            Return _Tables
        End Get
    End Property

    Public ReadOnly Property Fields() As List(Of Field)
        Get
            Return _Fields
        End Get
    End Property

    Public ReadOnly Property Associations() As List(Of Association)
        Get
            Return _Associations
        End Get
    End Property
#End Region

#Region "Constructor"
    Sub New(ByVal ActFwk As ActFramework)
        Try
            _ActFwk = ActFwk
            ' The OLEDB helper is given the framework before any query runs, because the
            ' GetData calls below depend on it.
            Me.OLEDB.ActFwk = ActFwk


            '*** Get all tables and create Table Objects *********************************
            ' 
            ' We are making the assumption that most if not all the database views will
            ' have only one primary key.  The reason we are taking the above assumption
            ' is that these views contain the physical data within them and can be 
            ' connected to via table relationships of views in other databases.
            '
            ' Thus we need to get just the first ordinal of data for each view primary key.
            Using DT As DataTable = Me.OLEDB.GetData("SELECT Act_Tables.PROVIDER_VIEWNAME, " & _
                                                     "ACT_TABLES.DISPLAYNAME, ACT_TABLES.[DESCRIPTION], Act_Primary_Keys.COLUMN_NAME " & _
                                                     "FROM ACT_TABLES LEFT JOIN ACT_PRIMARY_KEYS " & _
                                                     "ON ACT_TABLES.Provider_ViewName = ACT_PRIMARY_KEYS.Table_Name " & _
                                                     "WHERE (Ordinal Is Null Or Ordinal = 1) AND ACT_TABLES.IsDisplayed = 'True'")
                ' A missing result is treated as a failed read from Act!, and no tables or
                ' fields are built.
                If DT IsNot Nothing Then
                    For Each dr As DataRow In DT.Rows
                        ' Instantiate a Table
                        Dim oTable As New Table
                        With oTable
                            .DisplayName = Me.OLEDB.GetValue(dr, "DisplayName")
                            .Description = Me.OLEDB.GetValue(dr, "Description")
                            .ProviderViewName = Me.OLEDB.GetValue(dr, "Provider_ViewName")
                            .PrimaryKey = Me.OLEDB.GetValue(dr, "Column_Name")

                            ' In the case of the ACCOUNT table, it has been renamed to USER in the object model
                            ' The framework has also renamed all the columns from ACCOUNTXXXX to USERXXXX.
                            If .ProviderViewName = "ACCESSOR" Then
                                .DisplayName = "User"
                            End If
                        End With

                        Me.Tables.Add(oTable)
                    Next



                    '*** Get all the fields and create Field Objects *********************************

                    Using DT2 As DataTable = Me.OLEDB.GetData("SELECT ACT_COLUMNS.* FROM ACT_TABLES " & _
                                                              "INNER JOIN ACT_COLUMNS " & _
                                                              "ON ACT_Tables.Provider_ViewName = ACT_Columns.Provider_ViewName " & _
                                                              "WHERE ACT_TABLES.IsDisplayed = 'True'")
                        For Each dr As DataRow In DT2.Rows
                            ' Fields are tied to tables by view name, so every table has to be
                            ' loaded above before this loop runs.
                            Dim oField As New Field(GetTable(Me.OLEDB.GetValue(dr, "Provider_ViewName")))
                            oField.DisplayName = Me.OLEDB.GetValue(dr, "DisplayName")
                            oField.ActDataType = Me.OLEDB.GetValue(dr, "ActDataType")
                            oField.PhysicalDataType = Me.OLEDB.GetValue(dr, "PhyDataType")
                            oField.FunctionColumn = Me.OLEDB.GetValue(dr, "FunctionColumn")
                            oField.PhysicalColumn = Me.OLEDB.GetValue(dr, "Physical_Column")
                            oField.ViewName = Me.OLEDB.GetValue(dr, "ViewName")

                            ' Do not add Hidden Fields to the final collection of fields
                            If Not (HiddenField(oField)) Then

                                'This stuff is needed as i don;t want to show multiple keyid fields.
                                'however any duplicate id field coming from a different table should be added
                                If (oField.ActDataType <> "KeyID" OrElse oField.ViewName.ToUpper = oField.Table.ProviderViewName.ToUpper) Then
                                    ' Each field is stored on its own table's Fields
                                    ' collection.
                                    oField.Table.Fields.Add(oField)
                                End If
                            End If
                        Next
                    End Using
                Else
                    Throw New Exception("No data was recieved from Act!")
                End If
            End Using

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns True for fields to leave out of the query tool. Table names, columns and display
    ''' names are matched exactly, including case, so "Isacknowledged" and "IsAcknowledged"
    ''' count as different names. Tables without a case here keep all their fields.
    ''' </summary>
    Private Function HiddenField(ByVal Field As Field) As Boolean
        Select Case Field.Table.ProviderViewName
            Case "ACCESSOR"
                ' On the ACCESSOR (User) table only the Name field is shown, and every other
                ' column is hidden.
                If (Field.DisplayName = "Name") Then Return False Else Return True
            Case "ACTIVITY"
                ' Activity columns are first checked by their physical column name, then by
                ' display name. Both spellings of the invitation flag are listed.
                Select Case Field.PhysicalColumn
                    Case "TBL_ACCESSOR_ACTIVITY.ISACKNOWLEDGED", "TBL_ACCESSOR_ACTIVITY.ACTIVITYPRIORITYID"
                        Return True
                    Case "TBL_ACTIVITY.ACTIVITYTYPEID", "TBL_ACTIVITY.EXTERNALID"
                        Return True
                    Case Else
                        Select Case Field.DisplayName
                            Case "Isacknowledged", "Isinvitationsent", "Is Invitation Sent", "Isalarmed", "Isbanner", "Isevent", "Istimeless"
                                Return True
                            Case Else
                                Return False
                        End Select
                End Select

                'MR#30042
            Case "OPPORTUNITY"
                Select Case Field.PhysicalColumn
                    Case "TBL_OPPORTUNITY.STATUSNUM"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "GROUP"
                Select Case Field.DisplayName
                    Case "Hassubgroup"
                        Return True
                    Case Else
                        Return False
                End Select
            Case "HISTORY"
                Select Case Field.DisplayName
                    ' This matches the display name in upper case as it stands, not the
                    ' physical column.
                    Case "HISTORYTYPEID"
                        Return True
                    Case Else
                        Return False
                End Select
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Matching trims spaces and ignores case, so " contact" finds CONTACT. The first match
    ''' wins, and Nothing is returned when no table matches.
    ''' </summary>
    Public Function GetTable(ByVal PViewName As String) As Table
        For Each t As Table In Me.Tables
            If Trim(t.ProviderViewName).ToUpper = Trim(PViewName).ToUpper Then Return t
        Next

        Return Nothing
    End Function
#End Region
End Class
