' Carries the ControlItem given to Screen.RemoveControl, raised after the list removal.
Namespace Layout
Public Class ControlRemovedEventArgs : Inherits EventArgs
    Public Control As ControlItem
    Public Sub New(ByVal Control As ControlItem)
        Me.Control = Control
    End Sub
End Class
End Namespace
