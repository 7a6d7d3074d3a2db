Imports System.Reflection
Imports System.Runtime.InteropServices

' Program information read through My.Application.Info (splash, About, live update release).
<Assembly: AssemblyTitle("Esterometro2021")>
<Assembly: AssemblyDescription("Esterometro 2021 - comunicazione dati fatture transfrontaliere")>
<Assembly: AssemblyCompany("ZallaFen")>
<Assembly: AssemblyProduct("Esterometro2021")>
<Assembly: AssemblyCopyright("Copyright © ZallaFen 2021")>
<Assembly: ComVisible(False)>

<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>

' The tests drive the modules and default form instances, which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Esterometro2021.Tests")>
