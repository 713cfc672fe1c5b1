''' <summary>
''' Dialog that edits a section's settings: label text, header visibility, label width and column
''' count, each property reading from or writing straight to its control. Column count maps onto a
''' set of option buttons, with a numeric box used for counts 5 to 8. Closing checks the label width
''' and resets the dialog result so the dialog stays open when the width is invalid.
''' </summary>
Public Class SectionProperties

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Property SectionLabel() As String
        Get
            Return Me.txtLabel.Text
        End Get
        Set(ByVal value As String)
            Me.txtLabel.Text = value
        End Set
    End Property

    Public Property ShowHeader() As Boolean
        Get
            Return Me.chkShowHeader.Checked
        End Get
        Set(ByVal value As Boolean)
            chkShowHeader.Checked = value
        End Set
    End Property

    Public Property LabelWidth() As Integer
        Get
            ' CInt throws if the text is not numeric, which is why the close handler checks
            ' IsNumeric before reading this property.
            Return CInt(txtLabelWidth.Text)
        End Get
        Set(ByVal value As Integer)
            txtLabelWidth.Text = CStr(value)
        End Set
    End Property

    Public Property NumColumns() As Integer
        Get
            If opt1.Checked = True Then
                Return 1
            End If
            If opt2.Checked = True Then
                Return 2
            End If
            If opt3.Checked = True Then
                Return 3
            End If
            If opt4.Checked = True Then
                Return 4
            End If
            If optOtherColumns.Checked = True Then
                Return CInt(txtNumColumns.Value)
            End If
            ' With no option checked the count falls back to two, the same default the setter
            ' uses.
            Return 2
        End Get
        Set(ByVal value As Integer)
            Select Case value
                Case 1
                    opt1.Checked = True
                Case 2
                    opt2.Checked = True
                Case 3
                    opt3.Checked = True
                Case 4
                    opt4.Checked = True
                ' For example, 6 checks the other-columns option and puts 6 in the numeric box,
                ' while 0 or 9 fall through to two columns.
                Case 5 To 8
                    optOtherColumns.Checked = True
                    txtNumColumns.Value = CType(value, System.Decimal)

                Case Else
                    opt2.Checked = True
            End Select

        End Set
    End Property

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If IsNumeric(txtLabelWidth.Text) = False Then
            MsgBox("Label Width must be a number", MsgBoxStyle.Information, "Label Width")
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If
        ' Accepts widths from 20 through 499, so 500 resets the result and the dialog stays open.
        If LabelWidth < 20 OrElse LabelWidth >= 500 Then
            MsgBox("Label Width must be greater than 20 and less than 500", MsgBoxStyle.Information, "Label Width")
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub
End Class
