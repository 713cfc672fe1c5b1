' Contract for a script run once with field-exit event arguments.
Imports System.Windows.Forms

Public Interface IExitFieldScript
	Sub Run(ByVal e As ExitFieldScriptRunEventArgs)
End Interface
