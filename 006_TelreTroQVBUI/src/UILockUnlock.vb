' Runs a modal dialog that either locks or unlocks the project's UI, depending on whether
' ProjectSettings.UILocked is already set, and returns the user's choices in a LockUnlockPack.
' ShowMe stores the parent UIManager and the settings. Setup fills the default-tab list and calls
' SetupLock or SetupUnlock to label the checkboxes for the chosen direction. UpdateButtons is
' re-run from every change handler to keep the OK button, password fields and tab warning in step.
' On OK, ValidateMe checks the password and UpdateObjects copies the checkbox states into the pack
' before the form closes.
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Common.SheetModel

Friend Class UILockUnlock
    ''' <summary>
    ''' Set to True only in cmdOK_Click after ValidateMe passes; closing the form any other way
    ''' leaves it False, so ShowMe reports a cancel.
    ''' </summary>
    Dim OKPressed As Boolean = False
    Private mParent As UIManager
    ''' <summary>
    ''' Result object handed back from ShowMe; its option fields are written only by UpdateObjects,
    ''' so after a cancel only its OK flag changes.
    ''' </summary>
    Private mLockUnlock As New LockUnlockPack


    Private mProjectSettings As ProjectSettings
    ''' <summary>
    ''' Setup must run before ShowDialog because it reads mParent and mProjectSettings, which are
    ''' assigned just above. ShowDialog blocks until the form closes, and the OK flag on the
    ''' returned pack tells the caller whether the other values were filled from the dialog.
    ''' </summary>
    Friend Function ShowMe(ByVal parent As UIManager, ByVal projectSettings As ProjectSettings) As LockUnlockPack
        mParent = parent
        mProjectSettings = projectSettings
        Setup()
        Me.ShowDialog()
        If OKPressed Then
            mLockUnlock.OK = True
            Return mLockUnlock
        End If
        mLockUnlock.OK = False
        Return mLockUnlock
    End Function
    Private Sub Setup()
        Me.Icon = mParent.UI.Icon
        ' Workspace is offered only when workspace options are enabled; None is always added last,
        ' letting the run tab be switched off.
        cmbDefaultTab.Items.Clear()
        cmbDefaultTab.Items.Add(UIPageType.Editor.ToString())
        If mParent.SupportToolOptions.DisableWorkspaceOptions = False Then
            cmbDefaultTab.Items.Add(UIPageType.Workspace.ToString())
        End If

        cmbDefaultTab.Items.Add(UIPageType.Output.ToString())
        cmbDefaultTab.Items.Add(UIPageType.Console.ToString())
        cmbDefaultTab.Items.Add(UIPageType.None.ToString())
        ' Selects the saved tab by its enum name, which matches the item strings added above.
        cmbDefaultTab.Text = mProjectSettings.DefaultRunTab.ToString

        ' The current lock state picks the dialog direction: a locked UI opens the unlock form and
        ' vice versa. These calls run before the disable blocks below, so those blocks' Enabled =
        ' False has the last word.
        If mProjectSettings.UILocked Then

            SetupLock()
        Else
            SetupUnlock()
        End If
        If mParent.SupportToolOptions.DisableWorkspaceOptions Then
            chkWorkspaceMode.Visible = False
            chkWorkspaceProperties.Visible = False
            chkWorkspaceVisibility.Visible = False
            ' Moves the two remaining project checkboxes up into the slots of the hidden workspace
            ' ones so no gap is left.
            chkEditorReadOnly.Top = chkWorkspaceMode.Top
            chkBinarySetting.Top = chkWorkspaceProperties.Top
        End If
        If mParent.SupportToolOptions.DisableProjectOptions Then
            chkEditorReadOnly.Enabled = False
            chkBinarySetting.Enabled = False
            lblDefaultTab.Enabled = False
            cmbDefaultTab.Enabled = False
            DisableVisiblity()
        End If
        ' Brings the OK button, password fields and tab warning in line with the initial checkbox
        ' states.
        UpdateButtons()
    End Sub
    ''' <summary>
    ''' Guarded by DisableProjectOptions itself, so the call from UpdateButtons changes nothing when
    ''' project options are allowed.
    ''' </summary>
    Private Sub DisableVisiblity()
        If mParent.SupportToolOptions.DisableProjectOptions Then
            chkEditorVisibility.Enabled = False
            chkWorkspaceVisibility.Enabled = False
            chkOutputVisibility.Enabled = False
            chkConsoleVisibility.Enabled = False
        End If

    End Sub
    Private Sub SetupLock()
        Me.Text = My.Resources.Resources.LockUI
        lblLockUnlock.Text = My.Resources.Resources.LockingTheUIMessage
        chkWorkspaceMode.Text = My.Resources.Resources.WorkspaceRunMode
        chkWorkspaceProperties.Text = My.Resources.Resources.HideWorkspacePropertiesPane
        chkEditorReadOnly.Text = My.Resources.Resources.EditorReadOnly
        chkBinarySetting.Text = My.Resources.Resources.RequireBinarySaves
        chkOpenInSetting.Text = My.Resources.Resources.OpenInUIOnlyRequired

        chkEditorVisibility.Text = My.Resources.Resources.HideEditor
        chkWorkspaceVisibility.Text = My.Resources.Resources.HideWorkspace
        chkOutputVisibility.Text = My.Resources.Resources.HideOutput
        chkConsoleVisibility.Text = My.Resources.Resources.HideConsole

        ' In lock mode the password checkbox stays editable; an existing hash pre-checks it and
        ' fills the first box with the stored password, so relocking with the same password needs
        ' only the confirmation in the second box.
        If mProjectSettings.UILockPasswordHash = "" Then
            chkPasswordRequired.Enabled = True
            chkPasswordRequired.Checked = False
        Else
            chkPasswordRequired.Enabled = True
            chkPasswordRequired.Checked = True
            txtPassword1.Text = mProjectSettings.UILockPassword
        End If
        ' Each block below pre-checks a restriction that is already in force and disables it; Tag
        ' = True records this so UpdateButtons never re-enables that box.
        If mParent.Workspace.Sheet.CurrentDesignMode = DesignModeState.RunMode Then
            chkWorkspaceMode.Checked = True
            chkWorkspaceMode.Enabled = False
            chkWorkspaceMode.Tag = True
        End If
        If mParent.CommonSettings.ProjectSettings.WorkspacePropertiesVisible = False Then
            chkWorkspaceProperties.Checked = True
            chkWorkspaceProperties.Enabled = False
            chkWorkspaceProperties.Tag = True
        End If
        If mParent.Editor.IsReadOnly Then
            chkEditorReadOnly.Checked = True
            chkEditorReadOnly.Enabled = False
            chkEditorReadOnly.Tag = True
        End If
        If mParent.CommonSettings.ProjectSettings.BinarySaveRequired Then
            chkBinarySetting.Checked = True
            chkBinarySetting.Enabled = False
            chkBinarySetting.Tag = True
        End If
        If mParent.CommonSettings.ProjectSettings.OpenInUIOnly Then
            chkOpenInSetting.Checked = True
            chkOpenInSetting.Enabled = False
            chkOpenInSetting.Tag = True
        End If
        If mParent.Editor.Visible = False Then
            chkEditorVisibility.Checked = True
            chkEditorVisibility.Enabled = False
            chkEditorVisibility.Tag = True
        End If
        If mParent.Workspace.Visible = False Then
            chkWorkspaceVisibility.Checked = True
            chkWorkspaceVisibility.Enabled = False
            chkWorkspaceVisibility.Tag = True
        End If
        If mParent.Output.Visible = False Then
            chkOutputVisibility.Checked = True
            chkOutputVisibility.Enabled = False
            chkOutputVisibility.Tag = True
        End If
        If mParent.Console.Visible = False Then
            chkConsoleVisibility.Checked = True
            chkConsoleVisibility.Enabled = False
            chkConsoleVisibility.Tag = True
        End If

        lnkQuickSecurity.Text = My.Resources.Resources.HighSecurity

    End Sub
    Private Sub SetupUnlock()
        Me.Text = My.Resources.Resources.UnlockUI
        lblLockUnlock.Text = My.Resources.Resources.UnlockingTheUIMessage
        chkWorkspaceMode.Text = My.Resources.Resources.WorkspaceDesignMode
        chkWorkspaceProperties.Text = My.Resources.Resources.ShowWorkspacePropertiesPane
        chkEditorReadOnly.Text = My.Resources.Resources.EditorReadWrite
        chkBinarySetting.Text = My.Resources.Resources.AllowXMLSaves
        chkOpenInSetting.Text = My.Resources.Resources.AllowOpenAnywhere

        chkEditorVisibility.Text = My.Resources.Resources.ShowEditor
        chkWorkspaceVisibility.Text = My.Resources.Resources.ShowWorkspace
        chkOutputVisibility.Text = My.Resources.Resources.ShowOutput
        chkConsoleVisibility.Text = My.Resources.Resources.ShowConsole
        ' Unlocking needs only the current password, so the confirmation field is hidden.
        lblPassword2.Visible = False
        txtPassword2.Visible = False
        ' The password checkbox is fixed by whether a hash exists: with one, the user must type
        ' the password to unlock; without one, no password is asked.
        If mProjectSettings.UILockPasswordHash = "" Then
            chkPasswordRequired.Enabled = False
            chkPasswordRequired.Checked = False
        Else
            chkPasswordRequired.Enabled = False
            chkPasswordRequired.Checked = True
        End If
        ' Same pattern as SetupLock with inverted tests: a box is pre-checked, disabled and tagged
        ' when the unlocked state it offers already holds, such as design mode already being
        ' active.
        If mParent.Workspace.Sheet.CurrentDesignMode = DesignModeState.DesignMode Then
            chkWorkspaceMode.Checked = True
            chkWorkspaceMode.Enabled = False
            chkWorkspaceMode.Tag = True
        End If

        If mParent.CommonSettings.ProjectSettings.WorkspacePropertiesVisible = True Then
            chkWorkspaceProperties.Checked = True
            chkWorkspaceProperties.Enabled = False
            chkWorkspaceProperties.Tag = True
        End If

        If mParent.Editor.IsReadOnly = False Then
            chkEditorReadOnly.Checked = True
            chkEditorReadOnly.Enabled = False
            chkEditorReadOnly.Tag = True
        End If
        If mParent.CommonSettings.ProjectSettings.BinarySaveRequired = False Then
            chkBinarySetting.Checked = True
            chkBinarySetting.Enabled = False
            chkBinarySetting.Tag = True
        End If
        If mParent.CommonSettings.ProjectSettings.OpenInUIOnly = False Then
            chkOpenInSetting.Checked = True
            chkOpenInSetting.Enabled = False
            chkOpenInSetting.Tag = True
        End If
        If mParent.Editor.Visible Then
            chkEditorVisibility.Checked = True
            chkEditorVisibility.Enabled = False
            chkEditorVisibility.Tag = True
        End If
        If mParent.Workspace.Visible Then
            chkWorkspaceVisibility.Checked = True
            chkWorkspaceVisibility.Enabled = False
            chkWorkspaceVisibility.Tag = True
        End If
        If mParent.Output.Visible Then
            chkOutputVisibility.Checked = True
            chkOutputVisibility.Enabled = False
            chkOutputVisibility.Tag = True
        End If
        If mParent.Console.Visible Then
            chkConsoleVisibility.Checked = True
            chkConsoleVisibility.Enabled = False
            chkConsoleVisibility.Tag = True
        End If

        lnkQuickSecurity.Text = My.Resources.Resources.UnlockAll

    End Sub
    Private Sub UpdateButtons()
        If mParent.SupportToolOptions.DisableProjectOptions = False Then
            ' The visibility cap applies only when locking, where checked means hide.
            If mProjectSettings.UILocked Then

                Dim Count As Integer = 0
                For Each ctrl As CheckBox In pnlVisibility.Controls
                    If ctrl.Checked Then Count += 1
                Next
                ' Caps hidden panes: with three checked, each unchecked box in the panel is
                ' disabled so no further pane can be hidden. Unchecking one drops the count to
                ' two, and the else branch re-enables every box whose Tag is not True; CBool of an
                ' unset Tag gives False.
                If Count >= 3 Then
                    For Each ctrl As CheckBox In pnlVisibility.Controls
                        If ctrl.Checked = False Then ctrl.Enabled = False
                    Next
                Else
                    For Each ctrl As CheckBox In pnlVisibility.Controls
                        If CBool(ctrl.Tag) Then Continue For
                        ctrl.Enabled = True
                    Next
                End If
            End If
        Else
            DisableVisiblity()
        End If

        If chkPasswordRequired.Checked Then
            lblPassword1.Enabled = True
            txtPassword1.Enabled = True
            lblPassword2.Enabled = True
            txtPassword2.Enabled = True
        Else
            lblPassword1.Enabled = False
            txtPassword1.Enabled = False
            lblPassword2.Enabled = False
            txtPassword2.Enabled = False
            ' Clearing here means a password typed before unchecking is not carried into
            ' UpdateObjects.
            txtPassword1.Clear()
            txtPassword2.Clear()
        End If

        Dim OKAllowed As Boolean = True
        Dim TabWarningLevel As Boolean = False

        ' Checked equal to UILocked means the pane will end up hidden: when locking, checked means
        ' hide; when unlocking, unchecked means not shown. For example, unlocking with Console
        ' unchecked and default tab Console gives False = False, so the warning is raised.
        If chkEditorVisibility.Checked = mProjectSettings.UILocked Then
            If cmbDefaultTab.Text = UIPageType.Editor.ToString() Then
                TabWarningLevel = True
            End If
        End If

        If chkWorkspaceVisibility.Checked = mProjectSettings.UILocked Then
            If cmbDefaultTab.Text = UIPageType.Workspace.ToString() Then
                TabWarningLevel = True
            End If
        End If

        If chkOutputVisibility.Checked = mProjectSettings.UILocked Then
            If cmbDefaultTab.Text = UIPageType.Output.ToString() Then
                TabWarningLevel = True
            End If
        End If

        If chkConsoleVisibility.Checked = mProjectSettings.UILocked Then
            If cmbDefaultTab.Text = UIPageType.Console.ToString() Then
                TabWarningLevel = True
            End If
        End If

        ' A default tab that will be hidden blocks OK and shows the error beside lblTabVisibility.
        If TabWarningLevel Then
            errTabs.SetError(lblTabVisibility, My.Resources.Resources.DefaultTabMustBeVisible1)
            OKAllowed = False
        Else
            errTabs.Clear()
        End If

        If chkPasswordRequired.Checked Then
            If txtPassword1.Text.Trim() = "" Then
                OKAllowed = False
            Else
                ' The second box is required only when locking, since it is hidden in unlock mode.
                If txtPassword2.Text.Trim() = "" And mProjectSettings.UILocked Then
                    OKAllowed = False
                End If
            End If
        End If

        cmdOK.Enabled = OKAllowed

    End Sub
    ''' <summary>
    ''' Runs only on OK, after UpdateButtons has ensured the required password fields are non-blank;
    ''' returning False after showing a message keeps the dialog open.
    ''' </summary>
    Private Function ValidateMe() As Boolean
        If mProjectSettings.UILocked Then
            If chkPasswordRequired.Checked Then
                ' Compared untrimmed, so entries differing only in spaces fail here or at the
                ' space check next.
                If txtPassword1.Text <> txtPassword2.Text Then
                    CommonFunctions.MessageBox2(mParent.AppTitle, My.Resources.Resources.PasswordsDoNotMatch, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", "")
                    Return False
                End If
                ' Leading or trailing spaces are refused so that the Trim in UpdateObjects and in
                ' the unlock check leaves the typed password unchanged.
                If (txtPassword1.Text.StartsWith(" ", StringComparison.OrdinalIgnoreCase) OrElse txtPassword1.Text.EndsWith(" ", StringComparison.OrdinalIgnoreCase)) OrElse (txtPassword2.Text.StartsWith(" ", StringComparison.OrdinalIgnoreCase) OrElse txtPassword2.Text.EndsWith(" ", StringComparison.OrdinalIgnoreCase)) Then
                    CommonFunctions.MessageBox2(mParent.AppTitle, My.Resources.Resources.PasswordStartsOrEndsWithSpace, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", "")
                    Return False
                End If
            End If
        End If

        ' Unlocking verifies the typed password by hashing its trimmed text with
        ' CommonFunctions.HashText and comparing the result to the stored hash, never to a plain
        ' password.
        If mProjectSettings.UILocked = False Then
            If chkPasswordRequired.Checked Then
                'check if password correct
                If CommonFunctions.HashText(txtPassword1.Text.Trim) <> mProjectSettings.UILockPasswordHash Then
                    CommonFunctions.MessageBox2(mParent.AppTitle, My.Resources.Resources.PasswordNotCorrect, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", "")
                    Return False
                End If
            End If
        End If
        Return True

    End Function
    Private Sub UpdateObjects()
        With mLockUnlock
            ' An unchecked password box yields an empty Password regardless of what was typed.
            If chkPasswordRequired.Checked Then
                .Password = txtPassword1.Text.Trim
            Else
                .Password = ""
            End If
            .WorkspaceModeChecked = chkWorkspaceMode.Checked
            .WorkspacePropertiesChecked = chkWorkspaceProperties.Checked
            .EditorReadOnlyChecked = chkEditorReadOnly.Checked
            .BinarySettingChecked = chkBinarySetting.Checked
            .OpenInSettingsChecked = chkOpenInSetting.Checked
            .EditorVisibilityChecked = chkEditorVisibility.Checked
            .WorkspaceVisibilityChecked = chkWorkspaceVisibility.Checked
            .OutputVisibilityChecked = chkOutputVisibility.Checked
            .ConsoleVisibilityChecked = chkConsoleVisibility.Checked
            ' Converts the selected item back to UIPageType by name, the reverse of the ToString
            ' calls in Setup.
            .DefaultRunTab = CommonFunctions.ParseEnum(Of UIPageType)(cmbDefaultTab.Text)
        End With
    End Sub

    ''' <summary>
    ''' Validation comes first so UpdateObjects and OKPressed only record accepted input; a failed
    ''' check leaves the form open for correction.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If ValidateMe() Then
            UpdateObjects()
            OKPressed = True
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' This and the handlers below only re-run UpdateButtons, so the OK state, password fields and
    ''' tab warning track each edit.
    ''' </summary>
    Private Sub chkPasswordRequired_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPasswordRequired.CheckedChanged
        UpdateButtons()
    End Sub

    Private Sub chkEditorVisability_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEditorVisibility.CheckedChanged
        UpdateButtons()
    End Sub

    Private Sub chkWorkspaceVisability_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWorkspaceVisibility.CheckedChanged
        UpdateButtons()
    End Sub

    Private Sub chkOutputVisability_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOutputVisibility.CheckedChanged
        UpdateButtons()
    End Sub

    Private Sub chkConsoleVisability_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConsoleVisibility.CheckedChanged
        UpdateButtons()
    End Sub


    Private Sub chkWorkspaceMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWorkspaceMode.CheckedChanged
        UpdateButtons()
    End Sub

    Private Sub chkEditorReadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEditorReadOnly.CheckedChanged
        UpdateButtons()

    End Sub

 
    Private Sub txtPassword1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword1.TextChanged
        UpdateButtons()

    End Sub

    Private Sub txtPassword2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword2.TextChanged
        UpdateButtons()

    End Sub

 
    Private Sub cmbDefaultTab_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDefaultTab.SelectedIndexChanged
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' When locking, applies the strictest preset: all restrictions, hide the editor and require a
    ''' password; a default tab of Editor is switched to None, since a hidden default tab would
    ''' block OK. When unlocking, checks every box to lift all restrictions and show all panes.
    ''' Changes on boxes with handlers re-run UpdateButtons, so OK stays disabled until any required
    ''' password is typed.
    ''' </summary>
    Private Sub lnkSecureMe_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkQuickSecurity.LinkClicked
        If mProjectSettings.UILocked Then
            chkWorkspaceMode.Checked = True
            chkWorkspaceProperties.Checked = True
            chkEditorReadOnly.Checked = True
            chkBinarySetting.Checked = True
            chkOpenInSetting.Checked = True
            chkEditorVisibility.Checked = True
            chkPasswordRequired.Checked = True
            If cmbDefaultTab.Text = UIPageType.Editor.ToString() Then
                cmbDefaultTab.Text = UIPageType.None.ToString()
            End If
        Else
            ' Unlike the lock branch above, this branch also checks Workspace, Output and Console
            ' visibility, which the lock preset leaves as they were.
            chkWorkspaceMode.Checked = True
            chkWorkspaceProperties.Checked = True
            chkEditorReadOnly.Checked = True
            chkBinarySetting.Checked = True
            chkOpenInSetting.Checked = True
            chkEditorVisibility.Checked = True
            chkWorkspaceVisibility.Checked = True
            chkOutputVisibility.Checked = True
            chkConsoleVisibility.Checked = True

        End If

    End Sub
End Class
