Imports System.Reflection

<Assembly: AssemblyVersion("14.1.0.*")>
