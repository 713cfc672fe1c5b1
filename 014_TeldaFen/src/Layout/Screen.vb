' Holds one screen definition bound to a custom table: its name, colours, grid size, tab order,
' the ControlItems placed on it and, for the Ultra type, an XML layout string. ScreenType decides
' which editor the screen produces. Original screens build a SubEntityForm from the current
' settings on every access. Ultra screens create an UltraScreenForm once and cache it until
' ResetUltraScreen disposes it. Serialize writes the settings as attributes of a Screen element,
' followed by the Ultra layout, the controls and the scripts that the ScriptManager keeps for this
' screen. Deserialize reads the same shape back and sets ScreenType before Table, because the
' Table setter depends on it.
Imports System.Xml

Namespace Layout
Public Class Screen

    ''' <summary>
    ''' Stored in XML as its integer value, so Original is 0 and Ultra is 1; Deserialize treats an
    ''' empty or zero attribute as Original.
    ''' </summary>
    Public Enum ScreenTypes
        Original
        Ultra
    End Enum

    Public Enum TabOrderType
        Horizontal
        Vertical
    End Enum

#Region "Private variables"

    Private _MetadataManager As MetaDataManager
    Private _Name As String
    Private _Table As CustomTable
    Private _Controls As List(Of ControlItem)
    Private _EntityForm As SubEntityForm
    Private _ScreenSize As Size
    ''' <summary>
    ''' These colour defaults apply until Deserialize finds numeric colour attributes to replace
    ''' them.
    ''' </summary>
    Private _TableBackColor As Color = SystemColors.Control
    Private _HeaderBackColor As Color = Color.WhiteSmoke
    Private _FooterBackColor As Color = Color.White
    ''' <summary>
    ''' Zero means unset; the NumRows and NumCols getters replace it with a default when first read.
    ''' </summary>
    Private _NumRows As Integer
    Private _NumCols As Integer
    Public Property ScreenType As ScreenTypes
    Private _TabOrder As TabOrderType
    ''' <summary>
    ''' Layout XML for Ultra screens. Serialize writes it inside a CDATA section, and Deserialize
    ''' fills it from the UltraScreen child element.
    ''' </summary>
    Private _UltraScreenXML As String

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised by AddControl and RemoveControl after the list has already been changed.
    ''' </summary>
    Public Event ControlAdded(ByVal sender As Object, ByVal e As ControlAddedEventArgs)
    Public Event ControlRemoved(ByVal sender As Object, ByVal e As ControlRemovedEventArgs)

#End Region

    Public Sub New(MetadataManager As MetaDataManager)
        _MetadataManager = MetadataManager
    End Sub

#Region "Public properties"

#Region "All Screen Types"

    Public ReadOnly Property MetadataManager As MetaDataManager
        Get
            Return _MetadataManager
        End Get
    End Property

    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

#End Region

#End Region

#Region "Screen Type: Ultra"

    Public Property UltraScreenXML As String
        Get
            Return _UltraScreenXML
        End Get
        Set(value As String)
            _UltraScreenXML = value
        End Set
    End Property
#End Region

