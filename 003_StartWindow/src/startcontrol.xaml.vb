' Builds a start screen for a selected search entity: it creates the entity's data component,
' loads its queries and wraps each component field in a StartField. Each StartField either reuses
' the entity's own default field or is a new one with no display type. These fields fill the field
' selection panel, the chart and KPI pickers and the search field list. SearchEntitySelected must
' run before LoadSearchFields, because AllStartFields is only created there. The display settings
' of every controller entity can be written to an XML file beside the global settings, and small
' helpers fade elements and convert images.
Imports System.Reflection
Imports Norreren
Imports Norreren.ActPanels
Imports System.Windows.Markup
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Xml
Imports System.IO
Imports System.Text

Public Class StartControl

    Public Property Controller As ActStartController
    Public Owner As System.Windows.Forms.Form

    Public Property NewPanel As New ACTPanel

    Private Selected As GeneralStartEntity
    Private SearchControls As New List(Of SearchFieldControl)
    Public Component As AdvancedQueryInfo
    Private AllStartFields As List(Of StartField)


    ''' <summary>
    ''' Matches the display name exactly and the table display name case-insensitively, and returns
    ''' the first hit or Nothing; Selected must be set and Field must be an OLEDBField, or the cast
    ''' throws.
    ''' </summary>
    Private Function IsFieldInDefaultList(Field As IField) As StartField
        Return Selected.Fields.Where(Function(f) f.DisplayName = Field.DisplayName AndAlso CType(Field, OLEDBField).QueryField.QueryTable.Table.DisplayName.ToLower = f.QueryField.Table.DisplayName.ToLower()).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Fields created for this screen get display type None, so they stay out of the search list
    ''' until their type is changed.
    ''' </summary>
    Private ReadOnly Property VisibleStartFields() As List(Of StartField)
        Get
            Return AllStartFields.Where(Function(sf) sf.DisplayType <> StartField.ControlDisplayType.None).ToList()
        End Get
    End Property

    ''' <summary>
    ''' Each call clears the field panel and both pickers and replaces AllStartFields, so nothing is
    ''' left over from the previous entity.
    ''' </summary>
    Public Sub SearchEntitySelected(SelectedItem As GeneralStartEntity)
        Selected = SelectedItem
        AllStartFields = New List(Of StartField)
        Me.SelectSearchFieldsControl.pnlAllFields.Children.Clear()
        SelectChartControl.Items.Clear()
        SelectKPIControl.Items.Clear()
        ' The component is built from the entity's type through its parameterless constructor.
        Component = Activator.CreateInstance(Selected.DataComponentType)
        ' For a component that serves several names, the entity's name is chosen before
        ' LoadQueries is called.
        If Component.MultiNames IsNot Nothing AndAlso Component.MultiNames.Count > 0 Then
            Component.SelectedMultiName = New Norreren.NameDescriptionPair() With {.Name = Selected.Name}
        End If
        Component.LoadQueries()
        Component.QueryItems.BaseQuery = Component.DefaultQuery


        For Each f As IField In Component.Fields


            Dim sf As StartField = IsFieldInDefaultList(f)

            ' A field that is not among the entity's defaults is looked up in the global table
            ' controller by table and field display name; if that lookup fails, the field still
            ' goes into the chart picker but gets no StartField, KPI entry or panel control.
            If sf Is Nothing Then

                Dim dt As StartField.ControlDisplayType = StartField.ControlDisplayType.None
                Dim fld As QueryFramework.Field = Norreren.ActPanels.Globals.QueryEngine.TableController.GetTable(CType(f, OLEDBField).QueryField.QueryTable.Table.DisplayName).GetField(f.DisplayName)
                If fld IsNot Nothing Then
                    sf = New StartField(fld, dt, Nothing)
                End If
            End If
            If sf IsNot Nothing Then

                ' Every kept field is tied to its OLEDB field and to the SQL of the default query.
                sf.OLEDBField = CType(f, OLEDBField)
                sf.QuerySQL = Component.DefaultQuery.ReturnSQL
                AllStartFields.Add(sf)
                Dim ctl As New SelectFieldControl With {.StartField = sf}
                Me.SelectSearchFieldsControl.AddControl(ctl)
            End If

            SelectChartControl.Items.Add(f)
            If sf IsNot Nothing Then SelectKPIControl.Items.Add(sf)

        Next


        ' The chart picker matches the default category by table and display name, while the KPI
        ' picker matches by OLEDB name and display name; in both the first match wins and the rest
        ' are not checked.
        Dim DefaultCategory = Component.DefaultGraphCategoryField
        If Component.DefaultGraphCategoryField IsNot Nothing Then
            'Set Chart field
            For Each field As IField In Me.SelectChartControl.Items
                If field.Table = DefaultCategory.Table AndAlso field.DisplayName = DefaultCategory.DisplayName Then
                    SelectChartControl.SelectedItem = field
                    Exit For
                End If
            Next

            For Each field As StartField In SelectKPIControl.Items
                If field.OLEDBField.Name = DefaultCategory.Name AndAlso field.DisplayName = DefaultCategory.DisplayName Then
                    SelectKPIControl.SelectedItem = field
                    Exit For
                End If
            Next
        Else
            ' Without a default category, both pickers fall back to the record manager field, and
            ' the KPI picker gets Nothing when no StartField wraps it.
            SelectChartControl.SelectedItem = Component.fdRecordManager
            SelectKPIControl.SelectedItem = AllStartFields.FirstOrDefault(Function(s) Object.Equals(s.OLEDBField, Component.fdRecordManager))
        End If

        LoadSearchFields()
    End Sub


    ''' <summary>
    ''' Rebuilds the search list from scratch; a control whose Field assignment throws is never
    ''' added to either list.
    ''' </summary>
    Public Sub LoadSearchFields()
        SearchFieldsListControl.ClearControls()

        SearchControls.Clear()

        For Each sf As StartField In VisibleStartFields
            Dim ctl As New SearchFieldControl()
            Try
                ctl.Field = sf
                SearchControls.Add(ctl)
                SearchFieldsListControl.AddControl(ctl)
            Catch ex As Exception

            End Try
        Next

    End Sub


    ''' <summary>
    ''' Writes a StartFields root with an XML version and the entry assembly's version. Inside a
    ''' General element, each controller entity gets its own element, its spaces replaced by "___"
    ''' because XML element names cannot contain spaces. It holds one Field element per field with
    ''' table, field name and display type.
    ''' </summary>
    Private Sub SaveFieldSettings()
        Dim Setting = New XmlWriterSettings()
        Setting.NewLineChars = Environment.NewLine
        Setting.Indent = True
        Setting.IndentChars = ControlChars.Tab
        Setting.Encoding = New UTF8Encoding(False)
        Dim Memory = New MemoryStream()
        Dim writer = XmlWriter.Create(Memory, Setting)
        writer.WriteStartElement("StartFields")
        Try
            writer.WriteAttributeString("XMLVersion", "1")
            writer.WriteAttributeString("Version", Assembly.GetEntryAssembly().GetName().Version.ToString())
        Catch
            writer.WriteAttributeString("Version", "0.0")
        End Try
        writer.WriteStartElement("General")

        For Each entity In Controller.Entities

            writer.WriteStartElement(entity.Name.Replace(" ", "___"))

            For Each field In entity.Fields

                writer.WriteStartElement("Field")
                writer.WriteAttributeString("Table", field.QueryField.Table.DisplayName)
                writer.WriteAttributeString("FieldName", field.QueryField.DisplayName)
                writer.WriteAttributeString("DisplayType", field.DisplayType)
                writer.WriteEndElement()
            Next

            writer.WriteEndElement()
        Next

        ' Closes General and then the StartFields root.
        writer.WriteEndElement()
        writer.WriteEndElement()
        writer.Flush()
        ' The buffer is decoded as UTF-8 text and written to Start.xml in the folder of the global
        ' settings path, replacing any earlier file.
        Dim sw = New StreamWriter(IO.Path.GetDirectoryName(Norreren.Globals.GlobalSettingsPath) + "\Start.xml")
        sw.Write(System.Text.Encoding.UTF8.GetString(Memory.ToArray()))
        sw.Flush()
        sw.Close()
    End Sub

    ''' <summary>
    ''' The image is saved in its own format into memory and the stream is rewound to the start so
    ''' the BitmapImage reads it from the first byte.
    ''' </summary>
    Private Function ConvertImage(ByVal Image As System.Drawing.Image) As ImageSource
        Dim ms = New MemoryStream()
        Dim bi = New BitmapImage()
        bi.BeginInit()
        Image.Save(ms, Image.RawFormat)
        ms.Seek(0, SeekOrigin.Begin)
        bi.StreamSource = ms
        bi.EndInit()
        Return bi
    End Function

    ''' <summary>
    ''' Fades the element named Name, resolved from Control, from opacity 0 to 1 over Time
    ''' milliseconds, 100 by default.
    ''' </summary>
    Private Sub AddEnterLabelStoryboard(Name As String, Control As UIElement, Optional Time As Integer = 100)
        Dim daOpa As New System.Windows.Media.Animation.DoubleAnimation()
        daOpa.From = 0
        daOpa.[To] = 1
        daOpa.Duration = New Duration(TimeSpan.FromMilliseconds(Time))
        System.Windows.Media.Animation.Storyboard.SetTargetName(daOpa, Name)
        System.Windows.Media.Animation.Storyboard.SetTargetProperty(daOpa, New PropertyPath(OpacityProperty))
        Dim sbOpa As New System.Windows.Media.Animation.Storyboard()
        sbOpa.Children.Add(daOpa)
        sbOpa.Begin(Control)
    End Sub

    ''' <summary>
    ''' Same as the enter fade but runs opacity from 1 to 0.
    ''' </summary>
    Private Sub AddLeaveLabelStoryboard(Name As String, Control As UIElement, Optional Time As Integer = 100)
        Dim daOpa As New System.Windows.Media.Animation.DoubleAnimation()
        daOpa.From = 1
        daOpa.[To] = 0
        daOpa.Duration = New Duration(TimeSpan.FromMilliseconds(Time))
        System.Windows.Media.Animation.Storyboard.SetTargetName(daOpa, Name)
        System.Windows.Media.Animation.Storyboard.SetTargetProperty(daOpa, New PropertyPath(OpacityProperty))
        Dim sbOpa As New System.Windows.Media.Animation.Storyboard()
        sbOpa.Children.Add(daOpa)
        sbOpa.Begin(Control)
    End Sub

End Class
