' Holds the settings used to print a dashboard: title, orientation, fonts, list separator, graph
' size, footer, CSS-named colour entries and the ordered list of item IDs to print. It saves them
' to, and restores them from, a PrintSettings XML element. Several getters fill in defaults
' lazily, so the fonts, PrintItems, GraphSize and Styles never read back as Nothing, even after
' being cleared or left unset. Deserialize relies on this: a font that fails to load is set to
' Nothing so that the getter's Arial default takes over. Loaded styles are likewise merged over
' the default list that the Styles getter produces.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Xml

Public Class PrintOptions
    Private _ReportTitle As String
    Public Property ReportTitle As String
        Get

            Return _ReportTitle
        End Get
        Set(ByVal value As String)
            _ReportTitle = value

        End Set
    End Property
    Private _PrintFont As Font
    Public Property PrintFont As Font
        Get
            ' The font is created on first read and kept, so assigning Nothing is replaced by
            ' Arial 12 point on the next read.
            If _PrintFont Is Nothing Then
                _PrintFont = New Font(New FontFamily("Arial"), 12, FontStyle.Regular, GraphicsUnit.Point)
            End If
            Return _PrintFont
        End Get
        Set(ByVal value As Font)
            _PrintFont = value
        End Set
    End Property
    Private _TextFont As Font
    Public Property TextFont As Font
        Get
            If _TextFont Is Nothing Then
                ' Same lazy default as PrintFont, at 8.25 point.
                _TextFont = New Font(New FontFamily("Arial"), 8.25, FontStyle.Regular, GraphicsUnit.Point)
            End If
            Return _TextFont
        End Get
        Set(ByVal value As Font)
            _TextFont = value
        End Set
    End Property
    Private _IsLandscape As Boolean
    Public Property IsLandscape As Boolean
        Get

            Return _IsLandscape
        End Get
        Set(ByVal value As Boolean)
            _IsLandscape = value

        End Set
    End Property

    Private _ListItemSeparator As String
    Public Property ListItemSeparator As String
        Get
            Return _ListItemSeparator
        End Get
        Set(ByVal value As String)
            _ListItemSeparator = value
        End Set
    End Property

    Private _PrintItems As ArrayList
    Public Property PrintItems As ArrayList
        Get
            ' Never returns Nothing, so callers can Add or read Count without checking.
            If _PrintItems Is Nothing Then _PrintItems = New ArrayList
            Return _PrintItems
        End Get
        Set(ByVal value As ArrayList)
            _PrintItems = value
        End Set
    End Property


    Private _GraphSize As String
    Public Property GraphSize As String
        Get
            ' An empty string also counts as unset, so GraphSize never reads back as "".
            If _GraphSize Is Nothing OrElse _GraphSize = "" Then
                _GraphSize = "One Half Page"
            End If
            Return _GraphSize
        End Get
        Set(ByVal value As String)
            _GraphSize = value
        End Set
    End Property

    Private _IsFirstPanelOnPage As Boolean

    Public Property IsFirstPanelOnPage As Boolean
        Get
            Return _IsFirstPanelOnPage
        End Get
        Set(ByVal value As Boolean)
            _IsFirstPanelOnPage = value
        End Set
    End Property
    Private _FooterText As String
    Public Property FooterText As String
        Get
            Return _FooterText
        End Get
        Set(ByVal value As String)
            _FooterText = value
        End Set
    End Property

    ''' <summary>
    ''' Starts empty, so the first read of Styles fills in the defaults below.
    ''' </summary>
    Private _Styles As New BindingList(Of StyleOption)
    Public Property Styles As BindingList(Of StyleOption)
        Get
            ' An empty list, whether new or assigned by a caller, is replaced by the eight default
            ' entries, all black text on white; the list therefore cannot be left empty through
            ' this property.
            If _Styles Is Nothing OrElse _Styles.Count = 0 Then
                _Styles = New BindingList(Of StyleOption)


                _Styles.Add(New StyleOption With {.CSSName = "span.reporttitle", .Description = "The Report Title", .BackColor = Color.White, .TextColor = Color.Black})
                _Styles.Add(New StyleOption With {.CSSName = "span.title", .Description = "The Panel Name", .BackColor = Color.White, .TextColor = Color.Black})
                _Styles.Add(New StyleOption With {.CSSName = "tr.header", .Description = "The Column Header Row", .BackColor = Color.White, .TextColor = Color.Black})
                _Styles.Add(New StyleOption With {.CSSName = "tr.grandsummaryheader", .Description = "The Grand Total Summary Row", .BackColor = Color.White, .TextColor = Color.Black})
                _Styles.Add(New StyleOption With {.CSSName = "tr.summaryrow", .Description = "The Summary Row", .BackColor = Color.White, .TextColor = Color.Black})
                _Styles.Add(New StyleOption With {.CSSName = "tr.groupheader", .Description = "The Group Header Row", .BackColor = Color.White, .TextColor = Color.Black})
                _Styles.Add(New StyleOption With {.CSSName = "tr.alt", .Description = "Line Item Row 1", .BackColor = Color.White, .TextColor = Color.Black})
                _Styles.Add(New StyleOption With {.CSSName = "tr.alt2", .Description = "Line Item Row 2", .BackColor = Color.White, .TextColor = Color.Black})
            End If
            Return _Styles
        End Get
        Set(ByVal value As BindingList(Of StyleOption))
            _Styles = value
        End Set
    End Property

    ''' <summary>
    ''' Writes one PrintSettings element: settings as attributes, then a Styles child, then a
    ''' PrintItems child only when there are items. Fonts go through SerializeObject, and colours
    ''' are written as signed ARGB integers, so opaque white is "-1" and black is "-16777216".
    ''' </summary>
    Public Sub Serialize(ByVal xw As XmlWriter)
        xw.WriteStartElement("PrintSettings")
        xw.WriteAttributeString("ReportTitle", ReportTitle)
        xw.WriteAttributeString("Landscape", IsLandscape.ToString)
        xw.WriteAttributeString("ReportFont", SerializeObject(PrintFont))
        xw.WriteAttributeString("TextFont", SerializeObject(TextFont))
        xw.WriteAttributeString("ListItemSeparator", ListItemSeparator)
        xw.WriteAttributeString("GraphSize", GraphSize)
        xw.WriteAttributeString("FooterText", FooterText)


        xw.WriteStartElement("Styles")
        For Each value As StyleOption In Styles
            xw.WriteStartElement("Style")
            xw.WriteAttributeString("CSSName", value.CSSName)
            xw.WriteAttributeString("Description", value.Description)
            xw.WriteAttributeString("BackColor", CStr(value.BackColor.ToArgb))
            xw.WriteAttributeString("TextColor", CStr(value.TextColor.ToArgb))
            xw.WriteAttributeString("Font", SerializeObject(value.Font))
            xw.WriteEndElement()
        Next
        xw.WriteEndElement()

        ' PrintItems is read through its getter here, so it is never Nothing.
        If PrintItems.Count > 0 Then
            xw.WriteStartElement("PrintItems")
            Dim PrintItemsArray As New ArrayList
            For Each Item As String In PrintItems
                ' Empty IDs are skipped and each ID is written once, except "-PageBreak-", which
                ' may repeat. The count check runs before the add, so at Count 100 one more item
                ' is still written and output stops after 101 entries. Every item must be a
                ' String, or the For Each cast fails.
                If PrintItemsArray.Count <= 100 AndAlso Item <> "" AndAlso (Not PrintItemsArray.Contains(Item) OrElse Item = "-PageBreak-") Then
                    xw.WriteStartElement("PrintItem")
                    PrintItemsArray.Add(Item)
                    xw.WriteAttributeString("ID", Item)
                    xw.WriteEndElement()

                End If
            Next
            xw.WriteEndElement()

        End If
        xw.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Acts only when the reader sits on a PrintSettings start element; otherwise nothing changes.
    ''' Attributes are read first, then the reader moves forward through the children until the
    ''' PrintSettings end tag or the end of input.
    ''' </summary>
    Public Sub Deserialize(ByRef reader As XmlReader)
        If reader.NodeType = XmlNodeType.Element AndAlso reader.LocalName = "PrintSettings" Then
            Try
                ' Existing items are cleared so the loaded list replaces them rather than
                ' extending them; styles, by contrast, are merged.
                PrintItems.Clear()
                ReportTitle = reader.Item("ReportTitle")

                IsLandscape = CBool(reader.Item("Landscape"))
                ListItemSeparator = reader.Item("ListItemSeparator")
                GraphSize = reader.Item("GraphSize")
                FooterText = reader.Item("FooterText")
                ' A font that cannot be restored is set to Nothing, which makes the getter supply
                ' its Arial default.
                Try
                    PrintFont = CType(DeserializeObject(reader.Item("ReportFont")), Font)
                Catch
                    PrintFont = Nothing
                End Try
                Try
                    TextFont = CType(DeserializeObject(reader.Item("TextFont")), Font)
                Catch
                    TextFont = Nothing
                End Try


                Do
                    reader.Read()
                    If reader.NodeType = XmlNodeType.Element Then
                        Select Case reader.LocalName
                            Case "PrintItems"
                                ' A self-closing PrintItems element has no children or end tag, so
                                ' reading into it would run on into later elements.
                                If reader.IsEmptyElement Then Exit Select
                                ' Collects the ID of each PrintItem, in order, until the reader
                                ' reaches the PrintItems end tag. Serialize writes items as empty
                                ' elements, and the reader reports no separate end tag for those.
                                Do
                                    reader.Read()
                                    If reader.NodeType = XmlNodeType.Element Then
                                        Select Case reader.LocalName
                                            Case "PrintItem"
                                                PrintItems.Add(reader.Item("ID"))
                                        End Select
                                    End If
                                    If reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = "PrintItem" Then Exit Do
                                Loop While reader.LocalName <> "PrintItems"
                            Case "Styles"
                                Do
                                    reader.Read()
                                    If reader.NodeType = XmlNodeType.Element AndAlso reader.LocalName = "Style" Then
                                        Dim cssName As String = reader.Item("CSSName")
                                        Dim description As String = reader.Item("Description")
                                        ' Colours are rebuilt from the signed ARGB text written by
                                        ' Serialize; for example, "-1" gives opaque white.
                                        Dim backColor As Color = Color.FromArgb(CInt(reader.Item("BackColor")))
                                        Dim textColor As Color = Color.FromArgb(CInt(reader.Item("TextColor")))
                                        ' Unlike the report fonts, a failure here is not caught
                                        ' locally, so it falls to the outer handler and ends the
                                        ' rest of the read.
                                        Dim styleFont As Font = CType(DeserializeObject(reader.Item("Font")), Font)
                                        ' StyleExists reads Styles through its getter, which fills
                                        ' in the defaults if the list is empty, so _Styles is
                                        ' populated before Remove and Add use the field directly.
                                        ' A matching style is removed and the loaded entry
                                        ' appended, so restored styles move to the end of the list
                                        ' in file order.
                                        Dim style As StyleOption = StyleExists(cssName)
                                        If style IsNot Nothing Then _Styles.Remove(style)
                                        _Styles.Add(New StyleOption With {.CSSName = cssName, .Description = description, .BackColor = backColor, .TextColor = textColor, .Font = styleFont})
                                    End If
                                    If reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = "Styles" Then Exit Do
                                Loop While reader.LocalName <> "Styles"
                        End Select
                    End If
                Loop Until reader.NodeType = XmlNodeType.None OrElse (reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = "PrintSettings")
            Catch ex As Exception
                ' Any failure is logged, and the settings read up to that point stay in place.
                Call Logging.WriteToLog("", Logging.DiagnosticLevel.ErrorLog, ex)
            End Try


        End If
    End Sub

    ''' <summary>
    ''' Returns the first style with exactly that CSS name, or Nothing; reading Styles may first
    ''' fill in the default list.
    ''' </summary>
    Private Function StyleExists(ByVal CSSName As String) As StyleOption
        For Each sty As StyleOption In Styles
            If sty.CSSName = CSSName Then Return sty
        Next
        Return Nothing
    End Function


End Class
