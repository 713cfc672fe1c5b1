''' <summary>
''' Lets a user pick four colors (gradient top, gradient bottom, a summary color and a title text
''' color) through one shared color dialog, and shows them in a preview panel. Each property keeps
''' its value in a backing field and mirrors it onto a swatch panel's BackColor. Clicking a swatch
''' opens the dialog and writes the choice back through the matching property. The preview paint
''' handler reads the swatch panels, not the fields, so each swatch is updated before the preview is
''' refreshed.
''' </summary>
Public Class SelectDashColors
    Inherits Norreren.BaseDialog

    Private _Color1 As System.Drawing.Color
    Public Property Color1() As System.Drawing.Color
        Get
            ' When all three fields still report the name "0", as an unassigned Color does, the
            ' getter fills in system defaults, so a caller reading first gets Control over
            ' ControlLightLight with ControlText.
            If _Color1.Name = "0" AndAlso _Color2.Name = "0" AndAlso _TextColor.Name = "0" Then
                _Color1 = System.Drawing.SystemColors.Control
                _Color2 = System.Drawing.SystemColors.ControlLightLight
                _Color3 = _Color1
                _TextColor = System.Drawing.SystemColors.ControlText
            End If

            Return _Color1
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _Color1 = Value
            ' The panel is set through the getter, so a value named "0" while the other fields are
            ' still unset is replaced by the defaults before it reaches the swatch.
            Me.pnlColorTop.BackColor = Me.Color1
        End Set
    End Property

    Private _Color2 As System.Drawing.Color
    Public Property Color2() As System.Drawing.Color
        Get
            If _Color1.Name = "0" AndAlso _Color2.Name = "0" AndAlso _TextColor.Name = "0" Then
                _Color1 = System.Drawing.SystemColors.Control
                _Color2 = System.Drawing.SystemColors.ControlLightLight
                _Color3 = _Color1
                _TextColor = System.Drawing.SystemColors.ControlText
            End If

            Return _Color2
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _Color2 = Value
            Me.pnlColorBottom.BackColor = Me.Color2
        End Set
    End Property

    Private _Color3 As System.Drawing.Color
    Public Property Color3() As System.Drawing.Color
        Get
            ' Falls back to the raw _Color1 field, which holds the defaults only if another getter
            ' has already applied them.
            If _Color3.Name = "0" Then
                _Color3 = _Color1
            End If

            Return _Color3
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _Color3 = Value
            Me.pnlColorSummary.BackColor = Me.Color3
        End Set
    End Property

    Private _TextColor As System.Drawing.Color
    Public Property TextColor() As System.Drawing.Color
        Get
            ' Same default check as Color1 and Color2, but _Color3 is left unset here; the Color3
            ' getter later copies it from _Color1.
            If _Color1.Name = "0" AndAlso _Color2.Name = "0" AndAlso _TextColor.Name = "0" Then
                _Color1 = System.Drawing.SystemColors.Control
                _Color2 = System.Drawing.SystemColors.ControlLightLight
                _TextColor = System.Drawing.SystemColors.ControlText
            End If

            Return _TextColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _TextColor = Value
            Me.pnlTitleText.BackColor = Me.TextColor
        End Set
    End Property


#Region "AS EVENTS"

    Private Sub pnlColorTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlColorTop.Click
        ' Preloading the dialog with the current swatch means a cancelled dialog hands back that
        ' same color, so the result of ShowDialog is not checked.
        Me.colorChooser.Color = Me.pnlColorTop.BackColor
        Me.colorChooser.ShowDialog()
        Me.Color1 = Me.colorChooser.Color
        ' Refresh raises pnlPreview_Paint, which redraws the gradient from the updated swatch.
        Me.pnlPreview.Refresh()
    End Sub


    Private Sub pnlColorBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlColorBottom.Click
        Me.colorChooser.Color = Me.pnlColorBottom.BackColor
        Me.colorChooser.ShowDialog()
        Me.Color2 = Me.colorChooser.Color
        Me.pnlPreview.Refresh()
    End Sub

    Private Sub pnlColorSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlColorSummary.Click
        Me.colorChooser.Color = Me.pnlColorSummary.BackColor
        Me.colorChooser.ShowDialog()
        Me.Color3 = Me.colorChooser.Color
        Me.pnlPreview.Refresh()
    End Sub

    Private Sub pnlTitleText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlTitleText.Click
        Me.colorChooser.Color = Me.pnlTitleText.BackColor
        Me.colorChooser.ShowDialog()
        Me.TextColor = Me.colorChooser.Color
        Me.pnlPreview.Refresh()
    End Sub


    Private Sub pnlPreview_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlPreview.Paint
        Dim topColor As System.Drawing.Color = Me.pnlColorTop.BackColor
        Dim bottomColor As System.Drawing.Color = Me.pnlColorBottom.BackColor
        ' At 90 degrees the gradient runs downward, from topColor at the top edge to bottomColor
        ' at the bottom.
        Dim myLinGrBrush As New System.Drawing.Drawing2D.LinearGradientBrush(New System.Drawing.Rectangle(0, 0, pnlPreview.Width, pnlPreview.Height), topColor, bottomColor, 90.0F)
        e.Graphics.FillRectangle(myLinGrBrush, New RectangleF(0.0F, 0.0F, Convert.ToSingle(Me.pnlPreview.Width), Convert.ToSingle(Me.pnlPreview.Height)))
        ' A new brush is created on every paint, so it is disposed here each time.
        myLinGrBrush.Dispose()
        ' The label's text color is copied from the title swatch during painting, so it changes
        ' only when the preview repaints.
        Me.Label9.ForeColor = Me.pnlTitleText.BackColor

    End Sub

#End Region

End Class
