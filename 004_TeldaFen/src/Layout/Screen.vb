Imports Act.Framework.CustomEntities
Imports System.Xml
Imports TeldaFen.Layout
Imports Act.Framework

Namespace Layout
''' -----------------------------------------------------------------------------
''' Project	 : Norreren.DesignerGrid
''' Class	 : Screen
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' <remarks>A Screen is not writen to the DB, but it container those that are 
''' and, for ease, it references those object and wraps retreival of their values
''' around their own storage layer(s)</remarks>
''' </summary>
''' -----------------------------------------------------------------------------
Public Class Screen

#Region " Events "
    ''' <summary>
    ''' Raised by AddControl after the item is appended. During Deserialize it fires before the item
    ''' has read its own XML.
    ''' </summary>
    Public Event ControlAdded(ByVal sender As Object, ByVal e As ControlAddedEventArgs)
    ''' <summary>
    ''' Raised by RemoveControl whether or not the item was in the list.
    ''' </summary>
    Public Event ControlRemoved(ByVal sender As Object, ByVal e As ControlRemovedEventArgs)

#End Region

#Region " Enums "
    Public Enum TabOrderType
        Horizontal
        Vertical
    End Enum
    Public Enum ScreenTypes
        Original
        Ultra
    End Enum

#End Region

#Region " Private Variables "
    Private _MetadataManager As MetaDataManager
    ''' <summary>Name property: Name of the screen (primarily used for naming tabs)</summary>
    Private _Name As String
    ''' <summary>Table property: Table to which the screen is tied</summary>
    Private _Table As CustomTable
    ''' <summary>
    ''' Created on the first read of Controls, so callers never see Nothing.
    ''' </summary>
    Private _Controls As List(Of ControlItem)

    Private _EntityForm As SubEntityForm

    ''' <summary>Size of entire screen.</summary>
    Private _ScreenSize As Size

    ''' <summary>DefaultBackColor Property</summary>
    ''' <value>Drawing.Color</value>
    ''' <remarks>the default background color of the SubEntity area on the screen. Outside the grid and header and footer desciption bars.</remarks>
	Private _TableBackColor As Color = System.Drawing.SystemColors.Control
    ''' <summary>HeaderBackColor Property</summary>
    ''' <value>System.Drawing.Color</value>
    ''' <remarks>the background color of the header description bar</remarks>
	Private _HeaderBackColor As Color = Color.WhiteSmoke
    ''' <summary>FooterBackColor Property</summary>
    ''' <value>System.Drawing.Color</value>
    ''' <remarks>The background color of the footer description bar</remarks>
    Private _FooterBackColor As Color = Color.White
    ''' <summary>Screen property "Number of rows that will be shown in the subentity grid.</summary>
    Private _NumRows As Integer
    ''' <summary>Screen property "Number of columns that will be shown in the subentity grid.</summary>
    Private _NumCols As Integer
    Public Property ScreenType As ScreenTypes
    ''' <summary>Returns an integer represending the .net configuration for the Tab controls TabIndex property(vertical or horizontal)</summary>
    Private _TabOrder As TabOrderType
    ''' <summary>UltraScreen property: a reference to the UltraScreen form that can be used as a template when instantiating the screen at run-time</summary>
    Private _UltraScreen As UltraScreenForm
    ''' <summary>
    ''' Set when UltraScreen XML is loaded. ResetUltraScreen clears it only when a form existed.
    ''' </summary>
    Friend UltraScreenLayoutDirty As Boolean = False ' used to force the reserialization of the _UltraScreen to _UltraScreenXML
    Private _UltraScreenXML As String
    ''' <summary>
    ''' ScreenWidth and ScreenHeight are kept apart from ScreenSize, and Serialize does not write
    ''' them.
    ''' </summary>
    Private _ScreenWidth As integer = 600
    Private _ScreenHeight As integer = 600

#End Region

#Region " Constructor "
    Public Sub New(ByVal MetadataManager As MetaDataManager)
        _MetadataManager = MetadataManager
    End Sub

#End Region

