''' <summary>
''' A link between two tables of the Act! database. The TableController keeps a list of them; no
''' code reads one yet.
''' </summary>
Public Class Association

End Class
