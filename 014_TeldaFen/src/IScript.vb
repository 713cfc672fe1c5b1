' Contract for form scripts called on load, before closing and whenever a field changes.
Imports System.Windows.Forms

Public Interface IScript
	Sub OnLoad(ByVal e As ScriptOnLoadEventArgs)
	Sub OnBeforeClose(ByVal e As ScriptOnBeforeCloseEventArgs)
	Sub OnFieldChange(ByVal e As ScriptOnFieldChangeEventArgs)
End Interface
