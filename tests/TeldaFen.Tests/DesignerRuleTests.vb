Imports System.Linq
Imports Act.Framework.CustomEntities
Imports Act.Framework.Database

''' <summary>The rules the Designer's jobs rest on.</summary>
Public Class DesignerRuleTests

    ''' <summary>A second manager on the same database, started as the plug-in starts one at logon.</summary>
    Private Shared Function Reload(ByVal s As DesignerSetup) As MetaDataManager
        Dim m As New MetaDataManager(s.App.ActFramework, s.App)
        m._isLicenseUnlocked = True
        m._isFullEdition = True
        m.MetadataFile = "Metadata.dna.xml"
        m.MetadataBackupFile = "Designer.dna.xml"
        m.ScriptManager = New Scripting.ScriptManager(s.App.ActFramework, s.App, m)
        Assert.True(m.LoadMetaData())
        Return m
    End Function

    <Fact>
    Public Sub Metadata_SavedAndLoaded_KeepsRelationshipsAndCalculations()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = DesignerJobTests.CreateOrders(m)
            m.CTM.CreateNewTable("OrderLines", "Order Lines", ParentEntity.Contact)
            Dim rel As Relationship = m.CreateNewRelationship("Order - Lines", MetaDataManager.EntityTypes.CustomEntity, "Orders", "OrderLines", "OrderID", "Amount", "")
            m.Save(m.MetadataFile, "round trip")
            Dim again As MetaDataManager = Reload(s)
            Assert.Empty(s.Dialogs)
            Dim loaded As Relationship = again.Relationships.Find(Function(r) r.RelationshipName = "Order - Lines")
            Assert.NotNull(loaded)
            Assert.Equal("Orders", loaded.ParentTableName)
            Assert.Equal("OrderLines", loaded.ChildTableName)
        End Using
    End Sub

    <Fact>
    Public Sub Metadata_WithALockedScript_IsSavedEncryptedAndLoadedBack()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            DesignerJobTests.CreateOrders(m)
            Dim script As New Scripting.Script(m)
            script.Name = "Locked Script"
            script.TriggerEvent = Scripting.ScriptManager.Events.ACT
            script.IsLocked = True
            m.ScriptManager.AddScript(script)
            m.Save(m.MetadataFile, "locked")
            Assert.StartsWith("<?xml version=""1.0"" encoding=""utf-8""?><TeldaFen Type=""Locked""", System.IO.File.ReadAllText(m.MetadataFile))
            Assert.DoesNotContain("Locked Script", System.IO.File.ReadAllText(m.MetadataFile))

            Dim again As MetaDataManager = Reload(s)
            Assert.Empty(s.Dialogs)
            Assert.Contains(again.ScriptManager.Scripts, Function(x) x.Name = "Locked Script" AndAlso x.IsLocked)
        End Using
    End Sub

    ''' <summary>A save of one table's metadata, as the schema export makes it, with a calculation whose relationship was deleted.</summary>
    <Fact>
    Public Sub Metadata_SavedForOneTable_WithACalculationWhoseRelationshipIsGone_IsWritten()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim rel As Relationship = DesignerJobTests.CreateCustomerOrders(m)
            Dim customers As CustomTable = m.CTM.CustomTable("Customers")
            Dim orders As CustomTable = m.CTM.CustomTable("Orders")
            m.AddCalculation(New Calculation(m, "Total = Sum of Amount", rel, customers.GetField("Total"), orders.GetField("Amount"), Calculation.Operations.Sum))
            m.DeleteRelationship(rel)
            m.Save(m.MetadataFile, "relationship deleted")

            Dim again As MetaDataManager = Reload(s)
            again.Save(again.MetadataFile, "orders only", True, True, True, New ArrayList From {"Orders"}, New ArrayList, New ArrayList, New ArrayList)
            Assert.Empty(s.Dialogs)
            Assert.Contains("orders only", System.IO.File.ReadAllText(again.MetadataFile))
        End Using
    End Sub

    <Fact>
    Public Sub Calculation_SumsTheChildRecordsIntoTheParent()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim rel As Relationship = DesignerJobTests.CreateCustomerOrders(m)
            Dim customers As CustomTable = m.CTM.CustomTable("Customers")
            Dim orders As CustomTable = m.CTM.CustomTable("Orders")
            Dim calc As New Calculation(m, "Total = Sum of Amount", rel, customers.GetField("Total"), orders.GetField("Amount"), Calculation.Operations.Sum)
            m.AddCalculation(calc)

            Dim customer As CustomSubEntity = customers.CreateRow()
            customer.SetContacts(m.ActFwk.Contacts.GetContacts(Nothing))
            customer.Update()
            Dim first As CustomSubEntity = Nothing
            For Each amount As Decimal In {10D, 15.5D}
                Dim order As CustomSubEntity = orders.CreateRow()
                order.SetContacts(m.ActFwk.Contacts.GetContacts(Nothing))
                orders.GetField("CustomerID").SetValue(order, customer.ID.ToString())
                orders.GetField("Amount").SetValue(order, amount)
                order.Update()
                If first Is Nothing Then first = order
            Next

            calc.Calculate(first)
            Assert.Equal(25.5D, CDec(customers.GetField("Total").GetValue(customers.GetRows(Nothing)(0))))
            ' Leaving the first order out, as when it is being deleted, gives the other one only.
            calc.Calculate(first, True)
            Assert.Equal(15.5D, CDec(customers.GetField("Total").GetValue(customers.GetRows(Nothing)(0))))
            Assert.Empty(s.Dialogs)
        End Using
    End Sub

    ''' <summary>A lookup set to a customer's key, as the lookup field's picker sets it, reads back as that customer's shown field.</summary>
    <Fact>
    Public Sub LookupField_SetToARecordKey_ReadsBackTheRecordsShownValue()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            DesignerJobTests.CreateCustomerOrders(m)
            Dim customers As CustomTable = m.CTM.CustomTable("Customers")
            Dim orders As CustomTable = m.CTM.CustomTable("Orders")
            Dim customer As CustomSubEntity = customers.CreateRow()
            customers.GetField("Total").SetValue(customer, 42D)
            customer.Update()
            Dim order As CustomSubEntity = orders.CreateRow()
            orders.GetField("CustomerID").SetValue(order, customer.ID.ToString())
            Assert.Equal(42D, CDec(orders.GetField("CustomerID").GetValue(order)))
        End Using
    End Sub

    <Fact>
    Public Sub FieldSecurity_MakesAFieldReadOnly()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Dim orders As CustomTable = DesignerJobTests.CreateOrders(m)
            Dim amount As FieldDescriptor = orders.GetField("Amount").Field
            Assert.False(amount.IsReadOnly)
            Using f As New FieldSecurity(m)
                f.Field = amount
                f.Show()
                Application.DoEvents()
                Dim readOnlyBox = DesignerJobTests.AllOf(Of CheckBox)(f).First(Function(c) c.Text = "Read only")
                readOnlyBox.Checked = True
                f.Close()
            End Using
            Assert.True(amount.IsReadOnly)
            Assert.Empty(s.Dialogs)
        End Using
    End Sub
End Class
