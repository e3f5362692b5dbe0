Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("CynoTia")>
<Assembly: AssemblyDescription("Poslovni program: dokumenti, potni nalogi, šifranti, izvozi")>
<Assembly: AssemblyCompany("CynoTia")>
<Assembly: AssemblyProduct("CynoTia")>
<Assembly: AssemblyCopyright("Copyright © CynoTia")>
<Assembly: AssemblyTrademark("")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CynoTia.Tests")>
