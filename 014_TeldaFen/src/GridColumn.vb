''' <summary>
''' Describes one grid column bound to a single Field, together with its width, sort indicator and
''' summary setting. The Field is fixed at construction, while Width, SortType and SummaryType can
''' be changed later. DisplayName reads through to the Field and returns an empty string when there
''' is no Field, so a column without one still has a printable header. The one-argument constructor
''' delegates to the full constructor with a width of 120 and no sort.
''' </summary>
Public Class GridColumn

    Public Enum SortIndicator
        None
        Ascending
        Descending
        Disabled
    End Enum

    Public ReadOnly Property DisplayName As String
        Get
            If Field IsNot Nothing Then
                Return Field.DisplayName
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property Field As Field
        Get
            Return _Field
        End Get
    End Property
    Private _Field As Field

    Public Property Width As Integer
        Get
            Return _Width
        End Get
        Set(value As Integer)
            _Width = value
        End Set
    End Property
    Private _Width As Integer

    Public Property SortType As SortIndicator
        Get
            Return _SortType
        End Get
        Set(value As SortIndicator)
            _SortType = value
        End Set
    End Property
    Private _SortType As SortIndicator

    Public Property SummaryType As String
        Get
            Return _SummaryType
        End Get
        Set(value As String)
            _SummaryType = value
        End Set
    End Property
    Private _SummaryType As String

    Public Sub New(ByVal Field As Field)
        Me.New(Field, 120, GridColumn.SortIndicator.None, -1)
    End Sub
    Public Sub New(ByVal Field As Field, Width As Integer, SortType As SortIndicator, SummaryType As String)
        _Field = Field
        _Width = Width
        _SortType = SortType
        _SummaryType = SummaryType
    End Sub

End Class