#Region " Properties Procedures "
    ''' <summary>Reference to metadata utilites.</summary>
    Public ReadOnly Property MetadataManager As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property
    ''' <summary>Name property: Name of the screen (primarily used for naming tabs)</summary>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property UltraScreenXML As String
        Get
            Return _UltraScreenXML
        End Get
        Set(value As String)
            _UltraScreenXML = value
        End Set
    End Property
    Public ReadOnly Property TableDisplayName() As String
        Get
            If Not Table Is Nothing Then
                Return Table.DisplayName
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>Table property: Table to which the screen is tied</summary>
    Public Property Table() As CustomTable
        Get
            Return _Table
        End Get
        Set(ByVal Value As CustomTable)
            _Table = Value
            ' For Original screens this reads EntityForm, which builds a new SubEntityForm on
            ' every read. ScreenType must therefore be set before Table.
            If ScreenType = ScreenTypes.Original Then
                EntityForm.CustomTable = Value
            End If
        End Set
    End Property
    Public ReadOnly Property TableName() As String
        Get
            ' Requires Table to be set; unlike TableDisplayName there is no fallback for Nothing.
            Return Table.Name
        End Get
    End Property
    ''' <summary>DefaultBackColor Property</summary>
    ''' <value>Drawing.Color</value>
    ''' <remarks>the default background color of the SubEntity area on the screen. Outside the grid and header and footer desciption bars.</remarks>
    Public Property TableBackColor() As Color
        Get
            Return _TableBackColor
        End Get
        Set(ByVal Value As Color)
            _TableBackColor = Value
        End Set
    End Property
    ''' <summary>HeaderBackColor Property</summary>
    ''' <value>System.Drawing.Color</value>
    ''' <remarks>the background color of the header description bar</remarks>
    Public Property HeaderBackColor() As Color
        Get
            Return _HeaderBackColor
        End Get
        Set(ByVal Value As Color)
            _HeaderBackColor = Value
        End Set
    End Property
    ''' <summary>FooterBackColor Property</summary>
    ''' <value>System.Drawing.Color</value>
    ''' <remarks>The background color of the footer description bar</remarks>
    Public Property FooterBackColor() As Color
        Get
            Return _FooterBackColor
        End Get
        Set(ByVal Value As Color)
            _FooterBackColor = Value
        End Set
    End Property
    ''' <summary>Screen property "Number of rows that will be shown in the subentity grid.</summary>
    Public Property NumRows() As Integer
        Get
            ' Zero means unset. The getter stores and returns 10, so setting 0 reads back as 10
            ' and Serialize writes 10.
            If _NumRows = 0 Then
                _NumRows = 10

            End If
            Return _NumRows
        End Get
        Set(ByVal Value As Integer)
            _NumRows = Value
        End Set
    End Property
    ''' <summary>Screen property "Number of columns that will be shown in the subentity grid.</summary>
    Public Property NumCols() As Integer
        Get
            ' Same rule as NumRows, with 6 as the default.
            If _NumCols = 0 Then
                _NumCols = 6

            End If
            Return _NumCols
        End Get
        Set(ByVal Value As Integer)
            _NumCols = Value
        End Set
    End Property
    ''' <summary>Returns an integer represending the .net configuration for the Tab controls TabIndex property(vertical or horizontal)</summary>
    Public Property TabOrder() As TabOrderType
        Get
            Return _TabOrder
        End Get
        Set(ByVal Value As TabOrderType)
            _TabOrder = Value
        End Set
    End Property
    Public Property ScreenWidth() As Integer
        Get
            Return _ScreenWidth
        End Get
        Set(ByVal value As Integer)
            _ScreenWidth = value
        End Set
    End Property
    Public Property ScreenHeight() As Integer
        Get
            Return _ScreenHeight
        End Get
        Set(ByVal value As Integer)
            _ScreenHeight = value
        End Set
    End Property
    Public ReadOnly Property Controls() As List(Of ControlItem)
        Get
            If _Controls Is Nothing Then
                _Controls = New List(Of ControlItem)

            End If
            Return _Controls
        End Get
    End Property
    ''' <summary>Gets the SubEntity Form (user control) used to generate the design-time screen.</summary>
    Public ReadOnly Property EntityForm() As SubEntityForm
        Get
            ' Each read builds a new form from the current title, colours and size, and nothing is
            ' cached. Ultra screens get Nothing.
            If ScreenType = ScreenTypes.Original Then
                _EntityForm = New SubEntityForm(MetadataManager, Table, Me)
                _EntityForm.Title = _Name
                _EntityForm.TableBackColor = TableBackColor
                _EntityForm.TitleColor = HeaderBackColor
                _EntityForm.FooterColor = FooterBackColor

                ' A size with either dimension zero is treated as unset, and the form keeps its
                ' own size.
                If ScreenSize.Width <> 0 AndAlso ScreenSize.Height <> 0 Then
                    _EntityForm.Size = ScreenSize
                End If

                Return _EntityForm
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property UltraScreen As UltraScreenForm
        Get
            If ScreenType = ScreenTypes.Ultra Then
                ' Built once and reused until ResetUltraScreen. Original screens get Nothing.
                If _UltraScreen Is Nothing Then
                    _UltraScreen = New UltraScreenForm(Me.MetadataManager, Me, Table, Nothing, 0)
                End If
                Return _UltraScreen
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property IsDefault() As Boolean
        Get
            ' Reference comparison: true only when a relationship of the table holds this very
            ' Screen object. Requires Table to be set.
            For Each R As Relationship In Table.Relationships
                If R.Screen Is Me Then Return True
            Next R
            Return False
        End Get
    End Property
    ''' <summary>Size of entire screen.</summary>
    Public Property ScreenSize() As Size
        Get
            Return _ScreenSize
        End Get
        Set(ByVal Value As Size)
            _ScreenSize = Value
        End Set
    End Property

