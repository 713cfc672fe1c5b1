''' <summary>
''' A parameterless update handed to Control.Invoke.
''' </summary>
Public Delegate Sub VoidUpdateDelegate()
