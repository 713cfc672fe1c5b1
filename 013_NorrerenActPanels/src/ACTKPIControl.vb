''' <summary>
''' KPIControl subclass that adds nothing beyond the designer's components container.
''' </summary>
Friend Class ACTKPIControl
    Inherits KPIControl

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
