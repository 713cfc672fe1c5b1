Public Class LeftNavControl

    ''' <summary>
    ''' Only stored here; it is not added to Controls.
    ''' </summary>
    Public Property NavBar As NavBarWrapper

    Public Sub New(ByVal NavBar As NavBarWrapper)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.NavBar = NavBar

    End Sub

End Class
