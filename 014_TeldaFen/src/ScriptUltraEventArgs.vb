Public Class ScriptUltraOnLoadEventArgs : Inherits EventArgs
    Public IsNew As Boolean
    Public Sub New(ByVal IsNew As Boolean)
        Me.IsNew = IsNew
    End Sub
End Class

Public Class ScriptUltraOnBeforeCloseEventArgs : Inherits EventArgs
    Public Cancel As Boolean
    Public _CloseReason As String
    Public Sub New(ByVal CloseReason As String, ByRef Cancel As Boolean)
        _CloseReason = CloseReason
        Me.Cancel = Cancel
    End Sub

    Public ReadOnly Property CloseReason() As String
        Get
            Return _CloseReason
        End Get
    End Property
End Class

''' <summary>
''' Exactly one of Field and Relationship comes from the caller; the other is an empty one.
''' </summary>
Public Class ScriptUltraOnFieldChangeEventArgs : Inherits EventArgs
    Public Field As Field
    Public Relationship As Relationship
    Public Sub New(ByVal Field As Field)
        Me.Field = Field
        Me.Relationship = New Relationship(True)
    End Sub
    Public Sub New(ByVal Relationship As Relationship)
        Me.Relationship = Relationship
        Me.Field = New Field
    End Sub
End Class

''' <summary>
''' Holds the close reason of a record form.
''' </summary>
Public Class SubEntityFormClosedEventArgs : Inherits EventArgs
    Public CloseReason As String
    Public Sub New(ByVal Reason As String)
        CloseReason = Reason
    End Sub
End Class
