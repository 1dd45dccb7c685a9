Imports System.Reflection
Imports System.Runtime.InteropServices


' General Information about an assembly is controlled through the following 
' set of attributes. Change these attribute values to modify the information
' associated with an assembly.


' Setting ComVisible to false makes the types in this assembly not visible 
' to COM components.  If you need to access a type in this assembly from 
' COM, set the ComVisible attribute to true on that type.
<Assembly: ComVisible(False)>

' The following GUID is for the ID of the typelib if this project is exposed to COM
<Assembly: Guid("2ce5d249-eb76-45b1-a26d-db3f82cb709a")>

<Assembly: CLSCompliant(False)>

' My.Application.Info.Title, read as gAppName (captions, the frame-capture folder): empty without it.
<Assembly: AssemblyTitle("CalmeTia")>


' Version information for an assembly consists of the following four values:
'
'      Major Version
'      Minor Version 
'      Build Number
'      Revision
'

<Assembly: AssemblyVersion("2024.3.28.1")>
<Assembly: AssemblyFileVersion("2024.3.28.1")>

' The test projects reach the program's Friend members.
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("CalmeTia.TrimVideo.Tests")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("CalmeTia.Search.Tests")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("CalmeTia.Games.Tests")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("CalmeTia.Tests")>
