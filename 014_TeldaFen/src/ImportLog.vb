''' <summary>
''' Declares a public class with no members beyond those inherited from Object.
''' </summary>
Public Class ImportLog

End Class
