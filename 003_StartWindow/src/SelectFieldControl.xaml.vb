' Shows one StartField as a selectable row: its table alias, display name, a dropdown arrow when
' the field has options, and three toggle buttons choosing how the field is searched. The three
' mode properties read and write StartField.DisplayType. A setter given True also unchecks the
' other two buttons, so the buttons act like a radio group. StartField must be assigned before any
' property is read, because every getter reads through it.
Imports System.IO
Imports System.Windows
Imports System.Windows.Media

Public Class SelectFieldControl
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        imgArrowRight.Source = ConvertImage(My.Resources.ArrowRight)

    End Sub

    Public Property StartField As StartField

    Public Property TableName As String
        Get
            Return Me.StartField.TableAlias
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property DisplayName As String
        Get
            Return Me.StartField.DisplayName
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' Visible only when Options is non-null and holds at least one entry; otherwise Hidden, which
    ''' keeps the arrow's layout space rather than collapsing it.
    ''' </summary>
    Public Property HasDropdown As Windows.Visibility
        Get
            If Me.StartField.Options IsNot Nothing Then
                If Me.StartField.Options.Count > 0 Then
                    Return Visibility.Visible
                End If
            End If
            Return Visibility.Hidden
        End Get

        Set(value As Windows.Visibility)

        End Set
    End Property

    Public Property DoNotSearch As Boolean
        Get
            Return StartField.DisplayType = StartField.ControlDisplayType.None
        End Get
        Set(value As Boolean)
            ' Only True is acted on, so setting False leaves DisplayType unchanged. After the
            ' assignment DoNotSearch reads True, so both sibling buttons are set unchecked.
            If value Then
                StartField.DisplayType = StartField.ControlDisplayType.None
                btnSingleSelect.IsChecked = Not DoNotSearch
                btnMultiSelect.IsChecked = Not DoNotSearch
            End If
        End Set
    End Property
    Public Property SingleSelect As Boolean
        Get
            Return StartField.DisplayType = StartField.ControlDisplayType.SingleSelect
        End Get
        Set(value As Boolean)
            If value Then
                StartField.DisplayType = StartField.ControlDisplayType.SingleSelect
                btnDoNotSearch.IsChecked = Not SingleSelect
                btnMultiSelect.IsChecked = Not SingleSelect
            End If
        End Set
    End Property
    Public Property MultiSelect As Boolean
        Get
            Return StartField.DisplayType = StartField.ControlDisplayType.MultiSelect
        End Get
        Set(value As Boolean)
            If value Then
                StartField.DisplayType = StartField.ControlDisplayType.MultiSelect
                btnDoNotSearch.IsChecked = Not MultiSelect
                btnSingleSelect.IsChecked = Not MultiSelect
            End If

        End Set
    End Property

    ''' <summary>
    ''' Saves the GDI+ image into memory in its own raw format and rewinds the stream so BitmapImage
    ''' decodes from byte zero. The stream is attached between BeginInit and EndInit, which is when
    ''' decoding happens.
    ''' </summary>
    Private Function ConvertImage(Image As System.Drawing.Image) As ImageSource
        Dim ms As New MemoryStream()
        Dim bi As New Windows.Media.Imaging.BitmapImage()

        bi.BeginInit()
        Image.Save(ms, Image.RawFormat)
        ms.Seek(0, SeekOrigin.Begin)
        bi.StreamSource = ms
        bi.EndInit()
        Return bi

    End Function

End Class
