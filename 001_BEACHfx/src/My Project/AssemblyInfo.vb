Imports System.Reflection
Imports System.Runtime.InteropServices

' The title and product name the program shows; Application.ProductVersion reads
' AssemblyInformationalVersion, else AssemblyFileVersion, else AssemblyVersion.
<Assembly: AssemblyTitle("Beach-fx")>
<Assembly: AssemblyDescription("Beach-fx shore protection study program")>
<Assembly: AssemblyCompany("")>
<Assembly: AssemblyProduct("Beach-fx")>
<Assembly: AssemblyCopyright("")>
<Assembly: ComVisible(False)>

<Assembly: AssemblyVersion("1.2.0.0")>
<Assembly: AssemblyFileVersion("1.2.0.0")>

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("BEACHfx.Tests")>
