Imports System.Xml

' A small plug-in for the tests, loaded by the Dash from its Plugins folder like the real ones: a
' driver, one data component of sales records and a panel that shows it.

Public Class TestRecord
    Public Property Name As String
    Public Property Amount As Decimal
End Class

Public Class TestDriver
    Implements IPluginDriver
    Public Function Init() As Boolean Implements IPluginDriver.Init
        Return True
    End Function
End Class

Public Class TestField
    Implements IField
    Private ReadOnly _Name As String
    Private ReadOnly _Type As IField.DataTypes
    Public Sub New(ByVal Name As String, ByVal Type As IField.DataTypes)
        _Name = Name : _Type = Type
    End Sub
    Public ReadOnly Property Name As String Implements IField.Name
        Get
            Return _Name
        End Get
    End Property
    Public ReadOnly Property DisplayName As String Implements IField.DisplayName
        Get
            Return _Name
        End Get
    End Property
    Public ReadOnly Property Table As String Implements IField.Table
        Get
            Return "Sales"
        End Get
    End Property
    Public ReadOnly Property TableID As String Implements IField.TableID
        Get
            Return "SalesID"
        End Get
    End Property
    Public ReadOnly Property DataType As IField.DataTypes Implements IField.DataType
        Get
            Return _Type
        End Get
    End Property
    Public ReadOnly Property IsDate As Boolean Implements IField.IsDate
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property IsNumeric As Boolean Implements IField.IsNumeric
        Get
            Return _Type <> IField.DataTypes.TextType
        End Get
    End Property
    Public ReadOnly Property PropertyType As Type Implements IField.PropertyType
        Get
            Return If(IsNumeric, GetType(Decimal), GetType(String))
        End Get
    End Property
    Public ReadOnly Property PrecisionLeft As Integer Implements IField.PrecisionLeft
        Get
            Return 10
        End Get
    End Property
    Public ReadOnly Property PrecisionRight As Integer Implements IField.PrecisionRight
        Get
            Return 2
        End Get
    End Property
    Public Property DisplayCategory As String Implements IField.DisplayCategory
    Public Property Tag As Object Implements IField.Tag
    Default Public ReadOnly Property Value(ByVal obj As Object) As Object Implements IField.Value
        Get
            Return CallByName(obj, _Name, CallType.Get)
        End Get
    End Property
    Public Function Compare(ByVal Component As IDataComponent, ByVal First As Object, ByVal Second As Object) As Integer Implements IField.Compare
        Return Comparer.Default.Compare(First, Second)
    End Function
    Public Sub SetCompareDelegate(ByVal CompareMethod As IField.dCompare) Implements IField.SetCompareDelegate
    End Sub
    Public Sub Serialize(ByVal xw As XmlWriter) Implements IField.Serialize
        xw.WriteStartElement("TestField")
        xw.WriteAttributeString("Name", _Name)
        xw.WriteAttributeString("Type", CInt(_Type))
        xw.WriteEndElement()
    End Sub
    Public Function Deserialize(ByVal reader As XmlReader) As IField Implements IField.Deserialize
        Return TestComponent.ReadField(reader)
    End Function
End Class

