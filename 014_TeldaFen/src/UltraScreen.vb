' Lets the user view, edit and page through the records of a sub-entity list on a screen laid out
' as tabs, sections, columns and designer controls. It also saves that layout as XML and rebuilds
' it from XML. Deserialize rebuilds the layout, looking up fields in CustomTable and relationships
' in MetadataManager, so both must be set before it runs whenever the XML names fields or
' relationships. Assigning SubEntityList and then Index loads a record into TabListControl1 and,
' outside edit mode, fetches the screen script and calls OnLoad. The OK and Cancel handlers run
' the script's close hooks, save or cancel the current record, and close the parent form through
' its DialogResult.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Drawing.Design
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Imports TeldaFen.Layout.Globals
Imports Act.Framework.CustomEntities
Imports EVTAVIK.Designer.Activation

Public Class UltraScreen

#Region " Properties "

    Public ReadOnly Property Form() As UltraScreenForm
        Get
            ' CType casts the Parent control directly, so it returns Nothing when the control has
            ' no parent and throws InvalidCastException when the parent is any other type; every
            ' caller of Form depends on the control being hosted in an UltraScreenForm.
            Return CType(Parent, UltraScreenForm)
        End Get
    End Property

    Public ReadOnly Property Tabs() As List(Of TabControl)
        Get
            Return TabListControl1.Tabs
        End Get
    End Property

    Default Public ReadOnly Property Tab(ByVal Name As String) As TabControl
        Get
            ' Linear search returning the first tab whose TabName equals the given name; with
            ' duplicate names the later tabs are unreachable here, and Nothing comes back when no
            ' tab matches.
            For Each TabControl1 As TabControl In Tabs
                If TabControl1.TabName = Name Then Return TabControl1
            Next
            Return Nothing
        End Get
    End Property

    Public Property MetadataManager() As MetaDataManager

    Public _CustomTable As CustomTable
    Public Property CustomTable() As CustomTable
        Get
            Return _CustomTable
        End Get
        Set(ByVal value As CustomTable)
            _CustomTable = value
        End Set
    End Property

    Public Property Screen() As Layout.Screen
    Private SuppressScripting As Boolean = False

    Private _ScreenScript As IUltraScript
    Public Property ScreenScript() As IUltraScript
        Get
            Return _ScreenScript
        End Get
        Set(ByVal value As IUltraScript)
            _ScreenScript = value
        End Set
    End Property

    Private _ScreenTitle As String = ""
    Public Property ScreenTitle() As String
        Get
            ' The explicit title wins; an empty or unset title falls back to the layout's Screen
            ' name, and to an empty string when no Screen is assigned yet.
            If Not String.IsNullOrEmpty(_ScreenTitle) Then Return _ScreenTitle
            If Screen IsNot Nothing Then Return Screen.Name
            Return ""
        End Get
        Set(ByVal value As String)
            _ScreenTitle = value
            ' Reads back through the getter rather than using value, so setting an empty title
            ' makes the label show Screen.Name instead of going blank.
            Me.lblScreenName.Text = Me.ScreenTitle
        End Set
    End Property



