' Builds and decodes signature key strings of four SecurityKeyType kinds. The typed constructors
' gather six parts (type, name, a new Guid, user name, content and a sortable timestamp), format
' them with the SignatureKeyTemplate resource, and encrypt the result with MY_CRKEY. The string
' constructor reverses this by decrypting and splitting on the KeySeparator resource. The
' remaining members read the parts back for display, identity and export. Export wraps the already
' encrypted value in a second layer under IE_KEY.
Imports System.Globalization
Imports TelreTro.QVB.Common.CommonTypes
Imports System.Security.Permissions
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Security

    ''' <summary>
    ''' Internal only
    ''' Only one instance allowed of each KeyType
    ''' Always encrypted for use. 
    ''' </summary>
    ''' <remarks></remarks>
  <Serializable>
  <SafetyMark(SafetyMarkType.FullInheritance)>
    Friend Class SignatureKey
        Implements ICommonKeyInfo

        ''' <summary>
        ''' This Key NEEDS to be made available to parent application, en masse.
        ''' </summary>
        ''' <remarks></remarks>
        Private Const MY_CRKEY As String = "YOUR_DATA_KEY" 'ipDataWKey_Key
        ''' <summary>
        ''' Used only by ExportKey and ImportKey, as an outer layer over the value already encrypted
        ''' with MY_CRKEY.
        ''' </summary>
        Private Const IE_KEY As String = "YOUR_EXPORT_KEY" 'ipImportExportKey_Key
        ''' <summary>
        ''' Fixed name parts given to user and empty keys by the one-argument constructor.
        ''' </summary>
        Private Const USER_KEY As String = "User Key"
        Private Const EMPTY_KEY As String = "Empty Key"
        ''' <summary>
        ''' Recorded as the user name part for organization and empty keys.
        ''' </summary>
        Private Const SYSTEM_NAME As String = "[System]"

        'Object Property Values
        Private _KeyType As SecurityKeyType
        ''' <summary>
        ''' The decrypted value is the formatted template text and the encrypted value is the form
        ''' callers store; the part fields are kept separately so properties can read them without
        ''' splitting again.
        ''' </summary>
        Private _DecryptedValue As String = ""
        Private _EncryptedValue As String = ""
        Private _KeyTypePart As String = ""
        Private _NamePart As String = ""
        Private _GuidPart As String = ""
        Private _UserNamePart As String = ""
        Private _ContentPart As String = ""
        Private _DatePart As String = ""

        ''' <summary>
        ''' Each typed overload accepts only the types its check names: this one UserKey and
        ''' EmptyKey, the next DeveloperKey with a name, and the third OrganizationKey with a name
        ''' and content.
        ''' </summary>
        Protected Friend Sub New(ByVal KeyType As SecurityKeyType)
            Dim name As String = ""
            Select Case KeyType
                Case SecurityKeyType.UserKey
                    name = USER_KEY
                Case SecurityKeyType.EmptyKey
                    name = EMPTY_KEY
                Case Else
                    Throw New QVBException(My.Resources.ErrorUnknown)
            End Select
            DoNew1(KeyType, name, "")
        End Sub

        Protected Friend Sub New(ByVal KeyType As SecurityKeyType, ByVal namePart As String)
            If KeyType <> SecurityKeyType.DeveloperKey Then Throw New QVBException(My.Resources.ErrorUnknown)
            DoNew1(KeyType, namePart, "")
        End Sub

        Protected Friend Sub New(ByVal KeyType As SecurityKeyType, ByVal namePart As String, ByVal contentPart As String)
            If KeyType <> SecurityKeyType.OrganizationKey Then Throw New QVBException(My.Resources.ErrorUnknown)
            DoNew1(KeyType, namePart, contentPart)
        End Sub

        Private Sub DoNew1(ByVal KeyType As SecurityKeyType, ByVal namePart As String, ByVal contentPart As String)
            Me._KeyType = KeyType
            Me._KeyTypePart = KeyType.ToString()
            Me._NamePart = namePart
            Me._ContentPart = contentPart
            ' Every constructed key gets a fresh Guid, so two keys built from the same arguments
            ' differ in Guid, in their locker Key and under IsEqual.
            Me._GuidPart = Guid.NewGuid().ToString()
            ' User and developer keys record the current user from My.User, which IsMyUserName
            ' later compares against.
            If KeyType = SecurityKeyType.UserKey Or KeyType = SecurityKeyType.DeveloperKey Then
                Me._UserNamePart = My.User.Name
            Else
                Me._UserNamePart = SYSTEM_NAME
            End If
            ' The "s" pattern with the invariant culture gives a culture-independent timestamp
            ' that GetDisplayText and DisplayTextShort parse back with the same culture.
            Me._DatePart = Now.ToString("s", CultureInfo.InvariantCulture)
            ' make sure InvariantCulture
            Me._DecryptedValue = String.Format(CultureInfo.InvariantCulture, My.Resources.SignatureKeyTemplate,
                                               _KeyTypePart,
                                               _NamePart,
                                               _GuidPart,
                                               _UserNamePart,
                                               _ContentPart,
                                               _DatePart)
            Me._EncryptedValue = Crypto.EncryptText(Me._DecryptedValue, MY_CRKEY)
        End Sub

        ' Special Use
        Protected Friend Sub New(ByVal encryptedValue As String)
            ' An empty argument is replaced by a newly generated EmptyKey, so there are always six
            ' parts to split; each such call produces a new Guid.
            If encryptedValue = "" Then
                Dim sig As New SignatureKey(SecurityKeyType.EmptyKey)
                encryptedValue = sig.EncryptedValue
            End If
            Me._EncryptedValue = encryptedValue
            Me._DecryptedValue = Crypto.DecryptText(encryptedValue, MY_CRKEY)
            ' fill in remainder of parts.
            Dim keyParts() As String = Split(Me._DecryptedValue, My.Resources.KeySeparator)
            Me._KeyTypePart = keyParts(0)
            Me._NamePart = keyParts(1)
            Me._GuidPart = keyParts(2)
            Me._UserNamePart = keyParts(3)
            Me._ContentPart = keyParts(4)
            Me._DatePart = keyParts(5)
            ' Recovers the type from the name text DoNew1 wrote with KeyType.ToString().
            Me._KeyType = ParseEnum(Of SecurityKeyType)(Me._KeyTypePart.ToString())
        End Sub

        ''' <summary>
        ''' Save this
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend ReadOnly Property EncryptedValue() As String
            Get
                Return Me._EncryptedValue
            End Get
        End Property

        Private ReadOnly Property DecryptedValue() As String
            Get
                Return Me._DecryptedValue
            End Get
        End Property

        Friend ReadOnly Property KeyType() As SecurityKeyType
            Get
                Return Me._KeyType
            End Get
        End Property

        ''' <summary>
        ''' Get the Short-Text of the specified KeyType
        ''' </summary>
        ''' <param name="KeyType"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetKeyTypeText(ByVal KeyType As SecurityKeyType) As String
            ' Fixed English labels, whereas the long and short forms below take their text from
            ' resources.
            Select Case KeyType
                Case SecurityKeyType.UserKey
                    Return "User"
                Case SecurityKeyType.DeveloperKey
                    Return "Developer"
                Case SecurityKeyType.OrganizationKey
                    Return "Organization"
                Case SecurityKeyType.EmptyKey
                    Return "Empty"
                Case Else
                    Throw New QVBException(My.Resources.ErrorUnknown)
            End Select
        End Function

        Friend Function GetKeyTypeText() As String
            Return GetKeyTypeText(Me.KeyType)
        End Function

        Friend Function GetKeyTypeTextLong() As String Implements ICommonKeyInfo.GetKeyTypeTextLong
            Select Case Me.KeyType
                Case SecurityKeyType.UserKey
                    Return My.Resources.KeyUser
                Case SecurityKeyType.DeveloperKey
                    Return My.Resources.KeyDeveloper
                Case SecurityKeyType.OrganizationKey
                    Return My.Resources.KeyOrganization
                Case SecurityKeyType.EmptyKey
                    Return My.Resources.KeyEmpty
                Case Else
                    Throw New QVBException(My.Resources.ErrorUnknown)
            End Select
        End Function

        ''' <summary>
        ''' Differs from the long form only in using the shorter developer and organization
        ''' resources.
        ''' </summary>
        Friend Function GetKeyTypeTextShort() As String Implements ICommonKeyInfo.GetKeyTypeTextShort
            Select Case Me.KeyType
                Case SecurityKeyType.UserKey
                    Return My.Resources.KeyUser
                Case SecurityKeyType.DeveloperKey
                    Return My.Resources.KeyDev
                Case SecurityKeyType.OrganizationKey
                    Return My.Resources.KeyOrg
                Case SecurityKeyType.EmptyKey
                    Return My.Resources.KeyEmpty
                Case Else
                    Throw New QVBException(My.Resources.ErrorUnknown)
            End Select
        End Function

        Public Function GetName() As String Implements ICommonKeyInfo.GetName
            Return NamePart
        End Function

        Friend ReadOnly Property NamePart() As String
            Get
                Return Me._NamePart
            End Get
        End Property

        ''' <summary>
        ''' Parsed from the stored text on every read; text that is not a Guid makes Guid.Parse
        ''' throw FormatException.
        ''' </summary>
        Friend ReadOnly Property Guid() As Guid
            Get
                Return Guid.Parse(Me._GuidPart)
            End Get
        End Property

        Private ReadOnly Property UserNamePart() As String
            Get
                Return Me._UserNamePart
            End Get
        End Property

        Friend ReadOnly Property ContentPart() As String
            Get
                Return Me._ContentPart
            End Get
        End Property

        Friend ReadOnly Property DatePart() As String
            Get
                Return Me._DatePart
            End Get
        End Property

        ''' <summary>
        ''' Compares the whole decrypted text, so keys match only when type, name, Guid, user,
        ''' content and timestamp all agree; passing Nothing throws.
        ''' </summary>
        Friend Function IsEqual(ByVal value As SignatureKey) As Boolean
            Return (Me.DecryptedValue = value.DecryptedValue)
        End Function

        Friend Function GetDisplayText() As String Implements ICommonKeyInfo.GetDisplayText

            Dim slotDateDisplay As String
            ' The timestamp is parsed with the invariant culture it was written in and then shown
            ' in the current culture.
            Dim slotDateParsed As Date = Date.Parse(Me.DatePart, CultureInfo.InvariantCulture)
            slotDateDisplay = slotDateParsed.ToString(CultureInfo.CurrentCulture)
            Select Case Me.KeyType
                Case SecurityKeyType.UserKey
                    Return String.Format(CultureInfo.CurrentCulture, My.Resources.KeyDisplayLong, Me.NamePart, slotDateDisplay)
                Case SecurityKeyType.DeveloperKey
                    Return String.Format(CultureInfo.CurrentCulture, My.Resources.KeyDisplayLong, Me.NamePart, slotDateDisplay)
                Case SecurityKeyType.OrganizationKey
                    ' Organization keys show their content part where user and developer keys show
                    ' their name.
                    Return String.Format(CultureInfo.CurrentCulture, My.Resources.KeyDisplayLong, Me.ContentPart, slotDateDisplay)
                Case Else
                    'SecurityKeyType.EmptyKey
                    Return My.Resources.NoKeyDefined
            End Select
        End Function

        Friend Function DisplayTextShort() As String
            Dim slotDateDisplay As String
            Dim slotDateParsed As Date = Date.Parse(Me.DatePart, CultureInfo.InvariantCulture)
            slotDateDisplay = slotDateParsed.ToString(CultureInfo.CurrentCulture)
            Select Case Me.KeyType
                Case SecurityKeyType.UserKey
                    Return String.Format(CultureInfo.CurrentCulture, My.Resources.KeyDisplayShort, Me.NamePart, slotDateDisplay)
                Case SecurityKeyType.DeveloperKey
                    Return String.Format(CultureInfo.CurrentCulture, My.Resources.KeyDisplayShort, Me.NamePart, slotDateDisplay)
                Case SecurityKeyType.OrganizationKey
                    ' Unlike GetDisplayText, organization keys show the name part here.
                    Return String.Format(CultureInfo.CurrentCulture, My.Resources.KeyDisplayShort, Me.NamePart, slotDateDisplay)
                Case Else
                    'SecurityKeyType.EmptyKey
                    Return My.Resources.NoKeyDefined
            End Select
        End Function

        Public Sub ExportKey(ByVal fileName As String)
            ' The stored encrypted value is encrypted again with IE_KEY before it is written, so
            ' the file holds two layers.
            FileManager.FileHandler.SaveTextFile(fileName, Crypto.EncryptText(Me.EncryptedValue, IE_KEY))
        End Sub

        ''' <summary>
        ''' Removes only the outer layer and returns the inner encrypted value, which the string
        ''' constructor accepts; no SignatureKey is built here.
        ''' </summary>
        Public Shared Function ImportKey(ByVal fileName As String) As String
            Dim value As String = Crypto.DecryptText(OpenTextFile(fileName), IE_KEY)
            Return value
        End Function

        Public Function IsMyUserName() As Boolean
            ' Compares case-insensitively by upper-casing both names with the invariant culture.
            If (Me.UserNamePart.ToUpperInvariant = My.User.Name.ToUpperInvariant) Then Return True
            Return False
        End Function

        Public Function Is3DKey() As Boolean Implements ICommonKeyInfo.Is3DKey
            ' Recognised by an exact match of the encrypted text against the Key3D resource,
            ' without decoding.
            If (Me.EncryptedValue = My.Resources.Key3D) Then Return True
            Return False
        End Function

    End Class

End Namespace
