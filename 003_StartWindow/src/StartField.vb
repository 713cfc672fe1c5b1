' Holds one filter field of the start window: a query field with a display type and a list of
' choices. The constructor fills the choices when none are given. It first tries fixed lists from
' ActStartController chosen by data type, table name and field name, and otherwise uses the
' framework pick list of the matching field descriptor. The OLEDBField is built from QuerySQL on
' its first read, so QuerySQL and QueryField must be set before TableAlias, OLEDBField or ToString
' is used.
Imports Norreren.QueryFramework
Imports Norreren.ActPanels
Imports Act.Framework.ComponentModel

Public Class StartField
    Implements System.ComponentModel.INotifyPropertyChanged
    Public Enum ControlDisplayType
        None
        SingleSelect
        MultiSelect
    End Enum

    ''' <summary>
    ''' Query text that the OLEDBField getter parses to find this field's alias and table alias.
    ''' </summary>
    Public Property QuerySQL As String
    Public Property QueryField As Field
    Public Property DisplayType As ControlDisplayType
        Get
            Return _DisplayType
        End Get
        Set(value As ControlDisplayType)
            _DisplayType = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("DisplayType"))
            ' Change notices are also raised under the three enum member names, so anything bound
            ' to those names reads them again after every change.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("None"))
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SingleSelect"))
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("MultiSelect"))
        End Set
    End Property
    Public ReadOnly Property TableAlias As String
        Get
            ' Reading this can trigger the lazy OLEDBField build, which needs QuerySQL.
            Return OLEDBField.Table
        End Get
    End Property
    Private _DisplayType As ControlDisplayType
    Private _TableAlias As String

    Public Property OLEDBField As OLEDBField
        Get
            If _OLEDBField Is Nothing Then
                ' Select-star columns are expanded into named fields before parsing, so a field
                ' reached only through "*" can still be matched.
                Dim Fields As List(Of QueryField) = Norreren.QueryFramework.QueryTools.GetFieldsFromQuery(Globals.QueryEngine, QueryTools.ConvertSelectStarFieldsToNormalFields(Globals.QueryEngine, QuerySQL))
                ' The first parsed field whose FunctionColumn equals QueryField's is used.
                Dim F = Fields.Find(Function(Candidate) Candidate.Field.FunctionColumn = QueryField.FunctionColumn)
                ' The alias and table alias come from the parsed query, while the display name and
                ' data type come from QueryField. The result is cached until the setter replaces
                ' it.
                _OLEDBField = New OLEDBField(F.FieldAlias, F.QueryTable.TableAlias, QueryField.DisplayName, QueryField.ActDataType, F)
            End If

            Return _OLEDBField
        End Get
        Set(value As OLEDBField)
            ' Assigning Nothing here makes the next read rebuild the field from QuerySQL.
            _OLEDBField = value
        End Set
    End Property

    Private _OLEDBField As OLEDBField


    ReadOnly Property DisplayName As String
        Get
            Return QueryField.DisplayName
        End Get
    End Property

    ReadOnly Property DataType As String
        Get
            Return QueryField.ActDataType
        End Get
    End Property

    Public Property Options As List(Of OptionItem)
        Get
            Return _Options
        End Get
        Set(value As List(Of OptionItem))
            _Options = value
        End Set
    End Property

    Private _Options As List(Of OptionItem)

    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged


    Sub New(Field As Field, DisplayType As ControlDisplayType, Options As List(Of OptionItem))
        ' Any exception during the lookup ends it quietly, leaving whatever had been assigned so
        ' far.
        Try
            Me.QueryField = Field
            Me.DisplayType = DisplayType
            Me.Options = Options

            If Me.Options Is Nothing Then
                ' This is a case-insensitive substring test, so a type of "DateTime" or "Time"
                ' also gets the date list. The branches are tried in order and the first match
                ' wins.
                If Field.ActDataType.ToLower.Contains("date") OrElse Field.ActDataType.ToLower.Contains("time") Then
                    Me.Options = ActStartController.GetDateList
                ElseIf Field.DisplayName = "Record Manager" Then
                    Me.Options = ActStartController.GetUserList
                ElseIf Field.DisplayName = "History Type" AndAlso Field.Table.DisplayName = "History" Then
                    Me.Options = ActStartController.GetHistoryTypesList
                ElseIf Field.DisplayName = "Activity Type" Then
                    Me.Options = ActStartController.GetActivityTypeList
                ElseIf Field.Table.DisplayName = "Opportunity" AndAlso Field.DisplayName = "Status" Then
                    Me.Options = ActStartController.GetOppStatusList
                ElseIf Field.Table.DisplayName = "Opportunity" AndAlso Field.DisplayName = "Process" Then
                    Me.Options = ActStartController.GetOppProcessesList
                ElseIf Field.Table.DisplayName = "Opportunity" AndAlso Field.DisplayName = "Stage" Then
                    Me.Options = ActStartController.GetOppStageList
                ElseIf Field.Table.DisplayName = "User" AndAlso Field.DisplayName = "Name" Then
                    Me.Options = ActStartController.GetUserList
                Else
                    ' For any other field, the framework descriptor with the same display name is
                    ' looked up. If it has no pick list, Options stays Nothing.
                    Dim DBField = GetFieldDescriptor(Me.QueryField)
                    If DBField IsNot Nothing Then
                        Dim PickList = Globals.QueryEngine.TableController.ActFwk.PickLists.GetPickList(DBField)
                        If PickList IsNot Nothing Then
                            Me.Options = New List(Of OptionItem)
                            For Each Item As Act.Framework.PickLists.PickListItem In PickList.Items
                                ' Only each item's Value is kept, converted with CStr.
                                Dim R As New OptionItem(CStr(Item.Value))
                                Me.Options.Add(R)
                            Next
                        End If
                    End If
                End If

            End If


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Chooses the descriptor set from the table's provider view name. The name is upper-cased, so
    ''' "Contact" and "CONTACT" both match. The function returns the first descriptor whose display
    ''' name equals the field's, or Nothing.
    ''' </summary>
    Private Function GetFieldDescriptor(Field As Field) As DBFieldDescriptor
        Dim FieldDescriptors() As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

        Select Case Field.Table.ProviderViewName.ToUpper
            Case "CONTACT"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Contacts.GetFieldDescriptors
            Case "COMPANY"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Companies.GetFieldDescriptors
            Case "GROUP"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Groups.GetFieldDescriptors
            Case "OPPORTUNITY"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Opportunities.GetFieldDescriptors
            Case "HISTORY"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Histories.GetFieldDescriptors
            Case "NOTE"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Notes.GetFieldDescriptors
            Case "ACTIVITY"
                FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.Activities.GetFieldDescriptors
            ' USER and CONTACT CONTACT get no descriptors, so fields on them end with no pick-list
            ' options.
            Case "USER"
                FieldDescriptors = Nothing
            Case "CONTACT CONTACT"
                FieldDescriptors = Nothing
            Case Else
                Try
                    ' Any other view is treated as a custom sub-entity named by the table's
                    ' display name. If that lookup throws, the function returns Nothing.
                    FieldDescriptors = Globals.QueryEngine.TableController.ActFwk.CustomEntities.GetSubEntityManager(Of Act.Framework.CustomEntities.CustomSubEntity)(Field.Table.DisplayName).GetFieldDescriptors
                Catch
                    Return Nothing
                End Try
        End Select

        If FieldDescriptors IsNot Nothing Then
            For Each FieldDescriptor In FieldDescriptors
                ' This is an exact, case-sensitive comparison, so "city" would not match "City".
                If FieldDescriptor.DisplayName = Field.DisplayName Then
                    Return FieldDescriptor
                End If
            Next
        End If

        Return Nothing
    End Function


    Public Overrides Function ToString() As String
        ' For example, a TableAlias of "Contact" and a DisplayName of "City" give "Contact -
        ' City".
        Return TableAlias & " - " & DisplayName
    End Function
End Class
