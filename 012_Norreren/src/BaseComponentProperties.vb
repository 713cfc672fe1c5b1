''' <summary>
''' Dialog base; its overridable SetComponent is empty until subclasses override it.
''' </summary>
Public Class BaseComponentProperties
    Inherits BaseDialog

    Public Overridable Sub SetComponent( _
     ByVal Component As IDataComponent)

    End Sub

End Class
