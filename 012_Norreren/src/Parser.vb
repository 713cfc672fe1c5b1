''' <summary>
''' Reads numbers and flags from stored text, falling back to a default.
''' </summary>
Public Class Parser

    Public Shared Function GetIntValue(ByVal Input As Object) As Integer
        Return GetIntValue(Input, 0)
    End Function

    ''' <summary>
    ''' Nothing, DBNull and text that is no whole number give DefaultValue.
    ''' </summary>
    Public Shared Function GetIntValue(ByVal Input As Object, ByVal DefaultValue As Integer) As Integer
        If Input Is Nothing OrElse Input Is DBNull.Value Then Return DefaultValue
        Dim Result As Integer
        If Integer.TryParse(Input.ToString(), Result) Then Return Result
        Return DefaultValue
    End Function

    ''' <summary>
    ''' One character 1, T or Y (any case) is True, as is the text Boolean.ToString writes for True;
    ''' everything else is False.
    ''' </summary>
    Public Shared Function GetBoolValue(ByVal Input As Object) As Boolean
        If Input Is Nothing OrElse Input Is DBNull.Value Then Return False
        Dim Compare As String = Input.ToString().ToUpper()
        If Compare.Length = 1 Then Return Compare = "1" OrElse Compare = "T" OrElse Compare = "Y"
        Dim Result As Boolean
        Return Boolean.TryParse(Compare, Result) AndAlso Result
    End Function

End Class
