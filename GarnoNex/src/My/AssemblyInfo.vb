Imports System.Reflection

<Assembly: AssemblyTitle("CalmeTia DVR")>
<Assembly: AssemblyCompany("CalmeTia")>
<Assembly: AssemblyProduct("CalmeTia DVR")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("GarnoNex.Tests")>
