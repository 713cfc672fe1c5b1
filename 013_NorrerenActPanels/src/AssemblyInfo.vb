Imports System.Reflection
Imports System.Runtime.InteropServices

' General Information about an assembly is controlled through the following 
' set of attributes. Change these attribute values to modify the information
' associated with an assembly.

' Review the values of the assembly attributes

<Assembly: AssemblyTitle("Norreren.ActPanels")> 
<Assembly: AssemblyDescription("")> 
<Assembly: AssemblyConfiguration("")> 
<Assembly: AssemblyCompany("Norreren Software")> 
<Assembly: AssemblyProduct("Norreren.ActPanels")> 
<Assembly: AssemblyCopyright("Norreren Software")> 
<Assembly: AssemblyTrademark("")> 
<Assembly: CLSCompliant(False)>
'The following GUID is for the ID of the typelib if this project is exposed to COM
<Assembly: Guid("41fafce0-f551-4a5b-aec9-582c5c3db682")>

' Version information for an assembly consists of the following four values:
'
'      Major Version
'      Minor Version 
'      Build Number
'      Revision
'
<Assembly: AssemblyVersion("9.4.0.0")>
<Assembly: AssemblyFileVersion("9.4.0.0")>
