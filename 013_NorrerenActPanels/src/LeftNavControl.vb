' Shows a rotating "tips" panel for a navigation sidebar, with a trial notice above it. On load,
' tips are read from an XML file in the plugins folder into a DataSet, and a random starting tip
' is chosen. RefreshTip is the single routine that redraws the panel from the shared Position
' index. The arrow buttons, resizing and the "more" link all read or change that index and then
' call RefreshTip or use the current row.
Imports System.IO

Public Class LeftNavControl
    ''' <summary>
    ''' Stays empty when the XML file is missing, and every handler checks Tables.Count before
    ''' reading rows; tips are the rows of the first table.
    ''' </summary>
    Dim Tips As New DataSet

    Private Sub LeftNavControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        If File.Exists(Globals.PluginsFolder & "\TipsTricks.xml") Then
            Tips.ReadXml(Globals.PluginsFolder & "\TipsTricks.xml")
        End If

        Randomize()
        If Tips.Tables.Count > 0 Then
            ' CInt rounds, so with 5 rows and Rnd() = 0.9 the start is CInt(3.6) = 4, the last
            ' row.
            Position = CInt(Rnd() * (Tips.Tables(0).Rows.Count - 1))
        End If

        RefreshTip()
    End Sub

    Public Sub RefreshTip()
        If Globals._isTrial Then
            pnlTrial.Visible = True
            lblTrial.Text = String.Format("You have {0} days remaining in your trial version.", Globals.TrialDaysLeft)
        Else
            pnlTrial.Visible = False
        End If

        ' Checking Rows.Count > Position keeps the row index in range; otherwise the labels keep
        ' their previous text.
        If Tips.Tables.Count > 0 AndAlso Tips.Tables(0).Rows.Count > Position Then
            Dim tipName As String = Tips.Tables(0).Rows(Position)("Name")
            Dim tipShortDesc As String = Tips.Tables(0).Rows(Position)("ShortDescription")
            Dim tipLongDesc As String = Tips.Tables(0).Rows(Position)("LongDescription")
            Dim tipLink As String = Tips.Tables(0).Rows(Position)("Link")
            Using g As Graphics = Me.CreateGraphics
                Dim strSize = g.MeasureString(tipShortDesc, lblShortDesc.Font, New Size(lblShortDesc.Size.Width, 0))
            End Using

            lblShortDesc.ForeColor = Color.Black
            lblName.Text = tipName
            lblShortDesc.Text = tipShortDesc

            If tipLongDesc.Length > 0 OrElse tipLink.Length > 0 Then
                lnkMore.Visible = True
            Else
                lnkMore.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The current tip's row index, shared by the navigation buttons, RefreshTip and the "more"
    ''' link.
    ''' </summary>
    Dim Position As Integer = 0

    Private Sub btnLeft_Click(sender As Object, e As EventArgs) Handles btnLeft.Click
        If Tips.Tables.Count = 0 Then Exit Sub

        Position -= 1

        ' Stepping back from the first tip wraps to the last row.
        If Position < 0 Then Position = Tips.Tables(0).Rows.Count - 1

        RefreshTip()
    End Sub

    Private Sub btnRight_Click(sender As Object, e As EventArgs) Handles btnRight.Click
        If Tips.Tables.Count = 0 Then Exit Sub

        Position += 1

        ' Stepping past the last tip wraps to row 0.
        If Position >= Tips.Tables(0).Rows.Count Then Position = 0

        RefreshTip()
    End Sub

    Private Sub lnkBuyNow_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkBuyNow.LinkClicked
        System.Diagnostics.Process.Start("https://www.vendor-shop.example/en/shop/product/dash.html")
    End Sub

    Private Sub LeftNavControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        RefreshTip()
    End Sub

    Private Sub lnkMore_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMore.LinkClicked
        If Tips.Tables.Count = 0 Then Exit Sub

        Dim tipLink As String = Tips.Tables(0).Rows(Position)("Link")

        ' The link is only opened when it starts with "http"; any other value does nothing.
        If tipLink.StartsWith("http") Then
            System.Diagnostics.Process.Start(tipLink)
        End If
    End Sub
End Class
