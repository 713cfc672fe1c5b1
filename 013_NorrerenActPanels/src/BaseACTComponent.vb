' Supplies default, mostly empty behaviour for a data component, so subclasses override only what
' they need. Names, fields, graph defaults and actions return empty strings, Nothing or empty
' lists. The working pieces are the retrieve-data events, the child component collection, the
' parent panel link, and field deserialization chosen by the descriptor element's name. Clone
' copies a component by running its Serialize output back through Deserialize on a fresh instance.
' Cloning therefore carries only the state a subclass both writes and reads in those two methods.
Imports System.Text
Imports System.Xml
Imports System.IO
Imports Norreren.Globals
Imports TeldaFen
Imports Act.Framework
Imports Act.Shared
Imports Norreren.AdvancedQuery
Imports System.Collections.Generic

Public Class BaseACTComponent
    Implements IACTDataComponent

    Protected _Components As ICollection
    Private _ParentPanel As BasePanel

#Region " IDataComponent Implementation "

    Public Sub New()

    End Sub

    'Retrieve Data Events
    Public Event RetrieveDataBegin As EventHandler Implements IDataComponent.RetrieveDataBegin
    Public Event RetrieveDataComplete As EventHandler Implements IDataComponent.RetrieveDataComplete
    ''' <summary>
    ''' Protected raisers let subclasses fire the events. The sender is passed through unchanged, so
    ''' the caller decides which object is reported as the source.
    ''' </summary>
    Protected Sub onRetrieveDataBegin(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent RetrieveDataBegin(sender, e)
    End Sub
    Protected Sub onRetrieveDataComplete(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent RetrieveDataComplete(sender, e)
    End Sub

#End Region

#Region " Shared Properties "

    Public Overridable ReadOnly Property Name() As String Implements IDataComponent.Name
        Get
            Return ""
        End Get
    End Property

    Public Overridable ReadOnly Property Description() As String Implements IDataComponent.Description
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Default type handed to ACTField.Deserialize in DeserializeField, and written as the Type
    ''' attribute by entity components that do not override it.
    ''' </summary>
    Public Overridable ReadOnly Property ComponentType() As Norreren.Globals.ComponentTypes Implements IDataComponent.ComponentType
        Get
            Return Globals.ComponentTypes.Opportunity
        End Get
    End Property

#End Region

#Region " PropertiesForm "

    Public Overridable ReadOnly Property PropertiesForm() As Form Implements IDataComponent.PropertiesForm
        Get
            Return Nothing
        End Get
    End Property

#End Region

#Region " Columns "

    Public Overridable ReadOnly Property Fields() As ICollection Implements IDataComponent.Fields
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Falls back to Fields, so a subclass that overrides only Fields gets the same list for
    ''' graphs.
    ''' </summary>
    Public Overridable ReadOnly Property GraphShortFieldList() As ICollection Implements IDataComponent.GraphShortFieldList
        Get
            Return Fields
        End Get
    End Property

    Public Overridable ReadOnly Property DefaultFields() As ICollection Implements IDataComponent.DefaultFields
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property DefaultGraphCategoryField() As Norreren.IField Implements IDataComponent.DefaultGraphCategoryField
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property DefaultGraphGroupField() As Norreren.IField Implements IDataComponent.DefaultGraphGroupField
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property DefaultGraphValueField() As Norreren.IField Implements IDataComponent.DefaultGraphValueField
        Get
            Return Nothing
        End Get
    End Property

#End Region

#Region " Actions "

    ''' <summary>
    ''' Defaults to False, and subclasses opt in by overriding it.
    ''' </summary>
    Public Overridable ReadOnly Property IsAllowed() As Boolean Implements IDataComponent.IsAllowed
        Get
            Return False
        End Get
    End Property

    Public Overridable Sub DoubleClickAction(ByVal Component As Object) Implements IDataComponent.DoubleClickAction


    End Sub

    ''' <summary>
    ''' The base returns Nothing rather than an empty list, so consumers of this property must
    ''' handle both.
    ''' </summary>
    Public Overridable ReadOnly Property RightClickActions(ByVal SampleData As ICollection) As List(Of RightClickAction) _
Implements IDataComponent.RightClickActions
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on each read, so a caller's changes to it are not kept.
    ''' </summary>
    Public Overridable ReadOnly Property KPIs() As List(Of KPI) Implements IDataComponent.KPIs
        Get
            Return New List(Of KPI)
        End Get
    End Property

#End Region

#Region " Printing "

    Public Overridable Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean Implements IDataComponent.Print

        Return False
    End Function

#End Region

#Region " Data Operations "

    ''' <summary>
    ''' Empty here. Clone depends on subclasses overriding this and Deserialize as a matching pair,
    ''' because an empty Serialize leaves Clone nothing to read back.
    ''' </summary>
    Public Overridable Sub Serialize(ByRef xw As System.Xml.XmlWriter) Implements IDataComponent.Serialize

    End Sub

    Public Overridable Sub Deserialize(ByVal reader As System.Xml.XmlReader) Implements IDataComponent.Deserialize

    End Sub

    Protected Overridable Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)

    End Sub

    Protected Overridable Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)

    End Sub

    ''' <summary>
    ''' This is a child collection of IDataComponents.  For a simple element such as a Fieldbox treefield, the component is itself.
    ''' For more complex treefields, this variable contains a child list of field controls.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property Components() As ICollection Implements IDataComponent.Components
        Get
            Return _Components
        End Get
        Set(ByVal value As ICollection)
            _Components = value
        End Set
    End Property
#End Region

#Region " Cloning "

    ''' <summary>
    ''' Works as a deep copy through XML. The output of Serialize is read back by Deserialize on a
    ''' new object of the runtime type, so Clone copies only what those two methods cover.
    ''' </summary>
    Public Overridable Function Clone() As IDataComponent Implements ICloneable(Of IDataComponent).Clone
        'Serialize the container component, along with data about any contained objects.
        Dim xmlWriterSettings As New XmlWriterSettings
        ' The newline, indent and tab settings shape the text, and that shape fixes how many nodes
        ' the reader must skip below.
        xmlWriterSettings.NewLineChars = vbCrLf
        xmlWriterSettings.Indent = True
        xmlWriterSettings.IndentChars = vbTab
        Dim sb As New StringBuilder
        Dim xw As XmlWriter = XmlWriter.Create(sb, xmlWriterSettings)
        Serialize(xw)
        xw.Flush()

        'Create new Component of same type.
        Dim cloneitem As IDataComponent = CType(Activator.CreateInstance(Me.GetType()), IDataComponent)

        'Deserialize New Layout
        Dim xmlReaderSettings As New XmlReaderSettings
        ' Default reader settings keep whitespace nodes, which the skip count below depends on.
        Dim xr As XmlReader = XmlReader.Create(New StringReader(sb.ToString), xmlReaderSettings)
        ' These three reads step over the nodes the writer emits ahead of the root element with
        ' the settings above. They leave the reader on the ACTComponent element that Deserialize
        ' checks for. Changing the writer settings changes how many nodes come first.
        xr.Read()
        xr.Read()
        xr.Read()
        cloneitem.Deserialize(xr)

        Return cloneitem

    End Function

#End Region

#Region " Common Helper Methods "

    'This is a duplicate of the version inside the panel.
    Public Function DeserializeField(ByVal reader As XmlReader) As Object Implements IDataComponent.DeserializeField
        ' The two reads assume the reader starts two nodes before the descriptor element. The
        ' element's name then picks the parser, and any other name returns Nothing.
        reader.Read()
        reader.Read()

        If reader.Name = "ACTFieldDescriptor" Then
            ' Passes this component's ComponentType, so a subclass's override decides how the
            ' field is rebuilt.
            Return ACTField.Deserialize(reader, ComponentType, Me)
        ElseIf reader.Name = "SQLFieldDescriptor" Then
            Return OLEDBField.DeserializeField(reader, Me)
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region " Filterable "

    Public Overridable ReadOnly Property fdRecordManager As Norreren.IField Implements TeldaFen.IFilterableTableComponent.fdRecordManager
        Get
            Return Nothing
        End Get
    End Property

#End Region

#Region " Filterable "
    ''' <summary>
    ''' Both selector buttons default to shown, and subclasses hide them by overriding.
    ''' </summary>
    Public Overridable ReadOnly Property ShowSelectUserButton As Boolean Implements TeldaFen.IFilterableTableComponent.ShowSelectUserButton
        Get
            Return True
        End Get
    End Property
    Public Overridable ReadOnly Property ShowSelectGroupButton As Boolean Implements TeldaFen.IFilterableTableComponent.ShowSelectGroupButton
        Get
            Return True
        End Get
    End Property