#Region " Associated SubEntity Properties "

    Private _SEL As CustomEntityList(Of CustomSubEntity) = Nothing
    Public Property SubEntityList() As CustomEntityList(Of CustomSubEntity)
        Get
            Return _SEL
        End Get
        Set(ByVal Value As CustomEntityList(Of CustomSubEntity))
            ' Runs while the old list is still in place, so the Index setter saves pending changes
            ' of the old current record before the list is swapped; when there was no old list the
            ' Index setter exits early and the index is left as it was.
            Index = -1
            _SEL = Value
            UpdateRecordCount()
        End Set
    End Property

    Private _Index As Integer = 0
    Public Property Index() As Integer
        Get
            Return _Index
        End Get
        Set(ByVal value As Integer)

            'See if we have a SEL defined
            If SubEntityList Is Nothing Then Exit Property

            'Get the index we are are currently on and set the new index
            Dim PreviousIndex As Integer = Index
            ' The new index is stored before the old record is saved and before the range check,
            ' so an out-of-range value such as -1 is still kept and shown by the record counter,
            ' but no record is loaded for it.
            _Index = value
            UpdateRecordCount()

            'If we have changes to the previous index record, update the record.
            If PreviousIndex >= 0 Then
                ' Pending edits on the record being left are written with Update before the next
                ' record is shown, so paging with Next or Previous saves changes without pressing
                ' OK.
                If CSE(PreviousIndex) IsNot Nothing AndAlso CSE(PreviousIndex).HasChanges Then CSE(PreviousIndex).Update()
            End If


            ' Only a valid position loads a record, runs the load script and clears the form's
            ' IsNew flag; for example, with 3 records, values 0 to 2 load and -1 or 3 only update
            ' the counter.
            If value >= 0 AndAlso value < SubEntityList.Count Then

                'Set the record for the UltraForm
                TabListControl1.SetRecord(SubEntityList, SubEntityList(Index))

                'Detect design time
                If DesignMode Then

                    'If we are in design mode we need to suppress the scripting...
                    SuppressScripting = True

                End If

                'If we are not in edit mode and the CustomTable has scripting loaded and our scripts are not suppressed, then run the script
                If Not SuppressScripting AndAlso Not Me.EditMode Then
                    ' The script is fetched again on each record change and replaces any earlier
                    ' ScreenScript, so the OK, Cancel and FieldChanged hooks always talk to the
                    ' script loaded for the current record.
                    ScreenScript = Me.MetadataManager.ScriptManager.GetIUltraScript(Me)
                    If ScreenScript IsNot Nothing Then
                        Try
                            ' IsNew is read here, before it is cleared below, so the script sees
                            ' True only on the first record load of a new form.
                            ScreenScript.OnLoad(New ScriptUltraOnLoadEventArgs(Me.Form.IsNew))
                        Catch ex As Exception
                            Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                        End Try
                    End If
                End If
                ' Once any record has been loaded the form no longer counts as new, even when the
                ' script threw or was skipped.
                Me.Form.IsNew = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bounds-checked lookup that returns Nothing instead of throwing when the list is missing or
    ''' the index is outside 0 to Count - 1, which lets the OK and Cancel handlers call it with an
    ''' index of -1.
    ''' </summary>
    Public ReadOnly Property CSE(ByVal Index As Integer) As CustomSubEntity
        Get
            If SubEntityList Is Nothing Then Return Nothing
            If Index >= 0 AndAlso Index < SubEntityList.Count Then Return SubEntityList(Index)
            Return Nothing
        End Get
    End Property


#End Region

    Public ReadOnly Property DesignerControlsOnScreen() As List(Of DesignerControl)
        Get
            ' A new list is built on every call, walking tabs, then sections, then columns, then
            ' fields in display order; callers that loop over it repeatedly pay for the full walk
            ' each time.
            Dim ReturnValue As New List(Of DesignerControl)

            For Each tabControl1 As TabControl In Me.TabListControl1.Tabs
                For Each section As SectionControl In tabControl1.Sections
                    For Each col As SectionColumn In section.Columns
                        For Each Field As DesignerControl In col.Fields
                            ReturnValue.Add(Field)
                        Next
                    Next
                Next
            Next

            Return ReturnValue
        End Get
    End Property

    Public ReadOnly Property FieldsInUse() As List(Of Field)
        Get
            Dim ReturnValue As New List(Of Field)
            For Each designerControl1 As DesignerControl In DesignerControlsOnScreen
                ' Controls bound to a relationship rather than a field are skipped, so this lists
                ' only field-backed controls.
                If designerControl1.Field IsNot Nothing Then ReturnValue.Add(designerControl1.Field)
            Next
            Return ReturnValue
        End Get
    End Property

    Public ReadOnly Property RelationshipsInUse() As List(Of Relationship)
        Get
            Dim ReturnValue As New List(Of Relationship)
            For Each designerControl1 As DesignerControl In DesignerControlsOnScreen
                ' Mirror of FieldsInUse: only relationship-backed controls are collected.
                If designerControl1.Relationship IsNot Nothing Then ReturnValue.Add(designerControl1.Relationship)
            Next
            Return ReturnValue
        End Get
    End Property

    Public Property EditMode() As Boolean
        Get
            Return Me.TabListControl1.EditMode
        End Get
        Set(ByVal value As Boolean)
            Me.TabListControl1.EditMode = value
            ' The button text comes from converting the Boolean to a string, giving "Edit: True"
            ' or "Edit: False".
            Me.btnEditMode.Text = "Edit: " & CType(Me.EditMode, String)
            Me.btnScriptEditor.Visible = EditMode

            'Properties button
            Me.btnProperties.Visible = EditMode

            'Disable cancel button when edit mode is active.
            'The user should not cancel out of edit mode.
            Me.btnCancel.Enabled = Not EditMode


        End Set
    End Property

    Private Sub btnEditMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditMode.Click
        ' Toggling goes through the EditMode setter so the layout control and all dependent
        ' buttons change state together.
        EditMode = Not EditMode
    End Sub

    Public Sub UpdateBackgroundColors(ByVal Color As Color)

        For Each designerControl1 As DesignerControl In Me.DesignerControlsOnScreen
            ' Only controls still painted with the default system color or with the screen's
            ' current background are recolored; a control given its own color keeps it. Colors are
            ' compared as ARGB integers because Color equality also compares names.
            If designerControl1.BackColor.ToArgb = SystemColors.Control.ToArgb OrElse designerControl1.BackColor.ToArgb = Me.BackColor.ToArgb() Then
                designerControl1.BackColor = Color
            End If

        Next

        For Each TabControl1 As TabControl In Me.TabListControl1.Tabs
            TabControl1.BackColor = Color
            For Each section1 As SectionControl In TabControl1.Sections
                section1.BackColor = Color
            Next

        Next

        ' The screen's own color is assigned last on purpose: the loop above compares against the
        ' old Me.BackColor, and setting it first would change which controls count as matching.
        Me.BackColor = Color
    End Sub

#End Region

#Region " Methods "


#Region " Screen Methods "

    Private Sub UpdateRecordCount()
        If SubEntityList IsNot Nothing Then
            ' Index is zero-based while the label is one-based; with 5 records, Index 2 shows "3
            ' of 5", and Index -1 right after a new list is assigned shows "0 of 5".
            Me.lblRecordCount.Text = String.Format("{0} of {1}", Index + 1, SubEntityList.Count)
        Else
            ' With no list assigned the counter reads "0 of 0" whatever Index holds.
            Me.lblRecordCount.Text = "0 of 0"
        End If
    End Sub

    Public Sub Serialize()

        ' String builder is like the StringBuilder object located in the System.Text class
        Dim stringBuilder As New StringBuilder
        ' A string writer is used to create a stream for the StringBuilder object
        ' :: http://msdn.microsoft.com/library/default.asp?url=/library/en-us/cpref/html/frlrfSystemIOStringWriterClassTopic.asp
        Dim stringWriter As New StringWriter(stringBuilder)

        ' Now we use the XmlTextWriter object in the System.Xml namespace which uses 
        ' the StringWriter as the stream in the constructor
        ' :: http://msdn.microsoft.com/library/en-us/cpref/html/frlrfSystemXmlXmlTextWriterClassTopic.asp
        Dim xmlWriter As New XmlTextWriter(stringWriter)

        ' Start the XML serialization
        xmlWriter.WriteStartDocument()
        ' The root element carries screen-wide settings; its children nest Tab, Section, Column
        ' and Field in the same order that Deserialize reads them back.
        xmlWriter.WriteStartElement("UltraScreen")
        ' Screen must be assigned before saving, otherwise this line throws a
        ' NullReferenceException.
        xmlWriter.WriteAttributeString("Name", Me.Screen.Name)
        xmlWriter.WriteAttributeString("ScreenTitle", Me.ScreenTitle)
        ' Colors are written as signed ARGB integers; opaque colors have the alpha byte set, so
        ' they come out negative, and GetAttributeColor is written to accept that form.
        xmlWriter.WriteAttributeString("BackColor", CType(Me.BackColor.ToArgb, String))

        'Serialize Tabs
        For Each tabControl1 As TabControl In Me.TabListControl1.Tabs
            xmlWriter.WriteStartElement("Tab")
            xmlWriter.WriteAttributeString("Name", tabControl1.TabName)
            ' Booleans are written with CType, giving "True" or "False", which Boolean.TryParse in
            ' GetAttributeBoolean reads back.
            xmlWriter.WriteAttributeString("IsExpanded", CType(tabControl1.IsExpanded, String))

            'Serialize Sections
            For Each section As SectionControl In tabControl1.Sections
                xmlWriter.WriteStartElement("Section")
                ' The section title is stored under the attribute name "Name", and
                ' DeserializeSections reads it back from that attribute.
                xmlWriter.WriteAttributeString("Name", CType(section.Title, String))
                xmlWriter.WriteAttributeString("ShowHeader", CType(section.ShowHeader, String))
                xmlWriter.WriteAttributeString("NumColumns", CType(section.NumColumns, String))
                xmlWriter.WriteAttributeString("LabelWidth", CType(section.LabelWidth, String))

                'Serialize Section Columns
                For Each sectionColumn1 As SectionColumn In section.Columns
                    xmlWriter.WriteStartElement("Column")

                    'Serialize Controls
                    For Each designerControl1 As DesignerControl In sectionColumn1.Fields
                        xmlWriter.WriteStartElement("Field")
                        xmlWriter.WriteAttributeString("Label", designerControl1.LabelText)
                        xmlWriter.WriteAttributeString("Height", CType(designerControl1.ControlHeight, String))
                        ' A control is stored either as a field or as a relationship; the field
                        ' branch is checked first, so a control that has both is saved as a field
                        ' only.
                        If designerControl1.Field IsNot Nothing Then
                            xmlWriter.WriteAttributeString("Name", designerControl1.Field.Name)
                            xmlWriter.WriteAttributeString("DisplayName", designerControl1.Field.DisplayName)
                            xmlWriter.WriteAttributeString("ControlBackColor", CType(designerControl1.ControlBackColor.ToArgb, String))
                            xmlWriter.WriteAttributeString("FieldBackColor", CType(designerControl1.FieldBackColor.ToArgb, String))
                            xmlWriter.WriteAttributeString("ControlTextColor", CType(designerControl1.ControlTextColor.ToArgb, String))
                            xmlWriter.WriteAttributeString("LabelTextColor", CType(designerControl1.LabelTextColor.ToArgb, String))
                            xmlWriter.WriteAttributeString("LabelVisible", CType(designerControl1.LabelVisible, String))

                        ElseIf designerControl1.Relationship IsNot Nothing Then
                            xmlWriter.WriteAttributeString("Relationship", designerControl1.Relationship.RelationshipName)
                            xmlWriter.WriteAttributeString("ControlBackColor", CType(designerControl1.ControlBackColor.ToArgb, String))
                            xmlWriter.WriteAttributeString("FieldBackColor", CType(designerControl1.FieldBackColor.ToArgb, String))
                            xmlWriter.WriteAttributeString("ControlTextColor", CType(designerControl1.ControlTextColor.ToArgb, String))
                            xmlWriter.WriteAttributeString("LabelTextColor", CType(designerControl1.LabelTextColor.ToArgb, String))
                            xmlWriter.WriteAttributeString("LabelVisible", CType(designerControl1.LabelVisible, String))

                        End If
                        ' Each End call closes the element opened at the same nesting level,
                        ' keeping Field, Column, Section and Tab balanced.
                        xmlWriter.WriteEndElement()
                    Next
                    xmlWriter.WriteEndElement()
                Next

                xmlWriter.WriteEndElement()
            Next
            xmlWriter.WriteEndElement()
        Next

        'End the Document xml (if it isn't already.)        
        xmlWriter.WriteEndElement()

        ' Serialization is written in memory. So let's write it.
        xmlWriter.Flush()
        ' Closing the writer flushes everything into stringBuilder, so its text is complete before
        ' it is stored on the Screen.
        xmlWriter.Close()

        ' Here we have the XML string generated by the XmlWriter object
        Me.Screen.UltraScreenXML = stringBuilder.ToString

    End Sub

    Public Sub Deserialize(ByVal XML As String)

        ' A null or empty string leaves the current layout untouched, so existing tabs survive
        ' when a screen has no saved XML.
        If String.IsNullOrEmpty(XML) Then Exit Sub

        'Remove existing Tabs
        For i As Integer = 0 To TabListControl1.Tabs.Count - 1
            ' Always removes the first tab, because each removal shifts the rest down; the loop
            ' bound is fixed at the starting count, so every tab is removed exactly once.
            TabListControl1.RemoveTab(TabListControl1.Tabs(0))
        Next

        Dim XMLDoc As New XmlDocument

        ' Parse errors, or a missing UltraScreen element, are logged and not rethrown; the tabs
        ' have already been removed, so a bad document leaves an empty screen, because an unparsed
        ' XmlDocument yields no Tab nodes below.
        Try
            'Load XML document
            XMLDoc.LoadXml(XML)

            'Get DesignerScreen node
            Dim node As XmlNode = XMLDoc.GetElementsByTagName("UltraScreen")(0)
            Me.ScreenTitle = GetAttributeString(node, "ScreenTitle")
            ' A missing or non-numeric BackColor attribute falls back to the system control color.
            Me.BackColor = GetAttributeColor(node, "BackColor", SystemColors.Control)

        Catch ex As Exception
            Log.WriteToLog("There was a problem loading the UltraScreen " & Me.Screen.Name & " XML.  " & XML, ex, Log.DiagnosticLevel.ErrorLog)
        End Try

        'Get Tab Nodes and deserialize them
        Dim ChildNodeList As XmlNodeList
        ' GetElementsByTagName searches the whole document, so every Tab element at any depth is
        ' rebuilt, not only direct children of UltraScreen.
        ChildNodeList = XMLDoc.GetElementsByTagName("Tab")
        DeserialzeTabs(ChildNodeList)

        ' BackColor has already been set to the loaded value at this point, so controls whose
        ' color equals it or the system default take that color again.
        UpdateBackgroundColors(Me.BackColor)
    End Sub

    Private Sub DeserialzeTabs(ByVal NodeList As XmlNodeList)
        For Each node As XmlNode In NodeList
            Dim TabName As String = GetAttributeString(node, "Name")
            Dim IsExpanded As Boolean = GetAttributeBoolean(node, "IsExpanded", True)

            ' Tabs are appended in document order, so the saved order is restored; IsExpanded
            ' defaults to True when the attribute is missing or unreadable.
            Dim newTab As TabControl = Me.TabListControl1.AddTab()
            newTab.TabName = TabName
            newTab.IsExpanded = IsExpanded

            ' The Tab element's child nodes are passed on as section nodes without filtering by
            ' element name.
            DeserializeSections(newTab, node.ChildNodes)
        Next
    End Sub

    Private Sub DeserializeSections(ByVal Tab As TabControl, ByVal NodeList As XmlNodeList)
        Dim Count As Integer = 0
        For Each node As XmlNode In NodeList
            Count += 1
            Dim Title As String = GetAttributeString(node, "Name")
            Dim ShowHeader As Boolean = GetAttributeBoolean(node, "ShowHeader", True)
            ' LabelWidth defaults to 100 here, overriding the helper's own default of 22.
            Dim LabelWidth As Integer = GetAttributeInteger(node, "LabelWidth", 100)

            ' The first section reuses the one already at Sections(0) and later ones are added
            ' first, so a freshly added tab must already contain one section or the index lookup
            ' fails; for example, the third section node calls AddSection and then takes
            ' Sections(2).
            If Count > 1 Then Tab.AddSection()
            Dim section As SectionControl = Tab.Sections(Count - 1)

            section.Title = Title
            section.ShowHeader = ShowHeader
            section.LabelWidth = LabelWidth

            DeserializeSectionColumns(section, node.ChildNodes)
        Next
    End Sub

    Private Sub DeserializeSectionColumns(ByVal Section As SectionControl, ByVal NodeList As XmlNodeList)
        Dim Count As Integer = 0
        For Each node As XmlNode In NodeList
            Count += 1

            ' Same scheme as sections: the first Column node reuses Columns(0) and each later node
            ' adds one, so the column count comes from the number of Column child nodes, and a new
            ' section must already hold one column.
            If Count > 1 Then Section.AddColumn()
            Dim SectionColumn As SectionColumn = Section.Columns(Count - 1)

            DeserializeControls(SectionColumn, node.ChildNodes)
        Next
    End Sub

    Private Sub DeserializeControls(ByVal SectionColumn As SectionColumn, ByVal NodeList As XmlNodeList)
        For Each node As XmlNode In NodeList

            Dim designerControl1 As DesignerControl = Nothing
            Dim Name As String = GetAttributeString(node, "Name")
            Dim DisplayName As String = GetAttributeString(node, "DisplayName")
            Dim labeltext As String = GetAttributeString(node, "Label")
            ' Height defaults to 22 when the attribute is missing or not numeric.
            Dim Height As Integer = GetAttributeInteger(node, "Height", 22)
            Dim RelationshipName As String = GetAttributeString(node, "Relationship")
            Dim ControlBackColor As Color = GetAttributeColor(node, "ControlBackColor", SystemColors.Control)
            Dim FieldBackColor As Color = GetAttributeColor(node, "FieldBackColor", SystemColors.Control)
            Dim ControlTextColor As Color = GetAttributeColor(node, "ControlTextColor", SystemColors.ControlText)
            Dim LabelTextColor As Color = GetAttributeColor(node, "LabelTextColor", SystemColors.ControlText)
            Dim LabelVisible As Boolean = GetAttributeBoolean(node, "LabelVisible", True)


            ' The field branch runs only when DisplayName is present, because Deserialize keys on
            ' DisplayName rather than Name; an empty label is replaced by the display name.
            If Not String.IsNullOrEmpty(DisplayName) Then
                If String.IsNullOrEmpty(labeltext) Then labeltext = DisplayName

                ' Lookup is by stored Name first, then by DisplayName as a fallback; CustomTable
                ' must be set, otherwise this throws. If neither name matches, the failure is
                ' logged and no control is created for that node.
                Dim field1 As Field = Me.CustomTable.GetField(Name)
                If field1 IsNot Nothing Then
                    designerControl1 = SectionColumn.AddField(field1)
                Else
                    field1 = Me.CustomTable.GetField(DisplayName)
                    If field1 IsNot Nothing Then
                        designerControl1 = SectionColumn.AddField(field1)
                    Else
                        Log.WriteToLog("Could not find field " & DisplayName & " in UltraScreen " & Me.Screen.Name, Log.DiagnosticLevel.ErrorLog, False)
                    End If
                End If
            End If

            ' A relationship node gets its label from the relationship name when none was saved;
            ' when the relationship cannot be found, the node is skipped without a log entry.
            If Not String.IsNullOrEmpty(RelationshipName) Then
                If String.IsNullOrEmpty(labeltext) Then labeltext = RelationshipName

                Dim relationship1 As Relationship = Me.MetadataManager.GetRelationship(RelationshipName)
                If relationship1 IsNot Nothing Then
                    designerControl1 = SectionColumn.AddRelationship(relationship1)
                End If
            End If

            ' Styling is applied only to a control that was actually created, so unresolved nodes
            ' leave no trace on the screen.
            If designerControl1 IsNot Nothing Then

                designerControl1.ControlHeight = Height
                designerControl1.LabelText = labeltext
                designerControl1.ControlBackColor = ControlBackColor
                designerControl1.FieldBackColor = FieldBackColor
                designerControl1.ControlTextColor = ControlTextColor
                designerControl1.LabelTextColor = LabelTextColor
                designerControl1.LabelVisible = LabelVisible
            End If
        Next
    End Sub

    Private Function GetAttributeString(ByVal XmlNode As XmlNode, ByVal Name As String) As String
        ' Both checks are needed: non-element nodes such as text or comments have Attributes set
        ' to Nothing, and a missing attribute is Nothing too. In either case the result is an
        ' empty string, never Nothing.
        If XmlNode.Attributes IsNot Nothing AndAlso XmlNode.Attributes(Name) IsNot Nothing Then
            Return XmlNode.Attributes(Name).Value
        End If

        Return ""
    End Function

    ''' <summary>
    ''' The default of 22 matches the control height used in DeserializeControls; other callers pass
    ''' their own default.
    ''' </summary>
    Private Function GetAttributeInteger(ByVal XmlNode As XmlNode, ByVal Name As String, Optional ByVal DefaultValue As Integer = 22) As Integer
        If XmlNode.Attributes IsNot Nothing AndAlso XmlNode.Attributes(Name) IsNot Nothing Then
            Dim ReturnValue As String = XmlNode.Attributes(Name).Value
            ' IsNumeric accepts strings that CInt may round or reject; for example, "22.6" becomes
            ' 23, and a value past the Integer range throws rather than falling back to the
            ' default.
            If IsNumeric(ReturnValue) Then Return CInt(ReturnValue)
            Return DefaultValue
        End If

        Return DefaultValue
    End Function

    Private Function GetAttributeBoolean(ByVal XmlNode As XmlNode, ByVal Name As String, Optional ByVal DefaultValue As Boolean = False) As Boolean
        If XmlNode.Attributes IsNot Nothing AndAlso XmlNode.Attributes(Name) IsNot Nothing Then
            Dim ReturnValue As String = XmlNode.Attributes(Name).Value
            Dim blnReturnValue As Boolean = DefaultValue

            ' TryParse accepts "True" or "False" in any letter case with surrounding spaces;
            ' anything else, including "1" or "yes", gives the default.
            If Boolean.TryParse(ReturnValue, blnReturnValue) Then Return blnReturnValue
            Return DefaultValue
        End If

        Return DefaultValue
    End Function

    Private Function GetAttributeColor(ByVal XmlNode As XmlNode, ByVal Name As String, ByVal DefaultValue As Color) As Color
        If XmlNode.Attributes IsNot Nothing AndAlso XmlNode.Attributes(Name) IsNot Nothing Then
            Dim ReturnValue As String = XmlNode.Attributes(Name).Value
            Dim Result As Color = DefaultValue

            ' Non-numeric text falls straight through to the default; numeric text outside the
            ' Integer range throws on conversion and is caught, so the default is used then too.
            If IsNumeric(ReturnValue) Then
                Try
                    ' FromArgb with one Integer unpacks alpha, red, green and blue, so "-16777216"
                    ' gives opaque black, the inverse of the ToArgb written in Serialize.
                    Result = Color.FromArgb(CType(ReturnValue, Integer))
                Catch ex As Exception
                    Result = DefaultValue
                End Try
            End If

            Return Result
        End If

        Return DefaultValue
    End Function

#End Region

#End Region

#Region " Overrides "

    Public Sub New()
        MyBase.New()

        'Initialize other components
        Me.InitializeComponent()
        ' CloseButtonClicked starts False, is reset again on every Load, and becomes True only
        ' when OK or Cancel actually closes the screen.
        CloseButtonClicked = False

    End Sub

    Private Sub UltraScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The edit-mode button appears only when Shift alone is held while the screen loads; Shift
        ' combined with Ctrl or Alt does not match this equality test.
        If Control.ModifierKeys = Keys.Shift Then
            Me.btnEditMode.Visible = True
        Else
            Me.btnEditMode.Visible = False
        End If
        CloseButtonClicked = False

        'Fix the heights of the sections after the panels width changes
        For Each tabControl1 As TabControl In Me.TabListControl1.Tabs
            For Each section As SectionControl In tabControl1.Sections
                ' Section heights are recalculated on Load because they depend on the final panel
                ' width, which is not known while the layout is being built.
                section.SetSectionHeight()
            Next
        Next

    End Sub

    Friend Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Save this record... change to an entity save later
        ' The screen closes with OK at the end, unless the script or a field check keeps it open.
        Dim Result As DialogResult = DialogResult.OK
        ' Saving, validation and script hooks run only outside edit mode.
        If EditMode = False Then
            Dim blnHasErrors As Boolean = False

            ' SuppressScripting is set only in design mode by the Index setter and is never reset,
            ' so in design mode the before-close hook is skipped for the life of the control.
            If SuppressScripting = False Then
                'Run script prior to closing
                If ScreenScript IsNot Nothing Then
                    Try
                        Dim e1 As New ScriptUltraOnBeforeCloseEventArgs("OK", False)
                        ' The script receives "OK" as the close reason and may set Cancel on the
                        ' arguments to keep the screen open.
                        ScreenScript.OnBeforeClose(e1)

                        'If the script wants to cancel this, then don't close the screen
                        If e1.Cancel Then Result = DialogResult.None
                    Catch ex As Exception
                        Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                    End Try
                End If
            End If

            For Each designerControl1 As DesignerControl In Me.DesignerControlsOnScreen
                ' ValidateMe returning True is treated as a failing control; the message box is
                ' shown inside the loop, once for each failing control.
                If designerControl1.ValidateMe() Then
                    Result = DialogResult.None
                    blnHasErrors = True
                    MsgBox("You cannot save this record until you fix all errors.  Look for the red circle next to fields.", MsgBoxStyle.Information, "Data Validation")
                End If
            Next

            ' The record is written after the script and only when every field check passes; a
            ' close that the script cancels still keeps this update.
            If Not blnHasErrors AndAlso CSE(Index) IsNot Nothing Then CSE(Index).Update()
        End If

        ' In edit mode nothing above runs, so the form closes unsaved.
        If Result <> DialogResult.None Then
            ' OnUnload is called only when the screen really closes, not when the script or
            ' validation keeps it open.
            CloseButtonClicked = True
            If ScreenScript IsNot Nothing Then ScreenScript.OnUnload()
            ' Setting DialogResult on the parent form is what closes it; leaving it unchanged, as
            ' with DialogResult.None, keeps the form open.
            Me.Form.DialogResult = Result
        End If

    End Sub

    ''' <summary>
    ''' Other code can read this to tell a close by OK or Cancel apart from any other way the form
    ''' closes.
    ''' </summary>
    Public CloseButtonClicked As Boolean = False
    Friend Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Cancel this record... change to an entity save later
        Dim Result As DialogResult = DialogResult.Cancel
        If EditMode = False Then
            ' The current record's changes are discarded before the script runs, so even when the
            ' script then cancels the close, those edits are already gone.
            If CSE(Index) IsNot Nothing Then CSE(Index).Cancel()

            If SuppressScripting = False Then
                'Run script prior to closing
                If ScreenScript IsNot Nothing Then
                    Try
                        ' The script receives "Cancel" as the close reason; unlike the OK path,
                        ' OnUnload is called here only when the script allows the close.
                        Dim e1 As New ScriptUltraOnBeforeCloseEventArgs("Cancel", False)
                        ScreenScript.OnBeforeClose(e1)

                        'If the script wants to cancel this, then don't close the screen
                        If e1.Cancel Then
                            Result = DialogResult.None
                        Else
                            'Call OnUnload to clean up scripts
                            ScreenScript.OnUnload()
                        End If

                    Catch ex As Exception
                        Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
                    End Try
                End If
            End If
        End If

        ' A script exception is logged and the close still goes ahead with Cancel, because Result
        ' stays unchanged on that path.
        If Result <> DialogResult.None Then
            CloseButtonClicked = True
            ' Called by the form's own close (no sender), the form's result stays as it is.
            If sender IsNot Nothing Then Me.Form.DialogResult = Result
        End If

    End Sub

    Friend Sub FieldChanged(ByVal DesignerControl As DesignerControl)
        If ScreenScript IsNot Nothing Then
            Try

                'Run the script
                If DesignerControl.Field IsNot Nothing Then
                    ' Field-bound controls report the Field and relationship-bound controls report
                    ' the Relationship; a control bound to neither raises no script event. Unlike
                    ' the close hooks, this does not check SuppressScripting.
                    ScreenScript.OnFieldChange(New ScriptUltraOnFieldChangeEventArgs(DesignerControl.Field))
                ElseIf DesignerControl.Relationship IsNot Nothing Then
                    ScreenScript.OnFieldChange(New ScriptUltraOnFieldChangeEventArgs(DesignerControl.Relationship))
                End If

            Catch ex As Exception
                Log.WriteToLog("There was an error running a script.", ex, Log.DiagnosticLevel.ErrorLog)
            End Try
        End If
    End Sub


    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If SubEntityList Is Nothing Then Exit Sub
        ' Moves only within 0 to Count - 1, so Next from the reset index of -1 lands on the first
        ' record, and nothing happens on the last one. Going through the Index setter saves the
        ' record being left.
        If Me.Index < (SubEntityList.Count - 1) Then Me.Index += 1
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        If SubEntityList Is Nothing Then Exit Sub
        ' Stops at the first record; from -1 nothing happens because -1 is not greater than 0.
        If Me.Index > 0 Then Me.Index -= 1
    End Sub

    Private Sub btnScriptEditor_Click(sender As System.Object, e As System.EventArgs) Handles btnScriptEditor.Click

        '' do feature check for UltraEdit
        If Me.MetadataManager.ContainsFeature(Globals.Features.Scripting) Then

            Dim ScriptEditor As New ScriptEditor(Me.MetadataManager)
            ' One script per screen: when none exists, a new one with the Ultra trigger event is
            ' created, bound to this Screen and registered, so the editor always has something to
            ' edit.
            Dim script As Scripting.Script = Me.MetadataManager.ScriptManager.Script(Me.Screen)
            If script Is Nothing Then
                script = New Scripting.Script(Me.MetadataManager)
                script.TriggerEvent = Scripting.ScriptManager.Events.Ultra
                script.Screen = Me.Screen
                Me.MetadataManager.ScriptManager.AddScript(script)
            End If

            ''Set the script
            ScriptEditor.Script = script

            ''Show the ScriptEditor
            ScriptEditor.TopMost = True
            ' The editor is modal and owned by this screen; it is disposed straight after it
            ' closes, since a form shown with ShowDialog is not disposed when it closes.
            ScriptEditor.ShowDialog(Me)
            ScriptEditor.Dispose()
        Else
            ' Without the scripting feature the editor never opens and no script is created.
            Globals.FeatureNotAvailable()
        End If
    End Sub

    Private Sub btnProperties_Click(sender As Object, e As EventArgs) Handles btnProperties.Click
        'Properties button
        Dim F As New UltraScreenProperties
        ' The properties dialog gets a reference to this screen, so its changes act on this
        ' instance directly; it is shown modally and disposed afterwards.
        F.UltraScreen = Me
        F.ShowDialog()
        F.Dispose()


    End Sub
#End Region
End Class
