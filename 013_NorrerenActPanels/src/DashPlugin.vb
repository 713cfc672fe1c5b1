''' <summary>
''' Act! add-in that starts the dashboard inside Act!: it hands the Act! application to the
''' dashboard, whose plug-in driver (ACTDriver) then hooks the logon to add its menu and nav-bar group.
''' </summary>
Public Class DashPlugin
    Implements Act.UI.IPlugin

    Public Sub OnLoad(ByVal ActApp As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
        Dim Args As New Hashtable
        Args.Add("ActApplication", ActApp)
        If ActApp.ActFramework IsNot Nothing Then Args.Add("ActFramework", ActApp.ActFramework)
        Norreren.Globals.Init(Args)
    End Sub

    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad
    End Sub

End Class
