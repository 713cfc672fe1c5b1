Public Class ToolbarHelperPopup

  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub
  Public Property HelpText() As String
    Get
      Return lblText.Text
    End Get
    Set(value As String)
      lblText.Text = value
    End Set
  End Property

  ''' <summary>
  ''' The picture box stretches the image to 128x128, so a non-square image is distorted.
  ''' </summary>
  Public Property Image() As Image
    Get
      Return PictureBox1.Image
    End Get
    Set(value As Image)
      PictureBox1.Image = value
    End Set
  End Property

End Class
