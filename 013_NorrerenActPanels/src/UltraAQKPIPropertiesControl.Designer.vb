<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UltraAQKPIPropertiesControl
    Inherits Norreren.BaseDisplayStyleProperties

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboField1 = New System.Windows.Forms.ComboBox()
        Me.cboField2 = New System.Windows.Forms.ComboBox()
        Me.cboFunctionField = New System.Windows.Forms.ComboBox()
        Me.optCount = New System.Windows.Forms.RadioButton()
        Me.optOtherFunction = New System.Windows.Forms.RadioButton()
        Me.cboFunctions = New System.Windows.Forms.ComboBox()
        Me.lblField1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optTwoFields = New System.Windows.Forms.RadioButton()
        Me.optSingleField = New System.Windows.Forms.RadioButton()
        Me.picExample = New System.Windows.Forms.PictureBox()
        Me.lblField2 = New System.Windows.Forms.Label()
        Me.lblFunctionField = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboDateFunction = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.picExample, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboField1
        '
        Me.cboField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField1.DropDownWidth = 300
        Me.cboField1.FormattingEnabled = True
        Me.cboField1.Location = New System.Drawing.Point(27, 152)
        Me.cboField1.Name = "cboField1"
        Me.cboField1.Size = New System.Drawing.Size(130, 21)
        Me.cboField1.Sorted = True
        Me.cboField1.TabIndex = 0
        '
        'cboField2
        '
        Me.cboField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField2.DropDownWidth = 300
        Me.cboField2.FormattingEnabled = True
        Me.cboField2.Location = New System.Drawing.Point(27, 100)
        Me.cboField2.Name = "cboField2"
        Me.cboField2.Size = New System.Drawing.Size(130, 21)
        Me.cboField2.Sorted = True
        Me.cboField2.TabIndex = 1
        '
        'cboFunctionField
        '
        Me.cboFunctionField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFunctionField.DropDownWidth = 300
        Me.cboFunctionField.FormattingEnabled = True
        Me.cboFunctionField.Location = New System.Drawing.Point(192, 329)
        Me.cboFunctionField.Name = "cboFunctionField"
        Me.cboFunctionField.Size = New System.Drawing.Size(164, 21)
        Me.cboFunctionField.Sorted = True
        Me.cboFunctionField.TabIndex = 2
        '
        'optCount
        '
        Me.optCount.AutoSize = True
        Me.optCount.Checked = True
        Me.optCount.Location = New System.Drawing.Point(22, 283)
        Me.optCount.Name = "optCount"
        Me.optCount.Size = New System.Drawing.Size(166, 17)
        Me.optCount.TabIndex = 3
        Me.optCount.TabStop = True
        Me.optCount.Text = "Count the Number of Records"
        Me.optCount.UseVisualStyleBackColor = True
        '
        'optOtherFunction
        '
        Me.optOtherFunction.AutoSize = True
        Me.optOtherFunction.Location = New System.Drawing.Point(22, 306)
        Me.optOtherFunction.Name = "optOtherFunction"
        Me.optOtherFunction.Size = New System.Drawing.Size(95, 17)
        Me.optOtherFunction.TabIndex = 4
        Me.optOtherFunction.Text = "Other Function"
        Me.optOtherFunction.UseVisualStyleBackColor = True
        '
        'cboFunctions
        '
        Me.cboFunctions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFunctions.FormattingEnabled = True
        Me.cboFunctions.Location = New System.Drawing.Point(22, 329)
        Me.cboFunctions.Name = "cboFunctions"
        Me.cboFunctions.Size = New System.Drawing.Size(164, 21)
        Me.cboFunctions.Sorted = True
        Me.cboFunctions.TabIndex = 5
        '
        'lblField1
        '
        Me.lblField1.AutoSize = True
        Me.lblField1.Location = New System.Drawing.Point(27, 135)
        Me.lblField1.Name = "lblField1"
        Me.lblField1.Size = New System.Drawing.Size(63, 13)
        Me.lblField1.TabIndex = 6
        Me.lblField1.Text = "Left Column"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optTwoFields)
        Me.Panel1.Controls.Add(Me.optSingleField)
        Me.Panel1.Location = New System.Drawing.Point(26, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(489, 36)
        Me.Panel1.TabIndex = 7
        '
        'optTwoFields
        '
        Me.optTwoFields.Location = New System.Drawing.Point(238, 3)
        Me.optTwoFields.Name = "optTwoFields"
        Me.optTwoFields.Size = New System.Drawing.Size(248, 30)
        Me.optTwoFields.TabIndex = 1
        Me.optTwoFields.Text = "Complex KPI"
        Me.optTwoFields.UseVisualStyleBackColor = True
        '
        'optSingleField
        '
        Me.optSingleField.Checked = True
        Me.optSingleField.Location = New System.Drawing.Point(4, 4)
        Me.optSingleField.Name = "optSingleField"
        Me.optSingleField.Size = New System.Drawing.Size(228, 30)
        Me.optSingleField.TabIndex = 0
        Me.optSingleField.TabStop = True
        Me.optSingleField.Text = "Simple KPI"
        Me.optSingleField.UseVisualStyleBackColor = True
        '
        'picExample
        '
        Me.picExample.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picExample.Location = New System.Drawing.Point(176, 83)
        Me.picExample.Name = "picExample"
        Me.picExample.Size = New System.Drawing.Size(336, 166)
        Me.picExample.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picExample.TabIndex = 8
        Me.picExample.TabStop = False
        '
        'lblField2
        '
        Me.lblField2.AutoSize = True
        Me.lblField2.Location = New System.Drawing.Point(24, 83)
        Me.lblField2.Name = "lblField2"
        Me.lblField2.Size = New System.Drawing.Size(51, 13)
        Me.lblField2.TabIndex = 9
        Me.lblField2.Text = "Top Row"
        '
        'lblFunctionField
        '
        Me.lblFunctionField.AutoSize = True
        Me.lblFunctionField.Location = New System.Drawing.Point(189, 312)
        Me.lblFunctionField.Name = "lblFunctionField"
        Me.lblFunctionField.Size = New System.Drawing.Size(73, 13)
        Me.lblFunctionField.TabIndex = 10
        Me.lblFunctionField.Text = "Function Field"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 267)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(265, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "2.  Choose how you want to display your data"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(7, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(346, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "1.  Choose whether you want a simple KPI or a complex KPI"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 185)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Date Type"
        Me.Label2.Visible = False
        '
        'cboDateFunction
        '
        Me.cboDateFunction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateFunction.DropDownWidth = 300
        Me.cboDateFunction.FormattingEnabled = True
        Me.cboDateFunction.Location = New System.Drawing.Point(27, 202)
        Me.cboDateFunction.Name = "cboDateFunction"
        Me.cboDateFunction.Size = New System.Drawing.Size(130, 21)
        Me.cboDateFunction.Sorted = True
        Me.cboDateFunction.TabIndex = 15
        Me.cboDateFunction.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(173, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Example"
        '
        'UltraAQKPIPropertiesControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboDateFunction)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblFunctionField)
        Me.Controls.Add(Me.lblField2)
        Me.Controls.Add(Me.picExample)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblField1)
        Me.Controls.Add(Me.cboFunctions)
        Me.Controls.Add(Me.optOtherFunction)
        Me.Controls.Add(Me.optCount)
        Me.Controls.Add(Me.cboFunctionField)
        Me.Controls.Add(Me.cboField2)
        Me.Controls.Add(Me.cboField1)
        Me.Name = "UltraAQKPIPropertiesControl"
        Me.Size = New System.Drawing.Size(518, 353)
        Me.Panel1.ResumeLayout(False)
        CType(Me.picExample, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboField1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboField2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboFunctionField As System.Windows.Forms.ComboBox
    Friend WithEvents optCount As System.Windows.Forms.RadioButton
    Friend WithEvents optOtherFunction As System.Windows.Forms.RadioButton
    Friend WithEvents cboFunctions As System.Windows.Forms.ComboBox
    Friend WithEvents lblField1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optTwoFields As System.Windows.Forms.RadioButton
    Friend WithEvents optSingleField As System.Windows.Forms.RadioButton
    Friend WithEvents picExample As System.Windows.Forms.PictureBox
    Friend WithEvents lblField2 As System.Windows.Forms.Label
    Friend WithEvents lblFunctionField As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboDateFunction As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