#Region "Classic Screen"

    Public ReadOnly Property TableDisplayName() As String
        Get
            If Not Table Is Nothing Then
                Return Table.DisplayName
            Else
                Return ""
            End If
        End Get
    End Property

    Public Property Table As CustomTable
        Get
            Return _Table
        End Get
        Set(ByVal value As CustomTable)
            _Table = value
            ' For Original screens the table is also passed to the editor form. EntityForm builds
            ' a new SubEntityForm on each access, so the value is set on that newly built form.
            If Me.ScreenType = ScreenTypes.Original Then EntityForm.CustomTable = value
        End Set
    End Property

    Public ReadOnly Property TableName() As String
        Get
            Return Table.Name
        End Get
    End Property

    Public Property TableBackColor() As Color
        Get
            Return _TableBackColor
        End Get
        Set(ByVal value As Color)
            _TableBackColor = value
        End Set
    End Property

    Public Property HeaderBackColor() As Color
        Get
            Return _HeaderBackColor
        End Get
        Set(ByVal value As Color)
            _HeaderBackColor = value
        End Set
    End Property

    Public Property FooterBackColor() As Color
        Get
            Return _FooterBackColor
        End Get
        Set(ByVal value As Color)
            _FooterBackColor = value
        End Set
    End Property

    Public Property NumRows As Integer
        Get
            ' Zero is treated as unset and replaced by 10 in the field itself, so Serialize never
            ' writes 0. Setting the property to 0 brings the default back on the next read.
            If _NumRows = 0 Then _NumRows = 10
            Return _NumRows
        End Get
        Set(value As Integer)
            _NumRows = value
        End Set
    End Property

    Public Property NumCols As Integer
        Get
            ' Same rule as NumRows, with 6 as the default column count.
            If _NumCols = 0 Then _NumCols = 6
            Return _NumCols
        End Get
        Set(value As Integer)
            _NumCols = value
        End Set
    End Property

    Public Property TabOrder As TabOrderType
        Get
            Return _TabOrder
        End Get
        Set(value As TabOrderType)
            _TabOrder = value
        End Set
    End Property

    ''' <summary>
    ''' These are separate from ScreenSize; Serialize and Deserialize use only ScreenSize.
    ''' </summary>
    Public Property ScreenWidth As Integer = 600
    Public Property ScreenHeight As Integer = 600

#End Region

#Region "Controls"

    Public ReadOnly Property Controls() As List(Of ControlItem)
        Get
            ' Created on first access, so callers never see Nothing and AddControl can add to it
            ' straight away.
            If _Controls Is Nothing Then _Controls = New List(Of ControlItem)
            Return _Controls
        End Get
    End Property

#End Region

#Region "Pseudo Dialog"

    Public ReadOnly Property EntityForm() As SubEntityForm
        Get
            If Me.ScreenType = ScreenTypes.Original Then
                ' A new form is built on every access, from whatever Table, Name, colours and size
                ' hold at that moment.
                _EntityForm = New SubEntityForm(MetadataManager, Table, Me)
                _EntityForm.Title = Name
                _EntityForm.TableBackColor = TableBackColor
                _EntityForm.TitleColor = HeaderBackColor
                _EntityForm.FooterColor = FooterBackColor
                ' A zero width or height means no stored size, so the form keeps the size it was
                ' constructed with.
                If ScreenSize.Width <> 0 AndAlso ScreenSize.Height <> 0 Then
                    _EntityForm.Size = ScreenSize
                End If
                Return _EntityForm
            Else
                Return Nothing
            End If
        End Get
    End Property

#End Region

#Region "Ultra Screen"
    Private _UltraScreen As UltraScreenForm
    Public ReadOnly Property UltraScreen As UltraScreenForm
        Get
            If Me.ScreenType = ScreenTypes.Ultra Then
                ' Created once and reused until ResetUltraScreen clears it.
                If _UltraScreen Is Nothing Then
                    _UltraScreen = New UltraScreenForm(MetadataManager, Me, Table, Nothing, Nothing)
                End If
                Return _UltraScreen
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Set to True when Deserialize loads layout XML, and cleared by ResetUltraScreen when it
    ''' discards the cached form.
    ''' </summary>
    Friend UltraScreenLayoutDirty As Boolean = False
#End Region


    Public ReadOnly Property IsDefault As Boolean
        Get
            For Each R As Relationship In Table.Relationships
                ' Compares by reference, so a different Screen object with the same name does not
                ' count.
                If R.Screen Is Me Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    Public Property ScreenSize As Size
        Get
            Return _ScreenSize
        End Get
        Set(value As Size)
            _ScreenSize = value
        End Set
    End Property

    Public Sub AddControl(ByVal C As ControlItem)
        Controls.Add(C)
        ' Raised after the add, so handlers already find the item in Controls.
        RaiseEvent ControlAdded(Me, New ControlAddedEventArgs(C))
    End Sub

    Public Sub RemoveControl(ByVal C As ControlItem)
        Controls.Remove(C)
        RaiseEvent ControlRemoved(Me, New ControlRemovedEventArgs(C))
    End Sub

    ''' <summary>
    ''' Matches on field name rather than object identity, and skips controls that have no Field.
    ''' </summary>
    Public Function ContainsField(ByVal Field As Field) As Boolean
        For Each C As ControlItem In Controls
            If Not C.Field Is Nothing Then
                If C.Field.Name = Field.Name Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Grid controls are recognised by having a Relationship and are matched by RelationshipName.
    ''' </summary>
    Public Function ContainsGrid(ByVal Relationship As Relationship) As Boolean
        For Each C As ControlItem In Controls
            If Not C.Relationship Is Nothing Then
                If C.Relationship.RelationshipName = Relationship.RelationshipName Then
                    Return True
                End If
            End If
        Next
    End Function

#Region "Serialization"

    Public Sub ResetUltraScreen()
        ' Disposes the cached form so that the next UltraScreen access builds a fresh one. The
        ' dirty flag is cleared only when a form existed.
        If Not _UltraScreen Is Nothing Then
            _UltraScreen.Dispose()
            _UltraScreen = Nothing
            UltraScreenLayoutDirty = False
        End If
    End Sub


    Public Sub ConfigureNewDefaultUltraScreen()
        ' Only works on Ultra screens, because UltraScreen returns Nothing for other types; it
        ' adds a single starting tab.
        UltraScreen.UltraScreen1.TabListControl1.AddTab("Main", "General")
    End Sub

    Public Sub Serialize(ByRef xw As System.Xml.XmlWriter)

        xw.WriteStartElement("Screen")
        xw.WriteAttributeString("Name", Name)
        xw.WriteAttributeString("ScreenType", CInt(ScreenType))
        xw.WriteAttributeString("Table", Table.Name)

        xw.WriteAttributeString("Width", ScreenSize.Width)
        xw.WriteAttributeString("Height", ScreenSize.Height)
        ' ToArgb packs alpha and RGB into one Integer, which Color.FromArgb in Deserialize
        ' unpacks.
        xw.WriteAttributeString("HeaderBackColor", HeaderBackColor.ToArgb)
        xw.WriteAttributeString("FooterBackColor", FooterBackColor.ToArgb)
        xw.WriteAttributeString("TableBackColor", TableBackColor.ToArgb)

        ' Written through the getters, so an unset count is saved as its default, 10 or 6.
        xw.WriteAttributeString("NumRows", NumRows)
        xw.WriteAttributeString("NumCols", NumCols)
        xw.WriteAttributeString("TabOrder", CInt(TabOrder))

        If ScreenType = Screen.ScreenTypes.Ultra Then
            xw.WriteStartElement("UltraScreen")
            ' CDATA keeps markup inside the layout string from being parsed as part of this
            ' document.
            xw.WriteCData(UltraScreenXML)
            xw.WriteEndElement()
        End If

        For Each Control As ControlItem In Controls
            Control.Serialize(xw)
        Next

        ' Scripts belong to the ScriptManager, are looked up per screen, and are nested here so
        ' that Deserialize can register them again.
        For Each S As Scripting.Script In MetadataManager.ScriptManager.Scripts(Me)
            S.Serialize(xw)
        Next

        xw.WriteEndElement()

    End Sub

    Public Sub Deserialize(ByVal reader As System.Xml.XmlReader)

        ' An empty table name tells the full overload to take the table from the Table attribute.
        Deserialize(reader, "")

    End Sub

    Public Sub Deserialize(ByRef reader As System.Xml.XmlReader, ByVal NewTableName As String)

        ' Does nothing unless the reader is positioned on a Screen element.
        If reader.LocalName = "Screen" Then
            Name = reader("Name")
            ' A non-empty NewTableName overrides the stored table name, which lets a saved screen
            ' be bound to another table.
            Dim TName As String = NewTableName
            If TName = "" Then
                TName = reader("Table")
            End If


            Dim scrType = reader("ScreenType")
            ' An attribute of "1" gives Ultra, while a missing or empty attribute or "0" gives
            ' Original; any other value leaves ScreenType unchanged.
            If scrType = "" OrElse scrType = 0 Then
                Me.ScreenType = ScreenTypes.Original
            ElseIf scrType = ScreenTypes.Ultra Then
                Me.ScreenType = ScreenTypes.Ultra
            End If

            ' Must come after ScreenType is set, because the Table setter checks it to decide
            ' whether to update the Original form.
            Table = MetadataManager.CTM.CustomTable(TName)

            ' With no matching table the method stops here, leaving the remaining attributes and
            ' any child elements unread.
            If Table Is Nothing Then
                Exit Sub
            End If

            If IsNumeric(reader("Width")) AndAlso IsNumeric(reader("Height")) Then
                ' Written through the backing field because Size is a structure; assigning Width
                ' through the property would only change a returned copy.
                Me._ScreenSize.Width = reader("Width")
                Me._ScreenSize.Height = reader("Height")
            End If

            ' Missing or non-numeric colour attributes keep the defaults the fields were
            ' initialised with.
            If IsNumeric(reader("HeaderBackColor")) Then
                HeaderBackColor = Color.FromArgb(reader("HeaderBackColor"))
            End If
            If IsNumeric(reader("FooterBackColor")) Then
                FooterBackColor = Color.FromArgb(reader("FooterBackColor"))
            End If
            If IsNumeric(reader("TableBackColor")) Then
                TableBackColor = Color.FromArgb(reader("TableBackColor"))
            End If

            'Default scrren elements : NumRows , NumCols
            If IsNumeric(reader("NumRows")) Then
                NumRows = reader("NumRows")
            End If
            If IsNumeric(reader("NumCols")) Then
                NumCols = reader("NumCols")
            End If

            If IsNumeric(reader("TabOrder")) Then
                ' The attribute text is converted implicitly to the TabOrderType enum.
                TabOrder = reader("TabOrder")
            End If


            ' A self-closing Screen element has no children and no end tag, so the loop below
            ' would never find its end.
            If reader.IsEmptyElement Then
                Exit Sub
            End If

            ' Tells the loop to skip its next Read when a branch has already moved the reader
            ' forward.
            Dim readerAlreadyRead As Boolean = False

            Dim done As Boolean
            Do

                If Not readerAlreadyRead Then
                    reader.Read()
                End If
                readerAlreadyRead = False

                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "UltraScreen"
                            ' ReadElementString consumes the whole element and leaves the reader
                            ' on the next node. That node must be examined without another Read,
                            ' or it would be skipped.
                            UltraScreenXML = reader.ReadElementString()
                            UltraScreenLayoutDirty = True
                            readerAlreadyRead = True
                        Case "ControlItem"
                            Dim CI = New ControlItem(Me)
                            ' The control is added before its content is read, so ControlAdded
                            ' handlers receive an item that has not yet been filled from XML.
                            Me.AddControl(CI)
                            CI.Deserialize(reader)
                        Case "Script"
                            Dim S = New Scripting.Script(Me.MetadataManager)
                            ' The owning screen is set before reading and registering, so the
                            ' ScriptManager files the script under this screen.
                            S.Screen = Me
                            S.Deserialize(reader)
                            Me.MetadataManager.ScriptManager.AddScript(S)
                        Case Else
                    End Select
                End If

                ' The loop ends at the Screen end tag; the second test covers a reader still
                ' standing on an empty Screen element.
                done = (reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = "Screen") OrElse _
                        (reader.IsEmptyElement AndAlso reader.LocalName = "Screen")
            Loop Until done

        End If

    End Sub
#End Region

End Class


Public Class ControlAddedEventArgs
    Inherits System.EventArgs

    Public Control As ControlItem

    Public Sub New(ByVal Control As ControlItem)
        Me.Control = Control
    End Sub

End Class

Public Class ControlRemovedEventArgs
    Inherits System.EventArgs

    Public Control As ControlItem

    Public Sub New(ByVal Control As ControlItem)
        Me.Control = Control
    End Sub

End Class


End Namespace
