' Holds one item placed on a layout screen: a data field, a relationship, a picture or a static
' label, with its size, colours, label text, font and LayoutPosition. Each setter stores its value
' and, once an ACTFieldControl is attached through FieldControl, also pushes it onto that control.
' Serialize writes the item as a ControlItem XML element with its picture and position nested
' inside. Deserialize reads that element back and resolves field and relationship names through
' the owning Screen's table and metadata manager. Every constructor that receives a position sets
' itself as that position's ParentControl.
Option Explicit On
Option Strict Off


Imports System.Xml
Imports TeldaFen.Layout
Imports System.IO
Imports System.Drawing.Imaging
Imports Act.Data

Namespace Layout


    Public Class ControlItem


        Private _Field As Field
        Private _Relationship As Relationship
        Private _LayoutPosition As LayoutPosition
        Private _FieldControl As ACTFieldControl
        Private _Screen As Screen
        Private _LabelText As String
        Private _LabelFont As System.Drawing.Font
        ''' <summary>
        ''' Zero means unset; the width and height getters replace zero with the default constants
        ''' the first time they are read.
        ''' </summary>
        Private _FieldControlWidth As Integer
        Private _FieldControlHeight As Integer
        Private _IsContactLookup As Boolean
        Private _IsCompanyLookup As Boolean
        Private _LabelTextColor As System.Drawing.Color = System.Drawing.SystemColors.ControlText
        Private _FieldBackColor As System.Drawing.Color = System.Drawing.SystemColors.Window
        Private _FieldTextColor As System.Drawing.Color = System.Drawing.SystemColors.ControlText
        Private _FieldBackgroundColor As System.Drawing.Color = Color.Transparent
        ''' <summary>
        ''' IsPicture and IsLabel select the kind of item. Together with Field and Relationship,
        ''' they decide which heights the FieldControlHeight setter keeps.
        ''' </summary>
        Private _IsPicture As Boolean
        Private _IsLabel As Boolean
        Private _Picture As System.Drawing.Image


        ''' <summary>
        ''' Leaves Field, Relationship and position empty for Deserialize to fill in. Screen must be
        ''' set here, because Deserialize resolves names through Screen.Table and
        ''' Screen.MetadataManager.
        ''' </summary>
        Public Sub New(ByVal Screen As Screen)
            _Screen = Screen
        End Sub

        ''' <summary>
        ''' Field must not be Nothing. For a memo field, LayoutPosition must be a
        ''' TableLayoutPosition or Nothing.
        ''' </summary>
        Public Sub New(ByVal Field As Field, ByVal LayoutPosition As LayoutPosition, ByVal Screen As Screen)
            _Field = Field
            _LayoutPosition = LayoutPosition
            If _LayoutPosition IsNot Nothing Then
                _LayoutPosition.ParentControl = Me
            End If
            _Screen = Screen

            ' Memo fields start at 300 by 57 and span two table columns. The 57 is kept because
            ' the memo branch of FieldControlHeight accepts any height at or above the default.
            If Field.IsMemoField Then
                FieldControlWidth = 300
                FieldControlHeight = 57
                If LayoutPosition IsNot Nothing Then CType(LayoutPosition, TableLayoutPosition).ColumnSpan = 2
            ElseIf Field.IsBooleanField Then
                FieldBackColor = Color.Transparent
            ElseIf Field.IsLookupField OrElse Field.IsContactField OrElse Field.IsCompanyField OrElse Field.IsGroupField OrElse Field.IsOpportunityField Then
                FieldTextColor = Color.Blue
            End If
        End Sub

        Public Sub New(ByVal Relationship As Relationship, ByVal LayoutPosition As LayoutPosition, ByVal Screen As Screen)
            _Relationship = Relationship
            _LayoutPosition = LayoutPosition
            If _LayoutPosition IsNot Nothing Then
                _LayoutPosition.ParentControl = Me
            End If
            _Screen = Screen
            ' _Relationship is assigned first, so the non-memo branch of FieldControlHeight sees a
            ' Relationship and stores 169 instead of dropping it.
            FieldControlWidth = 400
            FieldControlHeight = 169
            FieldBackColor = Color.Transparent
        End Sub

        Public Sub New(ByVal Picture As Image, ByVal LayoutPosition As LayoutPosition, ByVal Screen As Screen)
            ' IsPicture must be set before FieldControlHeight below. Otherwise the setter would
            ' find no field, relationship, label or picture and discard the 169.
            IsPicture = True
            Me.Picture = Picture
            _LayoutPosition = LayoutPosition
            If _LayoutPosition IsNot Nothing Then
                _LayoutPosition.ParentControl = Me
            End If
            _Screen = Screen
            FieldControlWidth = 200
            FieldControlHeight = 169
            FieldBackColor = Color.Transparent
        End Sub

        Public Sub New(ByVal Text As String, ByVal LayoutPosition As LayoutPosition, ByVal Screen As Screen)
            ' Setting _IsLabel first sends FieldControlHeight through the memo/label branch, which
            ' keeps the default height because it is not below that default.
            _IsLabel = True
            _LabelText = Text
            _LayoutPosition = LayoutPosition
            If _LayoutPosition IsNot Nothing Then
                _LayoutPosition.ParentControl = Me
            End If
            _Screen = Screen
            FieldControlWidth = 200
            FieldControlHeight = Constants.DEFAULTFIELDCONTROLHEIGHT
            FieldBackColor = Color.Transparent
        End Sub

        Public Property Field() As Field
            Get
                Return _Field
            End Get
            Set(ByVal value As Field)
                _Field = value
            End Set
        End Property

        Public ReadOnly Property Relationship() As Relationship
            Get
                Return _Relationship
            End Get
        End Property

        Public ReadOnly Property LayoutPosition() As LayoutPosition
            Get
                Return _LayoutPosition
            End Get
        End Property

        Public Property LabelText() As String
            Get
                ' An empty stored text, including Nothing because VB compares it equal to "",
                ' falls back to the field's display name, then the relationship name, then "".
                If _LabelText = "" Then
                    If Me.Field IsNot Nothing Then
                        Return Me.Field.DisplayName
                    ElseIf Me.Relationship IsNot Nothing Then
                        Return Me.Relationship.RelationshipName
                    End If
                    Return ""
                Else
                    Return _LabelText
                End If
            End Get
            Set(ByVal value As String)

                ' Label widths are recalculated only when a control is attached. The form is
                ' reached two parents above the field control and cast to SubEntityForm, and the
                ' column comes from a TableLayoutPosition, so both must hold at that point.
                If Not _LabelText = value Then
                    _LabelText = value
                    If FieldControl IsNot Nothing Then
                        FieldControl.LabelText = value
                        CType(FieldControl.Parent.Parent, SubEntityForm).UpdateLabelWidths(CType(Me.LayoutPosition, TableLayoutPosition).Column)
                    End If
                End If
            End Set
        End Property

        Public Property LabelFont() As System.Drawing.Font
            Get
                Return _LabelFont
            End Get
            Set(ByVal value As System.Drawing.Font)
                _LabelFont = value
                If FieldControl IsNot Nothing Then FieldControl.LabelFont = value
            End Set
        End Property

        Public Property Picture() As System.Drawing.Image
            Get
                Return _Picture
            End Get
            Set(ByVal value As System.Drawing.Image)
                _Picture = value
                If FieldControl IsNot Nothing Then
                    FieldControl.Image = value
                End If
            End Set
        End Property

        Public Property FieldControl() As ACTFieldControl
            Get
                Return _FieldControl
            End Get
            Set(ByVal value As ACTFieldControl)
                ' Attaching a control applies the stored width and height to its input control,
                ' and the getters supply defaults if none were set. Colours, font and label text
                ' are not applied here; only their own setters push them.
                _FieldControl = value
                _FieldControl.InputControl.Width = FieldControlWidth
                _FieldControl.InputControl.Height = FieldControlHeight
            End Set
        End Property

        Public Property FieldControlWidth() As Integer
            Get
                ' The first read of an unset width stores the default, so Serialize writes
                ' DEFAULTFIELDCONTROLWIDTH rather than 0.
                If _FieldControlWidth = 0 Then _FieldControlWidth = Constants.DEFAULTFIELDCONTROLWIDTH
                Return _FieldControlWidth
            End Get
            Set(ByVal value As Integer)
                _FieldControlWidth = value
                If FieldControl IsNot Nothing Then FieldControl.InputControl.Width = value
            End Set
        End Property

        Public Property FieldControlHeight() As Integer
            Get
                ' As with the width, an unset height is replaced by the default on first read and
                ' kept from then on.
                If _FieldControlHeight = 0 Then _FieldControlHeight = Constants.DEFAULTFIELDCONTROLHEIGHT
                Return _FieldControlHeight
            End Get
            Set(ByVal value As Integer)
                ' Non-positive heights become 29. An item with no memo field, no label flag, no
                ' Relationship and no picture never stores a new height. Memo fields and labels
                ' accept only 29 or more; smaller values are dropped without error.
                If value <= 0 Then value = Constants.DEFAULTFIELDCONTROLHEIGHT
                If (Me.Field Is Nothing OrElse Me.Field.ACTFieldType <> MetaDataManager.FieldDataTypes.Memo) AndAlso Not IsLabel Then
                    If Me.Relationship IsNot Nothing OrElse IsPicture Then
                        _FieldControlHeight = value
                        If FieldControl IsNot Nothing Then FieldControl.InputControl.Height = value
                    End If
                Else
                    If value >= Constants.DEFAULTFIELDCONTROLHEIGHT Then
                        _FieldControlHeight = value
                        If FieldControl IsNot Nothing Then FieldControl.InputControl.Height = value
                    End If
                End If
            End Set
        End Property

        Public Property LabelTextColor() As Drawing.Color
            Get
                Return _LabelTextColor
            End Get
            Set(ByVal value As Drawing.Color)
                _LabelTextColor = value
                If FieldControl IsNot Nothing Then FieldControl.LabelTextColor = value
            End Set
        End Property

        Public Property FieldBackColor() As Drawing.Color
            Get
                Return _FieldBackColor
            End Get
            Set(ByVal value As Drawing.Color)
                _FieldBackColor = value
                If FieldControl IsNot Nothing Then FieldControl.InputControl.BackColor = value
            End Set
        End Property

        Public Property FieldTextColor() As Drawing.Color
            Get
                Return _FieldTextColor
            End Get
            Set(ByVal value As Drawing.Color)
                _FieldTextColor = value
                If FieldControl IsNot Nothing Then FieldControl.InputControl.ForeColor = value
            End Set
        End Property


        Public Property FieldBackgroundColor() As Drawing.Color
            Get
                Return _FieldBackgroundColor
            End Get
            Set(ByVal value As Drawing.Color)
                _FieldBackgroundColor = value
                If FieldControl IsNot Nothing Then FieldControl.BackColor = value
            End Set
        End Property

        Public ReadOnly Property Screen() As Screen
            Get
                Return _Screen
            End Get
        End Property

        Public Property IsPicture() As Boolean
            Get
                Return _IsPicture
            End Get
            Set(ByVal Value As Boolean)
                _IsPicture = Value
            End Set
        End Property
        Public Property IsLabel() As Boolean
            Get
                Return _IsLabel
            End Get
            Set(ByVal Value As Boolean)
                _IsLabel = Value
            End Set
        End Property

        ''' <summary>
        ''' Colours are written as ARGB integers and booleans as "True" or "False"; Deserialize
        ''' reads them back with IsNumeric/FromArgb and Boolean.TryParse. LabelText is taken from
        ''' its getter, so a fallback display name is saved as explicit text.
        ''' </summary>
        Public Sub Serialize(ByRef xw As XmlWriter)
            xw.WriteStartElement("ControlItem")
            If Me.Field IsNot Nothing Then xw.WriteAttributeString("Field", Me.Field.FieldAlias)
            If Me.Relationship IsNot Nothing Then xw.WriteAttributeString("Relationship", Me.Relationship.RelationshipName)
            xw.WriteAttributeString("FieldControlWidth", FieldControlWidth)
            xw.WriteAttributeString("FieldControlHeight", FieldControlHeight)
            xw.WriteAttributeString("LabelTextColor", LabelTextColor.ToArgb)
            xw.WriteAttributeString("FieldBackColor", FieldBackColor.ToArgb)
            xw.WriteAttributeString("FieldTextColor", FieldTextColor.ToArgb)
            xw.WriteAttributeString("FieldBackgroundColor", FieldBackgroundColor.ToArgb)
            xw.WriteAttributeString("LabelText", LabelText)
            If LabelFont IsNot Nothing Then xw.WriteAttributeString("LabelFont", SerializeObject(LabelFont))
            xw.WriteAttributeString("IsPicture", IsPicture)
            xw.WriteAttributeString("IsLabel", IsLabel)
            ' The alias alone does not locate a related-entity field, so the relationship name is
            ' also saved. Deserialize uses it to look the field up through GetField(name, rel,
            ' True).
            If Me.Field IsNot Nothing AndAlso Me.Field.IsRelatedEntityField Then
                xw.WriteAttributeString("RelatedFieldRelationship", CType(Me.Field.FieldDescriptor, RelatedEntityFieldDescriptor).Relationship.RelationshipName)
            End If

            If Picture IsNot Nothing Then
                Dim ms As New MemoryStream
                Dim format As ImageFormat

                Try
                    ' The picture is re-encoded in its own raw format. If that fails, the error is
                    ' only logged and whatever the stream holds is still written below.
                    format = Picture.RawFormat()
                    Picture.Save(ms, format)
                Catch ex As Exception
                    Log.WriteToLog("Unable to save picture (.NET)", ex, Log.DiagnosticLevel.ErrorLog)
                End Try

                Try
                    xw.WriteStartElement("Picture")
                    ' GetBuffer can return an array longer than the data, so ms.Length limits how
                    ' many bytes are encoded.
                    xw.WriteBase64(ms.GetBuffer, 0, ms.Length)
                    xw.WriteEndElement()
                Catch ex2 As Exception
                    Log.WriteToLog("Unable to save picture. Write to File.", ex2, Log.DiagnosticLevel.ErrorLog)
                End Try
            End If
            ' The position is written as a child element. Deserialize only recognises a child
            ' named TableLayoutPosition.
            If Me.LayoutPosition IsNot Nothing Then Me.LayoutPosition.Serialize(xw)
            xw.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Does nothing unless the reader is on a ControlItem element. Field, Relationship,
        ''' IsPicture and IsLabel are set before FieldControlHeight, because its setter decides from
        ''' them whether to keep the saved height.
        ''' </summary>
        Public Sub Deserialize(ByRef reader As XmlReader)
            If reader.LocalName = "ControlItem" Then
                Dim ReadSubNodes As Boolean = False
                Dim lFont As String
                Dim rfr As String = reader("RelatedFieldRelationship")

                If reader("Field") <> "" Then
                    If String.IsNullOrEmpty(rfr) Then
                        ' Without a saved relationship, the alias is looked up directly on the
                        ' screen's table.
                        _Field = Me.Screen.Table.GetField(reader("Field"))
                    Else
                        Dim rel As Relationship = Me.Screen.MetadataManager.GetRelationship(rfr)
                        ' The alias is first converted to the parent table's display name. An
                        ' unknown relationship yields the name "(Field Not Found)".
                        Dim name As String = ConvertFieldNameToDisplayName(rel, reader("Field"))
                        _Field = Me.Screen.Table.GetField(name, rel, True)
                    End If
                End If
                If reader("Relationship") <> "" Then _Relationship = Me.Screen.MetadataManager.GetRelationship(reader("Relationship"))
                If Not Boolean.TryParse(reader("IsPicture"), IsPicture) Then
                    IsPicture = False
                End If
                If Not Boolean.TryParse(reader("IsLabel"), IsLabel) Then
                    IsLabel = False
                End If

                ' A missing attribute reads as Nothing, which the LabelText getter then treats
                ' like an empty string.
                LabelText = reader("LabelText")
                lFont = reader("LabelFont")
                If Not String.IsNullOrEmpty(lFont) Then
                    ' A font that cannot be deserialized is silently ignored, and LabelFont keeps
                    ' its previous value.
                    Try
                        LabelFont = DeserializeObject(lFont)
                    Catch ex As Exception

                    End Try
                End If
                ' With Option Strict Off the attribute text is converted to Integer. A missing
                ' attribute becomes 0, which the width getter and height setter turn into the
                ' defaults; non-numeric text throws.
                FieldControlWidth = reader("FieldControlWidth")
                FieldControlHeight = reader("FieldControlHeight")
                ' A colour is applied only when its attribute is numeric. Otherwise the value from
                ' the field declarations or the constructor stays.
                If IsNumeric(reader("LabelTextColor")) Then LabelTextColor = Color.FromArgb(reader("LabelTextColor"))
                If IsNumeric(reader("FieldBackColor")) Then FieldBackColor = Color.FromArgb(reader("FieldBackColor"))
                If IsNumeric(reader("FieldTextColor")) Then FieldTextColor = Color.FromArgb(reader("FieldTextColor"))
                If IsNumeric(reader("FieldBackgroundColor")) Then FieldBackgroundColor = Color.FromArgb(reader("FieldBackgroundColor"))

                If Not reader.IsEmptyElement Then
                    Do
                        ' ReadSubNodes records that ReadElementString has already moved the reader
                        ' past the Picture element. The next node is therefore examined without
                        ' another Read, unless it is whitespace.
                        If Not ReadSubNodes OrElse reader.NodeType = XmlNodeType.Whitespace Then reader.Read()
                        If reader.NodeType = XmlNodeType.Element Then
                            Select Case reader.LocalName
                                Case "TableLayoutPosition"
                                    ReadSubNodes = False
                                    ' A new TableLayoutPosition replaces any existing position and
                                    ' is linked to this item before it reads its own element.
                                    _LayoutPosition = New TableLayoutPosition
                                    Me.LayoutPosition.ParentControl = Me
                                    Me.LayoutPosition.Deserialize(reader)
                                Case "Picture"
                                    ReadSubNodes = True
                                    Try
                                        Dim b64 As String
                                        ' Bad Base64 text or unreadable image data is logged, and
                                        ' Picture is left unchanged.
                                        b64 = reader.ReadElementString("Picture")
                                        Dim b() As Byte = Convert.FromBase64String(b64)
                                        Picture = System.Drawing.Image.FromStream(New MemoryStream(b))
                                    Catch ex As Exception
                                        Log.WriteToLog("Unable to load picture.", ex, Log.DiagnosticLevel.ErrorLog)
                                    End Try
                            End Select
                        End If
                    Loop Until (reader.NodeType = XmlNodeType.EndElement AndAlso (reader.LocalName = "ControlItem" OrElse reader.LocalName = "Screen"))
                End If 'If reader.IsEmptyElement is false

            End If
        End Sub

        ''' <summary>
        ''' Strips everything up to the first dot, so "Tbl.Col" becomes "Col". It returns the
        ''' display name of the parent table's field with that name, or the stripped name when no
        ''' field matches.
        ''' </summary>
        Private Function ConvertFieldNameToDisplayName(ByVal Relationship As Relationship, ByVal Name As String) As String
            If Relationship Is Nothing Then Return "(Field Not Found)"
            If Name.Contains(".") Then Name = Name.Substring(Name.IndexOf(".") + 1)
            For Each f As Field In Relationship.ParentTable.FieldDescriptors
                If f.Name = Name Then
                    Return f.DisplayName
                End If
            Next
            Return Name
        End Function
    End Class
End Namespace
