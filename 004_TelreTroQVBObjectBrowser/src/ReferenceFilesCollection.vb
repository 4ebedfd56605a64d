' Ordered list of reference files with a lookup by full name.
Imports System.Collections.ObjectModel
Public NotInheritable Class ReferenceFilesCollection
  Inherits Collection(Of ReferenceFile)

  ''' <summary>
  ''' Linear scan that returns at the first exact match.
  ''' </summary>
  Friend Function ContainsFullName(fullName As String) As Boolean
    For Each referenceFile As ReferenceFile In Me
      If referenceFile.FullName = fullName Then
        Return True
      End If
    Next
    Return False
  End Function
End Class
