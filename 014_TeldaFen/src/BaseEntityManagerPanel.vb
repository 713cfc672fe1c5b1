Public Class BaseEntityManagerPanel


  Public Event ActionOccured(ByVal sender As Object, ByVal e As ActionOccuredEventArgs)

  Public Class ActionOccuredEventArgs
    Public Enum Actions
      TableCreated
      RequestCreateTable
      GoToNode
    End Enum

    Public Action As Actions
    Public CustomTable As CustomTable
    Public Args As String()

    ''' <summary>
    ''' Each constructor sets only its own fields, so Args or CustomTable stay Nothing.
    ''' </summary>
    Public Sub New(ByVal Action As Actions)
      Me.Action = Action
    End Sub


    Public Sub New(ByVal Action As Actions, ByVal ParamArray Args() As String)
      Me.Action = Action
      Me.Args = Args
    End Sub

    Public Sub New(ByVal Action As Actions, ByVal CustomTable As CustomTable)
      Me.Action = Action
      Me.CustomTable = CustomTable
    End Sub


  End Class

  ''' <summary>
  ''' Leaves MetadataManager as Nothing; the Windows Forms designer needs a parameterless
  ''' constructor.
  ''' </summary>
  Sub New()


    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

  Sub New(ByVal MetadataManager As MetaDataManager)


    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    _MetadataManager = MetadataManager

  End Sub
  Private _CustomTable As CustomTable
  Private _MetadataManager As MetaDataManager

  Protected ReadOnly Property MetadataManager() As MetaDataManager
    Get
      Return _MetadataManager
    End Get

  End Property

  Public Property CustomTable() As CustomTable
    Get
      Return _CustomTable
    End Get
    Set(ByVal value As CustomTable)
      _CustomTable = value
    End Set
  End Property


  ''' <summary>
  ''' Public so that child controls can raise the event; the sender is passed through unchanged.
  ''' With no handlers attached, RaiseEvent does nothing.
  ''' </summary>
  Public Sub onActionOccured(ByVal sender As Object, ByVal e As ActionOccuredEventArgs)
    RaiseEvent ActionOccured(sender, e)
  End Sub


End Class
