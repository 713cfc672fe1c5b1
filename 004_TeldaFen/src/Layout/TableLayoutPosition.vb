Imports System.Xml
Namespace Layout
''' -----------------------------------------------------------------------------
''' Project	 : Norreren.DesignerGrid
''' Class	 : TableLayoutPosition
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Based on the grid system in the .Net 2.0 framework a Screen will contain a 
''' collection of tableLayoutControls which will each maintain this position 
''' object to control where it floats on their parent(screen) depending on the
''' TableLayout StylCodeType it uses. A TableLayoutPosition will tell a 
''' TableLayoutControl would be painted with RowSpan 1 and ColumnSpan of 2.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class TableLayoutPosition : Inherits LayoutPosition
    Public Event RowSpanChanged(ByVal sender As Object, ByVal e As LayoutPositionChangedEventArgs)
    Public Event ColumnSpanChanged(ByVal sender As Object, ByVal e As LayoutPositionChangedEventArgs)

#Region " Private Variables "
    ''' <summary>
    ''' A new position sits at cell 0,0 and spans one row and one column.
    ''' </summary>
    Private _Row As Integer = 0
    Private _Column As Integer = 0
    Private _RowSpan As Integer = 1
    Private _ColumnSpan As Integer = 1

#End Region

#Region " Constructor "
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Assigns the fields directly, so no span events are raised and spans of zero or less are not
    ''' rejected.
    ''' </summary>
    Public Sub New(ByVal Row As Integer, ByVal Column As Integer, ByVal RowSpan As Integer, ByVal ColumnSpan As Integer)
        _Row = Row
        _Column = Column
        _RowSpan = RowSpan
        _ColumnSpan = ColumnSpan
    End Sub

#End Region

#Region " Public Properties "
    ''' <summary>Integer property "Row" used as reference to 'folder table' OR 'index of UltraTabs(UltraTab)' OR 'TabPages(UserControl)' on which the parent Control is drawn on the Screen.</summary>
    Public Property Row() As Integer
        Get
            ' A FieldControl position other than -1 wins over the stored value, so Row may not
            ' read back what was set.
            If Not ParentControl Is Nothing Then
                If Not ParentControl.FieldControl Is Nothing Then
                    Dim ii As Integer = ParentControl.FieldControl.Row
                    If ii <> -1 Then
                        Return ii
                    End If
                End If
            End If
            Return _Row
        End Get
        Set(ByVal Value As Integer)
            Dim i As Integer
            ' Stored as given, negatives included.
            _Row = Value
            If Row <> Value Then
                If value >= 0 Then 'foldered screen
                    i = Row
                End If
            End If
        End Set
    End Property
    ''' <summary>Integer property "Column" used as reference to the cell within the TableLayout that the Control will be floated on.</summary>
    Public Property Column() As Integer
        Get
            ' Same rule as Row: the FieldControl's Column wins unless it is -1.
            If Not ParentControl Is Nothing Then
                If Not ParentControl.FieldControl Is Nothing Then
                    Dim ii As Integer = ParentControl.FieldControl.Column
                    If ii <> -1 Then
                        Return ii
                    End If
                End If
            End If
            Return _Column
        End Get
        Set(ByVal Value As Integer)
            Dim i As Integer
            _Column = Value
            If Column <> Value Then
                If value >= 0 Then
                    i = Column
                End If
            End If
        End Set
    End Property
    ''' <summary>Integer property "RowSpan" the Rows attribute of of a td element in HTML. The number of rows over which the Screens cell is spanning.</summary>
    Public Property RowSpan() As Integer
        Get
            Return _RowSpan
        End Get
        Set(ByVal Value As Integer)
            ' Unchanged values and values below 1 are ignored without error; for example, setting
            ' 0 keeps the old span. The event sender is ParentControl, not this object.
            If _RowSpan <> Value Then
                If Value > 0 Then
                    Dim OldValue As Integer = _RowSpan
                    _RowSpan = Value
                    RaiseEvent RowSpanChanged(ParentControl, New LayoutPositionChangedEventArgs(OldValue, Value))
                End If
            End If
        End Set
    End Property
    ''' <summary>Integer property "ColumnSpan" the Columns attribute of of a td element in HTML. The number of columns over which the Screens cell is spanning.</summary>
    Public Property ColumnSpan() As Integer
        Get
            Return _ColumnSpan
        End Get
        Set(ByVal Value As Integer)
            ' Same rules as RowSpan.
            If _ColumnSpan <> Value Then
                If Value > 0 Then
                    Dim OldValue As Integer = _ColumnSpan
                    _ColumnSpan = Value
                    RaiseEvent ColumnSpanChanged(ParentControl, New LayoutPositionChangedEventArgs(OldValue, Value))
                End If
            End If
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>Persists the position as a TableLayoutPosition element with its row, column and spans.</summary>
    ''' <param name="xw">the writer the element is written to.</param>
    Public Overrides Sub Serialize(ByRef xw As XmlWriter)
        xw.WriteStartElement("TableLayoutPosition")
        ' Written through the getters, so the FieldControl's live row and column are saved when
        ' present.
        xw.WriteAttributeString("Row", Row)
        xw.WriteAttributeString("Column", Column)
        xw.WriteAttributeString("RowSpan", RowSpan)
        xw.WriteAttributeString("ColumnSpan", ColumnSpan)
        xw.WriteEndElement()
    End Sub
    Public Overrides Sub Deserialize(ByRef reader As XmlReader)
        ' The reader must be on a TableLayoutPosition element. A missing attribute becomes 0
        ' through CInt(Nothing), so a missing span leaves the span unchanged, while a non-numeric
        ' value throws.
        If reader.LocalName = "TableLayoutPosition" Then
            Row = CInt(reader("Row"))
            Column = CInt(reader("Column"))
            ' Assigned through the setters, so span events fire when the loaded value differs.
            RowSpan = CInt(reader("RowSpan"))
            ColumnSpan = CInt(reader("ColumnSpan"))

        End If

    End Sub

#End Region

End Class
End Namespace
