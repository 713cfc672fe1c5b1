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

    <Fact>
    Public Sub Startup_PastTheCheck_LoadsTheMetadata()
        Using s As New DesignerSetup
            Dim m As MetaDataManager = s.Start()
            Assert.NotNull(m.CTM.CustomTables)
            Assert.True(m.ScriptManager.Scripts.Count >= 1)
        End Using
    End Sub
End Class
