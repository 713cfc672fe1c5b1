' Carries the ControlItem that Screen.AddControl just appended to its Controls list.
Namespace Layout
Public Class ControlAddedEventArgs : Inherits EventArgs
    Public Control As ControlItem
    Public Sub New(ByVal Control As ControlItem)
        Me.Control = Control
    End Sub
End Class
End Namespace
