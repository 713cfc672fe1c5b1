''' <summary>
''' Shared settings for the application name, update location, seed string and registry path, with
''' company and product parts.
''' </summary>
Public Class AppInfo
    Public Shared AppName As String = "Norreren Dash"
    Public Shared UpdaterURL As String = "http://updates.example/files/Dash/Dash_v9"

    Public Shared Seed As String = "YOUR_SEED_HERE"

    Public Shared RegPath As String = "Software\Norreren\Dash"
    Public Shared RegPathCompany As String = "Norreren"
    Public Shared RegPathProduct As String = "Dash"
End Class
