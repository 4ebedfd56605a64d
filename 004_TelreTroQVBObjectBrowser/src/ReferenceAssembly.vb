' Wraps a compiled assembly together with the MarkAsScript flag and exposes its simple name.
Imports System.Reflection
Public Class ReferenceAssembly

#Region " Private Members "
  Public Property CompiledAssembly As Assembly = Nothing
  Public Property MarkAsScript As Boolean = False
#End Region

  ''' <summary>
  ''' -------------------------------------------------------------------------------
  ''' ReferenceAssembly
  ''' -------------------------------------------------------------------------------
  ''' </summary>
  Public Sub New(compiledAssembly As Assembly, markAsScript As Boolean)
    _CompiledAssembly = compiledAssembly
    _MarkAsScript = markAsScript
  End Sub

#Region " Properties "
  Friend ReadOnly Property Name As String
    Get
      'Do not include the hash or culture with the name
      Dim fullName As String = CompiledAssembly.GetName.ToString
      fullName = fullName.Remove(fullName.IndexOf(",", StringComparison.OrdinalIgnoreCase)).Trim
      Return fullName
    End Get
  End Property

#End Region


End Class
