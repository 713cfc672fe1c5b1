' Serves as a base class for scripts hosted by the Act application: it implements IACTScript,
' turns each host callback into a call to an empty overridable hook, and adds helpers for reading
' and writing fields, creating activities and histories, finding form controls, and adding menus
' and tabs. Event dispatch takes the current record from the ACTUI field's ApplicationState and
' passes it to the matching hook. The helpers instead go through MetadataManager's own ActUI and
' ActFwk, so the MetadataManager given to the constructor must have them populated. Field access
' works in three steps: resolve a record from the current view name, map the record's runtime type
' to an entity type, then fetch a Field from MetadataManager's ATM or CTM.
Option Explicit On
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports System.Windows.Forms
Imports Act.UI
Imports Act.Framework.CustomEntities
Imports Act.UI.PickList
Imports Act.Shared.Windows.Forms
Imports Act.Framework.Activities
Imports System.Web
Imports Act.Framework
Imports Act.Framework.Users
Imports Act.Framework.Histories
Imports Act.Framework.Opportunities
Imports Act.Framework.Companies

Public Class ACTScriptBaseClass
    Implements IACTScript


    ''' <summary>
    ''' Set only by the constructors; the IACTScript handlers read the current records through
    ''' ACTUI.
    ''' </summary>
    Public ACTFwk As ActFramework
    Public ACTUI As Act.UI.ActApplication
    Public MetadataManager As MetaDataManager
    ''' <summary>
    ''' Stays Nothing when the three-argument constructor is used, and ScriptName then returns an
    ''' empty string.
    ''' </summary>
    Private ScriptInfo As Scripting.Script
    ''' <summary>
    ''' Remains "1.0" unless the four-argument constructor runs, which sets it to "2.0".
    ''' </summary>
    Private _Version As String = "1.0"

    ''' <summary>
    ''' Leaves ScriptInfo unset, so Version stays "1.0" and ScriptName is empty.
    ''' </summary>
    Public Sub New(ByVal ACTFwk As Act.Framework.ActFramework, ByVal ACTUI As ActApplication, ByVal MetadataManager As MetaDataManager)
        Me.ACTFwk = ACTFwk
        Me.ACTUI = ACTUI
        Me.MetadataManager = MetadataManager
    End Sub

    ''' <summary>
    ''' Also stores ScriptInfo and marks the instance as version "2.0", so callers can use Version
    ''' to tell which constructor built it.
    ''' </summary>
    Public Sub New(ByVal ACTFwk As Act.Framework.ActFramework, ByVal ACTUI As ActApplication, ByVal MetadataManager As MetaDataManager, ByVal ScriptInfo As Scripting.Script)
        _Version = "2.0"
        Me.ACTFwk = ACTFwk
        Me.ACTUI = ACTUI
        Me.MetadataManager = MetadataManager
        Me.ScriptInfo = ScriptInfo
    End Sub
    Public ReadOnly Property Version() As String
        Get
            Return _Version
        End Get
    End Property
    Public ReadOnly Property ScriptName As String
        Get
            If Not ScriptInfo Is Nothing Then
                Return ScriptInfo.Name
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' IsTrial and TrialExpirationDate are constants here: never a trial, and an expiry of
    ''' Date.MaxValue.
    ''' </summary>
    Public ReadOnly Property IsTrial() As Boolean
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property TrialExpirationDate() As Date
        Get
            Return Date.MaxValue
        End Get
    End Property


