Imports System.Linq

''' <summary>The lookup form and the screen wizard, opened as the Designer opens them.</summary>
Public Class LookupAndScreenWizardTests

    ''' <summary>A lookup made with the show type CustomTable and no relationship: ticking Show all records keeps it open on the parent records.</summary>
    <Fact>
    Public Sub LookupForm_WithoutARelationship_ShowAllRecordsTicked_KeepsTheParentRecords()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            DesignerJobTests.CreateOrders(m)
            Using f As New LookupForm(m, CSEDataGrid.ShowTypes.CustomTable)
                f.Show()
                Application.DoEvents()
                DesignerJobTests.Part(Of CheckBox)(f, "chkShowAllRecords").Checked = True
                Assert.Equal(CSEDataGrid.ShowTypes.ParentRecords, f.ShowType)
                f.Close()
            End Using
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
        End Using
    End Sub

    ''' <summary>A new screen made in the Screen Wizard keeps the rows, columns and tab order chosen on its pages.</summary>
    <Fact>
    Public Sub ScreenWizard_NewScreenKeepsTheChosenRowsColumnsAndTabOrder()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = DesignerJobTests.CreateOrders(m)
            Using w As New ScreenWizard(m)
                w.CustomTable = orders
                w.Show()
                Application.DoEvents()
                DesignerJobTests.Part(Of TextBox)(w, "txtScreenName").Text = "Big Orders"
                DesignerJobTests.Part(Of NumericUpDown)(w, "txtRows").Value = 12
                DesignerJobTests.Part(Of NumericUpDown)(w, "txtColumns").Value = 8
                DesignerJobTests.Part(Of RadioButton)(w, "optVertical").Checked = True
                ' Name, tab order, then Finish.
                For i As Integer = 1 To 3
                    DesignerJobTests.Part(Of Button)(w, "btnNext").PerformClick()
                Next
            End Using
            Dim screen As Layout.Screen = m.LayoutManager.Screens("Big Orders")
            Assert.Equal({12, 8}, {screen.NumRows, screen.NumCols})
            Assert.Equal(Layout.Screen.TabOrderType.Vertical, screen.TabOrder)
            Assert.True(s.Dialogs.Count = 0, String.Join(vbLf, s.Dialogs))
        End Using
    End Sub
End Class
