''' <summary>
''' Defines a named KPI column: its display name, a column width, a currency flag and a handler
''' delegate that computes its values. A caller invokes the handler with a KPIEventHandlerEventArgs
''' that carries the KPI name, an ArrayList of objects and an IField to group by. The handler
''' returns a KPIReturnSet that wraps a string-keyed dictionary of Double results. All constructors
''' chain into the four-argument one, which defaults the width to 100 and the currency flag to
''' False.
''' </summary>
Public Class KPI

    Public Class KPIReturnSet

        ''' <summary>
        ''' The dictionary is stored and returned by reference, so changes made through KPIValue
        ''' alter this set's contents.
        ''' </summary>
        Private _KPIValue As Dictionary(Of String, Double)

        Public Sub New(ByVal KPIValue As Dictionary(Of String, Double))
            _KPIValue = KPIValue
        End Sub

        Public ReadOnly Property KPIValue() As Dictionary(Of String, Double)
            Get
                Return _KPIValue
            End Get
        End Property

    End Class

    Private _Name As String
    ''' <summary>
    ''' Every constructor ends in the four-argument one, which overwrites this initializer, so the
    ''' 100 here only matches the default used by the shorter overloads.
    ''' </summary>
    Private _ColumnWidth As Integer = 100
    Private _handler As KPI.KPIEventHandler
    Private _IsCurrency As Boolean

    Public Class KPIEventHandlerEventArgs
        Inherits EventArgs

        Private _Objects As ArrayList
        Private _GroupField As IField
        Private _KPIName As String

        Public Sub New(ByVal KPIName As String, ByVal Objects As ArrayList, ByVal GroupField As IField)
            _Objects = Objects
            _GroupField = GroupField
            _KPIName = KPIName
        End Sub

        Public ReadOnly Property Objects() As ArrayList
            Get
                Return _Objects
            End Get
        End Property

        Public ReadOnly Property GroupField() As IField
            Get
                Return _GroupField
            End Get
        End Property


        Public ReadOnly Property KPIName As String
            Get
                Return _KPIName
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A handler gets everything it needs from the event args and must return a KPIReturnSet; it is
    ''' held by reference and can be Nothing if the caller passed Nothing.
    ''' </summary>
    Public Delegate Function KPIEventHandler(ByVal sender As Object, ByVal e As KPIEventHandlerEventArgs) As KPIReturnSet

    Public Sub New(ByVal Name As String, ByVal Handler As KPI.KPIEventHandler)
        ' Goes to the width overload with 100, which then passes IsCurrency False, so KPI("X", h)
        ' ends with width 100 and no currency formatting.
        Me.New(Name, 100, Handler)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ColumnWidth As Integer, ByVal Handler As KPI.KPIEventHandler)
        Me.New(Name, ColumnWidth, False, Handler)
    End Sub

    Public Sub New(ByVal Name As String, ByVal IsCurrency As Boolean, ByVal Handler As KPIEventHandler)
        Me.New(Name, 100, IsCurrency, Handler)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ColumnWidth As Integer, ByVal IsCurrency As Boolean, ByVal Handler As KPIEventHandler)
        _Name = Name
        _ColumnWidth = ColumnWidth
        _IsCurrency = IsCurrency
        _handler = Handler
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    ''' <summary>
    ''' Width is the only setting that can change after construction; the name, currency flag and
    ''' handler are fixed.
    ''' </summary>
    Public Property ColumnWidth() As Integer
        Get
            Return _ColumnWidth
        End Get
        Set(ByVal value As Integer)
            _ColumnWidth = value
        End Set
    End Property

    Public ReadOnly Property IsCurrency() As Boolean
        Get
            Return _IsCurrency
        End Get
    End Property

    Public ReadOnly Property Handler() As KPIEventHandler
        Get
            Return _handler
        End Get
    End Property

End Class
