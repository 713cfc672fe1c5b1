''' -----------------------------------------------------------------------------
''' Project	 : NorrerenPresenter
''' Class	 : RightClickAction
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class represents an Action object that can be displayed
''' on the right click menu of a grid.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class RightClickAction
  ''' <summary>
  ''' Passed to a RightClickActionEventHandler and carries the name of the chosen action along with
  ''' the grid objects that were selected when it was invoked.
  ''' </summary>
  Public Class RightClickActionEventArgs
    Inherits EventArgs

    Private _Name As String
    Private _SelectedObjects As ICollection

    Public Sub New(ByVal Name As String, ByVal SelectedObjects As ICollection)
      _Name = Name
      _SelectedObjects = SelectedObjects
    End Sub

    Public ReadOnly Property SelectedObjects() As ICollection
      Get
        Return _SelectedObjects
      End Get
    End Property

    Public ReadOnly Property Name() As String
      Get
        Return (_Name)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Signature that callers supply so that each menu action can run its own code on the selected
  ''' objects.
  ''' </summary>
  Public Delegate Sub RightClickActionEventHandler(ByVal sender As Object, ByVal e As RightClickActionEventArgs)


  Private _Name As String
  Private _handler As RightClickActionEventHandler
  ''' <summary>
  ''' Stays Nothing when the two-argument constructor is used, so menu code must allow for an action
  ''' without an icon.
  ''' </summary>
  Private _image As Image

  Public Sub New(ByVal Name As String, ByVal Handler As RightClickActionEventHandler)
    _Name = Name
    _handler = Handler
  End Sub

  ''' <summary>
  ''' Same as the constructor above, but also stores an icon for the menu entry.
  ''' </summary>
  Public Sub New(ByVal Name As String, ByVal image As Image, ByVal Handler As RightClickActionEventHandler)
    _Name = Name
    _handler = Handler
    _image = image
  End Sub

  Public ReadOnly Property Name() As String
    Get
      Return _Name
    End Get
  End Property

  Public ReadOnly Property Handler() As RightClickActionEventHandler
    Get
      Return _handler
    End Get
  End Property

  Public ReadOnly Property Image() As Image
    Get
      Return _image
    End Get
  End Property


End Class
