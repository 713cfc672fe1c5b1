' Shows a set of data records as a chart and lets the user drill into the records behind any part
' of it. RefreshDisplay groups the records into buckets keyed by a category field and a group
' field, and sorts the keys with GraphSort. It then turns each category into a chart series whose
' elements are the group buckets, valued by count, sum or average of a value field. Property
' setters push display options straight onto Chart1, and InnerSerialize and InnerDeserialize store
' and restore those options as XML. Clicking an element or series opens a new window listing its
' records, using a lazily created drilldown display style as the settings template.
Imports dotnetCHARTING.WinForms
Imports System.ComponentModel

Public Class GraphControl
    Inherits BaseDisplayStyle

    ''' <summary>
    ''' Category keys become series, group keys become the elements inside each series, and the
    ''' value field feeds Sum and Average.
    ''' </summary>
    Private _CategoryField As IField
    Private _GroupField As IField
    Private _ValueField As IField
    Private _ValueFunction As ValueFunctions
    Private _GraphType As GraphTypes
    Private _UseSmartBreaks As Boolean
    Private _ShowValues As Boolean
    Private _Use3D As Boolean
    Private _LegendPosition As LegendPositions
    ''' <summary>
    ''' Created on first read of the DrilldownDisplayStyle property and used as the settings
    ''' template copied into each drilldown window.
    ''' </summary>
    Private _DrilldownDisplayStyle As BaseDisplayStyle
    ''' <summary>
    ''' Only values above zero draw a Y-axis marker; zero or less draws none.
    ''' </summary>
    Private _Target As Long
    Private _TargetColor As Color = Color.Red
    Private _UseShortFieldList As Boolean = True
    ''' <summary>
    ''' Index into Globals.ColorPallets, applied as the chart palette on every RefreshDisplay.
    ''' </summary>
    Private _ColorPalletIndex As Integer
    ''' <summary>
    ''' Sets the palette index to the first palette before InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.ColorPalletIndex = 0
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Must be a valid index into Globals.ColorPallets by the time RefreshDisplay runs, because it
    ''' is used there without a range check.
    ''' </summary>
    Public Property ColorPalletIndex() As Integer
        Get
            Return _ColorPalletIndex
        End Get
        Set(ByVal value As Integer)
            _ColorPalletIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new GraphPreferencesControl on every read, so callers should keep the instance they
    ''' get. Returns Nothing while the control has no parent panel.
    ''' </summary>
    Public Overrides ReadOnly Property PropertiesControl() As System.Windows.Forms.Control
        Get
            If Not ParentPanel Is Nothing Then
                Return New GraphPreferencesControl(Me, ParentPanel.Component)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Allows the graph style only for panels that already have a data component.
    ''' </summary>
    Public Overrides Function IsDisplayStyleAllowed(ByVal Panel As BasePanel) As Boolean
        If Not Panel.Component Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Lazily creates an instance of the component's DefaultListControl type and binds it to this
    ''' component, so Component must be set before the first read. Both serialization and drilldown
    ''' go through this property.
    ''' </summary>
    Private ReadOnly Property DrilldownDisplayStyle() As BaseDisplayStyle
        Get
            If _DrilldownDisplayStyle Is Nothing Then
                _DrilldownDisplayStyle = Activator.CreateInstance(Me.Component.DefaultListControl)
                _DrilldownDisplayStyle.Component = Me.Component
            End If
            Return _DrilldownDisplayStyle
        End Get
    End Property

    Public Overrides ReadOnly Property StyleType() As String
        Get
            Return "Graph"
        End Get
    End Property
    Public Overrides ReadOnly Property StyleName() As String
        Get
            Return "GraphControl"
        End Get
    End Property

    Public Property CategoryField() As IField
        Get
            Return _CategoryField
        End Get
        Set(ByVal value As IField)
            ' Assigning Nothing when the field is already Nothing does nothing.
            If Me.CategoryField Is Nothing And value Is Nothing Then Exit Property
            ' Two fields count as the same when their Table and DisplayName match. In that case
            ' the stored field object is kept rather than replaced by the new one.
            If _CategoryField Is Nothing OrElse value Is Nothing OrElse _CategoryField.Table <> value.Table OrElse _CategoryField.DisplayName <> value.DisplayName Then
                _CategoryField = value
                If Not Me.ParentPanel Is Nothing AndAlso Not ParentPanel.Component Is Nothing Then
                    Select Case New System.Diagnostics.StackTrace(True).GetFrame(1).GetMethod.Name
                        Case "RefreshDisplay"
                            Exit Property
                    End Select
                End If
            End If
        End Set
    End Property

    Public Property GroupField() As IField
        Get
            Return _GroupField
        End Get
        Set(ByVal value As IField)
            If Me.GroupField Is Nothing And value Is Nothing Then Exit Property
            ' Unlike CategoryField, any non-Nothing value replaces the stored field, even if it
            ' describes the same column.
            _GroupField = value
            If Not Me.ParentPanel Is Nothing Then
                Dim dc As IDataComponent = ParentPanel.Component
            End If
        End Set
    End Property

    Public Property ValueField() As IField
        Get
            Return _ValueField
        End Get
        Set(ByVal value As IField)
            ' Uses the same Table and DisplayName equality as CategoryField. Assigning Nothing
            ' always clears the field.
            If _ValueField Is Nothing OrElse value Is Nothing OrElse _ValueField.Table <> value.Table OrElse _ValueField.DisplayName <> value.DisplayName Then
                _ValueField = value
                If Not Me.ParentPanel Is Nothing Then
                    Dim dc As IDataComponent = ParentPanel.Component
                End If
            End If
        End Set
    End Property

    Public Property ValueFunction() As ValueFunctions
        Get
            Return _ValueFunction
        End Get
        Set(ByVal value As ValueFunctions)
            If _ValueFunction <> value Then
                _ValueFunction = value
                If Not Me.ParentPanel Is Nothing Then
                    Dim dc As IDataComponent = ParentPanel.Component
                End If
            End If
        End Set
    End Property

    Public Property UseSmartBreaks() As Boolean
        Get
            Return _UseSmartBreaks
        End Get
        Set(ByVal value As Boolean)
            _UseSmartBreaks = value
            ' The flag is stored and also applied at once to the Y axis, so it takes effect
            ' without a refresh.
            Chart1.YAxis.SmartScaleBreak = value
        End Set
    End Property

    Public Property ShowValues() As Boolean
        Get
            Return _ShowValues
        End Get
        Set(ByVal value As Boolean)
            _ShowValues = value
            ' Applied to the chart's default element settings so value labels follow the flag
            ' immediately.
            Chart1.DefaultSeries.DefaultElement.ShowValue = value
        End Set
    End Property

    Public Property Use3D() As Boolean
        Get
            Return _Use3D
        End Get
        Set(ByVal value As Boolean)
            _Use3D = value
            Me.Chart1.Use3D = value
        End Set
    End Property

    Public Property UseShortFieldList() As Boolean
        Get
            Return _UseShortFieldList
        End Get
        Set(ByVal value As Boolean)
            _UseShortFieldList = value
        End Set
    End Property

    Public Property LegendPosition() As LegendPositions
        Get
            Return _LegendPosition
        End Get
        Set(ByVal value As LegendPositions)
            _LegendPosition = value
            ' Only the two defined positions change the chart. Any other value is stored but
            ' leaves the legend orientation as it was.
            If value = LegendPositions.Bottom Then
                Me.Chart1.LegendBox.Orientation = dotnetCHARTING.WinForms.Orientation.Bottom
            ElseIf value = LegendPositions.TopRight Then
                Me.Chart1.LegendBox.Orientation = dotnetCHARTING.WinForms.Orientation.Right
            End If
        End Set
    End Property

    Public Property Target() As Long
        Get
            Return _Target
        End Get
        Set(ByVal value As Long)
            _Target = value
            ' Clears every Y-axis marker, not only the target one, then re-adds a single marker
            ' when Target is positive. For example, Target 500 with red gives one red marker at
            ' 500, while Target 0 leaves the axis with no markers.
            Me.Chart1.YAxis.Markers.Clear()
            If Target > 0 Then
                Me.Chart1.YAxis.Markers.Add(New AxisMarker("Target", TargetColor, Target))
            End If
        End Set
    End Property

    Public Property TargetColor() As Color
        Get
            Return _TargetColor
        End Get
        Set(ByVal value As Color)
            _TargetColor = value
            ' Rebuilds the marker so a colour change shows at once. This also lets
            ' InnerDeserialize restore Target before TargetColor and still end up with the stored
            ' colour.
            Me.Chart1.YAxis.Markers.Clear()
            If Target > 0 Then
                Me.Chart1.YAxis.Markers.Add(New AxisMarker("Target", TargetColor, Target))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exposes the underlying chart so callers can change options not wrapped by this class.
    ''' </summary>
    Public ReadOnly Property Chart() As dotnetCHARTING.WinForms.Chart
        Get
            Return Me.Chart1
        End Get
    End Property

    Public Property GraphType() As GraphTypes
        Get
            Return _GraphType
        End Get
        Set(ByVal value As GraphTypes)
            _GraphType = value
            ' Bar and Line both use the Combo chart type and differ only in the default series
            ' type.
            If Me.GraphType = GraphTypes.Bar Then
                Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Combo
                Me.Chart1.DefaultSeries.Type = dotnetCHARTING.WinForms.SeriesType.Bar
            ElseIf Me.GraphType = GraphTypes.Pie Then
                ' Pie, Donut and Funnel switch to their multi-chart forms when the current first
                ' series holds more than one element. The setter sees only the series loaded at
                ' that moment, so RefreshDisplay repeats this choice after rebuilding the series.
                If Not Me.Chart1.SeriesCollection Is Nothing AndAlso Me.Chart1.SeriesCollection.Count > 0 AndAlso Me.Chart1.SeriesCollection(0).Elements.Count > 1 Then
                    Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Pies
                Else
                    Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Pie
                End If
            ElseIf Me.GraphType = GraphTypes.Donut Then
                If Not Me.Chart1.SeriesCollection Is Nothing AndAlso Me.Chart1.SeriesCollection.Count > 0 AndAlso Me.Chart1.SeriesCollection(0).Elements.Count > 1 Then
                    Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Donuts
                Else
                    Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Donut
                End If
                ' The donut hole size is set only here, so it applies once GraphType has been
                ' assigned Donut.
                Me.Chart1.DonutHoleSize = 50
            ElseIf Me.GraphType = GraphTypes.Funnel Then
                If Not Me.Chart1.SeriesCollection Is Nothing AndAlso Me.Chart1.SeriesCollection.Count > 0 AndAlso Me.Chart1.SeriesCollection(0).Elements.Count > 1 Then
                    Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Funnels
                Else
                    Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Funnel
                End If
            ElseIf Me.GraphType = GraphTypes.Line Then
                Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Combo
                Me.Chart1.DefaultSeries.Type = dotnetCHARTING.WinForms.SeriesType.Line
            End If
            ' Redraws with the series already loaded; the data is not regrouped.
            Me.Chart1.RefreshChart()
        End Set
    End Property

    ''' <summary>
    ''' These numeric values are written to and read from saved XML, so reordering or inserting
    ''' members changes what stored layouts mean.
    ''' </summary>
    Public Enum GraphTypes
        Bar = 0
        Pie
        Donut
        Funnel
        Line
    End Enum

    Public Enum ValueFunctions
        [Count] = 0
        [Sum]
        [Average]
    End Enum

    Public Enum LegendPositions
        TopRight = 0
        Bottom
    End Enum

    ''' <summary>
    ''' Factory for a comparer over the given field and direction; subclasses can return their own
    ''' GraphSort subtype.
    ''' </summary>
    Protected Overridable Function GetSortObject(ByVal Component As IDataComponent, ByVal Field As IField, ByVal SortOrder As System.Windows.Forms.SortOrder) As GraphSort
        Return New GraphSort(Component, Field, SortOrder)
    End Function

    ''' <summary>
    ''' Orders the string keys of chart buckets. It tries a date comparison, the field's own
    ''' comparison, a numeric comparison, a slash-date comparison and finally a plain string
    ''' comparison, in that order.
    ''' </summary>
    Public Class GraphSort
        Implements System.Collections.IComparer

        ''' <summary>
        ''' Holds the SortOrder enum value as an integer.
        ''' </summary>
        Private _SortOrder As Integer

        Private _Field As IField
        Private _Component As IDataComponent

        Public Sub New(ByVal Component As IDataComponent, ByVal Field As IField, ByVal SortOrder As System.Windows.Forms.SortOrder)
            _SortOrder = SortOrder
            _Component = Component
            _Field = Field
        End Sub

        Public ReadOnly Property SortOrder() As System.Windows.Forms.SortOrder
            Get
                Return _SortOrder
            End Get
        End Property

        Protected ReadOnly Property Component() As IDataComponent
            Get
                Return _Component
            End Get
        End Property

        Protected ReadOnly Property Field() As IField
            Get
                Return _Field
            End Get
        End Property

        ''' <summary>
        ''' Without a field, every pair compares equal.
        ''' </summary>
        Public Overridable Function Compare(ByVal First As Object, ByVal Second As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim tmpDate As DateTime = Now

            If Me.Field Is Nothing Then
                Return 0
            End If

            ' For date-typed fields where both values parse as dates, DateTime.Compare is returned
            ' directly, in ascending order, without consulting SortOrder. If either value fails to
            ' parse, the later checks decide.
            Select Case Field.DataType
                Case IField.DataTypes.DateOnly, IField.DataTypes.DateTime, IField.DataTypes.Time
                    If DateTime.TryParse(CType(First, String), tmpDate) Then
                        If DateTime.TryParse(CType(Second, String), tmpDate) Then
                            Return DateTime.Compare(DateTime.Parse(CType(First, String)), DateTime.Parse(CType(Second, String)))
                        End If
                    End If
            End Select

            If Not Field Is Nothing Then
                ' The field's own comparison gets the next chance. A result of -2 means it gave no
                ' answer, and the generic checks below decide.
                Dim intDatabaseCompare As Integer = Field.Compare(Component, First, Second)
                If intDatabaseCompare <> -2 Then Return intDatabaseCompare
            End If

            ' Currency symbols, thousands separators and percent signs are stripped so formatted
            ' numbers compare by value. For example, "$1,200" and "950" become 1200 and 950,
            ' CompareNum gives 1, and descending order flips that to -1.
            Dim strFirst As String = First.Replace("$", "")
            strFirst = strFirst.Replace(",", "")
            strFirst = strFirst.Replace("%", "")
            Dim strSecond As String = Second.Replace("$", "")
            strSecond = strSecond.Replace(",", "")
            strSecond = strSecond.Replace("%", "")
            If IsNumeric(strFirst) And IsNumeric(strSecond) Then
                Dim intNumberCompare As Integer = CompareNum(Double.Parse(strFirst), Double.Parse(strSecond))
                If SortOrder = Windows.Forms.SortOrder.Ascending Then
                    Return intNumberCompare
                Else
                    Return Flip(intNumberCompare)
                End If
            Else
                Try
                    ' Non-numeric pairs are compared as dates only when both parse and both
                    ' contain a slash. Values that parse as dates without a slash are compared as
                    ' strings. Parse errors are swallowed and also fall through to the string
                    ' comparison.
                    If DateTime.TryParse(First, tmpDate) Then
                        If DateTime.TryParse(Second, tmpDate) Then
                            If First.IndexOf("/") <> -1 AndAlso Second.IndexOf("/") <> -1 Then
                                Dim intNumberCompare As Integer = DateTime.Compare(DateTime.Parse(CType(First, String)), DateTime.Parse(CType(Second, String)))
                                If SortOrder = Windows.Forms.SortOrder.Ascending Then
                                    Return intNumberCompare
                                Else
                                    Return Flip(intNumberCompare)
                                End If
                            End If
                        End If
                    End If
                Catch
                End Try


                ' The final fallback is String.Compare, with Flip applied for descending order.
                Dim intStringCompare As Integer = String.Compare(First, Second)
                If SortOrder = Windows.Forms.SortOrder.Ascending Then
                    Return intStringCompare
                Else
                    Return Flip(intStringCompare)
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns -1, 0 or 1. When none of the comparisons holds, as with a NaN operand, the
        ''' function ends without a Return and yields 0.
        ''' </summary>
        Protected Function CompareNum(ByVal x As Double, ByVal y As Double) As Integer
            If x < y Then
                Return -1
            ElseIf x = y Then
                Return 0
            ElseIf x > y Then
                Return 1
            End If
        End Function

        ''' <summary>
        ''' Reverses only exact 1 and -1. A 0, or any other number, passes through unchanged.
        ''' </summary>
        Protected Function Flip(ByVal Num As Integer) As Integer
            If Num = 1 Then
                Num = -1
            ElseIf Num = -1 Then
                Num = 1
            End If
            Return Num
        End Function
    End Class

    ''' <summary>
    ''' Writes a Graph element whose attributes hold the display options as strings: enums as their
    ''' numbers, booleans as "True" or "False", and TargetColor as a signed ARGB integer. Child
    ''' elements follow for each non-Nothing field, the value function, the drilldown style and a
    ''' subclass hook, using the names InnerDeserialize looks for.
    ''' </summary>
    Protected Overrides Sub InnerSerialize(ByRef xw As System.Xml.XmlWriter)
        xw.WriteStartElement("Graph")
        xw.WriteAttributeString("GraphType", GraphType)
        xw.WriteAttributeString("UseSmartBreaks", UseSmartBreaks)
        xw.WriteAttributeString("ShowValues", ShowValues)
        xw.WriteAttributeString("Use3D", Use3D)
        xw.WriteAttributeString("UseShortFieldList", UseShortFieldList)
        xw.WriteAttributeString("LegendPosition", LegendPosition)
        xw.WriteAttributeString("Target", Target)
        xw.WriteAttributeString("TargetColor", TargetColor.ToArgb)
        xw.WriteAttributeString("ColorPalletIndex", ColorPalletIndex)

        If Me.CategoryField IsNot Nothing Then
            xw.WriteStartElement("CategoryField")
            CategoryField.Serialize(xw)
            xw.WriteEndElement()
        End If

        If Me.GroupField IsNot Nothing Then
            xw.WriteStartElement("GroupField")
            GroupField.Serialize(xw)
            xw.WriteEndElement()
        End If

        If Me.ValueField IsNot Nothing Then
            xw.WriteStartElement("ValueField")
            ValueField.Serialize(xw)
            xw.WriteEndElement()
        End If

        xw.WriteStartElement("ValueFunction")
        xw.WriteAttributeString("FunctionType", ValueFunction)
        xw.WriteEndElement()

        xw.WriteStartElement("DrilldownDisplayStyle")
        ' Reading DrilldownDisplayStyle here creates it if needed, so this element is written even
        ' when no drilldown has happened.
        DrilldownDisplayStyle.Serialize(xw)
        xw.WriteEndElement()

        ' The InnerGraph element is always written, giving subclasses a container for their own
        ' settings through InnerInnerSerialize.
        If True Then
            xw.WriteStartElement("InnerGraph")
            InnerInnerSerialize(xw)
            xw.WriteEndElement()
        End If

        xw.WriteEndElement()
    End Sub

    ''' <summary>
    ''' The base hook writes nothing.
    ''' </summary>
    Protected Overridable Sub InnerInnerSerialize(ByRef xw As System.Xml.XmlWriter)

    End Sub

    ''' <summary>
    ''' Acts only when the reader sits on a Graph element; otherwise only the base class reads.
    ''' Values are applied through the property setters, so the chart updates as they load.
    ''' </summary>
    Protected Overrides Sub InnerDeserialize(ByVal reader As System.Xml.XmlReader)
        MyBase.InnerDeserialize(reader)

        If reader.NodeType = Xml.XmlNodeType.Element AndAlso reader.LocalName = "Graph" Then
            ' GraphType's setter runs here, before any series exist, so its Pie, Donut and Funnel
            ' choice sees no elements until RefreshDisplay runs.
            GraphType = CType(reader.GetAttribute("GraphType"), Integer)
            ' Any value other than exactly "True", including a missing attribute, turns these
            ' options off.
            If reader.GetAttribute("UseSmartBreaks") = "True" Then UseSmartBreaks = True Else UseSmartBreaks = False
            If reader.GetAttribute("ShowValues") = "True" Then ShowValues = True Else ShowValues = False
            If reader.GetAttribute("Use3D") = "True" Then Use3D = True Else Use3D = False
            ' The reverse rule applies here: the option stays on unless stored as exactly "False".
            If reader.GetAttribute("UseShortFieldList") = "False" Then UseShortFieldList = False Else UseShortFieldList = True
            ' A missing or non-numeric Target keeps the current value.
            If IsNumeric(reader.GetAttribute("Target")) Then Target = CType(reader.GetAttribute("Target"), Long)
            Try
                ' A missing or unconvertible TargetColor is ignored and the previous colour kept.
                ' Because Target was applied just above, the TargetColor setter redraws the marker
                ' with the restored colour.
                TargetColor = Color.FromArgb(CType(reader.GetAttribute("TargetColor"), Integer))
            Catch ex As Exception

            End Try
            ' A missing, empty or non-numeric position falls back to TopRight.
            Dim strLegendPosition As String = reader.GetAttribute("LegendPosition")
            If strLegendPosition = "" Then
                LegendPosition = LegendPositions.TopRight
            ElseIf Not IsNumeric(strLegendPosition) Then
                LegendPosition = LegendPositions.TopRight
            Else
                LegendPosition = CType(strLegendPosition, Integer)
            End If
            Dim intColorPallet As Object = reader.GetAttribute("ColorPalletIndex")
            ' GetAttribute yields Nothing for a missing attribute, so only a numeric value changes
            ' the palette index.
            If Not IsDBNull(intColorPallet) AndAlso IsNumeric(intColorPallet) Then
                ColorPalletIndex = intColorPallet
            End If

            ' Walks the child nodes until the closing Graph tag or the end of input, dispatching
            ' on element name. Elements with other names are passed over.
            If Not reader.IsEmptyElement Then
                Do
                    reader.Read()
                    If reader.NodeType = Xml.XmlNodeType.Element Then
                        Select Case reader.LocalName
                            Case "CategoryField"
                                ' The base DeserializeField returns Nothing, so stored fields are
                                ' restored only by subclasses that override it.
                                CategoryField = DeserializeField(reader)
                            Case "GroupField"
                                GroupField = DeserializeField(reader)
                            Case "ValueField"
                                ValueField = DeserializeField(reader)
                            Case "ValueFunction"
                                ValueFunction = CType(reader.GetAttribute("FunctionType"), Integer)
                            Case "InnerGraph"
                                InnerInnerDeserialize(reader)
                            Case "DrilldownDisplayStyle"
                                ' Advances two nodes past the DrilldownDisplayStyle start tag
                                ' before handing the reader to the style's Deserialize.
                                reader.Read()
                                reader.Read()
                                DrilldownDisplayStyle.Deserialize(reader)
                        End Select
                    End If
                    ' Stops at this control's own closing tag so the caller's reader is left
                    ' positioned there.
                    If reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.LocalName = "Graph" Then Exit Do
                Loop While reader.NodeType <> Xml.XmlNodeType.None

            End If
        End If
    End Sub

    ''' <summary>
    ''' The base returns Nothing; subclasses build a field from the reader here.
    ''' </summary>
    Protected Overridable Function DeserializeField(ByVal reader As System.Xml.XmlReader) As IField
        Return Nothing
    End Function

    ''' <summary>
    ''' Counterpart of InnerInnerSerialize; the base reads nothing.
    ''' </summary>
    Protected Overridable Sub InnerInnerDeserialize(ByVal reader As System.Xml.XmlReader)

    End Sub

    ''' <summary>
    ''' Redraws from the series already loaded. Only RefreshDisplay regroups the data.
    ''' </summary>
    Public Sub RefreshChart()
        Me.Chart1.RefreshChart()
    End Sub

    ''' <summary>
    ''' Draws the chart as a bitmap at the current print position, sized by the GraphSize option,
    ''' and advances PrintPosition by its height. It returns True without drawing when a Full Page
    ''' graph is not the first panel on the page, or when the graph would pass the bottom margin.
    ''' Otherwise the function ends without a Return and yields False.
    ''' </summary>
    Public Overrides Function Print(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef pa As PrintProvider.PrintEventArgs) As Boolean
        Dim intWidth As Integer = e.MarginBounds.Width
        Dim intHeight As Integer
        Dim Graph As Bitmap

        Select Case pa.PrintOptions.GraphSize
            Case "Full Page"
                If pa.PrintOptions.IsFirstPanelOnPage Then
                    ' Full Page uses all the remaining height below the print position, less 5.
                    intHeight = e.MarginBounds.Height - pa.PrintPosition - 5
                Else
                    Return True
                End If
            Case "One Half Page"
                ' The fractional sizes split the margin height, less the font size and 5. For
                ' example, a 1000-unit margin height and a 10-point font give (1000 - 10 - 5) / 2
                ' = 492.5, which the Integer assignment rounds to even, 492. An unrecognised
                ' GraphSize leaves the height at 0.
                intHeight = (e.MarginBounds.Height - pa.PrintOptions.PrintFont.Size - 5) / 2
            Case "One Third Page"
                intHeight = (e.MarginBounds.Height - pa.PrintOptions.PrintFont.Size - 5) / 3
            Case "One Fourth Page"
                intHeight = (e.MarginBounds.Height - pa.PrintOptions.PrintFont.Size - 5) / 4
        End Select

        'Only draw the graph if it will fit on the page.
        If pa.PrintPosition + intHeight < e.MarginBounds.Bottom Then
            Me.Chart1.ImageFormat = dotnetCHARTING.WinForms.ImageFormat.Png
            ' The chart is hidden while it is resized to the print size and rendered, then shown
            ' again. Its previous on-screen size is not restored here.
            Me.Chart1.Visible = False
            Me.Chart1.Width = intWidth
            Me.Chart1.Height = intHeight
            Graph = Me.Chart1.GetChartBitmap
            e.Graphics.DrawImage(Graph, e.MarginBounds.Left, pa.PrintPosition, intWidth, intHeight)
            ' The bitmap is disposed as soon as it has been drawn onto the page.
            Graph.Dispose()
            pa.PrintPosition += intHeight
            Me.Chart1.Visible = True
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Uses the same sizing as Print, but from a whole page size with no margin or font allowance.
    ''' For example, PageHeight 900 with "One Third Page" gives a height of 300. The caller owns the
    ''' returned Bitmap.
    ''' </summary>
    Public Function GetChartImage(ByVal PageWidth As Integer, ByVal PageHeight As Integer, ByVal PrintOptions As PrintOptions) As Bitmap
        Dim intWidth As Integer = PageWidth
        Dim intHeight As Integer

        Select Case PrintOptions.GraphSize
            Case "Full Page"
                intHeight = PageHeight
            Case "One Half Page"
                intHeight = PageHeight / 2
            Case "One Third Page"
                intHeight = PageHeight / 3
            Case "One Fourth Page"
                intHeight = PageHeight / 4
        End Select

        Me.Chart1.ImageFormat = dotnetCHARTING.WinForms.ImageFormat.Png
        Me.Chart1.Visible = False
        Me.Chart1.Width = intWidth
        Me.Chart1.Height = intHeight
        Dim Graph As Bitmap = Me.Chart1.GetChartBitmap
        Me.Chart1.Visible = True
        Return Graph
    End Function

    ''' <summary>
    ''' Returns the field's value for the item as text, or an empty string when the field or the
    ''' value is Nothing, so grouping always gets a key.
    ''' </summary>
    Private Function GetValue(ByVal Item As Object, ByVal Field As IField) As String
        Dim strValue As String = ""
        If Not Field Is Nothing Then
            Dim objValue As Object = Field.Value(Item)
            If Not objValue Is Nothing Then
                strValue = objValue.ToString
            End If
        End If

        Return strValue
    End Function

    ''' <summary>
    ''' Rebuilds the chart from the given records in stages reported through the panel status text:
    ''' group, sort, build series and elements, pick the chart type and axes, then swap the new
    ''' series in. When Components is Nothing, only the palette is applied.
    ''' </summary>
    Public Overrides Sub RefreshDisplay(ByVal Components As System.Collections.ICollection)
        MyBase.RefreshDisplay(Components)


        Try
            ' The palette is reapplied on every refresh, so a change to ColorPalletIndex shows on
            ' the next one.
            Me.Chart1.Palette = Globals.ColorPallets(Me.ColorPalletIndex).ToArray
            If Not Components Is Nothing Then

                Me.ParentPanel.StatusText = "Generating Graph"

                ' The DoEvents calls throughout let the window repaint and show the status text
                ' during long grouping. They also let other UI events run in the middle of this
                ' method.
                Application.DoEvents()

                Dim fldXAxis As IField = Me.CategoryField
                Dim fldValueYAxis As IField = Me.ValueField
                Dim fldLegend As IField = Me.GroupField
                Dim blnXDateTime As Boolean = False
                Dim blnLegendDateTime As Boolean = False
                Dim blnValueCurrency As Boolean = False

                ' Component defaults are used only when neither category nor group is configured.
                ' A configured value field is never replaced by a default.
                If Me.CategoryField Is Nothing AndAlso Me.GroupField Is Nothing Then
                    If Not Me.Component.DefaultGraphCategoryField Is Nothing Then
                        fldXAxis = Me.Component.DefaultGraphCategoryField
                    End If

                    If Not Me.Component.DefaultGraphGroupField Is Nothing Then
                        fldLegend = Me.Component.DefaultGraphGroupField
                    End If
                End If

                ' A date-typed category or group field switches on month bucketing below and a
                ' time-scale X axis.
                If Not fldXAxis Is Nothing AndAlso fldXAxis.IsDate Then
                    blnXDateTime = True
                End If

                If Not fldLegend Is Nothing AndAlso fldLegend.IsDate Then
                    blnLegendDateTime = True
                End If

                ' A currency value field makes the legend text show the culture's currency symbol.
                If Not fldValueYAxis Is Nothing AndAlso fldValueYAxis.DataType = IField.DataTypes.Currency Then
                    blnValueCurrency = True
                End If

                Dim listCategory As New ArrayList
                Dim listGroup As New ArrayList
                ' Maps a category key to a map of group keys, each holding the records that fall
                ' in that cell.
                Dim buckets As New Dictionary(Of String, Dictionary(Of String, ArrayList))

                Me.ParentPanel.StatusText = "Grouping Data"


                For Each Item As Object In Components
                    ' Values are upper-cased, so keys that differ only by case share a bucket.
                    ' They are also split on ";", so a multi-valued field places a record in
                    ' several buckets. For example, category "a;b" with group "x" adds the record
                    ' to both A/X and B/X.
                    Dim strxData As String = GetValue(Item, fldXAxis).ToUpper
                    Dim strLegendData As String = GetValue(Item, fldLegend).ToUpper
                    Dim strXSplitData() As String = strxData.Split(New Char() {";"})
                    Dim strLegendSplitData() As String = strLegendData.Split(New Char() {";"})

                    For Each strxSpacer As String In strXSplitData
                        For Each strLegendSpacer As String In strLegendSplitData
                            ' Date keys are truncated to the first of their month and turned back
                            ' into text by the assignment; for example, a value parsing as 15
                            ' March 2021 becomes the key for 1 March 2021. Values equal to the
                            ' listed strings, or that fail to parse, become the empty key.
                            If blnXDateTime Then
                                If strxSpacer <> "None" AndAlso strxSpacer <> "Blank" AndAlso strxSpacer <> "12/31/9999 12:00:00 AM" Then
                                    Dim tmpDate As DateTime
                                    If DateTime.TryParse(strxSpacer, tmpDate) Then
                                        strxSpacer = New Date(tmpDate.Year, tmpDate.Month, 1)
                                    Else
                                        strxSpacer = ""
                                    End If
                                Else
                                    strxSpacer = ""
                                End If
                            End If

                            If blnLegendDateTime Then
                                If strLegendSpacer <> "None" AndAlso strLegendSpacer <> "Blank" AndAlso strLegendSpacer <> "12/31/9999 12:00:00 AM" Then
                                    Dim tmpDate As DateTime
                                    If DateTime.TryParse(strLegendSpacer, tmpDate) Then
                                        strLegendSpacer = New Date(tmpDate.Year, tmpDate.Month, 1)
                                    Else
                                        strLegendSpacer = ""
                                    End If
                                Else
                                    strLegendSpacer = ""
                                End If
                            End If

                            ' Each distinct key is recorded once in these lists.
                            If Not listCategory.Contains(strxSpacer) Then listCategory.Add(strxSpacer)
                            If Not listGroup.Contains(strLegendSpacer) Then listGroup.Add(strLegendSpacer)

                            ' The inner map and list are created the first time a key pair is
                            ' seen; later records are appended.
                            If buckets.ContainsKey(strxSpacer) Then
                                If buckets(strxSpacer).ContainsKey(strLegendSpacer) Then
                                    buckets(strxSpacer)(strLegendSpacer).Add(Item)
                                Else
                                    Dim groupArray As New ArrayList
                                    groupArray.Add(Item)
                                    buckets(strxSpacer).Add(strLegendSpacer, groupArray)
                                End If
                            Else
                                Dim bucket As New Dictionary(Of String, ArrayList)
                                Dim groupArray As New ArrayList
                                groupArray.Add(Item)
                                bucket.Add(strLegendSpacer, groupArray)
                                buckets.Add(strxSpacer, bucket)
                            End If


                        Next
                    Next
                    Application.DoEvents()
                Next
                ' Checked again because the panel may be gone after the DoEvents calls above.
                If ParentPanel Is Nothing Then Exit Sub
                Me.ParentPanel.StatusText = "Sorting Data"

                Dim slistCategory As New ArrayList
                For Each key As String In buckets.Keys
                    slistCategory.Add(key)
                    Application.DoEvents()
                Next


                ' CategorySort and GroupSort are overridable and sort the key lists in place.
                CategorySort(slistCategory)



                ' sBuckets is rebuilt by inserting category keys, and within each category the
                ' group keys, in sorted order. Series and elements are later created by
                ' enumerating it.
                Dim sBuckets As New Dictionary(Of String, Dictionary(Of String, ArrayList))

                For Each groupKey As String In slistCategory
                    Dim slistGroup As New ArrayList
                    If buckets.ContainsKey(groupKey) Then
                        For Each key As String In buckets(groupKey).Keys
                            slistGroup.Add(key)
                        Next
                        GroupSort(slistGroup)
                        Dim sItems As New Dictionary(Of String, ArrayList)
                        For Each seriesKey As String In slistGroup
                            sItems.Add(seriesKey, buckets(groupKey).Item(seriesKey))
                        Next
                        sBuckets.Add(groupKey, sItems)
                    Else
                        ' A category missing from buckets gets a single empty record list under
                        ' "Blank".
                        Dim sitems As New Dictionary(Of String, ArrayList)
                        Dim Series As New ArrayList
                        sitems.Add("Blank", Series)
                        sBuckets.Add(groupKey, sitems)
                    End If

                    Application.DoEvents()
                Next


                listCategory.Sort()
                listGroup.Sort()

                Me.ParentPanel.StatusText = "Creating Graph Elements"

                Dim intSeriesCount As Long = 0

                Dim graphSeriesCollection As New dotnetCHARTING.WinForms.SeriesCollection
                For Each strSeriesKey As String In sBuckets.Keys
                    ' The limit is tested before each series is added, so at most 101 series are
                    ' built. Reaching it appends " (Graph is Limited)" to the header text.
                    If intSeriesCount > 100 Then
                        ParentPanel.RightHeaderText &= " (Graph is Limited)"
                        Exit For
                    ElseIf Not blnXDateTime OrElse strSeriesKey <> "" Then
                        Dim sItems As Dictionary(Of String, ArrayList) = sBuckets(strSeriesKey)

                        Dim Series As New dotnetCHARTING.WinForms.Series()
                        Series.Name = strSeriesKey

                        Dim intElementCount As Long = 0

                        For Each strElementKey As String In sItems.Keys
                            ' Elements within each series are capped at 101 the same way, and each
                            ' capped series appends the notice again.
                            If intElementCount > 100 Then
                                ParentPanel.RightHeaderText &= " (Graph is Limited)"
                                Exit For
                            ElseIf Not blnLegendDateTime OrElse strElementKey <> "" Then
                                Dim Items As ArrayList = sItems(strElementKey)

                                Dim ser As New dotnetCHARTING.WinForms.Element
                                ser.Name = strElementKey ' Caption
                                ' These attributes carry the bucket keys and records so
                                ' Chart1_Click can recover the records behind a clicked element or
                                ' series.
                                ser.CustomAttributes.Add("Series", strSeriesKey)
                                ser.CustomAttributes.Add("Element", strElementKey)
                                ser.CustomAttributes.Add("Values", Items)
                                If blnXDateTime Then
                                    ser.XDateTime = CType(strSeriesKey, Date)
                                End If
                                ' When both fields are dates, the group date is assigned second
                                ' and is the one kept.
                                If blnLegendDateTime Then ser.XDateTime = (CType(strElementKey, Date))
                                ' Count uses the number of records in the bucket. Sum adds only
                                ' values that are non-empty and numeric, and Average divides that
                                ' sum by all records in the bucket, including the skipped ones.
                                ' For example, values "10", "" and "20" give Sum 30 and Average 30
                                ' / 3 = 10.
                                If ValueFunction = ValueFunctions.Count Then
                                    ser.YValue = Items.Count
                                ElseIf ValueFunction = ValueFunctions.Sum OrElse ValueFunction = ValueFunctions.Average Then

                                    Dim sum As Double = 0
                                    For Each Item As Object In Items
                                        Dim strValue As String = GetValue(Item, fldValueYAxis)
                                        If strValue <> "" AndAlso IsNumeric(strValue) Then
                                            sum += GetValue(Item, fldValueYAxis)
                                        End If
                                    Next

                                    If ValueFunction = ValueFunctions.Sum Then
                                        ser.YValue = sum
                                    Else
                                        ser.YValue = sum / Items.Count
                                    End If
                                End If


                                Series.Elements.Add(ser)
                                intElementCount += 1
                                Application.DoEvents()
                            End If
                        Next

                        graphSeriesCollection.Add(Series)

                        If blnValueCurrency Then
                            ' %name and %value are dotnetCHARTING legend tokens. For currency
                            ' values, the current culture's currency symbol is placed before the
                            ' value.
                            Series.LegendEntry.Name = "%name (" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol & "%value)"
                        Else
                            Series.LegendEntry.Name = "%name (%value)"
                        End If

                        intSeriesCount += 1
                    End If
                    Application.DoEvents()
                Next


                Me.ParentPanel.StatusText = "Finishing"


                ' After the rebuild, Pie and Donut use their multi-chart type if any series has
                ' more than one element, while Funnel decides from the first series alone. Bar
                ' keeps the type set by the GraphType setter.
                If GraphType = GraphTypes.Pie Then
                    If graphSeriesCollection.Count > 0 Then
                        Dim blnHasMultiple As Boolean = False
                        For Each Series As dotnetCHARTING.WinForms.Series In graphSeriesCollection
                            If Series.Elements.Count > 1 Then
                                blnHasMultiple = True
                                Exit For
                            End If
                        Next
                        If blnHasMultiple Then
                            Chart1.Type = dotnetCHARTING.WinForms.ChartType.Pies
                        Else
                            Chart1.Type = dotnetCHARTING.WinForms.ChartType.Pie
                        End If
                    Else
                        Chart1.Type = dotnetCHARTING.WinForms.ChartType.Pie
                    End If
                End If

                If GraphType = GraphTypes.Donut Then
                    If graphSeriesCollection.Count > 0 Then
                        Dim blnHasMultiple As Boolean = False
                        For Each Series As dotnetCHARTING.WinForms.Series In graphSeriesCollection
                            If Series.Elements.Count > 1 Then
                                blnHasMultiple = True
                                Exit For
                            End If
                        Next
                        If blnHasMultiple Then
                            Chart1.Type = dotnetCHARTING.WinForms.ChartType.Donuts
                        Else
                            Chart1.Type = dotnetCHARTING.WinForms.ChartType.Donut
                        End If
                    Else
                        Chart1.Type = dotnetCHARTING.WinForms.ChartType.Donut
                    End If
                End If

                If GraphType = GraphTypes.Funnel Then
                    If Not graphSeriesCollection Is Nothing AndAlso graphSeriesCollection.Count > 0 Then
                        If graphSeriesCollection(0).Elements.Count > 1 Then
                            Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Funnels
                        Else
                            Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Funnel
                        End If
                    Else
                        Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Funnel
                    End If
                End If

                If GraphType = GraphTypes.Line Then
                    Me.Chart1.Type = dotnetCHARTING.WinForms.ChartType.Combo
                    Me.Chart1.DefaultSeries.Type = dotnetCHARTING.WinForms.SeriesType.Line
                End If

                ' Date keys on either field put the X axis on a time scale with yearly intervals.
                If blnXDateTime Then
                    Chart1.XAxis.TimeInterval = TimeInterval.Years
                    Chart1.XAxis.Scale = dotnetCHARTING.WinForms.Scale.Time
                End If
                ' The Y axis is always reset to the normal scale. The X axis returns to normal
                ' only when neither key is a date.
                Chart1.YAxis.Scale = dotnetCHARTING.WinForms.Scale.Normal

                If blnLegendDateTime Then
                    Chart1.XAxis.TimeInterval = TimeInterval.Years
                    Chart1.XAxis.Scale = dotnetCHARTING.WinForms.Scale.Time
                ElseIf Not blnXDateTime Then
                    Chart1.XAxis.Scale = dotnetCHARTING.WinForms.Scale.Normal
                End If


                Me.Chart1.LegendBox.DefaultEntry.Name = "%Name - (%Value)"
                Me.Chart1.LegendBox.DefaultEntry.Value = ""
                ' The old series are cleared and the new collection added only at the end, so an
                ' error earlier in the build leaves the previous series on the chart.
                Me.Chart1.SeriesCollection.Clear()
                Me.Chart1.SeriesCollection.Add(graphSeriesCollection)
                ParentPanel.StatusText = ""
            End If
        Catch ex As NullReferenceException
            ' Only NullReferenceException is caught and logged; other exceptions reach the caller.
            ' The inner Try covers the case where ParentPanel itself is Nothing.
            Logging.WriteToLog("", Logging.DiagnosticLevel.ErrorLog, ex)
            Try
                ParentPanel.StatusText = "Error creating graph."
            Catch

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Shows a hand cursor over hit-test objects of exactly type Element or Series, the two kinds
    ''' Chart1_Click can drill into. Any error resets the cursor to the default.
    ''' </summary>
    Private Sub Chart1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseMove
        Try
            Dim hit As HitTestInfo = Me.Chart1.HitTest
            If Not hit.Object Is Nothing Then
                If hit.Object.GetType Is GetType(Element) OrElse hit.Object.GetType Is GetType(Series) Then
                    Me.Cursor = System.Windows.Forms.Cursors.Hand
                Else
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                End If
            Else
                Me.Cursor = System.Windows.Forms.Cursors.Default
            End If
        Catch
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub Chart1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chart1.MouseLeave
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens a new window holding a panel of the same type as the parent, with a clone of the
    ''' component restricted to the records behind the click. A clicked element gives its own Values
    ''' list, while a clicked series gives the records of all its elements, titled from the last
    ''' element with non-empty keys. Nothing opens when no records are found.
    ''' </summary>
    Private Sub Chart1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chart1.Click
        Try
            Dim hit As HitTestInfo = Me.Chart1.HitTest()
            If Not hit.Object Is Nothing Then
                ' Created from the parent's runtime type so that subclassed panels drill down into
                ' the same kind of panel.
                Dim bPanel As BasePanel = Activator.CreateInstance(ParentPanel.GetType)

                bPanel.Component = Me.Component.Clone()

                Dim strSeries As String = ""
                Dim strElement As String = ""
                Dim List As New ArrayList
                Dim elem As Element = Nothing

                If hit.Object.GetType Is GetType(Element) Then
                    elem = hit.Object
                    List.AddRange(elem.CustomAttributes("Values"))
                    strSeries = elem.CustomAttributes("Series")
                    strElement = elem.CustomAttributes("Element")
                ElseIf hit.Object.GetType Is GetType(Series) Then
                    If CType(hit.Object, Series).Elements.Count >= 1 Then
                        For Each el As Element In CType(hit.Object, Series).Elements
                            elem = el
                            If Not elem.CustomAttributes("Series") = "" Then

                                strSeries = elem.CustomAttributes("Series")
                            End If
                            If Not elem.CustomAttributes("Element") = "" Then
                                strElement = elem.CustomAttributes("Element")
                            End If

                            If Not elem.CustomAttributes("Values") Is Nothing AndAlso CType(elem.CustomAttributes("Values"), ArrayList).Count > 0 Then
                                List.AddRange(elem.CustomAttributes("Values"))
                            End If
                        Next
                    End If
                End If

                If List.Count > 0 Then
                    bPanel.Component.Components = List
                    ' The settings are captured from the shared instance and applied to a new
                    ' instance attached to the new panel.
                    Dim strDisplayStyle As String = DrilldownDisplayStyle.SerializeToString
                    Dim newStyle As BaseDisplayStyle = Activator.CreateInstance(Me.Component.DefaultListControl)
                    newStyle.Component = Me.Component
                    bPanel.DisplayStyle = newStyle
                    bPanel.DisplayStyle.DeserializeFromString(strDisplayStyle)
                    bPanel.HostDashboard = ParentPanel.HostDashboard
                    bPanel.Dock = DockStyle.Fill
                    bPanel.Title = strSeries & IIf(strElement = "", "", " - " & strElement)

                    ' DrillDown_Closing uses the name "ap" to find this panel again.
                    bPanel.Name = "ap"

                    Dim frm As New Form
                    ' The window is half the primary screen's working width and 400 tall.
                    frm.Width = Screen.PrimaryScreen.WorkingArea.Width / 2
                    frm.Height = 400
                    frm.Controls.Add(bPanel)
                    frm.Text = strSeries & IIf(strElement = "", "", " - " & strElement)

                    ' The handler is attached before the refresh starts, so it receives
                    ' BeginningRefresh from the first load.
                    AddHandler bPanel.BeginningRefresh, AddressOf DrillDown_BeginningRefresh

                    frm.Show()
                    bPanel.BeginRefreshData(True)
                    bPanel.ComponentPreferencesButtonVisible = False
                    bPanel.RemoveHeaderButton("SelectUser")
                    bPanel.RemoveHeaderButton("SelectGroup")

                    AddHandler frm.Closing, AddressOf DrillDown_Closing
                End If
            End If
        Catch ex As Exception
            ' The chart type is included in the log message to identify which kind of chart
            ' failed.
            Logging.WriteToLog("There was an error drilling down into a chart: " & Me.Chart1.Type, Logging.DiagnosticLevel.ErrorLog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the panel by its "ap" name, detaches both handlers, removes the panel from the form
    ''' and then disposes it.
    ''' </summary>
    Private Sub DrillDown_Closing(sender As Object, e As CancelEventArgs)
        Dim frm As Form = sender
        Dim ap As BasePanel = CType(frm.Controls.Find("ap", True)(0), BasePanel)
        RemoveHandler ap.BeginningRefresh, AddressOf DrillDown_BeginningRefresh
        RemoveHandler frm.Closing, AddressOf DrillDown_Closing
        CType(sender, Form).Controls.Clear()
        ap.Dispose()
    End Sub

    ''' <summary>
    ''' Empty handler; it is attached to each drilldown panel and detached when that window closes.
    ''' </summary>
    Private Sub DrillDown_BeginningRefresh(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Sorts group keys ascending by the configured group field, or by the component default when
    ''' none is set. Keys of a date field therefore sort by date rather than as text.
    ''' </summary>
    Protected Overridable Sub GroupSort(ByVal list As ArrayList)
        list.Sort(New GraphSort(Component, If(Me.GroupField, Component.DefaultGraphGroupField), Windows.Forms.SortOrder.Ascending))
    End Sub

    ''' <summary>
    ''' Sorts category keys the same way, using the category field or the component's default
    ''' category field.
    ''' </summary>
    Protected Overridable Sub CategorySort(ByVal list As ArrayList)
        list.Sort(New GraphSort(Component, If(Me.CategoryField, Component.DefaultGraphCategoryField), Windows.Forms.SortOrder.Ascending))
    End Sub
End Class
