Imports System.Globalization
Imports System.IO
Imports System.Text
Imports TelreTro.QVB.Common.Security
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

''' <summary>
''' The dialog keeps the three keys in its own fields and writes them into mSignatureSettings only
''' in UpdateObjects, on OK. Locker removals and additions go straight into
''' mSignatureSettings.KeyLocker.
''' </summary>
<SafetyMarkAttribute(SafetyMarkType.Safe_for_Initialization)> _
Friend Class SecurityManager

#Region " MY CLASS MODULAR-LEVEL VARIABLES GO HERE "
    'SWITCH
    Private Const KEY As String = "<KEY_PLACEHOLDER>"    'the key is a string to password protect the information...Remember the built-in Crypto class will take ANY string and calculate a key for it
    'misc
    Private Const FLAG_RED As String = "Flag_red.png"
    ''' <summary>
    ''' These names must match the keys given by SetKeyName in InitializeComponent, or the image
    ''' lookup returns Nothing.
    ''' </summary>
    Private Const FLAG_YELLOW As String = "Flag_yellow.png"
    Private Const FLAG_GREEN As String = "Flag_Green.png"
    'controls
    '   NONE...we keep control values in mSignatureSettings object
    'trigger
    '   NONE...assumed form is saved
#End Region

#Region " MY CLASS PRIVATE EXTERNAL AGENT MODULAR-LEVEL VARIABLES GO HERE "
    'SWITCH
    'misc
    Private mCodeHash As String = ""  'the code hash...computed by the developer to indicate they approve the current code
    Private mSecurityLock As Boolean = False
    Private OKPressed As Boolean = False
    Private mAppTitle As String = ""
    'controls
    Private mSignatureSettings As SignatureSettings = Nothing  'instance of signature settings to get/set control values
    'trigger
    Private mFileInfo As DataFileInfo = Nothing 'instance of DataFileInfo
#End Region

#Region " MY CLASS PRIVATE INTERNAL AGENT MODULAR-LEVEL VARIABLES GO HERE "
    Private mUserKey As SignatureKey = Nothing
    Private mDeveloperKey As SignatureKey = Nothing
    Private mOrganizationKey As SignatureKey = Nothing
    ''' <summary>
    ''' cmdOK is enabled only while at least one of these three flags is set.
    ''' </summary>
    Private mKeysDirty As Boolean = False
    Private mActiveDirty As Boolean = False
    Private mLockerDirty As Boolean = False
    ''' <summary>
    ''' This starts as a default structure with all strings Nothing. It holds the last key info
    ''' accepted in NewKeyEditor.
    ''' </summary>
    Private mKeyInfo As strucKeyInfo = Nothing
#End Region

#Region " MY CLASS STRUCTURES GO HERE "
    Friend Structure strucKeyInfo
        Friend KeyType As SecurityKeyType
        Friend DeveloperID As String
        'organization data
        Friend Organization As String
        Friend Address1 As String
        Friend Address2 As String
        Friend City As String
        Friend StateProvice As String
        Friend ZIPPostalCode As String
        Friend Country As String
        Friend EMail As String
        '
        'MAKE SURE THE ORDER MATCHES ORGANIZATIONCONTENT RESOURCE STRING
        '
        Friend Function OrganizationContent() As String
            ' The arguments fill {0} through {7} in this order. A resource with a placeholder
            ' above {7} makes String.Format throw FormatException.
            Return String.Format(CultureInfo.CurrentCulture, My.Resources.OrganizationContent, Organization, Address1, Address2, City, StateProvice, ZIPPostalCode, Country, EMail)
        End Function
    End Structure
#End Region

#Region " MY CLASS FORM EVENT HANDLERS GO HERE "
    ''' <summary>
    ''' Load fires inside ShowDialog, after ShowMe has set mCodeHash and Setup has run. SecurityLock
    ''' therefore disables cmdOK after Setup's UpdateButtons may have enabled it.
    ''' </summary>
    Private Sub SecurityManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'verify the saved code is still the original code--if not, lock the form
        If Not Crypto.CheckCodeHash(mCodeHash, My.Resources.SecuritySettingsID) Then SecurityLock()
    End Sub
#End Region

#Region " MY CLASS FORM GUI FUNCTIONS & SUBS GO HERE "
    Private Sub SecurityLock()
        '
        '   Security lock...if the code has changed and not been reapproved, then disable the 
        '   form until that code is reapproved
        '
        tabSecurity.Enabled = False
        cmdOK.Enabled = False
        lblSecurityLock.Visible = True
        ' This centres the label on the form. Example: Width 401 and label width 200 give 100.5,
        ' which CInt rounds to even, so Left is 100.
        lblSecurityLock.Left = CInt((Me.Width - lblSecurityLock.Width) / 2)
        mSecurityLock = True
    End Sub
