' Ordered list of the compiled assemblies that BrowserManager loads.
Imports System.Collections.ObjectModel
Public NotInheritable Class ReferenceAssembliesCollection
  Inherits Collection(Of ReferenceAssembly)
End Class
