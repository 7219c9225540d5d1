Imports System.Reflection

<Assembly: AssemblyVersion("1.0.2.0")> 
