' Holds a span's old and new values as Object; TableLayoutPosition raises it only on positive
' changes.
Namespace Layout
Public Class LayoutPositionChangedEventArgs : Inherits EventArgs
    Public OldValue As Object
    Public NewValue As Object
    Public Sub New(ByVal OldValue As Object, ByVal NewValue As Object)
        Me.OldValue = OldValue
        Me.NewValue = NewValue
    End Sub
End Class
End Namespace
