''' <summary>
''' A table as one query names it: the view and the alias the query's SQL uses for it.
''' </summary>
Public Class QueryTable

    Public Property Table As Table
    Public Property TableAlias As String

    Public Overrides Function ToString() As String
        Return Me.TableAlias
    End Function

End Class
