' Uses reflection once, in shared initializers, to read the session manager's non-public
' CommandLoader and to construct a CommandProcessor, then exposes both read-only. Globals.ACTApp
' must already be set when the class is first touched.
Imports System.Reflection

Public Class ACTDB
    Private Shared propCL As PropertyInfo = Globals.ACTApp.SessionManager.GetType.GetProperty("CommandLoader", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetProperty)
    ''' <summary>
    ''' Relies on propCL, which is initialized first because shared initializers run in declaration
    ''' order.
    ''' </summary>
    Private Shared cl As Act.Data.CommandLoader = propCL.GetValue(Globals.ACTApp.SessionManager, New Object() {})
    Private Shared cp As Act.Data.CommandProcessor = GetType(Act.Data.CommandProcessor).InvokeMember(Nothing, BindingFlags.CreateInstance Or BindingFlags.DeclaredOnly Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, Nothing, Nothing)

    Public Shared ReadOnly Property CommandProcessor() As Act.Data.CommandProcessor
        Get
            Return cp
        End Get
    End Property

    Public Shared ReadOnly Property CommandLoader() As Act.Data.CommandLoader
        Get
            Return cl
        End Get
    End Property
End Class
