''' <summary>
''' Item that can be locked
''' </summary>
Public Interface ILockableItem
    Property IsDisabled() As Boolean
    Property IsLocked() As Boolean
    Property LockInfo() As LockInfo
    ''' <summary>
    ''' Read-only, so callers cannot set the reason directly.
    ''' </summary>
    ReadOnly Property DisabledReason() As String
End Interface
