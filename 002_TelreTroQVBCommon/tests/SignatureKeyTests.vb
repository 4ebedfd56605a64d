Imports System.IO
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Security
Imports TelreTro.QVB.Common.Settings

Public Class SignatureKeyTests

  <Fact>
  Public Sub DeveloperKeyIsExportedAndImported()
    ' The key survives export to a file and ImportKey: it keeps its type and name and is still
    ' recognised as the current user's.
    Dim key As New SignatureKey(SecurityKeyType.DeveloperKey, "Dev One")
    Dim fileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".qvbkey")
    key.ExportKey(fileName)

    Dim imported As New SignatureKey(SignatureKey.ImportKey(fileName))
    Assert.True(imported.IsEqual(key))
    Assert.Equal(SecurityKeyType.DeveloperKey, imported.KeyType)
    Assert.Equal("Dev One", imported.GetName())
    Assert.True(imported.IsMyUserName())
  End Sub

  Private Shared Function SavedFileInfo(signatures As SignatureSettings) As DataFileInfo
    Dim fileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dat")
    Dim dataFile As New DataFile
    ' Nothing is passed for the UI objects, so only the QVB objects are packed. The file is then
    ' loaded and unpacked without a sheet.
    dataFile.Pack(New AssemblyInfo(GetType(DataFile), "QVB"), fileName, New DataFileQVBObjects("x", New CompilerSettings, signatures, New ReferenceDictionary), Nothing)
    FileHandler.SaveFile(fileName, dataFile)
    Dim loaded As DataFile = FileHandler.LoadFile(fileName)
    loaded.Unpack()
    Return loaded.FileInfo
  End Function

  <Fact>
  Public Sub FileKeyIsRecognisedOnlyWhenKnown()
    ' Two authors with different developer keys each save a file, so one file's key matches the
    ' first author and the other's does not.
    Dim author As New SignatureSettings With {.ActiveKey = SecurityKeyType.DeveloperKey}
    author.DeveloperKey = New SignatureKey(SecurityKeyType.DeveloperKey, "Author")
    Dim stranger As New SignatureSettings With {.ActiveKey = SecurityKeyType.DeveloperKey}
    stranger.DeveloperKey = New SignatureKey(SecurityKeyType.DeveloperKey, "Stranger")
    Dim trusted As FileInfoPair = New FileInfoPair(SavedFileInfo(author), SavedFileInfo(stranger))

    Assert.True(trusted.Known.HasFileKey())
    Assert.True(trusted.Known.FileKeyMatch(author))
    Assert.True(trusted.Known.UserKeyMatch(author))
    Assert.False(trusted.Unknown.FileKeyMatch(author))

    Dim reader As New SignatureSettings
    ' The reader holds no keys of its own. Putting the file key in its locker makes IsInLocker
    ' True, but FileKeyMatch stays False, so these are separate checks.
    reader.KeyLocker.AddEntry(New KeyLockerEntry(trusted.Known.EncryptedFileKey, Now))
    Assert.True(reader.IsInLocker(trusted.Known.EncryptedFileKey))
    Assert.False(reader.IsInLocker(trusted.Unknown.EncryptedFileKey))
    Assert.False(trusted.Known.FileKeyMatch(reader))
    ' Adding a held key again to a full locker is refused and drops no other key.
    Dim lastKey As String = ""
    ' Keys with different names are added until the locker holds MaxKeys, and the last one is kept
    ' for the duplicate attempt.
    While reader.KeyLocker.Count < KeyLockerDictionary.MaxKeys
      lastKey = New SignatureKey(SecurityKeyType.DeveloperKey, "Key" & reader.KeyLocker.Count).EncryptedValue
      reader.KeyLocker.AddEntry(New KeyLockerEntry(lastKey, Now))
    End While
    Assert.Throws(Of QVBException)(Sub() reader.KeyLocker.AddEntry(New KeyLockerEntry(lastKey, Now)))
    Assert.True(reader.IsInLocker(trusted.Known.EncryptedFileKey))
  End Sub

  ''' <summary>
  ''' Pairs the file info of the matching author with that of the other author.
  ''' </summary>
  Private Structure FileInfoPair
    Public Known As DataFileInfo
    Public Unknown As DataFileInfo
    Public Sub New(known As DataFileInfo, unknown As DataFileInfo)
      Me.Known = known
      Me.Unknown = unknown
    End Sub
  End Structure

End Class
