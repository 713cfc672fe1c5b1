' Common dialog frame that derived dialogs inherit. Its properties forward to designer controls:
' the header label and panel, the footer panel and the OK/Cancel buttons. At load it shows a logo
' from the program files folder if one exists. That bitmap is disposed when a table image replaces
' it or when the dialog closes.
Imports System.IO

Public Class BaseDialog

#Region "Constructors"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The setter updates both the header label and the window caption, but the getter reads only
    ''' the caption.
    ''' </summary>
    Public Overridable Property Title() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            Me.lblTitle.Text = value
            MyBase.Text = value
        End Set
    End Property

    Public Property ShowOKButton() As Boolean
        Get
            Return Me.btnOK.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.btnOK.Visible = value
        End Set
    End Property

    Public Property ShowCancelButton() As Boolean
        Get
            Return Me.btnCancel.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.btnCancel.Visible = value
        End Set
    End Property

    Public Property TitleColor() As Color
        Get
            Return Me.pnlHeader.BackColor
        End Get
        Set(ByVal value As Color)
            Me.pnlHeader.BackColor = value
        End Set
    End Property

    Public Property TitleFontColor() As Color
        Get
            Return Me.pnlHeader.ForeColor
        End Get
        Set(ByVal value As Color)
            Me.pnlHeader.ForeColor = value
        End Set
    End Property

    Public Property FooterColor() As Color
        Get
            Return Me.pnlFooter.BackColor
        End Get
        Set(ByVal value As Color)
            Me.pnlFooter.BackColor = value
        End Set
    End Property

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Empty hooks that subclasses override. The Handles clause is declared here, so button clicks
    ''' reach the override through virtual dispatch.
    ''' </summary>
    Protected Overridable Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    End Sub

    Protected Overridable Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    End Sub

    Private Sub BaseDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim LogoSuccess As Boolean = False
        Dim LogoFile As String = Globals.ProgramFilesFolder & "\Logo.png"
        If File.Exists(LogoFile) Then
            ' Bitmap.FromFile keeps the logo file locked until the image is disposed, which is why
            ' it is disposed later.
            Dim bm As Bitmap = Drawing.Bitmap.FromFile(LogoFile)
            If bm IsNot Nothing Then
                Me.PictureBox1.Image = bm
                LogoSuccess = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' A Nothing image changes nothing. Otherwise the table image is shown and the logo bitmap is
    ''' disposed and cleared.
    ''' </summary>
    Public Sub SetTableImage(Image As Image)
        If Image IsNot Nothing Then
            Me.picTableImage.Image = Image
            If Me.PictureBox1.Image IsNot Nothing Then Me.PictureBox1.Image.Dispose()
            Me.PictureBox1.Image = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Releases the logo bitmap and the picture box. Any exception is swallowed so that closing the
    ''' dialog cannot fail here.
    ''' </summary>
    Private Sub BaseDialog_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Try
            If Me.PictureBox1.Image IsNot Nothing Then
                Me.PictureBox1.Image.Dispose()
                Me.PictureBox1.Image = Nothing

            End If
            Me.PictureBox1.Dispose()
        Catch
        End Try
    End Sub

    Private Sub PictureBox1_DoubleClick(sender As Object, e As EventArgs) Handles PictureBox1.DoubleClick
    End Sub

#End Region

End Class
