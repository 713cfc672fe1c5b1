''' <summary>
''' One test a job of the Dash plug-in, through the components, display styles and actions as
''' ACTPanel joins them, on the Act! stand-in's sample data.
''' </summary>
Public Class ActPanelsJobTests

    Private Shared Function Handlers(ByVal App As Act.UI.ActApplication, ByVal EventName As String) As IEnumerable(Of String)
        Dim f = GetType(Act.UI.ActApplication).GetField(EventName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim d As [Delegate] = CType(f.GetValue(App), [Delegate])
        If d Is Nothing Then Return New String() {}
        Return d.GetInvocationList().Select(Function(h) h.Method.DeclaringType.Name & "." & h.Method.Name)
    End Function

    <Fact>
    Public Sub Job5_InsideAct_TheAddInStartsTheDriver_WhichHooksLogonAndLogoff()
        ActSetup.EnsureInstalled()
        ActSetup.RunOnUIThread(Sub()
                                   Assert.Same(ActSetup.App, Norreren.ActPanels.Globals.ACTUI)
                                   Assert.Same(ActSetup.App.ActFramework, Norreren.ActPanels.Globals.ACTApp)
                                   Assert.Contains("ACTDriver.ActDriver_ACTApp_AfterLogon", Handlers(ActSetup.App, "AfterLogon"))
                                   Assert.Contains("ACTDriver.ActDriver_ACTApp_BeforeLogoff", Handlers(ActSetup.App, "BeforeLogoff"))

                                   ' What View > "Norreren Dash" opens: the dashboard form, and the
                                   ' getting-started wizard on the first start.
                                   Dim Form As DashboardForm = Norreren.ActPanels.Globals.DashboardForm
                                   Dim Dash As Dashboard = CType(Form.Controls.Find("Dashboard1", True)(0), Dashboard)
                                   Assert.True(Dash.IsInitialStartup)
                                   Using w As New GettingStartedWizard(Dash)
                                       w.Controls.OfType(Of CheckBox).First().Checked = False
                                       w.Show()
                                       w.Close()
                                   End Using
                                   Assert.False(Dash.ShowGettingStartedWizard)
                               End Sub)
    End Sub

End Class
