' Runs a modal dialog in which the user fills in or edits key details, and hands them back to the
' caller only when OK is accepted. ShowMe stores the incoming key info and code hash, fills the
' text boxes and cuts the tab control down to the one page for the key type, then shows the form.
' The Load handler checks the code hash and may lock the form. Every text change or tab switch
' re-runs UpdateButtons, which enables OK only when the required boxes have text. OK checks the
' organization name, copies the trimmed fields back into the stored key info and closes the form.
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

<SafetyMark(SafetyMarkType.ProjectCreator)>  Partial Friend Class NewKeyEditor
    ''' <summary>
    ''' Set by ShowMe and checked against the KeyEditorID resource when the form loads.
    ''' </summary>
    Private mCodeHash As String = ""
    ''' <summary>
    ''' Set only by SecurityLock. Once it is True, UpdateButtons returns at once, so OK stays
    ''' disabled.
    ''' </summary>
    Private mSecurityLock As Boolean = False
    ''' <summary>
    ''' Only a successful OK click sets this. Closing the form any other way leaves it False, so
    ''' ShowMe returns False.
    ''' </summary>
    Private OKPressed As Boolean = False
    ''' <summary>
    ''' Working copy of the caller's key info. UpdateObjects writes the edited values into it and
    ''' ShowMe returns it.
    ''' </summary>
    Private mKeyInfo As SecurityManager.strucKeyInfo
    Private mAppTitle As String = ""

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub NewKeyEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs inside ShowDialog, after Setup has already called UpdateButtons, so a lock
        ' here overrides the button state that Setup set.
        If Not Security.Crypto.CheckCodeHash(mCodeHash, My.Resources.KeyEditorID) Then
            'we have been tampered
            SecurityLock()
        End If
    End Sub

    Private Sub SecurityLock()
        'we have been tampered
        Me.tabNewKey.Enabled = False
        Me.cmdOK.Enabled = False
        Me.lblSecurityLock.Visible = True
        ' Centers the label horizontally. For a form 401 wide and a label 100 wide, (401-100)/2 is
        ' 150.5, which CInt rounds to the even value 150.
        Me.lblSecurityLock.Left = CInt((Me.Width - Me.lblSecurityLock.Width) / 2)
        mSecurityLock = True
    End Sub

    Friend Function ShowMe(AppTitle As String, ByRef KeyInfo As SecurityManager.strucKeyInfo, CodeHash As String) As Boolean
        mAppTitle = AppTitle
        mCodeHash = CodeHash
        mKeyInfo = KeyInfo
        ' Setup must run before ShowDialog so that the fields and tab pages are ready when the
        ' form appears; the Load check comes after it.
        Setup()
        Me.ShowDialog()
        If OKPressed Then
            KeyInfo = mKeyInfo
            Return True
        Else
            ' On cancel, the caller's variable is replaced with a new strucKeyInfo rather than
            ' left holding the values passed in.
            KeyInfo = New SecurityManager.strucKeyInfo
            Return False
        End If
    End Function

    Private Sub Setup()
        Me.pnlOrganizationKey.Dock = DockStyle.Fill

        'Set Values
        Me.txtDeveloperID.Text = mKeyInfo.DeveloperID
        Me.txtOrganization.Text = mKeyInfo.Organization
        Me.txtAddress1.Text = mKeyInfo.Address1
        Me.txtAddress2.Text = mKeyInfo.Address2
        Me.txtCity.Text = mKeyInfo.City
        Me.txtStateProvince.Text = mKeyInfo.StateProvice
        Me.txtZIPPostalCode.Text = mKeyInfo.ZIPPostalCode
        Me.txtCountry.Text = mKeyInfo.Country
        Me.txtEmail.Text = mKeyInfo.EMail

        SetTab(mKeyInfo.KeyType)

        UpdateButtons()
    End Sub

    Private Sub SetTab(KeyType As SecurityKeyType)
        ' Keeps only the page that matches the key type. Any other value throws, and since Setup
        ' runs before ShowDialog, ShowMe fails before the dialog opens.
        Select Case KeyType
            Case SecurityKeyType.UserKey
                Me.tabNewKey.TabPages.Remove(Me.tabDeveloperKey)
                Me.tabNewKey.TabPages.Remove(Me.tabOrganizationKey)
            Case SecurityKeyType.DeveloperKey
                Me.tabNewKey.TabPages.Remove(Me.tabUserKey)
                Me.tabNewKey.TabPages.Remove(Me.tabOrganizationKey)
            Case SecurityKeyType.OrganizationKey
                Me.tabNewKey.TabPages.Remove(Me.tabUserKey)
                Me.tabNewKey.TabPages.Remove(Me.tabDeveloperKey)
            Case Else
                Throw New QVBException(My.Resources.ErrorUnknown)
        End Select
    End Sub

    Private Sub UpdateButtons()
        If mSecurityLock Then Return
        ' This flag ends True when no required box is empty, and that value is what cmdOK.Enabled
        ' receives.
        Dim bValueMissing As Boolean = True
        Dim Cntl As Windows.Forms.Control
        Dim Txt As TextBox
        Dim Controls As System.Windows.Forms.Control.ControlCollection

        Controls = GetAvailableControls()
        ' For a user key, GetAvailableControls returns Nothing, so no box is checked and OK stays
        ' enabled. Only TextBoxes placed directly in the collection are seen; boxes nested in
        ' another container are not.
        If Not Controls Is Nothing AndAlso Controls.Count > 0 Then
            'All Controls in Page must have text
            For Each Cntl In Controls
                If TypeOf Cntl Is TextBox Then
                    Txt = CType(Cntl, TextBox)
                    'only fields with info background color must have content
                    If Txt.BackColor = System.Drawing.SystemColors.Info Then
                        If Txt.Text.Trim() = "" Then
                            bValueMissing = False
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
        ' While the organization info panel is shown, OK is disabled no matter what the boxes
        ' hold.
        If Me.pnlInfoOrg.Visible Then bValueMissing = False

        Me.cmdOK.Enabled = bValueMissing
    End Sub

    ''' <summary>
    ''' Developer keys check the developer tab page and organization keys check the organization
    ''' panel. Every other type returns Nothing.
    ''' </summary>
    Private Function GetAvailableControls() As System.Windows.Forms.Control.ControlCollection
        Select Case mKeyInfo.KeyType
            Case SecurityKeyType.DeveloperKey
                Return Me.tabDeveloperKey.Controls
            Case SecurityKeyType.OrganizationKey
                Return Me.pnlOrganizationKey.Controls
            Case Else
                Return Nothing
        End Select
    End Function

    Private Function ValidateMe() As Boolean
        Dim strOrg As String = Me.txtOrganization.Text.Trim().ToUpperInvariant()
        Dim Terms() As String
        Dim X As String
        Dim iPos As Integer = 0
        Dim Msg As String
        ' Upper-casing and removing spaces means the spacing or case of the typed name cannot
        ' prevent a match.
        strOrg = strOrg.Replace(" ", "")
        ' The split is on single spaces, so two adjacent spaces in the resource yield an empty
        ' term, and Contains counts an empty term as a match.
        Terms = My.Resources.TelreTroHouseOfNuclearWaste.Trim().ToUpperInvariant().Split(" "c)
        For Each X In Terms
            If strOrg.Contains(X) Then
                iPos += 1
            End If
        Next

        ' Three or more resource terms found anywhere in the name, in any order, reject it. For
        ' example, if three of the resource's words appear run together in the typed name, iPos
        ' reaches 3 and the warning is shown.
        If iPos >= 3 Then
            'security breach attempt
            Msg = String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.OrganizatationNameNotAllowed, My.Resources.TelreTroHouseOfNuclearWaste)
            'This organization is not allowed to rewrite our own product
            CommonFunctions.MessageBox2(mAppTitle, Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", "")
            Return False
        End If

        'All Ok
        Return True
    End Function

    ''' <summary>
    ''' Every field is trimmed before it is stored, so leading or trailing blanks never reach the
    ''' caller.
    ''' </summary>
    Private Sub UpdateObjects()
        mKeyInfo.DeveloperID = Me.txtDeveloperID.Text.Trim()
        mKeyInfo.Organization = Me.txtOrganization.Text.Trim()
        mKeyInfo.Address1 = Me.txtAddress1.Text.Trim()
        mKeyInfo.Address2 = Me.txtAddress2.Text.Trim()
        mKeyInfo.City = Me.txtCity.Text.Trim()
        mKeyInfo.StateProvice = Me.txtStateProvince.Text.Trim()
        mKeyInfo.ZIPPostalCode = Me.txtZIPPostalCode.Text.Trim()
        mKeyInfo.Country = Me.txtCountry.Text.Trim()
        mKeyInfo.EMail = Me.txtEmail.Text.Trim()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' A rejected name keeps the dialog open with everything typed still in place; only a valid
        ' name stores the values and closes.
        If ValidateMe() Then
            UpdateObjects()
            OKPressed = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the info panel over the organization form. The form is disabled while the panel
    ''' shows, and UpdateButtons then turns OK off or checks the boxes again.
    ''' </summary>
    Private Sub ShowHideInfoOrg()
        If Not Me.pnlInfoOrg.Visible Then
            Me.pnlInfoOrg.Dock = DockStyle.Fill
            Me.pnlInfoOrg.BringToFront()
            Me.pnlInfoOrg.Visible = True
            Me.pnlOrganizationKey.Enabled = False
        Else
            Me.pnlInfoOrg.Visible = False
            Me.pnlOrganizationKey.Enabled = True
        End If
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' Each text box and the tab switch re-run the same check, so OK follows the required fields as
    ''' the user types.
    ''' </summary>
    Private Sub txtOrganization_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOrganization.TextChanged
        UpdateButtons()
    End Sub

    Private Sub txtAddress1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddress1.TextChanged
        UpdateButtons()
    End Sub

    Private Sub txtAddress2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddress2.TextChanged
        UpdateButtons()
    End Sub

    Private Sub txtCity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCity.TextChanged
        UpdateButtons()
    End Sub

    Private Sub txtStateProvince_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStateProvince.TextChanged
        UpdateButtons()
    End Sub

    Private Sub txtZIPPostalCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZIPPostalCode.TextChanged
        UpdateButtons()
    End Sub

    Private Sub txtCountry_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCountry.TextChanged
        UpdateButtons()
    End Sub

    Private Sub txtEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged
        UpdateButtons()
    End Sub

    Private Sub tabNewKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabNewKey.SelectedIndexChanged
        UpdateButtons()
    End Sub

    Private Sub txtDeveloperID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeveloperID.TextChanged
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' Both links call the same toggle: one opens the panel and the other hides it.
    ''' </summary>
    Private Sub lnkInfo3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkInfo3.LinkClicked
        ShowHideInfoOrg()
    End Sub

    Private Sub lnkHideInfoOrg_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHideInfoOrg.LinkClicked
        ShowHideInfoOrg()
    End Sub
End Class
