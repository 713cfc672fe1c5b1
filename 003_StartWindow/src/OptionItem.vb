''' <summary>
''' Simple option record with a name, a group and a default flag; constructors given no group set it
''' to an empty string, and those given no IsDefault leave it False.
''' </summary>
Public Class OptionItem

    Public Property Name As String
    Public Property Group As String
    Public Property IsDefault As Boolean

    Sub New(Name As String)
        Me.Name = Name
        Me.Group = ""
        Me.IsDefault = False
    End Sub

    Sub New(Name As String, IsDefault As Boolean)
        Me.Name = Name
        Me.Group = ""
        Me.IsDefault = IsDefault
    End Sub

    Sub New(Name As String, Group As String)
        Me.Name = Name
        Me.Group = Group
    End Sub

    Sub New(Name As String, Group As String, IsDefault As Boolean)
        Me.Name = Name
        Me.Group = Group
        Me.IsDefault = IsDefault
    End Sub


End Class
