Imports System.Xml

''' <summary>
''' A field of a data component: its name, table, type and how two of its values compare.
''' </summary>
Public Interface IField

    Enum DataTypes
        Undefined
        TextType
        MemoType
        IntegerType
        FloatingType
        PrecisionType
        DateType
        DateTimeType
        TimeType
        IntervalType
        BooleanType
        AnnualEvent
        Bit
        Character
        Currency
        [Date]
        DateOnly
        [DateTime]
        [Decimal]
        DecimalNumber
        [Double]
        [Integer]
        Memo
        Number
        Numeric
        Text
        Time
        UtcDateTime
        YesNo
        actCurrency
        actDate
        actDateTime
        actNumeric
        actText
        actTime
    End Enum

    Delegate Function dCompare(ByVal Component As IDataComponent, ByVal Field As IField, ByVal First As Object, ByVal Second As Object) As Integer

    ReadOnly Property Name() As String
    ReadOnly Property DisplayName() As String
    ReadOnly Property Table() As String
    ReadOnly Property TableID() As String
    ReadOnly Property DataType() As DataTypes
    ReadOnly Property IsDate() As Boolean
    ReadOnly Property IsNumeric() As Boolean
    ReadOnly Property PropertyType() As System.Type
    ReadOnly Property PrecisionLeft() As Integer
    ReadOnly Property PrecisionRight() As Integer
    Property DisplayCategory() As String
    Property Tag() As Object
    Default ReadOnly Property Value(ByVal obj As Object) As Object
    Function Compare(ByVal Component As IDataComponent, ByVal First As Object, ByVal Second As Object) As Integer
    Sub SetCompareDelegate(ByVal CompareMethod As dCompare)
    Sub Serialize(ByVal xw As XmlWriter)
    Function Deserialize(ByVal reader As XmlReader) As IField

End Interface

''' <summary>
''' A copy of the object as the given type.
''' </summary>
Public Interface ICloneable(Of T)
    Function Clone() As T
End Interface

''' <summary>
''' A source of data for a panel, supplied by a plug-in.
''' </summary>
Public Interface IDataComponent
    Inherits ICloneable(Of IDataComponent)

    Event RetrieveDataBegin As EventHandler
    Event RetrieveDataComplete As EventHandler

    ReadOnly Property Name() As String
    ReadOnly Property Description() As String
    ReadOnly Property DisplayGroup() As String
    ReadOnly Property ComponentType() As Globals.ComponentTypes
    ReadOnly Property PropertiesForm() As Form
    ReadOnly Property Fields() As ICollection
    ReadOnly Property GraphShortFieldList() As ICollection
    ReadOnly Property DefaultFields() As ICollection
    ReadOnly Property DefaultGraphCategoryField() As IField
    ReadOnly Property DefaultGraphGroupField() As IField
    ReadOnly Property DefaultGraphValueField() As IField
    ReadOnly Property IsAllowed() As Boolean
    ReadOnly Property IsDepricated() As Boolean
    ReadOnly Property UsesDateFields() As Boolean
    ReadOnly Property KPIs() As List(Of KPI)
    ReadOnly Property MultiNames() As List(Of NameDescriptionPair)
    Property SelectedMultiName() As NameDescriptionPair
    Property ParentPanel() As BasePanel
    Property Components() As ICollection
    ReadOnly Property PanelType() As String
    ReadOnly Property DefaultListControl() As System.Type
    Default ReadOnly Property RightClickActions(ByVal SampleData As ICollection) As List(Of RightClickAction)
    Sub DoubleClickAction(ByVal Component As Object)
    Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean
    Sub Serialize(ByRef xw As XmlWriter)
    Sub Deserialize(ByVal reader As XmlReader)
    Function DeserializeField(ByVal reader As XmlReader) As Object

End Interface

''' <summary>
''' A display style that a plug-in offers for export.
''' </summary>
Public Interface IDisplayType
    Function Clone() As IDisplayType
End Interface

''' <summary>
''' The entry class of a plug-in dll; Init tells whether its components may load.
''' </summary>
Public Interface IPluginDriver
    Function Init() As Boolean
End Interface

''' <summary>
''' Builds a panel for an empty cell from the start tile the user picked.
''' </summary>
Public Interface IStartController
    Function Begin(ByVal Panel As BasePanel, ByVal SelectedType As String) As BasePanel
End Interface
