' Serializable flat form of the key locker: an array of entries plus a stored count. GetKeyLocker
' rebuilds a KeyLockerDictionary from it, and KeyLockerDictionary.GetKeyLockerArray produces the
' reverse.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports System.Windows

Imports TelreTro.QVB.Common.File
Imports TelreTro.QVB.Common.FileManager
Imports System.Security.Permissions
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Security

  ''' <summary>
  ''' KeyLockerArray object for Serialized File
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable>
  <SafetyMark(SafetyMarkType.FullInheritance)>
    Public Class KeyLockerArray

    ''' <summary>
    ''' Used to Serialize KeyLocker Dictionary
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()


    End Sub

    Public Property KeyLockerEntries As KeyLockerEntry()

    ''' <summary>
    ''' Set together with the array by GetKeyLockerArray, but GetKeyLocker does not read it; the
    ''' array length governs.
    ''' </summary>
    Public Property KeyLockerEntryCount As Integer

    ''' <summary>
    ''' Fill a KeyLockerDictionary from the KeyLockerEntriesArray
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetKeyLocker() As KeyLockerDictionary
      Dim keyLockerOut As New KeyLockerDictionary
      Dim entry As KeyLockerEntry
      ' A Nothing or empty array yields an empty dictionary.
      If KeyLockerEntries IsNot Nothing AndAlso KeyLockerEntries.Count > 0 Then
        For cnt = 0 To KeyLockerEntries.Count - 1
          entry = KeyLockerEntries(cnt)
          ' Entries whose Key is already present are skipped, so the first occurrence of a
          ' duplicate Guid wins. Unlike AddEntry, this path applies no MaxKeys limit and no
          ' eviction.
          If Not keyLockerOut.IsInLocker(entry) Then keyLockerOut.Add(entry.Key, entry)
        Next
      End If
      Return keyLockerOut
    End Function

  End Class

End Namespace