Public Class TestComponent
    Implements IDataComponent

    Public Shared ReadOnly NameField As New TestField("Name", IField.DataTypes.TextType)
    Public Shared ReadOnly AmountField As New TestField("Amount", IField.DataTypes.Currency)
    Public Records As New List(Of TestRecord) From {
        New TestRecord With {.Name = "North", .Amount = 1200.5D},
        New TestRecord With {.Name = "South ""Bay""", .Amount = 300D}}

    Public Event RetrieveDataBegin As EventHandler Implements IDataComponent.RetrieveDataBegin
    Public Event RetrieveDataComplete As EventHandler Implements IDataComponent.RetrieveDataComplete

    ''' <summary>Reads a field written by TestField.Serialize from the element the reader is on or below.</summary>
    Public Shared Function ReadField(ByVal reader As XmlReader) As IField
        While reader.LocalName <> "TestField" AndAlso reader.Read()
        End While
        Return If(reader("Name") = "Amount", AmountField, NameField)
    End Function

    Public ReadOnly Property Name As String Implements IDataComponent.Name
        Get
            Return "Test Sales"
        End Get
    End Property
    Public ReadOnly Property Description As String Implements IDataComponent.Description
        Get
            Return "Sales by region"
        End Get
    End Property
    Public ReadOnly Property DisplayGroup As String Implements IDataComponent.DisplayGroup
        Get
            Return "Tests"
        End Get
    End Property
    Public ReadOnly Property ComponentType As Globals.ComponentTypes Implements IDataComponent.ComponentType
        Get
            Return Globals.ComponentTypes.Opportunity
        End Get
    End Property
    Public ReadOnly Property PropertiesForm As Form Implements IDataComponent.PropertiesForm
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Fields As ICollection Implements IDataComponent.Fields
        Get
            Return New ArrayList From {NameField, AmountField}
        End Get
    End Property
    Public ReadOnly Property GraphShortFieldList As ICollection Implements IDataComponent.GraphShortFieldList
        Get
            Return Fields
        End Get
    End Property
    Public ReadOnly Property DefaultFields As ICollection Implements IDataComponent.DefaultFields
        Get
            Return New ArrayList From {New ListColumn(NameField, 100), New ListColumn(AmountField, 80)}
        End Get
    End Property
    Public ReadOnly Property DefaultGraphCategoryField As IField Implements IDataComponent.DefaultGraphCategoryField
        Get
            Return NameField
        End Get
    End Property
    Public ReadOnly Property DefaultGraphGroupField As IField Implements IDataComponent.DefaultGraphGroupField
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property DefaultGraphValueField As IField Implements IDataComponent.DefaultGraphValueField
        Get
            Return AmountField
        End Get
    End Property
    Public ReadOnly Property IsAllowed As Boolean Implements IDataComponent.IsAllowed
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property IsDepricated As Boolean Implements IDataComponent.IsDepricated
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property UsesDateFields As Boolean Implements IDataComponent.UsesDateFields
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property KPIs As List(Of KPI) Implements IDataComponent.KPIs
        Get
            Return New List(Of KPI) From {New KPI("Total", True, AddressOf TotalKPI)}
        End Get
    End Property
    Private Function TotalKPI(ByVal sender As Object, ByVal e As KPI.KPIEventHandlerEventArgs) As KPI.KPIReturnSet
        Return New KPI.KPIReturnSet(Records.ToDictionary(Function(r) r.Name, Function(r) CDbl(r.Amount)))
    End Function
    Public ReadOnly Property MultiNames As List(Of NameDescriptionPair) Implements IDataComponent.MultiNames
        Get
            Return New List(Of NameDescriptionPair)
        End Get
    End Property
    Public Property SelectedMultiName As NameDescriptionPair Implements IDataComponent.SelectedMultiName
    Public Property ParentPanel As BasePanel Implements IDataComponent.ParentPanel
    Public Property Components As ICollection Implements IDataComponent.Components
    Public ReadOnly Property PanelType As String Implements IDataComponent.PanelType
        Get
            Return TestPanel.PanelName
        End Get
    End Property
    Public ReadOnly Property DefaultListControl As Type Implements IDataComponent.DefaultListControl
        Get
            Return GetType(UltraList)
        End Get
    End Property
    Default Public ReadOnly Property RightClickActions(ByVal SampleData As ICollection) As List(Of RightClickAction) Implements IDataComponent.RightClickActions
        Get
            Return New List(Of RightClickAction)
        End Get
    End Property
    Public Sub DoubleClickAction(ByVal Component As Object) Implements IDataComponent.DoubleClickAction
    End Sub
    Public Function Print(ByRef e As Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean Implements IDataComponent.Print
        Return False
    End Function
    Public Sub Serialize(ByRef xw As XmlWriter) Implements IDataComponent.Serialize
    End Sub
    Public Sub Deserialize(ByVal reader As XmlReader) Implements IDataComponent.Deserialize
    End Sub
    Public Function DeserializeField(ByVal reader As XmlReader) As Object Implements IDataComponent.DeserializeField
        Return ReadField(reader)
    End Function
    Public Function Clone() As IDataComponent Implements ICloneable(Of IDataComponent).Clone
        Return New TestComponent
    End Function

    ''' <summary>The records, fetched as a plug-in's component fetches its data.</summary>
    Public Function GetData() As ICollection
        RaiseEvent RetrieveDataBegin(Me, EventArgs.Empty)
        Dim Result As New ArrayList(Records)
        RaiseEvent RetrieveDataComplete(Me, EventArgs.Empty)
        Return Result
    End Function
End Class

Public Class TestPanel
    Inherits BasePanel

    Public Data As ICollection

    Public Shared Shadows ReadOnly Property PanelName As String
        Get
            Return "Test Panel"
        End Get
    End Property

    ''' <summary>Runs the refresh that BeginRefreshData starts once the licence allows it.</summary>
    Public Sub RefreshPastLicenceCheck()
        RefreshData()
        RefreshDisplay()
    End Sub

    Protected Overrides Sub RefreshData()
        If Component IsNot Nothing Then Data = CType(Component, TestComponent).GetData()
    End Sub

    Protected Overrides Sub RefreshDisplay()
        If DisplayStyle IsNot Nothing AndAlso Data IsNot Nothing Then DisplayStyle.RefreshDisplay(Data)
    End Sub

    Protected Overrides Sub SerializeComponent(ByVal xw As XmlWriter)
        xw.WriteAttributeString("Name", Component.Name)
    End Sub

    Protected Overrides Sub DeserializeComponent(ByVal reader As XmlReader)
        Component = New TestComponent
    End Sub

    Protected Overrides Sub SerializeDisplayStyle(ByVal xw As XmlWriter)
        xw.WriteAttributeString("Type", DisplayStyle.GetType.FullName)
        DisplayStyle.Serialize(xw)
    End Sub

    Protected Overrides Sub DeserializeDisplayStyle(ByVal reader As XmlReader)
        Dim Style As BaseDisplayStyle = CType(Activator.CreateInstance(GetType(BaseDisplayStyle).Assembly.GetType(reader("Type"))), BaseDisplayStyle)
        Style.Component = Component
        reader.Read()
        reader.MoveToContent()
        Style.Deserialize(reader)
        DisplayStyle = Style
    End Sub
End Class
