Imports System.ComponentModel


''' <summary>
''' ACTDriver wraps this form in a view packet and loads it as a view. Its IView members do nothing.
''' </summary>
Public Class DashboardForm
    Implements ACT.UI.IView

#Region " Methods "


    ''' <summary>
    ''' This is the constructor for the dashboard form.  
    ''' </summary>
    ''' <param name="Version">The version of the application instantiating the dashboard.</param>
    Public Sub New(ByVal Version As Integer)

        ' The version is kept before the designer code builds the controls.
        ParentVersion = Version

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' This method is the interface between the CUI framework and the Norreren Dashboard.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As Act.UI.ActApplication) Implements Act.UI.IView.OnLoad


    End Sub


    ''' <summary>
    ''' This method gets called when the dashboard form is closing.
    ''' </summary> 
    Public Sub OnUnLoad() Implements Act.UI.IView.OnUnLoad


    End Sub


    ''' <summary>
    ''' This method returns a reference to a command bar object.
    ''' </summary>
    Public Function GetCommandBarCollection() As Act.UI.Core.CommandBar() Implements Act.UI.IView.GetCommandBarCollection

        ' ACTDriver passes this result into the view packet, so the view supplies no command bars
        ' of its own.
        Return Nothing

    End Function
    Public Sub Initialize(viewAgent As Act.UI.ViewAgent) Implements Act.UI.IView.Initialize

    End Sub


    ''' <summary>
    ''' This method returns the view's display name.
    ''' </summary>
    Public Function InterfaceDisplayName() As String Implements Act.UI.IView.InterfaceDisplayName

        ' This text is also the packet's display name. ACTDriver uses the same literal as the
        ' nav-bar group key and as the view table key.
        Return "Norreren Dash"

    End Function


    ''' <summary>
    ''' This method gets called after the form is visible.
    ''' </summary>
    Public Sub OnViewActivate() Implements Act.UI.IView.OnViewActivate


    End Sub


    ''' <summary>
    ''' This method gets called after the form is invisible. 
    ''' </summary>
    Public Sub OnViewDeactivate(ByVal ce As CancelEventArgs) Implements Act.UI.IView.OnViewDeactivate


    End Sub


    ''' <summary>
    ''' This method gets called when the CUI framework has a request to refresh the view.
    ''' </summary>
    Public Sub RefreshView() Implements Act.UI.IView.RefreshView

    End Sub

#End Region 'Methods

#Region " Properties "

    Private Property ParentVersion() As Integer = 0

#End Region 'Properties

End Class