#End Region

#Region " MY CLASS PUBLIC INTERFACE FUNCTIONS & SUBS GO HERE "
    ''' <summary>
    ''' FileInfo and SignatureSettings must not be Nothing, and the three keys inside the settings
    ''' must not be Nothing either, since Setup and UpdateSignatureTab dereference them.
    ''' </summary>
    Friend Function ShowMe(ByVal AppTitle As String, ByVal icon As Icon, ByVal FileInfo As DataFileInfo, ByRef SignatureSettings As SignatureSettings, ByVal CodeHash As String) As Boolean
        '
        'set up object storage for return values
        '
        mCodeHash = CodeHash
        mAppTitle = AppTitle
        mFileInfo = FileInfo
        mSignatureSettings = SignatureSettings
        Setup(icon)
        ShowDialog()
        'if the OK button is pressed then the return values have changed
        If OKPressed Then
            SignatureSettings = mSignatureSettings
            Return True
        Else
            ' On cancel the caller's variable is set to Nothing, so callers must check the return
            ' value before using it.
            SignatureSettings = Nothing
            Return False
        End If
    End Function
#End Region

#Region " MY CLASS PRIVATE HELPER FUNCTIONS & SUBS GO HERE "
    Private Sub Setup(ByVal icon As Icon)
        Me.Icon = icon
        lblUserKeyChanged.Visible = False
        lblDeveloperKeyChanged.Visible = False
        lblOrganizationKeyChanged.Visible = False
        '
        'put note memory to internal memory
        '
        mUserKey = mSignatureSettings.UserKey
        mDeveloperKey = mSignatureSettings.DeveloperKey
        mOrganizationKey = mSignatureSettings.OrganizationKey
        'set the active key option
        SetActiveKeyOption(mSignatureSettings.ActiveKey)
        '
        'User Key status
        '
        SetUserKeyStatus()
        '
        'File Key status
        '
        SetFileKeyStatus()
        '
        'setup key locker tab
        '
        For Each col As ColumnHeader In lstLocker.Columns
            ' Each column is seeded with Ascending, so the first click on a column sorts it
            ' descending.
            col.Tag = SortOrder.Ascending
        Next
        LoadKeyLockerList()
        'setup about security tab
        LoadAboutSecurity()
        'reset dirty flags
        mKeysDirty = False
        mActiveDirty = False
        mLockerDirty = False
        'finally update the buttons
        UpdateButtons()
    End Sub

    Private Sub LoadAboutSecurity()
        Using ms As New MemoryStream
            ' The RTF resource is a string but LoadFile needs a stream. The stream is rewound to 0
            ' so the load reads from the first byte instead of the end.
            Dim info() As Byte = Encoding.UTF8.GetBytes(My.Resources.QVB_Security)
            ms.Write(info, 0, info.Length)
            ms.Seek(0, SeekOrigin.Begin)
            rtfAboutSecurity.LoadFile(ms, RichTextBoxStreamType.RichText)
        End Using
    End Sub

    Private Sub LoadKeyLockerList()
        lstLocker.Items.Clear()
        ' The sorter is removed during the bulk add and set again afterwards. The new sorter
        ' orders by column 2 (date added), descending, so the newest entry comes first.
        lstLocker.ListViewItemSorter = Nothing
        Dim item As ListViewItem
        For Each KeyEntry As KeyLockerEntry In mSignatureSettings.KeyLocker.Values
            item = lstLocker.Items.Add(KeyEntry.GetKeyTypeTextShort)
            item.SubItems.Add(KeyEntry.GetName)
            item.SubItems.Add(KeyEntry.DateAdded.ToString(CultureInfo.CurrentCulture))
            ' Every Tag must stay a Guid. DoDeleteKey, DoShowLockerKeyDetails and UpdateObjects
            ' all CType it back to Guid.
            item.Tag = KeyEntry.Key 'save the GUID of the key as the tag
        Next
        '
        'set the sorter the key locker
        '
        lstLocker.ListViewItemSorter = New ListViewItemComparer(2, SortOrder.Descending)
        'select the first item
        If lstLocker.Items.Count > 0 Then lstLocker.TopItem.Selected = True
    End Sub

    Private Function IsDirty() As Boolean
        If mKeysDirty Or mActiveDirty Or mLockerDirty Then Return True
        Return False
    End Function

    Private Sub SetUserKeyStatus()
        Dim UserKeyStatus As String = ""
        '
        'check to see if the File contains the User key
        '
        If Not mFileInfo.HasUserKey Then
            'the current file has never been saved
            'no release type information is available at this point
            UserKeyStatus = My.Resources.FileHasNeverBeenSaved
            'flag obviously set to red
            picUserKey.Image = imgList.Images(FLAG_RED)
        Else
            ' The comparison is done on encrypted values. Files saved with an older user key show
            ' yellow, not red.
            If mFileInfo.EncryptedUserKey = mUserKey.EncryptedValue Then
                'the User key is the existing File key
                UserKeyStatus = My.Resources.FileHasYourCurrentUserKey
                'flag obviously set to green
                picUserKey.Image = imgList.Images(FLAG_GREEN)
            Else
                'the User key is NOT the existing File key
                UserKeyStatus = My.Resources.FileDoesNotContainYourCurrentUserKey
                'flag set to yellow
                picUserKey.Image = imgList.Images(FLAG_YELLOW)
            End If
        End If
        lblUserKey.Text = UserKeyStatus
    End Sub

    Private Sub SetFileKeyStatus()
        Dim FileKeyStatus As String = ""
        '
        'check to see if the File key is in the Key Locker, set locked information
        '
        If Not mFileInfo.HasFileKey Then
            FileKeyStatus = My.Resources.FileNotSignedWithKey
            picFileKey.Image = imgList.Images(FLAG_RED)
        Else
            'set our file key type
            Dim FileKeyType As String = ""
            ' Any file key type other than Developer is labelled Organization.
            If mFileInfo.FileKeyType = SecurityKeyType.DeveloperKey Then
                FileKeyType = My.Resources.Developer
            Else
                FileKeyType = My.Resources.Organization
            End If
            'first check to see if the file is signed with the Developer or Organization Key
            If mFileInfo.EncryptedFileKey = mDeveloperKey.EncryptedValue OrElse mFileInfo.EncryptedFileKey = mOrganizationKey.EncryptedValue Then
                FileKeyStatus = String.Format(CultureInfo.CurrentCulture, My.Resources.FileSignedWithYourKey, FileKeyType)
                picFileKey.Image = imgList.Images(FLAG_GREEN)
            Else
                'the file is signed, but not with one of your keys
                FileKeyStatus = String.Format(CultureInfo.CurrentCulture, My.Resources.FileSignedButNotWithYourKey, FileKeyType)
                picFileKey.Image = imgList.Images(FLAG_YELLOW)
            End If
            'take the lesser of the above and see if it is in the key locker
            If mSignatureSettings.KeyLocker.IsInLocker(mFileInfo.EncryptedFileKey) Then
                ' A locker match turns a yellow flag green. The resource receives the earlier
                ' status and vbCrLf, so the locker note is appended on a new line.
                FileKeyStatus = String.Format(CultureInfo.CurrentCulture, My.Resources.ThisKeyIsInYourLocker, FileKeyStatus, vbCrLf)
                picFileKey.Image = imgList.Images(FLAG_GREEN)
            End If
        End If
        lblFileKey.Text = FileKeyStatus
    End Sub

    Private Sub SetActiveKeyOption(ByVal ActiveKey As SecurityKeyType)
        Select Case ActiveKey
            Case SecurityKeyType.UserKey
                optUserKey.Checked = True
            Case SecurityKeyType.DeveloperKey
                optDeveloperKey.Checked = True
            Case SecurityKeyType.OrganizationKey
                optOrganizationKey.Checked = True
            Case Else
                ' Only the three real key types can be active. An EmptyKey or any other value read
                ' from settings throws.
                Throw New QVBException(My.Resources.ErrorUnknown)
        End Select
    End Sub

    Private Function GetActiveKeyType() As SecurityKeyType
        If optUserKey.Checked Then
            Return SecurityKeyType.UserKey
        ElseIf optDeveloperKey.Checked Then
            Return SecurityKeyType.DeveloperKey
        ElseIf optOrganizationKey.Checked Then
            Return SecurityKeyType.OrganizationKey
        Else
            ' Reached only if no option is checked. UpdateButtons calls this on every refresh.
            Throw New QVBException(My.Resources.ErrorUnknown)
        End If
    End Function

    Private Function GetActiveKey() As SignatureKey
        If optUserKey.Checked Then
            Return mUserKey
        ElseIf optDeveloperKey.Checked Then
            Return mDeveloperKey
        ElseIf optOrganizationKey.Checked Then
            Return mOrganizationKey
        Else
            Throw New QVBException(My.Resources.ErrorUnknown)
        End If
    End Function

    ''' <summary>
    ''' Each tab function takes OK in and hands it on. Only UpdateSignatureTab can turn it False,
    ''' and a clean form keeps OK disabled.
    ''' </summary>
    Private Sub UpdateButtons()
        ' Once locked, this early exit keeps later events from re-enabling cmdOK.
        If mSecurityLock Then Exit Sub
        '
        'the OK button assumes everything is OK at this point
        '
        Dim OK As Boolean = True
        '
        'signatures tab (can always be cancelled)
        '
        OK = UpdateSignatureTab(OK)
        '
        'current file tab
        '
        OK = UpdateCurrentFileTab(OK)
        '
        'key locker tab
        '
        OK = UpdateKeyLockerTab(OK)
        '
        'something to consider if OK...
        '
        If Not IsDirty() Then OK = False 'nothing has changed!
        '
        ' if we made it thru, everything is OK
        '
        cmdOK.Enabled = OK
    End Sub

    Private Function UpdateSignatureTab(ByVal OK As Boolean) As Boolean
        ' Import is allowed for the Developer and Organization slots even when they are empty.
        ' Clear and Export need a non-empty key. The User slot gets none of the three.
        Dim ClearEnabled As Boolean = False
        Dim ExportEnabled As Boolean = False
        Dim ImportEnabled As Boolean = False
        '
        'User Key
        '
        txtUserKey.Text = mUserKey.DisplayTextShort
        ' The changed labels are only ever turned on here. Setup is the only place that hides
        ' them.
        If Not mUserKey.IsEqual(mSignatureSettings.UserKey) Then lblUserKeyChanged.Visible = True
        '
        'Developer Key
        '
        txtDeveloperKey.Text = mDeveloperKey.DisplayTextShort
        If Not mDeveloperKey.IsEqual(mSignatureSettings.DeveloperKey) Then lblDeveloperKeyChanged.Visible = True
        '
        'Organization Key
        '
        txtOrganizationKey.Text = mOrganizationKey.GetDisplayText
        If Not mOrganizationKey.IsEqual(mSignatureSettings.OrganizationKey) Then lblOrganizationKeyChanged.Visible = True
        '
        'Import Button
        '
        If optDeveloperKey.Checked OrElse optOrganizationKey.Checked Then ImportEnabled = True
        '
        'Export Button
        '
        If optDeveloperKey.Checked AndAlso mDeveloperKey.KeyType <> SecurityKeyType.EmptyKey _
            OrElse optOrganizationKey.Checked AndAlso mOrganizationKey.KeyType <> SecurityKeyType.EmptyKey Then
            '
            'Developer or Organization Key cannot be empty when exporting 
            'Active Key can be a uninitialized User Key object
            '
            ClearEnabled = True
            ExportEnabled = True
        End If
        '
        'something to consider if OK...
        '
        If optUserKey.Checked AndAlso mUserKey.KeyType <> SecurityKeyType.UserKey OrElse _
            optDeveloperKey.Checked AndAlso mDeveloperKey.KeyType <> SecurityKeyType.DeveloperKey OrElse _
                optOrganizationKey.Checked AndAlso mOrganizationKey.KeyType <> SecurityKeyType.OrganizationKey Then
            'the new key was not created
            OK = False
        End If
        '
        'something to consider if OK...
        '
        If mKeysDirty OrElse GetActiveKeyType() <> mSignatureSettings.ActiveKey AndAlso chkSetKeyDefault.Checked = False Then
            ' AndAlso binds tighter than OrElse. So any key change shows this notice even when the
            ' default box is ticked. A change of active type alone shows it only while the box is
            ' unticked.
            SetNotice(My.Resources.SetDefaultkeyNotice)
        Else
            SetNotice("")
        End If
        '
        'set button states
        '
        cmdClear.Enabled = ClearEnabled
        cmdImport.Enabled = ImportEnabled
        cmdExport.Enabled = ExportEnabled
        ' OK is False when the selected slot holds a key of another type. Example: Developer is
        ' chosen after Clear left an EmptyKey in that slot.
        Return OK
    End Function

    Private Function UpdateCurrentFileTab(ByVal OK As Boolean) As Boolean
        Dim AddFileKeyToLockerEnabled As Boolean = False
        Dim ShowFileKeyDetailsEnabled As Boolean = False
        '
        'set key status info
        '
        SetUserKeyStatus()
        SetFileKeyStatus()
        If mFileInfo.HasFileKey Then
            ShowFileKeyDetailsEnabled = True 'incase we have one
            If Not mSignatureSettings.KeyLocker.IsInLocker(mFileInfo.EncryptedFileKey) Then
                AddFileKeyToLockerEnabled = True
            End If
        End If
        '
        'set buttons
        '
        cmdAddFileKeyToLocker.Enabled = AddFileKeyToLockerEnabled
        cmdShowFileKeyDetails.Enabled = ShowFileKeyDetailsEnabled
        ' This tab only refreshes status and buttons; it never changes OK.
        Return OK
    End Function

    Private Function UpdateKeyLockerTab(ByVal OK As Boolean) As Boolean
        Dim ListEnabled As Boolean = True
        Dim DeleteEnabled As Boolean = False
        Dim ShowDetailsEnabled As Boolean = False
        If lstLocker.Items.Count <= 0 Then ListEnabled = False
        If lstLocker.SelectedItems.Count > 0 Then
            DeleteEnabled = True
            ShowDetailsEnabled = True
        End If
        '
        'show locker items count
        '
        lblKeyLockerCount.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.KeyLockerCount, lstLocker.Items.Count.ToString(CultureInfo.CurrentCulture), 25.ToString(CultureInfo.CurrentCulture))
        'set message if the maximum 25 elements is achieved
        If lstLocker.Items.Count >= 25 Then
            ' The literal 25 is used only for the count text and this notice. Nothing in this form
            ' refuses an add at 25, and both places must change together.
            errKeyLocker.SetIconAlignment(lblKeyLockerCount, ErrorIconAlignment.MiddleRight)
            errKeyLocker.SetError(lblKeyLockerCount, My.Resources.MaximumKeyLockerEntriesMessage)
        Else
            ' An empty message removes the error icon.
            errKeyLocker.SetError(lblKeyLockerCount, "")
        End If
        '
        'set buttons
        '
        lstLocker.Enabled = ListEnabled
        cmdDeleteKey.Enabled = DeleteEnabled
        cmdShowDetails.Enabled = ShowDetailsEnabled
        mnuLockerDelete.Enabled = DeleteEnabled
        mnuLockerDetails.Enabled = ShowDetailsEnabled
        Return OK
    End Function

    Private Sub SetNotice(ByVal message As String)
        'this is how to position the notice icon on the form
        Dim IconAlign As ErrorIconAlignment = ErrorIconAlignment.MiddleRight
        ' The icon sits 4 pixels right of the checkbox. SetNotice("") clears it.
        errSetDefault.SetIconPadding(chkSetKeyDefault, 4)
        errSetDefault.SetIconAlignment(chkSetKeyDefault, IconAlign)
        errSetDefault.SetError(chkSetKeyDefault, message)
    End Sub

    Private Sub DoNewKey()
        Try
            Dim PreviousKey As SignatureKey = GetActiveKey()
            If optUserKey.Checked Then
                DoNewUserKey()
            ElseIf optDeveloperKey.Checked Then
                DoNewDeveloperKey()
            ElseIf optOrganizationKey.Checked Then
                DoNewOrganizationKey()
            Else
                Throw New QVBException(My.Resources.ErrorUnknown)
            End If
            '
            'something to consider if OK...
            '
            If GetActiveKey() IsNot PreviousKey Then mKeysDirty = True
        Catch ex As Exception
            ErrorBox(mAppTitle, ex, Reflection.MethodBase.GetCurrentMethod)
        Finally
            UpdateButtons()
        End Try
    End Sub

    Private Sub DoNewUserKey()
        'we have to be in the User Key state to create a new One
        Dim mych As strucKeyInfo = mKeyInfo
        mych.KeyType = SecurityKeyType.UserKey
        ' set up object storage for return values
        Using frm As New NewKeyEditor
            Dim KeyCodeHash As String = Crypto.CreateCodeHash(My.Resources.KeyEditorID)
            Dim rtn As Boolean = frm.ShowMe(mAppTitle, mych, KeyCodeHash)
            'if the OK button is pressed then frm is OK and the return values have changed
            If rtn Then
                mKeyInfo = mych
                '
                'the User key is empty at this point in a newly created file
                'all we have to do is create a new empty User key object
                'the password will be retrieved at save
                '
                mUserKey = New SignatureKey(SecurityKeyType.UserKey)
            End If
        End Using
    End Sub

    Private Sub DoNewDeveloperKey()
        Dim mych As strucKeyInfo = mKeyInfo
        mych.KeyType = SecurityKeyType.DeveloperKey
        ' set up object storage for return values
        Using frm As New NewKeyEditor
            Dim KeyCodeHash As String = Crypto.CreateCodeHash(My.Resources.KeyEditorID)
            Dim rtn As Boolean = frm.ShowMe(mAppTitle, mych, KeyCodeHash)
            'if the OK button is pressed then frm is OK and the return values have changed
            If rtn Then
                mKeyInfo = mych
                mDeveloperKey = New SignatureKey(SecurityKeyType.DeveloperKey, mKeyInfo.DeveloperID)
            End If
        End Using
    End Sub

    Private Sub DoNewOrganizationKey()
        Dim mych As strucKeyInfo = mKeyInfo
        mych.KeyType = SecurityKeyType.OrganizationKey
        ' set up object storage for return values
        Using frm As New NewKeyEditor
            Dim KeyCodeHash As String = Crypto.CreateCodeHash(My.Resources.KeyEditorID)
            Dim rtn As Boolean = frm.ShowMe(mAppTitle, mych, KeyCodeHash)
            'if the OK button is pressed then frm is OK and the return values have changed
            If rtn Then
                mKeyInfo = mych
                ' OrganizationContent is built from the fields just returned by the editor, so the
                ' resource placeholder order decides the key's content.
                mOrganizationKey = New SignatureKey(SecurityKeyType.OrganizationKey, mKeyInfo.Organization, mKeyInfo.OrganizationContent)
            End If
        End Using
    End Sub

    Private Sub DoClear()
        Try
            If optDeveloperKey.Checked Then
                'we can create an empty keys
                mDeveloperKey = New SignatureKey(SecurityKeyType.EmptyKey)
            ElseIf optOrganizationKey.Checked Then
                'we can create an empty keys
                mOrganizationKey = New SignatureKey(SecurityKeyType.EmptyKey)
            Else
                ' The User slot has no clear. cmdClear is enabled only for a non-empty Developer
                ' or Organization slot.
                Throw New QVBException(My.Resources.ErrorUnknown)
            End If
            '
            'something to consider if OK...
            '
            mKeysDirty = True
        Catch ex As Exception
            ErrorBox(mAppTitle, ex, Reflection.MethodBase.GetCurrentMethod)
        Finally
            UpdateButtons()
        End Try
    End Sub

    Private Sub DoDeleteKey()
        Try
            ' The index and Guid are read before the row is removed. After removal the same index
            ' points at the next row. Example: with 3 rows, deleting index 2 leaves 2 rows, so
            ' index 1 (the new last row) is selected instead. With no selection, SelectedItems(0)
            ' throws and the Catch reports it.
            Dim index As Integer = lstLocker.SelectedItems(0).Index
            Dim Key As Guid = CType(lstLocker.Items(index).Tag, Guid)
            lstLocker.SelectedItems(0).Remove()
            ' The entry leaves mSignatureSettings.KeyLocker at once, not at OK. UpdateObjects
            ' later rebuilds the locker only from rows still in the list.
            mSignatureSettings.KeyLocker.Remove(Key)
            Dim itemCount As Integer = lstLocker.Items.Count
            If itemCount > 0 Then
                If index <= itemCount - 1 Then
                    lstLocker.Items(index).Selected = True
                Else
                    lstLocker.Items(itemCount - 1).Selected = True
                End If
            End If
            mLockerDirty = True
        Catch ex As Exception
            ErrorBox(mAppTitle, ex, Reflection.MethodBase.GetCurrentMethod)
        Finally
            UpdateButtons()
        End Try
    End Sub

    Private Sub DoShowLockerKeyDetails()
        Try
            Dim Key As Guid = CType(lstLocker.SelectedItems(0).Tag, Guid)
            Dim KeyEntry As KeyLockerEntry = mSignatureSettings.KeyLocker(Key)
            ShowKeyDetails(KeyEntry)
        Catch ex As Exception
            ErrorBox(mAppTitle, ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DoShowFileKeyDetails()
        Try
            ' The details are rebuilt from the file's encrypted key. The button that calls this is
            ' enabled only when HasFileKey is True.
            Dim KeyEntry As New SignatureKey(mFileInfo.EncryptedFileKey)
            ShowKeyDetails(KeyEntry)
        Catch ex As Exception
            ErrorBox(mAppTitle, ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ShowKeyDetails(ByVal Key As ICommonKeyInfo)
        ' 3D keys show an image instead of key text.
        If Key.Is3DKey Then
            Show3DSignature()
        Else
            MessageBox2(mAppTitle, Key.GetDisplayText, MessageBoxButtons.OK, MessageBoxIcon.Information, String.Format(CultureInfo.CurrentCulture, My.Resources.KeyType, Key.GetKeyTypeTextLong), "")
        End If
    End Sub

    Private Sub Show3DSignature()
        CustomImageBox(mAppTitle, My.Resources.TelreTroKey, 0.75, "OK", "", "", CustomMessageBoxButton.Button1, CustomMessageBoxButton.Button1, 80, FormStartPosition.CenterParent)
    End Sub

    Private Sub DoExport()
        Try
            '
            'export the key type from our active key slot
            '
            Dim Key As SignatureKey
            Dim defFileName As String = ""
            If GetActiveKeyType() = SecurityKeyType.DeveloperKey Then
                Key = mDeveloperKey
                defFileName = "DeveloperKey.qvbkey"
            ElseIf GetActiveKeyType() = SecurityKeyType.OrganizationKey Then
                Key = mOrganizationKey
                defFileName = "OrganizationKey.qvbkey"
            Else
                Throw New QVBException(My.Resources.ErrorUnknown)
            End If
            '
            'get a file name to export with
            '
            Dim GFNrtn As FileDialogResult = GetSaveFileName("Export Key", "", defFileName, "qvbkey", "QVB Key Files|*.qvbkey|All Files|*.*")
            ' An empty file name means the save dialog was cancelled, so nothing is exported.
            If GFNrtn.FileName <> "" Then Key.ExportKey(GFNrtn.FileName)
        Catch ex As Exception
            'errors here are just information...some problem with exporting a key file
            ErrorBox(mAppTitle, ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DoImport()
        ' fdr is created before the Try so the Catch can name the chosen file. If the dialog was
        ' never reached, the name is empty and no extra message is added.
        Dim fdr As New FileDialogResult
        Try
            'Ok, since we can import the Developer and Organization key of a User, we will have the rare
            'instance of a developer having a different name than recorded in the Developer key...in this
            'case, the developer key cannot be loaded into that User settings since their name differs
            '
            'active key slot must be either developer or organization
            If GetActiveKeyType() <> SecurityKeyType.DeveloperKey And GetActiveKeyType() <> SecurityKeyType.OrganizationKey Then
                Throw New QVBException(My.Resources.ErrorUnknown)
            End If
            '
            'get a file name to import from
            '
            fdr = GetOpenFileName("Import Key", "", "", "qvbkey", "QVB Key Files|*.qvbkey|All Files|*.*")
            ' Returning here still runs the Finally, so the buttons are refreshed on cancel too.
            If fdr.FileName = "" Then Return 'cancelled
            'get key
            Dim KeyInfo As String = SignatureKey.ImportKey(fdr.FileName)
            'construct key
            Dim newKey As New SignatureKey(KeyInfo)
            'check if key can be imported into keyslot
            If newKey.KeyType <> GetActiveKeyType() Then
                'cant change key type
                Dim msg As String = "Cannot load a {0} key into a {1} key slot."
                msg = String.Format(CultureInfo.CurrentCulture, msg, newKey.GetKeyTypeText, GetActiveKey.GetKeyTypeText)
                MessageBox2(mAppTitle, msg)
            ElseIf newKey.KeyType = SecurityKeyType.DeveloperKey AndAlso Not newKey.IsMyUserName Then
                'Developer UserName of key must match Developer UserName
                Dim msg As String = "The imported Developer Key's username does not match that of the current user.  Developer keys can only be loaded into instances where the current user's domain and username match what is recorded in the key."
                MessageBox2(mAppTitle, msg)
            Else
                If newKey.KeyType = SecurityKeyType.DeveloperKey Then
                    mDeveloperKey = newKey
                ElseIf newKey.KeyType = SecurityKeyType.OrganizationKey Then
                    mOrganizationKey = newKey
                Else
                    Throw New QVBException(My.Resources.ErrorUnknown)
                End If
                '
                'something to consider if OK...
                '
                mKeysDirty = True
            End If
        Catch ex As Exception
            'errors here are just information...some problem with importing a key file
            Dim message As String = ""
            If fdr.FileName <> "" Then message = fdr.FileName & vbCrLf & vbCrLf & "This is not a valid key file or the key is corrupted."
            ErrorBox(mAppTitle, ex, Reflection.MethodBase.GetCurrentMethod, message, False)
        Finally
            UpdateButtons()
        End Try
    End Sub

    Private Sub DoAddFileKeyToLocker(ByVal EncryptedFileKey As String)
        Try
            'create a new Locker entry object
            Dim KeyEntry As New KeyLockerEntry(EncryptedFileKey, Now())
            'first we check to see if the key is already in the locker
            If mSignatureSettings.KeyLocker.IsInLocker(KeyEntry) Then
                'if the item is already in the locker, we do NOTHING...get out
                Dim message As String = "This File Key, '{0}', is already in the Key Locker."
                message = String.Format(CultureInfo.CurrentCulture, message, KeyEntry.GetName)
                MessageBox2(mAppTitle, message)
                Return
            End If
            'add the new item to the locker
            mSignatureSettings.KeyLocker.AddEntry(KeyEntry)
            ' Reloading shows the new entry, but it also resets the sort to date-descending. The
            ' column Tags keep their last toggled order.
            LoadKeyLockerList()
            mLockerDirty = True
        Catch ex As Exception
            'possible error just informing us same key is being added twice
            ErrorBox(mAppTitle, ex, Reflection.MethodBase.GetCurrentMethod, "", False)
        Finally
            UpdateButtons()
        End Try
    End Sub

    Private Sub DoSortKeyLocker(ByVal ColumnIndex As Integer, ByVal SortOrder As SortOrder)
        lstLocker.ListViewItemSorter = New ListViewItemComparer(ColumnIndex, SortOrder)
    End Sub

    ''' <summary>
    ''' This always returns True, so OK never stops on validation.
    ''' </summary>
    Private Shared Function ValidateMe() As Boolean
        '
        'this is the validation function that is done on our project
        '
        Return True 'everything is OK
    End Function

    Private Sub UpdateObjects()
        mSignatureSettings.UserKey = mUserKey
        mSignatureSettings.DeveloperKey = mDeveloperKey
        mSignatureSettings.OrganizationKey = mOrganizationKey
        ' GetActiveKeyType throws if no option is checked, which would abort OK before OKPressed
        ' is set.
        mSignatureSettings.ActiveKey = GetActiveKeyType()
        mSignatureSettings.SaveActiveKey = chkSetKeyDefault.Checked
        'we rebuild the Locker dictionary and assign it
        Dim newLocker As New KeyLockerDictionary
        Dim KeyGUID As Guid
        Dim KeyEntry As KeyLockerEntry
        For Each item As ListViewItem In lstLocker.Items
            KeyGUID = CType(item.Tag, Guid)
            KeyEntry = mSignatureSettings.KeyLocker(KeyGUID)
            newLocker.Add(KeyEntry.Key, KeyEntry)
        Next
        mSignatureSettings.KeyLocker = newLocker
    End Sub
#End Region

#Region " CONTROL EVENT SUBS GO HERE "
    ''' <summary>
    ''' UpdateSignatureTab writes txtUserKey.Text, so this handler can run from inside UpdateButtons
    ''' and call it again.
    ''' </summary>
    Private Sub txtUserKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserKey.TextChanged
        UpdateButtons()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If ValidateMe() Then
            '
            'update settings information
            '
            UpdateObjects()
            ' cmdOK has no DialogResult. ShowMe learns the outcome only from this flag, which is
            ' set after UpdateObjects has written everything back.
            OKPressed = True
            Me.Close()
        End If
    End Sub

    Private Sub optUserKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optUserKey.CheckedChanged
        mActiveDirty = True
        UpdateButtons()
    End Sub

    Private Sub optDeveloperKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDeveloperKey.CheckedChanged
        mActiveDirty = True
        UpdateButtons()
    End Sub

    Private Sub optOrganizationKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOrganizationKey.CheckedChanged
        mActiveDirty = True
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' The default checkbox counts as an active-key change for dirtiness.
    ''' </summary>
    Private Sub chkSetKeyDefault_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetKeyDefault.CheckedChanged
        mActiveDirty = True
        UpdateButtons()
    End Sub

    Private Sub cmdNewUserKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewUserKey.Click
        DoNewKey()
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        DoClear()
    End Sub

    Private Sub lstLocker_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLocker.DoubleClick
        DoShowLockerKeyDetails()
    End Sub

    Private Sub lstLocker_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLocker.SelectedIndexChanged
        UpdateButtons()
    End Sub

    Private Sub cmdDeleteKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteKey.Click
        DoDeleteKey()
    End Sub

    Private Sub cmdShowDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowDetails.Click
        DoShowLockerKeyDetails()
    End Sub

    Private Sub cmdShowFileKeyDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowFileKeyDetails.Click
        DoShowFileKeyDetails()
    End Sub

    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        DoExport()
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        DoImport()
    End Sub

    ''' <summary>
    ''' This button is enabled only when the file has a key that is not yet in the locker.
    ''' </summary>
    Private Sub cmdAddFileKeyToLocker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddFileKeyToLocker.Click
        DoAddFileKeyToLocker(mFileInfo.EncryptedFileKey)
    End Sub

    Private Sub lstLocker_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstLocker.ColumnClick
        '
        'gets the column tag
        '
        Dim ColumnSortOrder As SortOrder = CType(lstLocker.Columns(e.Column).Tag, SortOrder)
        ' Any Tag other than Ascending, including None, flips to Ascending.
        If ColumnSortOrder = SortOrder.Ascending Then
            ColumnSortOrder = SortOrder.Descending
        Else
            ColumnSortOrder = SortOrder.Ascending
        End If
        '
        'save the column tag
        '
        lstLocker.Columns(e.Column).Tag = ColumnSortOrder
        '
        'sort the items by the selected column
        '
        DoSortKeyLocker(e.Column, ColumnSortOrder)
    End Sub

    Private Sub lstLocker_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLocker.VisibleChanged
        ' Static locals in an instance method live per form instance. The top row is auto-selected
        ' only the first time the list becomes visible, so later tab switches keep the user's
        ' selection.
        Static Once As Boolean = False
        If Not Once Then
            If lstLocker.Visible Then
                Once = True
                'select the top item if available
                If lstLocker.Items.Count > 0 Then lstLocker.TopItem.Selected = True
            End If
        End If
    End Sub

    Private Sub mnuLockerDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLockerDelete.Click
        DoDeleteKey()
    End Sub

    Private Sub mnuLockerDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLockerDetails.Click
        DoShowLockerKeyDetails()
    End Sub
#End Region

End Class
