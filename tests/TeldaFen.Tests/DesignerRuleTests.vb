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
End Class
