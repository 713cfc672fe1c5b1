''' <summary>
''' Raises a click event when the activating control is clicked
''' at a point that lies within the bounds of the target control.
''' </summary>
Public Class CtrlActivator
    Implements IDisposable

    Public Delegate Sub ClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MouseMoveEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)

    Private _ctrlActivator As Control
    Private _ctrlTarget As Control
    Private _cursorLoc As Point
    Private _bDisposed As Boolean = False

    Public Event Click As ClickEventHandler
    Public Event MouseMove As MouseMoveEventHandler

    ''' <param name="ctrlActivator">The panel that activates the Control.</param>
    ''' <param name="ctrlTarget">The control that is going to be activated</param>
    Public Sub New(ByVal ctrlActivator As Control, ByVal ctrlTarget As Control)
        If ctrlActivator Is Nothing Then Throw New NullReferenceException()
        _ctrlActivator = ctrlActivator
        ' A null target is allowed; clicks are then ignored.
        If ctrlTarget IsNot Nothing Then _ctrlTarget = ctrlTarget
        AddHandler _ctrlActivator.Click, AddressOf ActivateControl
        AddHandler _ctrlActivator.MouseMove, AddressOf ctrlActivator_MouseMove
        ' Until the first mouse move the point lies outside any bounds, so an early click raises nothing.
        _cursorLoc = New Point(-1, -1)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal bDisposing As Boolean)
        If _bDisposed Then Return
        If bDisposing Then
            _ctrlTarget = Nothing
            RemoveHandler _ctrlActivator.Click, AddressOf ActivateControl
            RemoveHandler _ctrlActivator.MouseMove, AddressOf ctrlActivator_MouseMove
            _ctrlActivator = Nothing
        End If
        _bDisposed = True
    End Sub

    Private Sub ActivateControl(ByVal sender As Object, ByVal ev As EventArgs)
        If _ctrlTarget Is Nothing Then Return
        If _ctrlTarget.Bounds.Contains(_cursorLoc) Then
            ' Handlers receive the target, not the activator, as sender.
            RaiseEvent Click(_ctrlTarget, ev)
        End If
    End Sub

    Private Sub ctrlActivator_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        _cursorLoc.X = e.X
        _cursorLoc.Y = e.Y
        RaiseEvent MouseMove(_ctrlTarget, e)
    End Sub
End Class
