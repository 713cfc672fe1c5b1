Imports Norreren.ActPanels
Imports Norreren.QueryFramework

Partial Public Class StartWindowTests

    <Fact>
    Public Sub Job3_TheBuiltPanelsQuery_GetsItsRowsFromTheDataFile()
        Dim fwk = LogOn()
        For Each Name As String In {"Zoe Quinn", "Olav Lie"}
            Dim c As Act.Framework.Contacts.Contact = fwk.Contacts.CreateContact()
            c.Fields("NAME") = Name
            c.Update()
        Next
        Dim Controller As New ActStartController
        Dim Rows As IEnumerable(Of DataRow) = Nothing
        Start(Controller, "List",
              Sub(s)
                  s.SearchEntitySelected(Controller.Entities.First(Function(e) e.Name = "Contact"))
                  CType(SearchControl(s, "Record Manager").Value, SearchFieldControl.MultiSelectList)(0).IsSelected = True
                  s.CreateDashboardPanel()
                  ' What the Act! panel's refresh reads.
                  Rows = CType(s.NewPanel.Component, ContactAdvancedQuery).Components.Cast(Of DataRow)().ToList()
              End Sub)

        Assert.Equal({"Chris Huffman", "Olav Lie", "Zoe Quinn"}, Rows.Select(Function(r) CStr(r("CONTACT"))).OrderBy(Function(n) n))
    End Sub

End Class
