' Declares the contract for scripts that react to host application events: logon, logoff and
' changes of the current company, contact, group or opportunity. A catch-all method receives any
' other event, and its kind is given by the nested enumeration.
Imports System.Windows.Forms

Public Interface IACTScript

    Enum EventTypes
        Other
        HistoryCreated
        HistoryDeleted
        OpportunityCreated
        OpportunityDeleted
        ActivityCreated
        ActivityCleared
        ViewLoaded
        TabLoading
        ContactChanging
        CompanyChanging
        GroupChanging
        OpportunityChanging
    End Enum

    Sub ACT_AfterLogon(ByVal e As ScriptRunEventArgs)
    Sub ACT_BeforeLogOff(ByVal e As ScriptRunEventArgs)
    Sub ACT_CurrentCompanyChanged(ByVal e As ScriptRunEventArgs)
    Sub ACT_CurrentContactChanged(ByVal e As ScriptRunEventArgs)
    Sub ACT_CurrentGroupChanged(ByVal e As ScriptRunEventArgs)
    Sub ACT_CurrentOpportunityChanged(ByVal e As ScriptRunEventArgs)
    ''' <summary>
    ''' Receives the event kinds listed in EventTypes, together with the same argument type that the
    ''' dedicated handlers get.
    ''' </summary>
    Sub ACT_OtherEventOccured(ByVal EventType As EventTypes, ByVal e As ScriptRunEventArgs)
End Interface
