Imports System.IO
Imports Act.Framework.CustomEntities
Imports Act.Framework.Database

''' <summary>One test a job of the Designer plug-in, through the classes as ACTPlugin joins them.</summary>
Public Class DesignerJobTests

    <Fact>
    Public Sub Startup_StopsAtTheLicenceCheck()
        Using s As New DesignerSetup
            ' The refusing licence leaves the designer locked: no metadata, no scripts, no menus.
            Assert.NotNull(s.Manager)
            Assert.False(s.Manager.IsLicenseUnlocked())
            Assert.False(s.Manager.ContainsFeature(Globals.Features.Scripting))
            Assert.Null(s.Manager.MetadataFile)
        End Using
    End Sub

    ''' <summary>Creates the table Orders on contacts with a field Amount, as TableWizard and FieldWizard do.</summary>
    Friend Shared Function CreateOrders(ByVal m As MetaDataManager) As CustomTable
        Dim t As CustomTable = m.CTM.CreateNewTable("Orders", "Orders", ParentEntity.Contact)
        Dim fd As FieldDescriptor = t.AddField("Amount", "Amount", "Amount", FieldDataType.Decimal, False)
        m.ActFwk.Fields.Save(fd)
        t.AddFieldToList(fd)
        Return t
    End Function

    <Fact>
    Public Sub DefineCustomTables_CreatesTableFieldAndRelationship()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = CreateOrders(m)
            Assert.Same(orders, m.CTM.CustomTable("orders"))
            Assert.Contains(orders.FieldDescriptors, Function(f) f.DisplayName = "Amount")
            Assert.True(orders.AllowedLinkToContact)

            Dim lines As CustomTable = m.CTM.CreateNewTable("OrderLines", "Order Lines", ParentEntity.Contact)
            Dim rel As Relationship = m.CreateNewRelationship("Order - Lines", MetaDataManager.EntityTypes.CustomEntity, "Orders", "OrderLines", "OrderID", "Amount", "")
            Assert.NotNull(rel)
            Assert.Contains(rel, m.Relationships)
            Assert.Same(orders, rel.ParentTable)
            Assert.Same(lines, rel.ChildTable)
            Assert.Contains(lines.FieldDescriptors, Function(f) f.DisplayName = "OrderID")
        End Using
    End Sub
End Class
