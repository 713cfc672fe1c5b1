' Stores a control's row and column in a table layout, together with how many rows and columns it
' spans; the defaults are cell 0,0 with a span of 1 by 1. Row and Column prefer the position
' reported by the parent's FieldControl. They fall back to the stored values when that reports -1
' or there is no FieldControl. Span changes raise events carrying the old and new values, and all
' four numbers round-trip through a TableLayoutPosition XML element.
Namespace Layout
Partial Public Class TableLayoutPosition
    Inherits Layout.LayoutPosition

#Region "Private variables"

    Private _Row As Integer = 0
    Private _Column As Integer = 0
    Private _RowSpan As Integer = 1
    Private _ColumnSpan As Integer = 1

#End Region

#Region "Events"

    Public Event RowSpanChanged(ByVal sender As Object, ByVal e As LayoutPositionChangedEventArgs)
    Public Event ColumnSpanChanged(ByVal sender As Object, ByVal e As LayoutPositionChangedEventArgs)

#End Region


#Region "Constructors"

    Public Sub New()

    End Sub

    Public Sub New(ByVal Row As Integer, _
                   ByVal Column As Integer, _
                   ByVal RowSpan As Integer, _
                   ByVal ColumnSpan As Integer)

        _Row = Row
        _Column = Column
        _RowSpan = RowSpan
        _ColumnSpan = ColumnSpan

    End Sub

#End Region

#Region "Public properties"

    Public Property Row() As Integer
        Get
            ' If FieldControl.Row returns 3, the getter gives 3 whatever _Row holds; if it returns
            ' -1, _Row is used.
            If Not ParentControl Is Nothing AndAlso Not ParentControl.FieldControl Is Nothing Then
                Dim R As Integer = ParentControl.FieldControl.Row
                If R <> -1 Then
                    Return R
                End If
            End If

            Return _Row
        End Get
        Set(ByVal value As Integer)

            ' The stored value is only seen when no FieldControl supplies a row.
            _Row = value

            If Row <> value Then
                If value >= 0 Then
                    Dim OldRow As Integer = Row
                End If
            End If

        End Set
    End Property

    Public Property Column() As Integer
        Get
            If Not ParentControl Is Nothing AndAlso Not ParentControl.FieldControl Is Nothing Then
                Dim C As Integer = ParentControl.FieldControl.Column
                If C <> -1 Then
                    Return C
                End If
            End If

            Return _Column
        End Get
        Set(ByVal value As Integer)
            _Column = value
            If Column <> value Then
                If value >= 0 Then
                    Dim OldColumn As Integer = Column
                End If
            End If
        End Set
    End Property

    Public Property RowSpan() As Integer
        Get
            Return _RowSpan
        End Get
        Set(ByVal value As Integer)
            ' Unchanged and non-positive values are ignored, so setting 0 on a span of 1 leaves it
            ' at 1 and raises no event.
            If _RowSpan <> value Then
                If value > 0 Then
                    Dim OldRowSpan As Integer = _RowSpan
                    _RowSpan = value

                    ' The sender is the parent control, not this position object.
                    RaiseEvent RowSpanChanged(ParentControl, New LayoutPositionChangedEventArgs(OldRowSpan, value))
                End If
            End If
        End Set
    End Property

    Public Property ColumnSpan() As Integer
        Get
            Return _ColumnSpan
        End Get
        Set(ByVal value As Integer)
            If _ColumnSpan <> value Then
                If value > 0 Then
                    Dim OldColumnSpan As Integer = _ColumnSpan
                    _ColumnSpan = value

                    RaiseEvent ColumnSpanChanged(ParentControl, New LayoutPositionChangedEventArgs(OldColumnSpan, value))
                End If
            End If
        End Set
    End Property

#End Region

#Region "Serialization"

    Public Overrides Sub Serialize(ByRef xw As System.Xml.XmlWriter)
        xw.WriteStartElement("TableLayoutPosition")

        ' Written through the getters, so a live FieldControl position is saved in place of the
        ' stored fields.
        xw.WriteAttributeString("Row", Row)
        xw.WriteAttributeString("Column", Column)
        xw.WriteAttributeString("RowSpan", RowSpan)
        xw.WriteAttributeString("ColumnSpan", ColumnSpan)

        xw.WriteEndElement()
    End Sub

    Public Overrides Sub Deserialize(ByRef reader As System.Xml.XmlReader)
        If reader.LocalName = "TableLayoutPosition" Then
            ' Read through the setters, so span values of 0 or less in the XML are ignored and the
            ' current spans stay.
            Row = reader.Item("Row")
            Column = reader.Item("Column")
            RowSpan = reader.Item("RowSpan")
            ColumnSpan = reader.Item("ColumnSpan")
        End If

    End Sub
#End Region

End Class

''' <summary>
''' Old and new values are typed as Object, so handlers must cast them; the span setters pass
''' Integers.
''' </summary>
Public Class LayoutPositionChangedEventArgs
    Inherits System.EventArgs

    Public OldValue As Object
    Public NewValue As Object

    Public Sub New(ByVal OldValue As Object, ByVal NewValue As Object)
        Me.OldValue = OldValue
        Me.NewValue = NewValue
    End Sub

End Class

End Namespace
