Option Strict On
Option Explicit On

Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Security
Imports TelreTro.QVB.Common.Settings.Support
Imports TelreTro.QVB.Common.CommonFunctions
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Settings

    ''' <summary>
    ''' Represents a class to handle signature settings
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    <SafetyMarkAttribute(SafetyMarkType.Safe)> _
    Public NotInheritable Class SignatureSettings
        Implements ISettings

        ''' <summary>
        ''' Represents the user key
        ''' </summary>
        ''' <remarks></remarks>
        Friend Property UserKey As SignatureKey

        ''' <summary>
        ''' Represents the developer key
        ''' </summary>
        ''' <remarks></remarks>
        Friend Property DeveloperKey As SignatureKey

        ''' <summary>
        ''' Represents the organization key
        ''' </summary>
        ''' <remarks></remarks>
        Friend Property OrganizationKey As SignatureKey

        ''' <summary>
        ''' Represents a boolean value whether we must be save current key selection
        ''' </summary>
        ''' <remarks></remarks>
        Friend Property SaveActiveKey As Boolean

        ''' <summary>
        ''' Represents the locked keys
        ''' </summary>
        ''' <remarks></remarks>
        Friend Property KeyLocker As KeyLockerDictionary

        ''' <summary>
        ''' Represents the active key selection
        ''' </summary>
        ''' <remarks></remarks>
        Public Property ActiveKey As SecurityKeyType

        ''' <summary>
        ''' Initializes a new instance
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Me.UserKey = Nothing
            Me.DeveloperKey = Nothing
            Me.OrganizationKey = Nothing
            Me.SaveActiveKey = False
            Me.KeyLocker = Nothing

            ' Reset replaces every Nothing set above, except SaveActiveKey, which stays False. So
            ' a new instance always has usable keys and an empty locker.
            Me.Reset()
        End Sub

        ''' <summary>
        ''' Copies the own instance
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CopyMe() As SignatureSettings
            Return CommonFunctions.Clone(Of SignatureSettings)(Me)
        End Function

        ''' <summary>
        ''' Provides the ISettings interface
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CopyIMe() As ISettings Implements ISettings.CopyIMe
            Return CommonFunctions.Clone(Of SignatureSettings)(Me)
        End Function

        ''' <summary>
        ''' Gets at runtime the necessary attributes
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetAttributes(ByVal propertyName As String) As AttributePack Implements ISettings.GetAttributes
            Return New AttributePack(My.Resources.CategoryUnitsManager, propertyName)
        End Function

        ''' <summary>
        ''' Gets at runtime the category property value
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetCategory(ByVal propertyName As String) As String Implements ISettings.GetCategory
            Return GetAttributes(propertyName).Category
        End Function

        ''' <summary>
        ''' Gets at runtime the display name property value
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDisplayName(ByVal propertyName As String) As String Implements ISettings.GetDisplayName
            Return GetAttributes(propertyName).DisplayName
        End Function

        ''' <summary>
        ''' Reads the settings
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Read() Implements ISettings.Read
            Dim _MySettings As My.MySettings = Global.TelreTro.QVB.Common.My.MySettings.Default

            ' An empty or missing stored key is replaced with a freshly generated user key. The
            ' new value is written back into the settings object, so the stored string and
            ' Me.UserKey come from the same value.
            If _MySettings.SignUserKey Is Nothing OrElse _MySettings.SignUserKey = "" Then _
                _MySettings.SignUserKey = New SignatureKey(SecurityKeyType.UserKey).EncryptedValue
            Me.UserKey = New SignatureKey(_MySettings.SignUserKey)

            ' The developer and organization keys default to empty keys, not generated ones.
            If _MySettings.SignDeveloperKey Is Nothing OrElse _MySettings.SignDeveloperKey = "" Then _
                _MySettings.SignDeveloperKey = New SignatureKey(SecurityKeyType.EmptyKey).EncryptedValue
            Me.DeveloperKey = New SignatureKey(_MySettings.SignDeveloperKey)

            If _MySettings.SignOrganizationKey Is Nothing OrElse _MySettings.SignOrganizationKey = "" Then _
                _MySettings.SignOrganizationKey = New SignatureKey(SecurityKeyType.EmptyKey).EncryptedValue
            Me.OrganizationKey = New SignatureKey(_MySettings.SignOrganizationKey)

            ' Any stored number other than 1, 2 or 3 is forced to 1 before the cast. This keeps
            ' out-of-range values out of ActiveKey.
            If Not (_MySettings.SignActiveKey = 1 OrElse _MySettings.SignActiveKey = 2 OrElse _MySettings.SignActiveKey = 3) Then
                _MySettings.SignActiveKey = 1
            End If
            Me.ActiveKey = CType(_MySettings.SignActiveKey, SecurityKeyType)

            ' A missing locker array becomes an empty one, so KeyLocker is never Nothing after
            ' Read.
            If _MySettings.SignKeyLockerArray Is Nothing Then _
                _MySettings.SignKeyLockerArray = New KeyLockerArray
            Me.KeyLocker = _MySettings.SignKeyLockerArray.GetKeyLocker()

            _MySettings = Nothing
        End Sub

        ''' <summary>
        ''' Resets the settings
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Reset() Implements ISettings.Reset
            Dim _MySettings As My.MySettings = Global.TelreTro.QVB.Common.My.MySettings.Default

            ' The user key is generated anew on every Reset. Calling Reset therefore discards the
            ' previous user key for this instance.
            Me.UserKey = New SignatureKey(SecurityKeyType.UserKey)
            Me.DeveloperKey = New SignatureKey(SecurityKeyType.EmptyKey)
            Me.OrganizationKey = New SignatureKey(SecurityKeyType.EmptyKey)
            Me.ActiveKey = SecurityKeyType.UserKey
            Me.KeyLocker = New KeyLockerDictionary

            _MySettings = Nothing
        End Sub

        ''' <summary>
        ''' Throws a QVBException, must call Save(bool) function
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Save() Implements ISettings.Save
            ' This overload always throws, so callers must use Save(Boolean) and decide whether
            ' the active key selection is stored.
            Throw New QVBException(My.Resources.ErrorDoNotCallThisFunction)
        End Sub

        ''' <summary>
        ''' Saves the settings
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Save(ByVal saveActiveKey As Boolean)
            Dim _MySettings As My.MySettings = Global.TelreTro.QVB.Common.My.MySettings.Default

            ' Needs all three keys and KeyLocker to be non-Nothing, which the constructor, Read
            ' and Reset ensure.
            _MySettings.SignUserKey = Me.UserKey.EncryptedValue
            _MySettings.SignDeveloperKey = Me.DeveloperKey.EncryptedValue
            _MySettings.SignOrganizationKey = Me.OrganizationKey.EncryptedValue

            _MySettings.SignKeyLockerArray = Me.KeyLocker.GetKeyLockerArray

            ' When the flag is False, the stored active key keeps its previous value even if
            ' ActiveKey changed in memory.
            If saveActiveKey Then _MySettings.SignActiveKey = CInt(Me.ActiveKey)

            _MySettings = Nothing
        End Sub

        ''' <summary>
        ''' Gets the file signature key
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function GetFileKey() As SignatureKey
            ' Only the developer and organization keys are ever returned. For any other active
            ' type, including the user key, a new empty key is returned instead of UserKey.
            If Me.ActiveKey = SecurityKeyType.DeveloperKey Then
                Return Me.DeveloperKey
            ElseIf Me.ActiveKey = SecurityKeyType.OrganizationKey Then
                Return Me.OrganizationKey
            Else
                Return New SignatureKey(SecurityKeyType.EmptyKey)
            End If
        End Function

        ''' <summary>
        ''' Displays the window
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ShowUI(ByVal appTitle As String, ByVal icon As Drawing.Icon, ByVal fileInfo As DataFileInfo) As Boolean
            Dim ReturnALetter As Boolean

            'Clone this settings instance
            Dim _CopySignatures = Me.CopyMe()

            'Create the SecurityManager
            Using _SecurityManager As New SecurityManager

                'Generate the Code Hash for security
                Dim _CodeHash As String = Crypto.CreateCodeHash(My.Resources.SecuritySettingsID)

                'Shows the UI
                Dim ReturnValue As Boolean = _SecurityManager.ShowMe(appTitle, icon, fileInfo, _CopySignatures, _CodeHash)

                ' Values are taken over only when the dialog returns True and the copy still
                ' exists. Otherwise nothing is assigned or saved.
                If ReturnValue AndAlso Not _CopySignatures Is Nothing Then
                    With _CopySignatures
                        'Set own values and save
                        Me.UserKey = .UserKey
                        Me.DeveloperKey = .DeveloperKey
                        Me.OrganizationKey = .OrganizationKey
                        Me.ActiveKey = .ActiveKey
                        Me.KeyLocker = .KeyLocker

                        ' Whether the active key is stored depends on the SaveActiveKey flag of
                        ' the edited copy, not of this instance.
                        Me.Save(.SaveActiveKey)
                    End With
                End If

                ' The dialog result is kept outside the Using block so it can be returned after
                ' the security manager is disposed.
                ReturnALetter = ReturnValue
            End Using

            Return ReturnALetter
        End Function

        ''' <summary>
        ''' Determines whether the file key is locked out.
        ''' </summary>
        ''' <param name="encryptedKey"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsInLocker(ByVal encryptedKey As String) As Boolean
            Return Me.KeyLocker.IsInLocker(encryptedKey)
        End Function

        ''' <summary>
        ''' Adds a file key to the keylocker.
        ''' </summary>
        ''' <param name="encryptedKey"></param>
        ''' <remarks></remarks>
        Public Sub AddToLocker(ByVal encryptedKey As String)
            ' Each entry records the current local time. The locker is saved at once, without
            ' storing the active key selection.
            Me.KeyLocker.AddEntry(New KeyLockerEntry(encryptedKey, Now))
            Me.Save(False)
        End Sub

        ''' <summary>
        ''' Gets a string that represents the key type in human language.
        ''' </summary>
        ''' <param name="keyType"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetKeyTypeText(ByVal keyType As SecurityKeyType) As String
            Return SignatureKey.GetKeyTypeText(keyType)
        End Function

    End Class

End Namespace
