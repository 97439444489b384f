Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("Polarity Testing")>
<Assembly: AssemblyDescription("Tests the polarity of multi-fibre optical cables with PT5 and PT1 units.")>
<Assembly: AssemblyCompany("Polarity Testing")>
<Assembly: AssemblyProduct("Polarity Testing")>
<Assembly: AssemblyCopyright("Copyright © 2026")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("PolarityTesting.Tests")>
