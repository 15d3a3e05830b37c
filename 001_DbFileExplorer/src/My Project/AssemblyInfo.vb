Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("DbFileExplorer")>
<Assembly: AssemblyDescription("Database Space Explorer")>
<Assembly: AssemblyProduct("DbFileExplorer")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DbFileExplorer.Tests")>