#End Region

    Public ReadOnly Property PanelType As String Implements IDataComponent.PanelType
        Get
            Return "ACT Panel"
        End Get
    End Property

    Public ReadOnly Property DefaultListControl As System.Type Implements IDataComponent.DefaultListControl
        Get
            ' Returns the control's type, not an instance.
            Return GetType(ACTUltraListControl)
        End Get
    End Property


    Public Overridable ReadOnly Property UsesDateFields As Boolean Implements Norreren.IDataComponent.UsesDateFields
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property MultiNames As List(Of NameDescriptionPair) Implements Norreren.IDataComponent.MultiNames
        Get
            Return New List(Of NameDescriptionPair)
        End Get
    End Property

    ''' <summary>
    ''' The setter discards the value, so reads return Nothing unless a subclass overrides both
    ''' accessors.
    ''' </summary>
    Public Overridable Property SelectedMultiName As NameDescriptionPair Implements Norreren.IDataComponent.SelectedMultiName
        Get
            Return Nothing
        End Get
        Set(value As NameDescriptionPair)
        End Set
    End Property

    ''' <summary>
    ''' Plain storage that this class never serializes, so a clone keeps the panel link only if a
    ''' subclass's Serialize and Deserialize carry it.
    ''' </summary>
    Public Property ParentPanel As BasePanel Implements Norreren.IDataComponent.ParentPanel
        Get
            Return _ParentPanel
        End Get
        Set(val As BasePanel)
            _ParentPanel = val
        End Set
    End Property


    Public Overridable ReadOnly Property IsDepricated As Boolean Implements IDataComponent.IsDepricated
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property DisplayGroup As String Implements IDataComponent.DisplayGroup
        Get
            Return "None"
        End Get
    End Property
End Class
