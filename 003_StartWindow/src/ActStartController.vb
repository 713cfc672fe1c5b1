Imports System.IO
Imports System.Xml
Imports Norreren
Imports Norreren.ActPanels
Imports Act.Framework

''' <summary>
''' The start controller the Dash finds in this plug-in: a start tile of an empty cell opens the
''' start window on the Act! entities, and the panel built there takes the cell.
''' </summary>
Public Class ActStartController
    Implements IStartController

    ''' <summary>
    ''' The display style the start tile asked for: the chart, the KPI or the list.
    ''' </summary>
    Public Property DisplayStyle As Type

    Private _Entities As List(Of GeneralStartEntity)

    ''' <summary>
    ''' The advanced query entities, one per custom sub-entity table too, each with its search
    ''' fields: those saved in Start.xml beside the global settings, else the preset ones.
    ''' </summary>
    Public ReadOnly Property Entities As List(Of GeneralStartEntity)
        Get
            If _Entities Is Nothing Then
                _Entities = New List(Of GeneralStartEntity)
                Dim Saved = LoadFieldSettings()
                Const Multi = StartField.ControlDisplayType.MultiSelect, One = StartField.ControlDisplayType.SingleSelect
                AddEntity(Saved, "Contact", GetType(ContactAdvancedQuery), {"Contact", "Record Manager", Multi}, {"Contact", "ID/Status", One}, {"Contact", "Create Date", One})
                AddEntity(Saved, "Company", GetType(CompanyAdvancedQueryInfo), {"Company", "Record Manager", Multi}, {"Company", "Create Date", One})
                AddEntity(Saved, "Group", GetType(GroupAdvancedQueryInfo), {"Group", "Record Manager", Multi})
                AddEntity(Saved, "History", GetType(HistoryAdvancedQuery), {"History", "History Type", Multi}, {"History", "Record Manager", Multi}, {"History", "Start Date/Time", One})
                AddEntity(Saved, "Note", GetType(NoteAdvancedQueryInfo), {"Note", "Record Manager", Multi}, {"Note", "Create Date", One})
                AddEntity(Saved, "Product", GetType(ProductAdvancedQuery))
                Dim SubEntities = New CustomSubEntityAdvancedQueryInfo().MultiNames
                If SubEntities IsNot Nothing Then
                    For Each SubEntity As NameDescriptionPair In SubEntities
                        AddEntity(Saved, SubEntity.Name, GetType(CustomSubEntityAdvancedQueryInfo), {SubEntity.Name, "Record Manager", Multi})
                    Next
                End If
            End If
            Return _Entities
        End Get
    End Property

    ''' <summary>
    ''' Fields are given as {table display name, field, display type}; the saved fields of the
    ''' entity replace them.
    ''' </summary>
    Private Sub AddEntity(Saved As XmlElement, Name As String, DataComponentType As Type, ParamArray Fields As Object()())
        Dim Entity As New GeneralStartEntity(Name, DataComponentType, Nothing)
        Dim SavedFields = If(Saved Is Nothing, Nothing, Saved.Item(Name.Replace(" ", "___")))
        If SavedFields IsNot Nothing Then
            For Each Field As XmlElement In SavedFields.GetElementsByTagName("Field")
                Entity.AddField(ViewName(Field.GetAttribute("Table")), Field.GetAttribute("FieldName"), CInt(Field.GetAttribute("DisplayType")))
            Next
        Else
            For Each Field In Fields
                Entity.AddField(ViewName(Field(0)), Field(1), Field(2))
            Next
        End If
        _Entities.Add(Entity)
    End Sub

    ''' <summary>
    ''' The view name AddField looks the table up by, for a table's display name.
    ''' </summary>
    Private Shared Function ViewName(DisplayName As String) As String
        Dim Table = GetTable(DisplayName)
        Return If(Table Is Nothing, DisplayName, Table.ProviderViewName)
    End Function

    ''' <summary>
    ''' The General element of Start.xml, as StartControl saves it, or Nothing without one.
    ''' </summary>
    Private Function LoadFieldSettings() As XmlElement
        Try
            Dim FileName = IO.Path.GetDirectoryName(Norreren.Globals.GlobalSettingsPath) + "\Start.xml"
            If Not File.Exists(FileName) Then Return Nothing
            Dim Doc As New XmlDocument
            Doc.Load(FileName)
            Return Doc.DocumentElement.Item("General")
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Opens the start window for the chosen tile ("List", "Graph" or "KPI") and gives back its
    ''' panel, which holds no component when the window is closed without building one.
    ''' </summary>
    Public Function Begin(Panel As BasePanel, SelectedType As String) As BasePanel Implements IStartController.Begin
        Select Case SelectedType
            Case "Graph" : DisplayStyle = GetType(ACTGraphControl)
            Case "KPI" : DisplayStyle = GetType(UltraACTAQKPI)
            Case Else : DisplayStyle = GetType(ACTUltraListControl)
        End Select
        Dim Form As New StartForm With {.Controller = Me}
        Form.ShowDialog()
        Return Form.StartControl1.NewPanel
    End Function

#Region "Option lists"

    Public Shared ReadOnly Property ActFwk As ActFramework
        Get
            Return Norreren.ActPanels.Globals.QueryEngine.TableController.ActFwk
        End Get
    End Property

    ''' <summary>
    ''' The query engine's table of that display name; Nothing without it or without an engine.
    ''' </summary>
    Public Shared Function GetTable(DisplayName As String) As Norreren.QueryFramework.Table
        Dim Engine = Norreren.ActPanels.Globals.QueryEngine
        If Engine Is Nothing Then Return Nothing
        Return Engine.TableController.Tables.FirstOrDefault(Function(t) t.DisplayName = DisplayName)
    End Function

    ''' <summary>
    ''' The date words the query items read as ranges.
    ''' </summary>
    Public Shared Function GetDateList() As List(Of OptionItem)
        Dim Result As New List(Of OptionItem)
        For Each Name In {"Yesterday", "Today", "Tomorrow", "Last Week", "This Week", "Next Week", "Last Month", "This Month", "Next Month",
                          "Last Year", "This Year", "Next Year", "Last 30 Days", "Last 90 Days", "Next 30 Days", "Next 90 Days"}
            Result.Add(New OptionItem(Name))
        Next
        Return Result
    End Function

    Public Shared Function GetUserList() As List(Of OptionItem)
        Return (From User In ActFwk.Users.GetAllUsers Select New OptionItem(User.DisplayName)).ToList
    End Function

    Public Shared Function GetHistoryTypesList() As List(Of OptionItem)
        Return (From HistoryType In ActFwk.Histories.GetHistoryTypes Select New OptionItem(HistoryType.Name)).ToList
    End Function

    Public Shared Function GetActivityTypeList() As List(Of OptionItem)
        Return (From ActivityType In ActFwk.Activities.GetActivityTypes Select New OptionItem(ActivityType.Name)).ToList
    End Function

    Public Shared Function GetOppStatusList() As List(Of OptionItem)
        Return (From Status In {"Open", "Won", "Lost", "Inactive"} Select New OptionItem(Status)).ToList
    End Function

    Public Shared Function GetOppProcessesList() As List(Of OptionItem)
        Return (From Process As Act.Framework.Opportunities.Process In ActFwk.StageManager.Processes Select New OptionItem(Process.Name)).ToList
    End Function

    ''' <summary>
    ''' Each stage grouped under its process.
    ''' </summary>
    Public Shared Function GetOppStageList() As List(Of OptionItem)
        Return (From Process As Act.Framework.Opportunities.Process In ActFwk.StageManager.Processes
                From Stage In Process.Stages Select New OptionItem(Stage.Name, Process.Name)).ToList
    End Function

#End Region

End Class