#End Region

#Region " Public Methods "
    Public Sub AddControl(ByVal C As ControlItem)
        ' No duplicate check is made, so the same item can be added twice.
        Controls.Add(C)
        RaiseEvent ControlAdded(Me, New ControlAddedEventArgs(C))
    End Sub
    Public Sub RemoveControl(ByVal C As ControlItem)
        Controls.Remove(C)
        RaiseEvent ControlRemoved(Me, New ControlRemovedEventArgs(C))
    End Sub
    Public Function ContainsField(ByVal Field As Field) As Boolean
        ' Matches by field name, not by object, and skips items without a Field. Field must not be
        ' Nothing.
        For Each C As ControlItem In Controls
            If Not C.Field Is Nothing Then
                If C.Field.Name = Field.Name Then Return True
            End If
        Next
        Return False
    End Function
    Public Function ContainsGrid(ByVal Relationship As Relationship) As Boolean
        ' Matches by RelationshipName and skips items without a Relationship.
        For Each C As ControlItem In Controls
            If Not C.Relationship Is Nothing Then
                If C.Relationship.RelationshipName = Relationship.RelationshipName Then Return True
            End If
        Next
        Return False
    End Function

    Public Sub ResetUltraScreen()
        If _UltraScreen IsNot Nothing Then
            ' Disposed so that the next UltraScreen read builds a fresh form.
            _UltraScreen.Dispose()
            _UltraScreen = Nothing
            Me.UltraScreenLayoutDirty = False
        End If
    End Sub

    Public Sub ConfigureNewDefaultUltraScreen()
        ' ScreenType must be Ultra first. Otherwise X is Nothing and the next line throws.
        Dim X As UltraScreenForm = UltraScreen 'Initializes _UltraScreen
        X.UltraScreen1.TabListControl1.AddTab("Main", "General") ' Default Tab
    End Sub

    Public Sub Serialize(ByRef xw As XmlWriter)
        xw.WriteStartElement("Screen")
        xw.WriteAttributeString("Name", Name)
        ' Enums are written as their numbers (ScreenType 0 or 1, TabOrder 0 or 1), which is what
        ' Deserialize reads back.
        xw.WriteAttributeString("ScreenType", ScreenType)
        xw.WriteAttributeString("Table", Table.Name)
        ' ScreenSize is written here, not ScreenWidth or ScreenHeight.
        xw.WriteAttributeString("Width", ScreenSize.Width)
        xw.WriteAttributeString("Height", ScreenSize.Height)
        ' Colours are stored as signed ARGB integers. For example, White is -1 and WhiteSmoke is
        ' -657931.
        xw.WriteAttributeString("HeaderBackColor", HeaderBackColor.ToArgb().ToString())
        xw.WriteAttributeString("FooterBackColor", FooterBackColor.ToArgb().ToString())
        xw.WriteAttributeString("TableBackColor", TableBackColor.ToArgb().ToString())
        ' Read through the getters, so unset counts are saved as 10 and 6.
        xw.WriteAttributeString("NumRows", NumRows)
        xw.WriteAttributeString("NumCols", NumCols)
        xw.WriteAttributeString("TabOrder", TabOrder)

        If ScreenType = ScreenTypes.Ultra Then
            xw.WriteStartElement("UltraScreen")
            ' The stored string is written as is; the live UltraScreen form is not reserialized
            ' here.
            xw.WriteCData(UltraScreenXML)
            xw.WriteEndElement()
        End If

        For Each CI As ControlItem In Controls
            CI.Serialize(xw)
        Next

        ' Scripts are held by the ScriptManager, not in Controls, and are looked up by this
        ' screen.
        For Each s As Scripting.Script In Me.MetadataManager.ScriptManager(Me)
            s.Serialize(xw)
        Next

        xw.WriteEndElement()
    End Sub
    Public Sub Deserialize(ByVal reader As XmlReader)
        Deserialize(reader, "")
    End Sub
    ''' <summary>
    ''' The reader must be on a Screen element, or nothing is read. A non-empty NewTableName
    ''' replaces the table name stored in the XML.
    ''' </summary>
    Public Sub Deserialize(ByRef reader As XmlReader, ByVal NewTableName As String)
        If reader.LocalName = "Screen" Then
            Name = reader("Name")

            Dim preTable As String
            preTable = NewTableName
            If preTable = "" Then
                preTable = reader("Table")
            End If
            Dim screenTypeValue As String = reader("ScreenType")
            ' A missing attribute counts as empty and loads as Original. Any other value leaves
            ' ScreenType unchanged.
            If screenTypeValue = "" OrElse screenTypeValue = 0 Then
                Me.ScreenType = ScreenTypes.Original
            ElseIf screenTypeValue = 1 Then
                Me.ScreenType = ScreenTypes.Ultra
            End If

            ' ScreenType is already set here, so the Table setter takes the right branch. If no
            ' table has this name, attributes and children are not read and the reader stays on
            ' the start element.
            Table = MetadataManager.CTM.CustomTable(preTable)
            If Not Table Is Nothing Then
                ' Missing or non-numeric attributes keep the current values. The field is set
                ' directly because ScreenSize returns a copy of the Size structure.
                If IsNumeric(reader("Width")) AndAlso IsNumeric(reader("Height")) Then
                    _ScreenSize.Width = reader("Width")
                    _ScreenSize.Height = reader("Height")

                End If
                If IsNumeric(reader("HeaderBackColor")) Then
                    HeaderBackColor = Color.FromArgb(reader("HeaderBackColor"))
                End If
                If IsNumeric(reader("FooterBackColor")) Then
                    FooterBackColor = Color.FromArgb(reader("FooterBackColor"))
                End If
                If IsNumeric(reader("TableBackColor")) Then
                    TableBackColor = Color.FromArgb(reader("TableBackColor"))
                End If
                If IsNumeric(reader("NumRows")) Then
                    NumRows = reader("NumRows")
                End If
                If IsNumeric(reader("NumCols")) Then
                    NumCols = reader("NumCols")
                End If
                If IsNumeric(reader("TabOrder")) Then
                    TabOrder = reader("TabOrder")
                End If

                ' An empty Screen element has no children to read.
                If Not reader.IsEmptyElement Then
                    Dim skipRead As Boolean = False
                    ' Children may come in any order. The loop ends at the Screen end tag.
                    Do
                        If Not skipRead Then
                            reader.Read()
                        End If
                        skipRead = False
                        If reader.NodeType = XmlNodeType.Element Then
                            Select Case reader.LocalName
                                Case "UltraScreen"
                                    UltraScreenXML = reader.ReadElementString()
                                    UltraScreenLayoutDirty = True
                                    ' ReadElementString already moves past the end tag onto the
                                    ' next node. Calling Read again on the next pass would skip
                                    ' that node.
                                    skipRead = True
                                Case "ControlItem"
                                    Dim C As ControlItem
                                    C = New ControlItem(Me)
                                    ' Added before Deserialize, so ControlAdded handlers receive
                                    ' an item that has not yet read its XML.
                                    AddControl(C)
                                    C.Deserialize(reader)
                                Case "Script"
                                    Dim S As New Scripting.Script(Me.MetadataManager)
                                    S.Screen = Me
                                    S.Deserialize(reader)
                                    ' Scripts are registered with the shared ScriptManager rather
                                    ' than kept on the screen.
                                    Me.MetadataManager.ScriptManager.AddScript(S)
                            End Select
                        End If
                    Loop Until (reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = "Screen") OrElse (reader.IsEmptyElement AndAlso reader.LocalName = "Screen")
                End If
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
