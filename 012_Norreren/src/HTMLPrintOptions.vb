' Lets the user edit the colors and font of each style held by a PrintOptions object and previews
' them as HTML. Picking a style in the combo box shows its colors in two panels and its font on
' the font button. Clicking one of these opens a dialog whose OK result is written straight into
' the selected StyleOption, then the preview is rebuilt. The preview joins every style's
' definition and places it in a sample HTML resource.
Imports System.Text

Public Class HTMLPrintOptions

    Private PrintOptions As PrintOptions

    Public Sub New(PrintOptions As PrintOptions)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.PrintOptions = PrintOptions
        Me.btnCancel.Visible = False
    End Sub

    Private Sub HTMLPrintOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The combo lists the same StyleOption instances the preview reads, so casting
        ' SelectedItem in the handlers edits those shared objects.
        Me.cboStyles.DataSource = PrintOptions.Styles

        RefreshBrowser()
    End Sub

    Private Sub cboStyles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboStyles.SelectedIndexChanged

        ' The panels act as color swatches through their BackColor, and the font button shows the
        ' style's font itself.
        pnlBackColor.BackColor = DirectCast(cboStyles.SelectedItem, StyleOption).BackColor
        pnlTextColor.BackColor = DirectCast(cboStyles.SelectedItem, StyleOption).TextColor
        btnFont.Font = DirectCast(cboStyles.SelectedItem, StyleOption).Font

    End Sub

    Private Sub pnlBackColor_Click(sender As Object, e As EventArgs) Handles pnlBackColor.Click


        ' Seeding the dialog with the current color means Cancel leaves the style untouched.
        Me.ColorDialog1.Color = DirectCast(cboStyles.SelectedItem, StyleOption).BackColor

        If (Me.ColorDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then

            DirectCast(cboStyles.SelectedItem, StyleOption).BackColor = Me.ColorDialog1.Color
            pnlBackColor.BackColor = Me.ColorDialog1.Color

            RefreshBrowser()

        End If


    End Sub

    Private Sub pnlTextColor_Click(sender As Object, e As EventArgs) Handles pnlTextColor.Click

        Me.ColorDialog1.Color = DirectCast(cboStyles.SelectedItem, StyleOption).TextColor

        If (Me.ColorDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then

            DirectCast(cboStyles.SelectedItem, StyleOption).TextColor = Me.ColorDialog1.Color
            pnlTextColor.BackColor = Me.ColorDialog1.Color

            RefreshBrowser()

        End If
    End Sub

    Private Sub btnFont_Click(sender As Object, e As EventArgs) Handles btnFont.Click

        Me.FontDialog1.Font = DirectCast(cboStyles.SelectedItem, StyleOption).Font

        If (Me.FontDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then

            btnFont.Font = Me.FontDialog1.Font

            DirectCast(cboStyles.SelectedItem, StyleOption).Font = Me.FontDialog1.Font

            RefreshBrowser()

        End If

    End Sub

    Private Sub RefreshBrowser()

        Dim StyleBuilder As New StringBuilder

        ' Every style is rebuilt, not just the edited one, so the preview reflects the full set.
        For Each itm As StyleOption In Me.PrintOptions.Styles

            StyleBuilder.AppendLine(itm.GetStyleDefinition)

        Next

        Dim Doc As String = My.Resources.HTMLSample

        ' Each "{Style}" marker in the sample receives all definitions, one per line; without a
        ' marker the page is unchanged.
        Doc = Doc.Replace("{Style}", StyleBuilder.ToString)

        ' Assigning DocumentText reloads the whole page after every color or font change.
        Me.WebBrowser.DocumentText = Doc
    End Sub
End Class
