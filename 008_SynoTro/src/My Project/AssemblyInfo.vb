Imports System.Reflection

<Assembly: AssemblyTitle("SynoTro")>
<Assembly: AssemblyDescription("Matrices paramétricas: diseño y uso de plantillas de cuantificación y costo para OPUS CMS")>
<Assembly: AssemblyProduct("SynoTro")>
<Assembly: AssemblyCompany("JalreRex")>
<Assembly: AssemblyCopyright("JalreRex")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SynoTro.Tests")>
