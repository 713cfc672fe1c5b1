''' <summary>
''' Edits the title and background color of the UltraScreen assigned through the property, which
''' must be set before the dialog loads, because Load reads both values from it. Clicking the
''' preview box opens a reused color dialog that starts at the current color; on OK the screen's
''' color changes at once. The title is written back only when the close button is clicked.
''' </summary>
Public Class UltraScreenProperties
    Private _UltraScreen As TeldaFen.UltraScreen
    Private cd As New ColorDialog

    Sub New()
        InitializeComponent()
    End Sub
    Property UltraScreen() As TeldaFen.UltraScreen
        Get
            Return _UltraScreen
        End Get
        Set(ByVal Value As TeldaFen.UltraScreen)
            _UltraScreen = Value
        End Set
    End Property

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.UltraScreen.ScreenTitle = txtScreenTitle.Text
    End Sub

    Private Sub UltraScreenProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtScreenTitle.Text = Me.UltraScreen.ScreenTitle

        picBackgroundColor.BackColor = Me.UltraScreen.BackColor
    End Sub

    Private Sub picBackgroundColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBackgroundColor.Click
        cd.Color = Me.UltraScreen.BackColor
        If cd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            picBackgroundColor.BackColor = cd.Color
            Me.UltraScreen.UpdateBackgroundColors(cd.Color)
        End If
    End Sub
End Class