#Region " IACTScript "

    ''' <summary>
    ''' The event arguments are ignored; the hook takes no parameters.
    ''' </summary>
    Public Sub ACT_AfterLogon(ByVal e As ScriptRunEventArgs) Implements IACTScript.ACT_AfterLogon
        AfterLogon()
    End Sub

    Public Sub ACT_BeforeLogOff(ByVal e As ScriptRunEventArgs) Implements IACTScript.ACT_BeforeLogOff
        BeforeLogOff()
    End Sub

    ''' <summary>
    ''' The contact passed on comes from ApplicationState at the moment of the callback, not from e.
    ''' The company, group and opportunity handlers below follow the same pattern.
    ''' </summary>
    Public Sub ACT_CurrentContactChanged(ByVal e As ScriptRunEventArgs) Implements IACTScript.ACT_CurrentContactChanged
        Dim Contact As Act.Framework.Contacts.Contact = ACTUI.ApplicationState.CurrentContact
        CurrentContactChanged(Contact)
    End Sub

    Public Sub ACT_CurrentCompanyChanged(ByVal e As ScriptRunEventArgs) Implements IACTScript.ACT_CurrentCompanyChanged
        Dim Company As Act.Framework.Companies.Company = ACTUI.ApplicationState.CurrentCompany
        CurrentCompanyChanged(Company)
    End Sub

    Public Sub ACT_CurrentGroupChanged(ByVal e As ScriptRunEventArgs) Implements IACTScript.ACT_CurrentGroupChanged
        Dim Group As Act.Framework.Groups.Group = ACTUI.ApplicationState.CurrentGroup
        CurrentGroupChanged(Group)
    End Sub

    Public Sub ACT_CurrentOpportunityChanged(ByVal e As ScriptRunEventArgs) Implements IACTScript.ACT_CurrentOpportunityChanged
        Dim Opportunity As Act.Framework.Opportunities.Opportunity = ACTUI.ApplicationState.CurrentOpportunity
        CurrentOpportunityChanged(Opportunity)
    End Sub

    ''' <summary>
    ''' Created and cleared events take their object from e.Args(0) by implicit conversion, so
    ''' Args(0) must hold the type named in each case or the assignment throws. Deleted events pass
    ''' nothing to their hook. The Changing events pass whatever record ApplicationState reports
    ''' when the event fires.
    ''' </summary>
    Public Sub ACT_OtherEventOccured(ByVal EventType As IACTScript.EventTypes, ByVal e As ScriptRunEventArgs) Implements IACTScript.ACT_OtherEventOccured
        Select Case EventType
            Case IACTScript.EventTypes.HistoryCreated
                Dim History As Act.Framework.Histories.History = e.Args(0)
                HistoryCreated(History)
            Case IACTScript.EventTypes.HistoryDeleted
                HistoryDeleted()
            Case IACTScript.EventTypes.OpportunityCreated
                Dim Opportunity As Act.Framework.Opportunities.Opportunity = e.Args(0)
                OpportunityCreated(Opportunity)
            Case IACTScript.EventTypes.OpportunityDeleted
                OpportunityDeleted()
            Case IACTScript.EventTypes.ActivityCreated
                Dim Activity As Act.Framework.Activities.IActivity = e.Args(0)
                ActivityCreated(Activity)
            Case IACTScript.EventTypes.ActivityCleared
                Dim Activity As Act.Framework.Activities.IActivity = e.Args(0)
                ActivityCleared(Activity)
            Case IACTScript.EventTypes.ViewLoaded
                ViewLoaded()
            ' Other, like any event type not listed here, reaches no hook.
            Case IACTScript.EventTypes.Other

            Case IACTScript.EventTypes.TabLoading
                ' Expects an ACTTabPage as the first argument of the event.
                Dim TP As ACTTabPage = e.Args(0)
                TabLoading(TP)
            Case IACTScript.EventTypes.ContactChanging
                Dim Contact As Act.Framework.Contacts.Contact = ACTUI.ApplicationState.CurrentContact
                CurrentContactChanging(Contact)
            Case IACTScript.EventTypes.CompanyChanging
                CurrentCompanyChanging(ACTUI.ApplicationState.CurrentCompany)
            Case IACTScript.EventTypes.GroupChanging
                CurrentGroupChanging(ACTUI.ApplicationState.CurrentGroup)
            Case IACTScript.EventTypes.OpportunityChanging
                CurrentOpportunityChanging(ACTUI.ApplicationState.CurrentOpportunity)
        End Select
    End Sub

#End Region

#Region " Handy Functions"

    ''' <summary>
    ''' Looks up the user by exact UserLogOn and the activity type by exact Name, stopping at the
    ''' first match of each. If either lookup fails, nothing is created and the function returns
    ''' Nothing.
    ''' </summary>
    Public Overridable Function CreateActivity(ByVal sActivityType As String, ByVal StartTime As Date, ByVal EndTime As Date, ByVal UserName As String, ByVal ScheduleWith As Act.Framework.Contacts.Contact, ByVal Regarding As String, ByVal Details As String, ByVal ShowDialog As Boolean) As Act.Framework.Activities.Activity
        Dim User As Act.Framework.Users.User = Nothing
        For Each u In MetadataManager.ActFwk.Users.Users()
            If u.UserLogOn = UserName Then
                User = u
                Exit For
            End If
        Next
        Dim ActType As Act.Framework.Activities.ActivityType = Nothing
        For Each ac In MetadataManager.ActFwk.Activities.GetActivityTypes()
            If ac.Name = sActivityType Then
                ActType = ac
                Exit For
            End If
        Next

        If Not User Is Nothing AndAlso Not ActType Is Nothing Then
            ' The template is built for the found user's ID, gets the contact and texts, and is
            ' saved by Update before the instance lookup below.
            Dim Activity As Act.Framework.Activities.ActivityTemplate = MetadataManager.ActFwk.Activities.CreateActivity(ActType, StartTime, EndTime, User.ID)
            Activity.ActivityContacts.Add(ScheduleWith)
            Activity.Details = Details
            Activity.Regarding = Regarding
            Activity.Update()

            'source activity not found...so...
            Dim A2 As Act.Framework.Activities.Activity = MetadataManager.ActFwk.Activities.GetActivityInstancesByActivityId(New Guid() {Activity.ActivityId})(0)

            ' The activity has already been saved at this point, so a dialog result other than OK
            ' deletes it again and returns Nothing, and a cancelled edit leaves no record. Without
            ' the dialog, the saved instance is returned directly.
            If ShowDialog = True Then
                If MetadataManager.ActUI.UIActivityManager.EditActivity(A2, False) = Windows.Forms.DialogResult.OK Then
                    Return A2
                Else
                    MetadataManager.ActUI.UIActivityManager.DeleteActivity(A2, False)
                    Return Nothing
                End If
            Else
                Return A2
            End If

        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the history type by exact name, first match wins. An unknown name creates nothing and
    ''' returns Nothing.
    ''' </summary>
    Public Overridable Function CreateHistory(ByVal Contact As Act.Framework.Contacts.Contact, ByVal sHistoryType As String, ByVal HistoryDate As Date, ByVal Regarding As String, ByVal Details As String) As Act.Framework.Histories.History
        Dim ActivityType As Act.Framework.Histories.HistoryType = Nothing


        For Each ac In MetadataManager.ActFwk.Histories.GetHistoryTypes()
            If ac.Name = sHistoryType Then
                ActivityType = ac
                Exit For
            End If
        Next

        If Not ActivityType Is Nothing Then
            ' Passes Guid.Empty and False as fixed arguments, and uses HistoryDate as both the
            ' start and the end date.
            Return MetadataManager.ActFwk.Histories.CreateHistory(Contact, Guid.Empty, ActivityType, False, HistoryDate, HistoryDate, Regarding, Details)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Tests the lowercased view name for substrings in a fixed order, and the first hit wins. For
    ''' example, "ContactDetailView" gives "Contact", and a name containing both "contact" and
    ''' "company" also gives "Contact". A name matching none of them gives an empty string.
    ''' </summary>
    Public Overridable ReadOnly Property CurrentView() As String
        Get
            If LCase(MetadataManager.ActUI.CurrentViewName).Contains("contact") Then
                Return "Contact"
            ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("company") Then
                Return "Company"
            ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("group") Then
                Return "Group"
            ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("opportunity") Then
                Return "Opportunity"
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Picks the current record with the same view-name tests as CurrentView. When the view matches
    ''' none of them, or that record is Nothing, the call does nothing.
    ''' </summary>
    Public Overridable Sub SetValue(ByVal Field As String, ByVal Value As Object)
        Dim CurrentRecord As Object = Nothing
        If LCase(MetadataManager.ActUI.CurrentViewName).Contains("contact") Then
            CurrentRecord = MetadataManager.ActUI.ApplicationState.CurrentContact
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("company") Then
            CurrentRecord = MetadataManager.ActUI.ApplicationState.CurrentCompany
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("group") Then
            CurrentRecord = MetadataManager.ActUI.ApplicationState.CurrentGroup
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("opportunity") Then
            CurrentRecord = MetadataManager.ActUI.ApplicationState.CurrentOpportunity
        End If
        If Not CurrentRecord Is Nothing Then
            SetValue(CurrentRecord, Field, Value)
        End If

    End Sub
    ''' <summary>
    ''' Routes to the full overload with an empty table name, so custom sub-entities passed here are
    ''' silently skipped.
    ''' </summary>
    Public Overridable Sub SetValue(ByVal Component As Object, ByVal Field As String, ByVal Value As Object, Optional ByVal UpdateComponent As Boolean = False)
        SetValue(Component, "", Field, Value, UpdateComponent)
    End Sub
    ''' <summary>
    ''' Types are matched with GetType Is, which compares exact types, so a subclass of a listed
    ''' type matches no branch.
    ''' </summary>
    Public Overridable Sub SetValue(ByVal Component As Object, ByVal CustomTable As String, ByVal Field As String, ByVal Value As Object, Optional ByVal UpdateComponent As Boolean = False)
        Dim EntityType As MetaDataManager.EntityTypes
        If Component Is Nothing Then Exit Sub
        If Component.GetType Is GetType(Act.Framework.Contacts.Contact) Then
            EntityType = MetaDataManager.EntityTypes.Contact
        ElseIf Component.GetType Is GetType(Act.Framework.Companies.Company) Then
            EntityType = MetaDataManager.EntityTypes.Company
        ElseIf Component.GetType Is GetType(Act.Framework.Groups.Group) Then
            EntityType = MetaDataManager.EntityTypes.Group
        ElseIf Component.GetType Is GetType(Act.Framework.Opportunities.Opportunity) Then
            EntityType = MetaDataManager.EntityTypes.Opportunity
        ElseIf Component.GetType Is GetType(Act.Framework.CustomEntities.CustomSubEntity) Then
            EntityType = MetaDataManager.EntityTypes.CustomEntity
            ' A custom sub-entity needs a table name to find its field; without one the call
            ' returns without writing.
            If CustomTable = "" Then Exit Sub
        End If
        If Not Component Is Nothing Then
            Dim FieldObj As Field
            If EntityType = MetaDataManager.EntityTypes.CustomEntity Then
                ' Custom fields are looked up through CTM by table name; the built-in entities are
                ' indexed in ATM by entity type. An unknown field name gives Nothing and skips the
                ' write.
                FieldObj = MetadataManager.CTM.CustomTable(CustomTable).GetField(Field)
            Else
                FieldObj = MetadataManager.ATM(EntityType).GetField(Field)
            End If


            If Not FieldObj Is Nothing Then
                ' If the stored value already equals the new one, the method exits early, so no
                ' write happens and UpdateComponent is ignored too. The comparison is loose and
                ' can throw on mismatched types; in that case it falls through and the value is
                ' written anyway.
                Dim FieldValue = FieldObj.GetValue(Component)
                Try
                    If FieldValue = Value Then Exit Sub
                Catch
                    'there can be errors in comparing fields, so just hide the error.
                End Try

                ' Nothing clears the field whatever its data type.
                If Value Is Nothing Then
                    FieldObj.SetValue(Component, Nothing)
                Else
                    ' Converts by field type. Currency and Decimal use CDec. Number uses CInt,
                    ' which rounds half to even, so 2.5 gives 2 and 3.5 gives 4. YesNo uses CBool.
                    ' All other types are stored as CStr.
                    Select Case FieldObj.ACTFieldType
                        Case MetaDataManager.FieldDataTypes.Currency, MetaDataManager.FieldDataTypes.Decimal
                            FieldObj.SetValue(Component, CDec(Value))
                        Case MetaDataManager.FieldDataTypes.Date, MetaDataManager.FieldDataTypes.Time, MetaDataManager.FieldDataTypes.DateTime
                            Dim Result As Date
                            ' A value that cannot be parsed as a date leaves the field unchanged
                            ' without any error.
                            If Date.TryParse(Value, Result) = True Then
                                FieldObj.SetValue(Component, Result)
                            End If
                        Case MetaDataManager.FieldDataTypes.Number
                            FieldObj.SetValue(Component, CInt(Value))
                        Case MetaDataManager.FieldDataTypes.YesNo
                            FieldObj.SetValue(Component, CBool(Value))
                        Case Else
                            FieldObj.SetValue(Component, CStr(Value))
                    End Select
                End If

                ' Update is called late-bound on the component, and any failure is rethrown
                ' wrapped with the original as its inner exception.
                If UpdateComponent = True Then
                    Try
                        Component.Update()
                    Catch ex As Exception
                        Throw New Exception("Could not update component.", ex)
                    End Try
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Resolves the record exactly as the one-argument SetValue does, and returns Nothing when
    ''' there is no view match or no record.
    ''' </summary>
    Public Overridable Function GetValue(ByVal Field As String) As Object
        Dim CurrentRecord As Object = Nothing
        If LCase(MetadataManager.ActUI.CurrentViewName).Contains("contact") Then
            CurrentRecord = MetadataManager.ActUI.ApplicationState.CurrentContact
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("company") Then
            CurrentRecord = MetadataManager.ActUI.ApplicationState.CurrentCompany
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("group") Then
            CurrentRecord = MetadataManager.ActUI.ApplicationState.CurrentGroup
        ElseIf LCase(MetadataManager.ActUI.CurrentViewName).Contains("opportunity") Then
            CurrentRecord = MetadataManager.ActUI.ApplicationState.CurrentOpportunity
        End If
        If Not CurrentRecord Is Nothing Then
            Return GetValue(CurrentRecord, Field)
        End If
        Return Nothing
    End Function
    Public Overridable Function GetValue(ByVal Component As Object, ByVal Field As String) As Object
        Return GetValue(Component, "", Field)
    End Function
    ''' <summary>
    ''' For a custom sub-entity without a table name this returns an empty string rather than
    ''' Nothing, so callers may see either for "no value".
    ''' </summary>
    Public Overridable Function GetValue(ByVal Component As Object, ByVal CustomTable As String, ByVal Field As String) As Object
        Dim EntityType As MetaDataManager.EntityTypes
        If Component Is Nothing Then Return Nothing
        If Component.GetType Is GetType(Act.Framework.Contacts.Contact) Then
            EntityType = MetaDataManager.EntityTypes.Contact
        ElseIf Component.GetType Is GetType(Act.Framework.Companies.Company) Then
            EntityType = MetaDataManager.EntityTypes.Company
        ElseIf Component.GetType Is GetType(Act.Framework.Groups.Group) Then
            EntityType = MetaDataManager.EntityTypes.Group
        ElseIf Component.GetType Is GetType(Act.Framework.Opportunities.Opportunity) Then
            EntityType = MetaDataManager.EntityTypes.Opportunity
        ElseIf Component.GetType Is GetType(Act.Framework.CustomEntities.CustomSubEntity) Then
            EntityType = MetaDataManager.EntityTypes.CustomEntity
            If CustomTable = "" Then Return ""
        End If

        If Not Component Is Nothing Then
            Dim FieldObj As Field
            If EntityType = MetaDataManager.EntityTypes.CustomEntity Then
                FieldObj = MetadataManager.CTM.CustomTable(CustomTable).GetField(Field)
            Else
                FieldObj = MetadataManager.ATM(EntityType).GetField(Field)
            End If
            If Not FieldObj Is Nothing Then
                ' Returns the raw stored value with no type conversion, the opposite of what
                ' SetValue does.
                Return FieldObj.GetValue(Component)
            End If
        End If
        Return Nothing


    End Function
    ''' <summary>
    ''' These properties read through MetadataManager.ActUI rather than the ACTUI field.
    ''' </summary>
    Public Overridable ReadOnly Property CurrentContact() As Act.Framework.Contacts.Contact
        Get
            Return MetadataManager.ActUI.ApplicationState.CurrentContact
        End Get
    End Property
    Public Overridable ReadOnly Property CurrentCompany() As Act.Framework.Companies.Company
        Get
            Return MetadataManager.ActUI.ApplicationState.CurrentCompany
        End Get
    End Property
    Public Overridable ReadOnly Property CurrentGroup() As Act.Framework.Groups.Group
        Get
            Return MetadataManager.ActUI.ApplicationState.CurrentGroup
        End Get
    End Property
    Public Overridable ReadOnly Property CurrentOpportunity() As Act.Framework.Opportunities.Opportunity
        Get
            Return MetadataManager.ActUI.ApplicationState.CurrentOpportunity
        End Get
    End Property
    ''' <summary>
    ''' Searches the whole application control tree for a control named CurrentView plus
    ''' "DetailView", for example "ContactDetailView", and returns the first one found. An
    ''' unrecognised view searches for plain "DetailView".
    ''' </summary>
    Public Overridable ReadOnly Property CurrentViewControl() As Control
        Get
            Dim Results = CType(MetadataManager.ActUI, Control).Controls.Find(Me.CurrentView & "DetailView", True)
            If Results.Length > 0 Then
                Return Results(0)
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Finds the same detail view, then searches inside it for "PanelDetail"; if either step finds
    ''' nothing, it returns Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property PanelDetailControl() As Control
        Get
            Dim Results = CType(MetadataManager.ActUI, Control).Controls.Find(Me.CurrentView & "DetailView", True)
            If Results.Length > 0 Then
                Dim DetailControl0 As Control = Results(0)
                Dim Results2 = DetailControl0.Controls.Find("PanelDetail", True)
                If Results2.Length > 0 Then
                    Return Results2(0)
                End If
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Searches the current detail view for a field control by its display label; returns Nothing
    ''' when there is no such view.
    ''' </summary>
    Public Overridable Function FindFieldControl(ByVal DisplayName As String) As Control
        Return ACTControl(CurrentViewControl, DisplayName)

    End Function

    ''' <summary>
    ''' Walks the tree depth first and returns the first pick-list control whose field descriptor
    ''' has this DisplayName. Check boxes are neither matched nor searched inside. Every other
    ''' control is searched recursively. IsSubclassOf is false for the exact base type, so a control
    ''' that is exactly BasePickListControl is searched inside rather than matched.
    ''' </summary>
    Public Overridable Function ACTControl(ByVal ParentControl As Control, ByVal DisplayName As String) As Control
        If ParentControl Is Nothing Then Return Nothing
        For Each Ctrl As Control In ParentControl.Controls
            Dim PickListControl As BasePickListControl = Nothing
            If Ctrl.GetType.IsSubclassOf(GetType(BasePickListControl)) Then
                Try
                    PickListControl = CType(Ctrl, BasePickListControl)
                    If Not PickListControl.MutableEntityFieldDescriptor Is Nothing Then
                        If PickListControl.MutableEntityFieldDescriptor.DisplayName = DisplayName Then
                            Return PickListControl
                        End If
                    End If
                Catch ex As Exception
                    ' A failing control is logged and the search goes on with its siblings.
                    Act.Shared.Diagnostics.Log.WriteToLog("There was an error setting a field handler.", ex, Act.Shared.Diagnostics.Log.DiagnosticLevel.ErrorLog)
                End Try
                'there may be one other type of control to handle.
            ElseIf Ctrl.GetType.IsSubclassOf(GetType(ActCheckBox)) Then
                Try
                Catch ex As Exception
                    Act.Shared.Diagnostics.Log.WriteToLog("There was an error setting a field handler.", ex, Act.Shared.Diagnostics.Log.DiagnosticLevel.ErrorLog)
                End Try
            Else
                Dim ACtrl = ACTControl(Ctrl, DisplayName)
                If Not ACtrl Is Nothing Then
                    Return ACtrl
                End If
            End If
        Next
        Return Nothing
    End Function


    Public Overridable Function SendEmailViaOutlook(ByVal ToEmail As String, ByVal Subject As String, ByVal Message As String) As Boolean
        Return TeldaFen.Globals.SendEmailViaOutlook(ToEmail, Subject, Message, 0)
    End Function

    ''' <summary>
    ''' Builds the command path from the fixed menu prefix plus MenuPath. The parent menu is that
    ''' path cut at its last slash, so MenuPath "Tools/Report" adds the item under the prefix plus
    ''' "Tools". The command is registered before the button is attached. If ActUI is Nothing,
    ''' nothing happens; any other failure is rethrown with MenuText in the message.
    ''' </summary>
    Public Overridable Sub AddMenuItem(ByVal MenuPath As String, ByVal MenuText As String, ByVal Handler As Act.UI.CommandHandler)
        Try
            If MetadataManager.ActUI Is Nothing Then Exit Sub
            Dim NewMenuLink As String = "act-ui://com.act/application/menu/" & MenuPath

            Dim SubMenu As Core.CommandBarControl = MetadataManager.ActUI.Explorer.CommandBarCollection("Connected Menus").ControlCollection(NewMenuLink.Substring(0, NewMenuLink.LastIndexOf("/")))
            Dim NewMenu As New Core.CommandBarButton(MenuText, MenuText, Nothing, NewMenuLink, Nothing, Nothing)
            NewMenu.DisplayStyle = Core.CommandBarControl.ItemDisplayStyle.Text

            MetadataManager.ActUI.RegisterCommand(NewMenuLink, Handler, RegisterType.Menu)
            SubMenu.AddSubItem(NewMenu)
        Catch ex As Exception
            Throw New Exception("Error creating menu: " & MenuText, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the tab to the layout currently open in the layout designer, then returns it so the
    ''' caller can fill it with controls.
    ''' </summary>
    Public Overridable Function CreateTab(ByVal Name As String) As TabPage
        Dim Tab As New TabPage()
        Tab.Text = Name
        MetadataManager.ActUI.UILayoutDesignerManager.AddTabToCurrentLayout(Tab)
        Return Tab
    End Function


#End Region

#Region " Events to Override "
    ''' <summary>
    ''' The hooks below do nothing by default; a derived script overrides only the ones it needs,
    ''' and the IACTScript handlers above call them.
    ''' </summary>
    Public Overridable Sub AfterLogon()
    End Sub
    Public Overridable Sub BeforeLogOff()
    End Sub
    Public Overridable Sub ViewLoaded()
    End Sub
    Public Overridable Sub CurrentContactChanging(ByVal Contact As Act.Framework.Contacts.Contact)
    End Sub
    Public Overridable Sub CurrentContactChanged(ByVal Contact As Act.Framework.Contacts.Contact)
    End Sub
    Public Overridable Sub CurrentCompanyChanging(ByVal Company As Act.Framework.Companies.Company)
    End Sub
    Public Overridable Sub CurrentCompanyChanged(ByVal Company As Act.Framework.Companies.Company)
    End Sub
    Public Overridable Sub CurrentGroupChanging(ByVal Group As Act.Framework.Groups.Group)
    End Sub
    Public Overridable Sub CurrentGroupChanged(ByVal Group As Act.Framework.Groups.Group)
    End Sub
    Public Overridable Sub CurrentOpportunityChanging(ByVal Opportunity As Act.Framework.Opportunities.Opportunity)
    End Sub
    Public Overridable Sub CurrentOpportunityChanged(ByVal Opportunity As Act.Framework.Opportunities.Opportunity)
    End Sub
    Public Overridable Sub HistoryCreated(ByVal History As Act.Framework.Histories.History)
    End Sub
    Public Overridable Sub HistoryDeleted()
    End Sub
    Public Overridable Sub OpportunityCreated(ByVal Opportunity As Act.Framework.Opportunities.Opportunity)
    End Sub
    Public Overridable Sub OpportunityDeleted()
    End Sub
    Public Overridable Sub ActivityCreated(ByVal Activity As Act.Framework.Activities.IActivity)
    End Sub
    Public Overridable Sub ActivityCleared(ByVal Activity As Act.Framework.Activities.IActivity)
    End Sub
    Public Overridable Sub TabLoading(ByVal Tab As ACTTabPage)
    End Sub

#End Region

End Class
