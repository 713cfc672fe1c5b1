' Describes one start-window entry: its name, data component type, a WPF image and a list of
' StartField objects. The image constructor converts a drawing image through a memory stream, and
' AddField resolves a field through the global query engine's table controller before appending
' it.
Imports System.Windows

Public Class GeneralStartEntity

    Public Property Name As String
    Public Property DataComponentType As Type
    Public Property Fields As List(Of StartField)
    Public Property Image As System.Windows.Media.ImageSource

    Sub New()
        ' Fields is created in both constructors so AddField can always append.
        Fields = New List(Of StartField)
    End Sub

    Sub New(Name As String, DataComponentType As Type, Image As System.Drawing.Image)
        Fields = New List(Of StartField)
        Me.Name = Name
        Me.DataComponentType = DataComponentType
        ' A Nothing image leaves Image unset instead of failing.
        If Image IsNot Nothing Then

            Dim stream As New System.IO.MemoryStream()
            Dim wpfImage As New System.Windows.Media.Imaging.BitmapImage

            wpfImage.BeginInit()
            Image.Save(stream, Image.RawFormat)
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            wpfImage.StreamSource = stream
            wpfImage.EndInit()
            Me.Image = wpfImage

        End If
    End Sub

    Sub AddField(Table As String, FieldName As String, DisplayType As StartField.ControlDisplayType)
        Try

            ' Blank or whitespace names are ignored without error.
            If String.IsNullOrWhiteSpace(Table) OrElse String.IsNullOrWhiteSpace(FieldName) Then Exit Sub

            ' If this lookup throws, the empty Catch discards the exception and no field is added.
            Dim TempField = Norreren.ActPanels.Globals.QueryEngine.TableController.GetTable(Table).GetField(FieldName)

            ' A lookup that returns Nothing is likewise skipped, so Fields holds only resolved
            ' fields.
            If TempField IsNot Nothing Then
                Fields.Add(New StartField(TempField, DisplayType, Nothing))
            End If

        Catch
        End Try
    End Sub

End Class
