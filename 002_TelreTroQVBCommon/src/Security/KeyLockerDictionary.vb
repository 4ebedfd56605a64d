' Stores entries sorted by each entry's Guid Key. Adds through AddEntry reject duplicates and,
' once MaxKeys is reached, evict the entry with the earliest DateAdded. IsInLocker checks
' membership either by entry or by an encrypted key string, which it decodes through SignatureKey.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Collections.Generic
Imports System.Linq
Imports System.Xml.Serialization
Imports System.Windows
Imports System.Globalization
Imports TelreTro.QVB.Common.FileManager
Imports System.Security.Permissions
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Security

  ''' <summary>
  ''' Holds KeyLockerEntries
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable>
  <SafetyMark(SafetyMarkType.FullInheritance)>
    Public Class KeyLockerDictionary
    Inherits SortedDictionary(Of Guid, KeyLockerEntry)

    ''' <summary>
    ''' Only AddEntry enforces this limit; the inherited Add and GetKeyLocker can exceed it.
    ''' </summary>
    Public Const MaxKeys As Integer = 25

    Public Sub New()


    End Sub

    Public Function GetKeyLockerArray() As KeyLockerArray
      Dim keyLockerOut As New KeyLockerArray
      ' When Count is 0 this declares entries(-1), a zero-length array, so an empty locker becomes
      ' an empty array.
      Dim entries(Count - 1) As KeyLockerEntry
      Dim entry As KeyLockerEntry
      Dim cnt As Integer = 0
      ' Values enumerate in Guid key order, so the array comes out sorted by Key.
      For Each entry In Me.Values
        entries(cnt) = entry
        cnt += 1
      Next
      keyLockerOut.KeyLockerEntries = entries
      keyLockerOut.KeyLockerEntryCount = entries.Count()
      Return keyLockerOut
    End Function

    ''' <summary>
    ''' Make sure item not already in Locker
    ''' </summary>
    ''' <param name="entry"></param>
    ''' <remarks></remarks>
    Public Sub AddEntry(ByVal entry As KeyLockerEntry)
      If entry Is Nothing Then Throw New ArgumentNullException("entry")
      ' The duplicate check comes before eviction, so a rejected entry never costs an existing one
      ' its place.
      If Me.IsInLocker(entry) Then
        Dim msg As String = "This File Key, '{0}', is already in the Key Locker."
        msg = String.Format(CultureInfo.CurrentCulture, msg, entry.GetName())
        Throw New QVBException(msg)
      End If
      ' Example: with 25 entries, adding a 26th first removes the oldest, leaving 25 after the
      ' add.
      If Me.Count >= MaxKeys Then
        Dim oldest As KeyLockerEntry = Me.FindOldestEntry()
        Me.Remove(oldest.Key)
      End If
      Me.Add(entry.Key, entry)
    End Sub

    Private Function FindOldestEntry() As KeyLockerEntry
      ' Starting at the current time means only entries dated earlier than now are candidates; if
      ' none are, Nothing is returned. Because the comparison is strict, ties keep the first match
      ' in key order.
      Dim early As Date = Now
      Dim entryEarly As KeyLockerEntry = Nothing
      For Each entry In Me.Values
        If entry.DateAdded < early Then
          early = entry.DateAdded
          entryEarly = entry
        End If
      Next
      Return entryEarly
    End Function

    Public Function IsInLocker(ByVal entry As KeyLockerEntry) As Boolean
      If entry Is Nothing Then Throw New ArgumentNullException("entry")
      Return Me.ContainsKey(entry.Key)
    End Function

    Public Function IsInLocker(ByVal encryptedKey As String) As Boolean
      Try
        ' Any exception while decoding the string is reported as not present rather than thrown.
        Dim key As New SignatureKey(encryptedKey)
        Return Me.ContainsKey(key.Guid)
      Catch ex As Exception
        Return False
      End Try
    End Function

  End Class

End Namespace
