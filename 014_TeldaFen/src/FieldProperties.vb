' Edits the display settings of one Layout.ControlItem: label text, field width, line count, row
' and column span, four colors and the label font. Setting ControlItem, or loading the form, calls
' SetPropertiesFields to copy the item's values into the controls and to enable or disable panels
' by item kind. From then on each control's change or click handler writes straight back to the
' item, so there is no separate apply step and OK only closes the form. One ColorDialog is shared
' by all four color swatches.
Imports System.Windows.Forms

Public Class FieldProperties

    ''' <summary>
    ''' Assigns the backing field rather than the property, so the controls are not filled here; the
    ''' Load handler fills them later.
    ''' </summary>
    Public Sub New(ByVal ControlItem As Layout.ControlItem)
        Call InitializeComponent()
        _ControlItem = ControlItem

    End Sub

    Private _ControlItem As Layout.ControlItem

    Public Property ControlItem() As Layout.ControlItem
        Get
            Return _ControlItem
        End Get
        Set(ByVal value As Layout.ControlItem)
            _ControlItem = value
            ' Nothing disables the whole FlowLayoutPanel1; any other item re-enables it and
            ' refreshes every control from the new item.
            If ControlItem Is Nothing Then
                FlowLayoutPanel1.Enabled = False
            Else
                FlowLayoutPanel1.Enabled = True
                SetPropertiesFields()
            End If
        End Set
    End Property

    Private Sub FieldProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetPropertiesFields()
    End Sub

    ''' <summary>
    ''' Requires ControlItem to be set, since it is dereferenced without a check. The height panel
    ''' is enabled only when the item has no Field, or when its field is Memo and the item is not a
    ''' label. For a picture, everything except the row and column spans is then disabled.
    ''' </summary>
    Private Sub SetPropertiesFields()

        If ControlItem.Field IsNot Nothing AndAlso (ControlItem.Field.ACTFieldType <> MetaDataManager.FieldDataTypes.Memo OrElse ControlItem.IsLabel) Then
            pnlFieldHeight.Enabled = False
        Else
            pnlFieldHeight.Enabled = True
        End If

        If ControlItem.IsPicture Then
            pnlLabelText.Enabled = False
            pnlFieldWidth.Enabled = False
            pnlFieldHeight.Enabled = False
            pnlRowSpan.Enabled = True
            pnlColumnSpan.Enabled = True
            pnlLabelFont.Enabled = False
            pnlLabelColor.Enabled = False
            pnlFieldColor.Enabled = False
            pnlFieldTextColor.Enabled = False
            pnlFieldBackgroundColor.Enabled = False
        Else
            pnlLabelText.Enabled = True
            pnlFieldWidth.Enabled = True
            pnlRowSpan.Enabled = True
            pnlColumnSpan.Enabled = True
            pnlLabelFont.Enabled = True
            pnlLabelColor.Enabled = True
            pnlFieldColor.Enabled = True
            pnlFieldTextColor.Enabled = True
            pnlFieldBackgroundColor.Enabled = True
        End If

        ' NumericUpDown.Value throws when given a value outside Minimum..Maximum, so the width is
        ' clamped first; the clamped width is also written back to the item.
        If ControlItem.FieldControlWidth < txtFieldWidth.Minimum Then ControlItem.FieldControlWidth = txtFieldWidth.Minimum
        If ControlItem.FieldControlWidth > txtFieldWidth.Maximum Then ControlItem.FieldControlWidth = txtFieldWidth.Maximum

        txtFieldWidth.Value = ControlItem.FieldControlWidth
        ' Converts pixel height to a line count. For a height of DEFAULTFIELDCONTROLHEIGHT + 56:
        ' 56 / 28 = 2, plus 1 gives 3 lines. CInt rounds heights that fall between steps.
        txtNumLines.Value = CInt((ControlItem.FieldControlHeight - Constants.DEFAULTFIELDCONTROLHEIGHT) / 28) + 1
        ' LayoutPosition must be a TableLayoutPosition, or the cast throws InvalidCastException.
        txtRowSpan.Value = CType(ControlItem.LayoutPosition, Layout.TableLayoutPosition).RowSpan
        txtColumnSpan.Value = CType(ControlItem.LayoutPosition, Layout.TableLayoutPosition).ColumnSpan


        picTextColor.BackColor = ControlItem.LabelTextColor
        picFieldColor.BackColor = ControlItem.FieldBackColor
        picFieldTextColor.BackColor = ControlItem.FieldTextColor
        picFieldBackgroundColor.BackColor = ControlItem.FieldBackgroundColor
        txtLabelText.Text = ControlItem.LabelText

    End Sub

    ''' <summary>
    ''' Despite its name, this handler runs on ValueChanged, so the value set in SetPropertiesFields
    ''' is also written back to the item.
    ''' </summary>
    Private Sub txtFieldWidth_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFieldWidth.ValueChanged
        If Not ControlItem Is Nothing AndAlso IsNumeric(txtFieldWidth.Text) Then
            ControlItem.FieldControlWidth = txtFieldWidth.Value
        End If
    End Sub

    Private Sub txtRowSpan_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRowSpan.ValueChanged
        If Not ControlItem Is Nothing AndAlso IsNumeric(txtRowSpan.Text) Then
            CType(ControlItem.LayoutPosition, Layout.TableLayoutPosition).RowSpan = txtRowSpan.Value
        End If
    End Sub

    Private Sub txtColumnSpan_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtColumnSpan.ValueChanged
        If Not ControlItem Is Nothing AndAlso IsNumeric(txtColumnSpan.Text) Then
            CType(ControlItem.LayoutPosition, Layout.TableLayoutPosition).ColumnSpan = txtColumnSpan.Value
        End If
    End Sub

    Private Sub txtNumLines_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumLines.ValueChanged
        If Not ControlItem Is Nothing AndAlso IsNumeric(txtColumnSpan.Text) Then
            ' Inverse of the conversion in SetPropertiesFields: 3 lines gives (3 - 1) * 28 +
            ' DEFAULTFIELDCONTROLHEIGHT.
            ControlItem.FieldControlHeight = ((txtNumLines.Value - 1) * 28) + Constants.DEFAULTFIELDCONTROLHEIGHT
        End If

    End Sub

    ''' <summary>
    ''' Each color handler first seeds the dialog with the item's current color, so Cancel leaves
    ''' both the swatch and the item unchanged.
    ''' </summary>
    Private cd As New ColorDialog

    Private Sub picTextColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picTextColor.Click
        cd.Color = ControlItem.LabelTextColor
        If cd.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            picTextColor.BackColor = cd.Color
            ControlItem.LabelTextColor = cd.Color
        End If
    End Sub

    Private Sub picFieldColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picFieldColor.Click
        cd.Color = ControlItem.FieldBackColor
        If cd.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            picFieldColor.BackColor = cd.Color
            ControlItem.FieldBackColor = cd.Color
        End If
    End Sub

    Private Sub picFieldTextColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picFieldTextColor.Click
        cd.Color = ControlItem.FieldTextColor
        If cd.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            picFieldTextColor.BackColor = cd.Color
            ControlItem.FieldTextColor = cd.Color
        End If
    End Sub

    Private Sub picFieldBackgroundColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picFieldBackgroundColor.Click
        cd.Color = ControlItem.FieldBackgroundColor
        If cd.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            picFieldBackgroundColor.BackColor = cd.Color
            ControlItem.FieldBackgroundColor = cd.Color
        End If
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub txtLabelText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLabelText.TextChanged
        ' Runs on every keystroke and on the assignment in SetPropertiesFields, so the label text
        ' is always in step with the box.
        ControlItem.LabelText = txtLabelText.Text
    End Sub

    Private Sub btnLabelFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLabelFont.Click
        ' Starts from the item's own LabelFont. If none is set, it starts from the font of the
        ' label reached through FieldControl, so the dialog opens on the font currently in use.
        Dim fd As New FontDialog
        If Not ControlItem.LabelFont Is Nothing Then
            fd.Font = ControlItem.LabelFont
        Else
            fd.Font = ControlItem.FieldControl.FieldControl.Label.Font
        End If
        If fd.ShowDialog() = DialogResult.OK Then
            ControlItem.LabelFont = fd.Font
        End If
    End Sub
End Class
