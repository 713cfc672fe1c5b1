<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Screens
    Inherits TeldaFen.BaseEntityManagerPanel

    'Form overrides dispose to clean up the component list.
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
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarGroup3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraExplorerBarContainerControl1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lnkDesignScreens = New System.Windows.Forms.LinkLabel()
        Me.UltraExplorerBar1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.UltraExplorerBarContainerControl1.SuspendLayout()
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraExplorerBarContainerControl1
        '
        Me.UltraExplorerBarContainerControl1.AutoSize = True
        Me.UltraExplorerBarContainerControl1.Controls.Add(Me.Label1)
        Me.UltraExplorerBarContainerControl1.Controls.Add(Me.lnkDesignScreens)
        Me.UltraExplorerBarContainerControl1.Location = New System.Drawing.Point(28, 47)
        Me.UltraExplorerBarContainerControl1.Name = "UltraExplorerBarContainerControl1"
        Me.UltraExplorerBarContainerControl1.Size = New System.Drawing.Size(719, 53)
        Me.UltraExplorerBarContainerControl1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(696, 30)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "After creating tables and fields, design the screens that allow users to enter dat" & _
    "a.  Screens are popup windows that contain the fields that you've created."
        '
        'lnkDesignScreens
        '
        Me.lnkDesignScreens.BackColor = System.Drawing.Color.Transparent
        Me.lnkDesignScreens.Image = My.Resources.Resources.Plus
        Me.lnkDesignScreens.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkDesignScreens.Location = New System.Drawing.Point(3, 30)
        Me.lnkDesignScreens.Name = "lnkDesignScreens"
        Me.lnkDesignScreens.Size = New System.Drawing.Size(99, 23)
        Me.lnkDesignScreens.TabIndex = 1
        Me.lnkDesignScreens.TabStop = True
        Me.lnkDesignScreens.Text = "Design Screens"
        Me.lnkDesignScreens.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UltraExplorerBar1
        '
        Appearance7.BackColor = System.Drawing.Color.White
        Appearance7.BackColor2 = System.Drawing.Color.White
        Me.UltraExplorerBar1.Appearance = Appearance7
        Me.UltraExplorerBar1.Controls.Add(Me.UltraExplorerBarContainerControl1)
        Me.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup3.Container = Me.UltraExplorerBarContainerControl1
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        UltraExplorerBarGroup3.Settings.AppearancesSmall.ActiveAppearance = Appearance1
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        UltraExplorerBarGroup3.Settings.AppearancesSmall.Appearance = Appearance2
        Appearance8.BackColor = System.Drawing.Color.Gainsboro
        Appearance8.BackColor2 = System.Drawing.Color.LightGray
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        UltraExplorerBarGroup3.Settings.AppearancesSmall.HeaderAppearance = Appearance8
        UltraExplorerBarGroup3.Settings.ContainerHeight = 53
        UltraExplorerBarGroup3.Text = "Design Screens"
        Me.UltraExplorerBar1.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup3})
        Me.UltraExplorerBar1.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar1.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar1.Name = "UltraExplorerBar1"
        Me.UltraExplorerBar1.Size = New System.Drawing.Size(768, 566)
        Me.UltraExplorerBar1.TabIndex = 1
        Me.UltraExplorerBar1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Screens
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.UltraExplorerBar1)
        Me.Name = "Screens"
        Me.Size = New System.Drawing.Size(768, 566)
        Me.UltraExplorerBarContainerControl1.ResumeLayout(False)
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar1.ResumeLayout(False)
        Me.UltraExplorerBar1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraExplorerBarContainerControl1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents lnkDesignScreens As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
