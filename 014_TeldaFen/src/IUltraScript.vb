' Has the same three hooks as IScript, but with ultra-screen argument types, plus an unload hook.
Imports System.Windows.Forms

Public Interface IUltraScript
    Sub OnLoad(ByVal e As ScriptUltraOnLoadEventArgs)
    Sub OnBeforeClose(ByVal e As ScriptUltraOnBeforeCloseEventArgs)
    Sub OnFieldChange(ByVal e As ScriptUltraOnFieldChangeEventArgs)
    Sub OnUnload()
End Interface
