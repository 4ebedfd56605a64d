' One serializable locker record holding the encrypted key text, the time it was added, and the
' Guid taken from that key. Every ICommonKeyInfo member forwards to a SignatureKey decoded from
' EncryptedKey and cached in a private field. The parameterless constructor leaves that field
' unset for deserialization, and the private property fills it on demand.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Xml.Serialization
Imports System.Windows

Imports TelreTro.QVB.Common.File
Imports TelreTro.QVB.Common.FileManager
Imports System.Security.Permissions
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Security

  ''' <summary>
  ''' KeyLockerEntry Object For Serialized File
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable>
  <SafetyMark(SafetyMarkType.FullInheritance)>
    Public Class KeyLockerEntry
    Implements ICommonKeyInfo

    Private _SignatureKey As SignatureKey = Nothing

    Public Property EncryptedKey As String = ""

    Public Property DateAdded As Date

    ''' <summary>
    ''' Derived from the decoded key only in the two-argument constructor; after deserialization it
    ''' holds whatever was stored and is not compared with EncryptedKey.
    ''' </summary>
    Public Property Key As Guid

    Public Sub New()

    End Sub

    Public Sub New(ByVal encryptedKey As String, ByVal dateAdded As Date)
      ' Writes the auto-property backing fields directly.
      Me._EncryptedKey = encryptedKey
      Me._DateAdded = dateAdded
      ' Decoding here means an undecodable key makes the constructor throw, so no half-built entry
      ' is returned.
      Me._SignatureKey = New SignatureKey(encryptedKey)
      Me._Key = _SignatureKey.Guid
    End Sub

    Private ReadOnly Property SignatureKey As SignatureKey
      Get
        ' Built from EncryptedKey on first use, as the constructor does, so the members below
        ' always have a key to delegate to.
        If Me._SignatureKey Is Nothing Then Me._SignatureKey = New SignatureKey(Me.EncryptedKey)
        Return Me._SignatureKey
      End Get
    End Property

    ''' <summary>
    ''' Each of these members forces the key to be decoded, so it throws if EncryptedKey cannot be
    ''' decoded.
    ''' </summary>
    Friend Function GetKeyTypeTextLong() As String Implements ICommonKeyInfo.GetKeyTypeTextLong
      Return Me.SignatureKey.GetKeyTypeTextLong()
    End Function

    Friend Function GetKeyTypeTextShort() As String Implements ICommonKeyInfo.GetKeyTypeTextShort
      Return Me.SignatureKey.GetKeyTypeTextShort()
    End Function

    Friend Function GetName() As String Implements ICommonKeyInfo.GetName
      Return Me.SignatureKey.GetName()
    End Function

    Friend Function GetDisplayText() As String Implements ICommonKeyInfo.GetDisplayText
      Return Me.SignatureKey.GetDisplayText()
    End Function

    Friend Function Is3DKey() As Boolean Implements ICommonKeyInfo.Is3DKey
      Return Me.SignatureKey.Is3DKey()
    End Function

  End Class

End Namespace
