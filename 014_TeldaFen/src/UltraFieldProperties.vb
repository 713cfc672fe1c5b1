''' <summary>
''' Dialog for editing how one designer field looks: its label text and visibility, four colors, and
''' for some fields the height in rows. On load it copies the DesignerControl's current values into
''' the inputs. Color, visibility and height changes are written back to the DesignerControl as soon
''' as they are made, while the label text is written back only when Close is clicked. It needs a
''' DesignerControl from the second constructor, since loading reads it unconditionally.
''' </summary>
Public Class UltraFieldProperties

    Private DesignerControl As DesignerControl
    ''' <summary>
    ''' One ColorDialog is shared by all four color swatches; each click handler first loads its own
    ''' property's color so the dialog opens on that value rather than the last color picked.
    ''' </summary>
    Private cd As New ColorDialog

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal DesignerControl As DesignerControl)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.DesignerControl = DesignerControl

    End Sub

    Private Sub UltraFieldProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        grpHeight.Visible = False
        ' The height group is shown only for Memo fields or when a relationship is set; every
        ' other field keeps its height hidden from editing.
        If Me.DesignerControl.Field IsNot Nothing Then
            If Me.DesignerControl.Field.ACTFieldType = MetaDataManager.FieldDataTypes.Memo Then grpHeight.Visible = True
        End If

        If Me.DesignerControl.Relationship IsNot Nothing Then grpHeight.Visible = True

        txtFieldLabel.Text = Me.DesignerControl.LabelText
        picControlBackgroundColor.BackColor = Me.DesignerControl.ControlBackColor
        picFieldColor.BackColor = Me.DesignerControl.FieldBackColor
        picControlTextColor.BackColor = Me.DesignerControl.ControlTextColor
        picTextColor.BackColor = Me.DesignerControl.LabelTextColor

        chkLabelVisible.Checked = Me.DesignerControl.LabelVisible

        ' Rows are 22 px each, so 66 px shows 3. The box only takes 1 to 20, so heights outside 22
        ' to 440 px show the nearest end of that range, and loading it does not resize the field.
        RemoveHandler txtHeight.ValueChanged, AddressOf txtHeight_ValueChanged
        txtHeight.Value = Math.Min(txtHeight.Maximum, Math.Max(txtHeight.Minimum, CDec(Me.DesignerControl.ControlHeight / 22)))
        AddHandler txtHeight.ValueChanged, AddressOf txtHeight_ValueChanged

    End Sub

    ''' <summary>
    ''' The typed label text is applied only here, so closing the form some other way leaves the old
    ''' label in place.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DesignerControl.LabelText = txtFieldLabel.Text
    End Sub

    Private Sub picControlBackgroundColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picControlBackgroundColor.Click

        cd.Color = Me.DesignerControl.ControlBackColor

        ' Cancelling leaves both the swatch and the designer's color unchanged; the same holds for
        ' the three other color handlers.
        If cd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            picControlBackgroundColor.BackColor = cd.Color
            Me.DesignerControl.ControlBackColor = cd.Color

        End If

    End Sub

    Private Sub picFieldColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picFieldColor.Click

        cd.Color = Me.DesignerControl.FieldBackColor

        If cd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            picFieldColor.BackColor = cd.Color
            Me.DesignerControl.FieldBackColor = cd.Color

        End If

    End Sub

    Private Sub picControlTextColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picControlTextColor.Click

        cd.Color = Me.DesignerControl.ControlTextColor

        If cd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            picControlTextColor.BackColor = cd.Color
            Me.DesignerControl.ControlTextColor = cd.Color

        End If

    End Sub

    Private Sub picTextColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picTextColor.Click

        cd.Color = Me.DesignerControl.LabelTextColor

        If cd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            picTextColor.BackColor = cd.Color
            Me.DesignerControl.LabelTextColor = cd.Color

        End If

    End Sub

    Private Sub chkLabelVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLabelVisible.CheckedChanged
        Me.DesignerControl.LabelVisible = chkLabelVisible.Checked
    End Sub

    Private Sub txtHeight_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHeight.ValueChanged
        ' The parameterless constructor leaves DesignerControl unset, and in that case a height
        ' change is ignored.
        If Me.DesignerControl Is Nothing Then Exit Sub
        ' Converts rows back to pixels, so 5 rows sets the control to 110 px.
        Me.DesignerControl.ControlHeight = 22 * txtHeight.Value
    End Sub

End Class
