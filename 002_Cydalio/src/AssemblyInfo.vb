Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("Cydalio.OlapServer")>
<Assembly: AssemblyDescription("Cydalio Systems.  Connectors.")>
<Assembly: AssemblyConfiguration("")>
<Assembly: AssemblyCompany("Cydalio Systems")>
<Assembly: AssemblyProduct("Cydalio.OlapServer")>
<Assembly: AssemblyCopyright("Copyright © Cydalio Systems 2024")>
<Assembly: AssemblyTrademark("")>
<Assembly: AssemblyCulture("")>

<Assembly: AssemblyVersion("2.0.0.0")>

<Assembly: ComVisible(False)>

<Assembly: CLSCompliant(False)>
