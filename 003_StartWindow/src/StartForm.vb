Imports System.Windows.Forms
Imports Act.UI
Imports Norreren.ActPanels
Imports System.Windows.Forms.Integration
Imports System.Windows.Controls
Imports Microsoft.VisualBasic.ApplicationServices
' Act.UI has a Globals too; the plug-in's is meant.
Imports Globals = Norreren.ActPanels.Globals

Public Class StartForm

    Public Property Controller As ActStartController


    Private Sub StartForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartControl1.Controller = Controller
        StartControl1.Owner = Me

        ' Outside Act! (the standalone Dash) the form keeps its own size, centred on the Dash.
        If Globals.ACTUI Is Nothing Then Exit Sub
        ' Half the Act! window size, offset by a quarter, centres the form on it. A window 1000
        ' tall at top 100 gives 500 tall at 350.
        Me.Height = Globals.ACTUI.Height / 2
        Me.Top = Globals.ACTUI.Top + (Globals.ACTUI.Height / 4)
        Me.Width = Globals.ACTUI.Width / 2
        Me.Left = Globals.ACTUI.Left + (Globals.ACTUI.Width / 4)
    End Sub

End Class
