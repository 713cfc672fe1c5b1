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
End Class
