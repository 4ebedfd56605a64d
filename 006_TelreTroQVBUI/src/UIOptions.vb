' Runs the modal options dialog that edits the user-interface, project, workspace and compiler
' settings, the reference list and the default imported namespaces for a UIManager. ShowMe stores
' the objects it is given in fields, and Setup binds them to property grids and fills the
' reference list view. Each Tag in that list holds its ReferenceEntry. Every change handler sets a
' dirty flag where one applies and then calls UpdateDisplay for the affected tab, which refreshes
' the preview, the button states and the ErrorProvider notices. When OK is pressed, UpdateObjects
' repairs tab visibility, writes the checkbox and dirty states back and rebuilds the reference
' dictionary from the list, and ShowMe then returns CopyMe copies through its parameters.
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Common.CommonFunctions
Imports TelreTro.QVB.UI.Support
Imports TelreTro.QVB.UI.CodeEditor


''' <summary>
''' ShowMe is the only entry point; the remaining methods are private helpers and event handlers
''' that run while the dialog is open.
''' </summary>
Friend Class UIOptions

#Region "Class Level Variables and Types"

#Region "Class Constants and Types"

    ''' <summary>
    ''' Values 0 to 5 are used directly as tab indexes in Setup, while All (6) is no tab and only
    ''' tells UpdateDisplay to refresh every section.
    ''' </summary>
    Friend Enum OptionsTab
        UserInterface = 0
        Project = 1
        Workspace = 2
        Compiler = 3
        References = 4
        Namespaces = 5
        All = 6
    End Enum

    ''' <summary>
    ''' Handed to UIModifyReferences.ShowMe to pick the dialog mode; only Edit makes
    ''' AddEditReference read the selected list item.
    ''' </summary>
    Friend Enum ModifyType
        AddSingle = 0
        AddCommon = 1
        Edit = 2
    End Enum

    ''' <summary>
    ''' Assigned as the Name of the preview editor in AddSampleRTB.
    ''' </summary>
    Private Const TXT_RTBSAMPLENAME As String = "rtbSample"

#End Region

#Region "Class Level Variables"

    ''' <summary>
    ''' Supplies the icon, the application title for ErrorBox, the SupportToolOptions lockout flags
    ''' and the reference paths used to target entries.
    ''' </summary>
    Private mParent As UIManager

    Private mUISettings As UISettings

    Private mProjectSettings As ProjectSettings

    Private mCompilerSettings As CompilerSettings

    Private mWorkspaceSettings As WorkspaceSettings

    ''' <summary>
    ''' Filled from the caller at open; UpdateObjects clears it and refills it from the list view
    ''' items on OK.
    ''' </summary>
    Private mReferences As ReferenceDictionary

    ''' <summary>
    ''' Set by add, edit, remove and reset; it only controls the "save as default" notice on the
    ''' references tab.
    ''' </summary>
    Private mReferencesDirty As Boolean = False

    ''' <summary>
    ''' Set when editor-category properties, a theme or a reset change the editor look; UpdateUI
    ''' uses it to decide whether to show the forced-update notice.
    ''' </summary>
    Private mEditorUIDirty As Boolean = False

    ''' <summary>
    ''' Copied into ProjectSettingsDirty on OK, and it also drives the project "save as default"
    ''' notice.
    ''' </summary>
    Private mProjectSettingsDirty As Boolean = False

    ''' <summary>
    ''' Copied into WorkspaceSettingsDirty on OK, and it also drives the workspace "save as default"
    ''' notice.
    ''' </summary>
    Private mWorkspaceSettingsDirty As Boolean = False

    ''' <summary>
    ''' Set when a changed workspace property held a Font, which shows the slow-font notice.
    ''' </summary>
    Private mWorkspaceFontChanged As Boolean = False

    Private mThemes As UIThemes

    ''' <summary>
    ''' Captured in ShowMe before any grid edit, so FindVisibleTab prefers the tab that was current
    ''' when the dialog opened.
    ''' </summary>
    Private mOriginalCurrentTab As UIPageType

    ''' <summary>
    ''' Preview editor created with the form, docked into pnlRTB by AddSampleRTB and restyled from
    ''' mUISettings by UpdateUI.
    ''' </summary>
    Private rtbSample As CodeRTB = New CodeRTB
#End Region

#End Region

#Region "Constructors"

#End Region

#Region "Methods - Private"


#Region "Sub class methods"

    ''' <summary>
    ''' Set only by cmdOK_Click, after UpdateObjects has run; ShowMe reads it once ShowDialog
    ''' returns.
    ''' </summary>
    Private OKPressed As Boolean = False

    ''' <summary>
    ''' The save-as-default and format-on-change flags are cleared first, so the dialog's
    ''' checkboxes, which start unchecked, are the only source for them when UpdateObjects writes
    ''' them back. SkipTabChecks stays True while editing and is set back to False only by
    ''' UpdateObjects. On OK the result is True. UISettings is ByRef, so the caller receives the
    ''' copy.
    ''' </summary>
    Friend Function ShowMe(ByVal parent As UIManager, ByVal OptionsStartTab As OptionsTab, ByRef UISettings As UISettings, ByVal ProjectSettings As ProjectSettings, ByVal CompilerSettings As CompilerSettings, _
    ByVal WorkspaceSettings As WorkspaceSettings, ByVal References As ReferenceDictionary) As Boolean

        ' Targets are set before Setup so that the path and validity texts AddReference reads
        ' reflect the current reference paths.
        References.SetTargets(parent.QVBManager.ReferencePaths)
        mParent = parent
        mUISettings = UISettings
        mUISettings.FormatOnPropertyChange = False

        mUISettings.SaveReferencesAsDefault = False
        ' The theme table is built from the incoming settings, and GetThemeSettings later applies
        ' a theme on top of the settings in use.
        mThemes = New UIThemes(UISettings)

        ' Recorded before the grid can change CurrentTab, so that fallback messages and repairs
        ' aim at the tab the user had open.
        mOriginalCurrentTab = ProjectSettings.CurrentTab
        mProjectSettings = ProjectSettings
        mProjectSettings.SkipTabChecks = True

        mWorkspaceSettings = WorkspaceSettings
        mWorkspaceSettings.SaveWorkspaceSettingsAsDefault = False

        mCompilerSettings = CompilerSettings

        mReferences = References
        Setup(OptionsStartTab)

        parent.ProgressEnd(My.Resources.OptionsClosed)
        ' Blocks until cmdOK_Click calls Close or the dialog is dismissed another way; in the
        ' second case OKPressed stays False.
        Me.ShowDialog()

        ' Copies are returned instead of the edited objects, so later edits by the caller do not
        ' reach the instances the grids were bound to.
        If OKPressed Then
            UISettings = mUISettings.CopyMe
            ProjectSettings = mProjectSettings.CopyMe
            CompilerSettings = mCompilerSettings.CopyMe
            WorkspaceSettings = mWorkspaceSettings.CopyMe
            References = mReferences.CopyMe
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Order matters here: controls are filled first and the dirty flags are cleared afterwards, so
    ''' loading does not count as a user change. The lockout flags are applied before the final
    ''' UpdateDisplay(All), which sets the notices and button states.
    ''' </summary>
    Private Sub Setup(ByVal OptionsStartTab As OptionsTab)


        Icon = mParent.UI.Icon
        AddSampleRTB()
        cmbTheme.Items.Clear()
        For Each s As String In mThemes.Keys
            cmbTheme.Items.Add(s)
        Next
        ' UpdateTheme only acts when the combo text is a key in mThemes, so this label alone does
        ' not apply any theme.
        cmbTheme.Text = My.Resources.CurrentSettings
        mEditorUIDirty = False
        chkFormatOnPropertChange.Checked = False

        ppgProject.SelectedObject = mProjectSettings
        ppgProject.Update()
        ppgWorkspace.SelectedObject = mWorkspaceSettings
        ppgWorkspace.Update()

        ppgCompiler.SelectedObject = mCompilerSettings
        ppgCompiler.Update()

        lstReferences.BeginUpdate()
        ' A missing or empty dictionary leaves the list empty, and UpdateReferences then shows
        ' pnlInfo2 instead.
        If mReferences IsNot Nothing AndAlso mReferences.Count > 0 Then
            For Each entry As ReferenceEntry In mReferences.Values
                AddReference(entry)
            Next
            ' Selecting the first row lets the Properties button, and for non-required entries
            ' Edit and Remove, start enabled.
            If lstReferences.Items.Count > 0 Then lstReferences.Items(0).Selected = True
        End If

        mEditorUIDirty = False
        mWorkspaceSettingsDirty = False
        mWorkspaceFontChanged = False
        mReferencesDirty = False
        lstReferences.EndUpdate()

        ' Centers the info panel over the list. For example, a list at Left 10 with Width 300 and
        ' a panel 100 wide gives 10 + (300 - 100) / 2 = 110.
        pnlInfo2.Left = CInt(lstReferences.Left + (lstReferences.Width - pnlInfo2.Width) / 2)
        pnlInfo2.Top = CInt(lstReferences.Top + (lstReferences.Height - pnlInfo2.Height) / 2)

        ' Any value from 0 to 5 selects that tab. All (6) or anything outside that range falls
        ' back to the first tab.
        If OptionsStartTab >= 0 And OptionsStartTab < 6 Then
            tabOptions.SelectedIndex = OptionsStartTab
        Else
            tabOptions.SelectedIndex = 0
        End If

        ' Each SupportToolOptions flag locks one section. OptionsFormLocked also disables OK and
        ' Reset, and UpdateDisplay re-applies that after every refresh.
        With mParent.SupportToolOptions
            If .DisableCodeFormatting Then
                chkFormatOnPropertChange.Checked = False
                chkFormatOnPropertChange.Enabled = False
            End If
            If .DisableUIOptions Then
                ppgUI.Enabled = False
                cmbTheme.Enabled = False
                chkFormatOnPropertChange.Enabled = False
            End If
            If .DisableProjectOptions Then
                ppgProject.Enabled = False
            End If
            If .DisableWorkspaceOptions Then
                ppgWorkspace.Enabled = False
                chkSaveWorkspaceSettingsAsDefault.Enabled = False
            End If
            If .DisableCompilerOptions Then
                ppgCompiler.Enabled = False
            End If
            If .DisableReferenceOptions Then
                lstReferences.Enabled = False
                chkSaveReferencesAsDefault.Enabled = False
                cmdAddReference.Enabled = False
                cmdEditReference.Enabled = False
                cmdRemoveReference.Enabled = False
            End If
            If .DisableNamespaceOptions Then
                txtNamespaces.ReadOnly = True
            End If

            If .OptionsFormLocked Then
                cmdOK.Enabled = False
                cmdResetToDefaults.Enabled = False
            End If
        End With

        ResizeReferenceColumns()

        ' The Workspace page is removed after the start tab index was chosen, so later tabs shift
        ' down one position in the tab control.
        If mParent.SupportToolOptions.DisableWorkspaceOptions Then
            tabOptions.TabPages.Remove(tabWorkspace)
        End If

        UpdateDisplay(OptionsTab.All)

    End Sub

    ''' <summary>
    ''' Rows are keyed by KeyName, and an entry whose key is already listed is skipped with -1, so
    ''' the list never holds duplicate keys. Otherwise the new row's index is returned. The columns
    ''' are title, required text, validity and path. Tag keeps the entry for UpdateObjects and the
    ''' dialogs. Non-required rows are drawn in gray text.
    ''' </summary>
    Private Function AddReference(ByVal referenceEntry As ReferenceEntry) As Integer
        If Not lstReferences.Items.ContainsKey(referenceEntry.KeyName) Then
            Dim lvi As ListViewItem = lstReferences.Items.Add(referenceEntry.KeyName, referenceEntry.FileTitle, 0)
            lvi.SubItems.Add(referenceEntry.IsRequiredText)
            lvi.SubItems.Add(referenceEntry.ValidityText)
            lvi.SubItems.Add(referenceEntry.PathText)
            lvi.Tag = referenceEntry
            If referenceEntry.Requirement <> ReferenceRequirement.Required Then
                lvi.ForeColor = SystemColors.GrayText
                lvi.SubItems(1).ForeColor = SystemColors.GrayText
            Else
                lvi.ForeColor = SystemColors.WindowText
            End If
            lvi.ToolTipText = referenceEntry.RequirementText
            Return lvi.Index
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Each column takes the wider of its content width and its header width. For example, content
    ''' that needs 80 pixels under a header that needs 120 gives 120.
    ''' </summary>
    Private Sub ResizeReferenceColumns()
        For Each ch As ColumnHeader In lstReferences.Columns
            ch.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            Dim w1 As Integer = ch.Width
            ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            Dim w2 As Integer = ch.Width
            ch.Width = Math.Max(w1, w2)
        Next

    End Sub

    ''' <summary>
    ''' Each Update* helper acts only when given its own tab or All, so a single call refreshes just
    ''' what changed. Exceptions are shown through ErrorBox instead of escaping an event handler.
    ''' </summary>
    Private Sub UpdateDisplay(ByVal OptionsTab As OptionsTab)
        Try
            UpdateUI(OptionsTab)
            UpdateProject(OptionsTab)
            UpdateWorkspace(OptionsTab)
            UpdateCompiler(OptionsTab)
            UpdateReferences(OptionsTab)
            UpdateNamespaces(OptionsTab)
            With mParent.SupportToolOptions
                If .OptionsFormLocked Then
                    cmdOK.Enabled = False
                    cmdResetToDefaults.Enabled = False
                End If
            End With

        Catch ex As Exception
            ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The preview copies every editor font and color and is reformatted, and the namespace box
    ''' uses the editor font name at size 10. The notice appears only when the editor look changed,
    ''' auto-format is on and format-on-change is unchecked. Re-assigning ppgUI.SelectedObject
    ''' matters after UpdateTheme swaps mUISettings for a new instance.
    ''' </summary>
    Private Sub UpdateUI(ByVal OptionsTab As OptionsTab)
        If OptionsTab = OptionsTab.All Or OptionsTab = OptionsTab.UserInterface Then
            With mUISettings
                rtbSample.Font = .EditorFont
                rtbSample.TabChars = .EditorTabChars
                rtbSample.ForeColor = .EditorForeColor
                rtbSample.BackColor = .EditorBackColor
                rtbSample.KeyWordColor = .EditorKeywordColor
                rtbSample.CommentColor = .EditorCommentColor
                rtbSample.QuoteColor = .EditorQuoteColor
                rtbSample.ErrorColor = .EditorErrorColor
                rtbSample.ErrorBackColor = .EditorErrorBackColor
                rtbSample.BracketsColor = .EditorBracketsColor
            End With
            Using f As Font = New Font(mUISettings.EditorFont.Name, 10)
                txtNamespaces.Font = FixFont(f)
            End Using
            rtbSample.FormatAll()
            ppgUI.SelectedObject = mUISettings
            ppgUI.Update()
            If mEditorUIDirty And mUISettings.AutoFormatEnabled And Not chkFormatOnPropertChange.Checked Then
                SetNotice(errUI, My.Resources.ForceEditorUpdateMessage)
            Else
                ClearNotice(errUI)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tab problems are collected into one message with lines joined by vbCrLf. For example, all
    ''' tabs hidden plus CurrentTab set to None gives two lines. The suggested tab comes from
    ''' FindVisibleTab(mOriginalCurrentTab), which is the same choice UpdateObjects makes on OK.
    ''' </summary>
    Private Sub UpdateProject(ByVal OptionsTab As OptionsTab)
        If OptionsTab = OptionsTab.All Or OptionsTab = OptionsTab.Project Then
            With mProjectSettings
                ppgProject.SelectedObject = mProjectSettings
                ppgProject.Update()

                If Not chkSaveProjectSettingsAsDefault.Checked And mProjectSettingsDirty Then
                    SetNotice(errProject, My.Resources.ProjectSaveDefaultMessage)
                Else
                    ClearNotice(errProject)
                End If
                Dim msg As String = ""
                If Not ProjectSettings.CheckTabsVisible(.EditorVisible, .WorkspaceVisible, .OutputVisible, .ConsoleVisible) Then
                    If msg <> "" Then msg &= vbCrLf
                    msg &= My.Resources.AtLeastOneTabMustBeVisible
                End If
                If .DefaultRunTab <> UIPageType.None Then
                    If Not .CheckTabsOk(.DefaultRunTab) Then
                        If msg <> "" Then msg &= vbCrLf
                        msg &= My.Resources.DefaultTabMustBeVisible
                    End If
                End If
                If .CurrentTab <> UIPageType.None Then
                    If Not .CheckTabsOk(.CurrentTab) Then
                        If msg <> "" Then msg &= vbCrLf
                        msg &= String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.CurrentTabMustBeVisible, FindVisibleTab(mOriginalCurrentTab).ToString)
                    End If
                End If
                If .CurrentTab = UIPageType.None Then
                    If msg <> "" Then msg &= vbCrLf
                    msg &= String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.CurrentTabCannotBeNone, FindVisibleTab(mOriginalCurrentTab).ToString)
                End If
                If msg <> "" Then
                    SetNotice(errProjectValue, msg)
                Else
                    ClearNotice(errProjectValue)
                End If
                ' The project save-as-default checkbox is locked here, not in Setup, so it is
                ' locked again on every project refresh.
                If mParent.SupportToolOptions.DisableProjectOptions Then
                    chkSaveProjectSettingsAsDefault.Enabled = False
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' The save-as-default notice shows only when workspace settings changed and the box is
    ''' unchecked. The font notice stays until the dialog closes, because nothing clears
    ''' mWorkspaceFontChanged after Setup.
    ''' </summary>
    Private Sub UpdateWorkspace(ByVal OptionsTab As OptionsTab)
        If OptionsTab = OptionsTab.All Or OptionsTab = OptionsTab.Workspace Then
            With mWorkspaceSettings
                ppgWorkspace.SelectedObject = mWorkspaceSettings
                ppgWorkspace.Update()
                If Not chkSaveWorkspaceSettingsAsDefault.Checked And mWorkspaceSettingsDirty Then
                    SetNotice(errWorkspace, My.Resources.WorkspaceSaveDefaultMessage)
                Else
                    ClearNotice(errWorkspace)
                End If
            End With
            If mWorkspaceFontChanged Then
                SetNotice(errWorkspaceFont, My.Resources.WorkspcaceFontSlowMessage)
            Else
                ClearNotice(errWorkspaceFont)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Choosing C# turns off AutoFormatEnabled on the UI settings right away, as a side effect of
    ''' refreshing, and switches the namespace hint to the C# wording. UpdateObjects repeats the
    ''' auto-format change on OK.
    ''' </summary>
    Private Sub UpdateCompiler(ByVal OptionsTab As OptionsTab)
        If OptionsTab = OptionsTab.All Or OptionsTab = OptionsTab.Compiler Then
            ppgCompiler.SelectedObject = mCompilerSettings
            ppgCompiler.Update()
            If mCompilerSettings.CompilerType = QVBCompilerType.CSharp Then
                mUISettings.AutoFormatEnabled = False
                SetNotice(errCompiler, My.Resources.CSharpMessage)
                lblInfo3.Text = String.Format(Globalization.CultureInfo.CurrentCulture, _
                      My.Resources.NamespaceInfo, My.Resources.NamespaceCSharp)
            Else
                ClearNotice(errCompiler)
                lblInfo3.Text = String.Format(Globalization.CultureInfo.CurrentCulture, _
                    My.Resources.NamespaceInfo, My.Resources.NamespaceVB)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edit and Remove are enabled only when the selected row's required column equals the "No"
    ''' resource text, which means non-required entries only, and only when reference options are
    ''' not locked. Properties needs nothing but a selection. Add and Common depend only on the
    ''' lock. The context-menu items follow the same states.
    ''' </summary>
    Private Sub UpdateReferences(ByVal OptionsTab As OptionsTab)
        If OptionsTab = OptionsTab.All Or OptionsTab = OptionsTab.References Then
            Dim lvEnabled As Boolean = False
            Dim removeButtonEnabled As Boolean = False
            Dim editButtonEnabled As Boolean = False
            Dim propButtonEnabled As Boolean = False
            Dim addButtonEnabled As Boolean = False
            Dim commonButtonEnabled As Boolean = False
            If lstReferences.Items.Count > 0 Then
                lvEnabled = True
            End If
            If lstReferences.SelectedItems.Count > 0 And _
            Not mParent.SupportToolOptions.DisableReferenceOptions Then
                If lstReferences.SelectedItems(0).SubItems(1).Text = My.Resources.No Then
                    editButtonEnabled = True
                    removeButtonEnabled = True
                End If
            End If
            ' Add and Common need no selection, but Properties needs one.
            If lstReferences.SelectedItems.Count > 0 Then
                propButtonEnabled = True
            End If
            If Not mParent.SupportToolOptions.DisableReferenceOptions Then
                addButtonEnabled = True
                commonButtonEnabled = True
            End If

            ' The list's Enabled state depends on the item count alone, so an empty list is
            ' disabled and a non-empty one is enabled.
            lstReferences.Enabled = lvEnabled
            cmdAddReference.Enabled = addButtonEnabled
            cmdCommon.Enabled = commonButtonEnabled
            cmdRemoveReference.Enabled = removeButtonEnabled
            cmdEditReference.Enabled = editButtonEnabled
            cmdProperties.Enabled = propButtonEnabled

            mnuReferencesEdit.Enabled = editButtonEnabled
            mnuReferencesRemove.Enabled = removeButtonEnabled
            mnuReferencesProperties.Enabled = propButtonEnabled

            ' Because lvEnabled follows the item count, the info panel is visible exactly when the
            ' list is empty.
            If Not lstReferences.Enabled And lstReferences.Items.Count <= 0 Then
                pnlInfo2.Visible = True
            Else
                pnlInfo2.Visible = False
            End If


            If Not chkSaveReferencesAsDefault.Checked And mReferencesDirty Then
                SetNotice(errReferences, My.Resources.ReferenceSaveDefaultMessage)
            Else
                ClearNotice(errReferences)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reloads the text box from the stored settings, which replaces unsaved typing; only Setup and
    ''' ResetToDefaults pass All, and no caller passes Namespaces.
    ''' </summary>
    Private Sub UpdateNamespaces(ByVal OptionsTab As OptionsTab)
        If OptionsTab = OptionsTab.All Or OptionsTab = OptionsTab.Namespaces Then
            txtNamespaces.Text = mUISettings.DefaultImportedNamespaces
        End If
    End Sub

    ''' <summary>
    ''' The font and tab width set here are overwritten by the next UpdateUI. AcceptsTab ends up
    ''' False because the later assignment wins. ReadOnly keeps the sample text fixed, and FormatAll
    ''' only colors it.
    ''' </summary>
    Private Sub AddSampleRTB()
        pnlRTB.Controls.Add(rtbSample)
        With rtbSample
            .BringToFront()
            .Name = TXT_RTBSAMPLENAME
            .WordWrap = False
            .Visible = True
            .BackColor = SystemColors.Window
            .Dock = DockStyle.Fill
            .AcceptsTab = True
            .Font = New Font("Consolas", 9.75!)
            .HideSelection = False
            .ScrollBars = RichTextBoxScrollBars.ForcedBoth
            .TabIndex = 1
            .TabChars = 4
            .ReadOnly = True
            .TabStop = True
            .AcceptsTab = False
            .Text = My.Resources.EditorSampleText
        End With
    End Sub

    ''' <summary>
    ''' UpdateObjects runs before OKPressed is set and Close is called, so ShowMe copies the final
    ''' values.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If ValidateMe() Then
            UpdateObjects()
            OKPressed = True
            Close()
        End If
    End Sub

    ''' <summary>
    ''' On OK this writes the dialog state into the held objects and enforces the tab rules that
    ''' UpdateProject only reported. For example, with all four tabs hidden, the Console is made
    ''' visible and current. A default run tab that is not usable becomes None. The reference
    ''' dictionary is rebuilt in list order, and the unique list keys keep Add from meeting a
    ''' duplicate key.
    ''' </summary>
    Private Sub UpdateObjects()
        With mUISettings
            If mCompilerSettings.CompilerType = QVBCompilerType.CSharp Then
                mUISettings.AutoFormatEnabled = False
            End If
            .FormatOnPropertyChange = chkFormatOnPropertChange.Checked
            .SaveReferencesAsDefault = chkSaveReferencesAsDefault.Checked
        End With
        With mProjectSettings
            If Not .CheckTabsVisible(.EditorVisible, .WorkspaceVisible, .OutputVisible, .ConsoleVisible) Then
                .ConsoleVisible = True
                .CurrentTab = UIPageType.Console
            End If
            If Not .CheckTabsOk(.DefaultRunTab) Then
                .DefaultRunTab = UIPageType.None
            End If
            If Not .CheckTabsOk(.CurrentTab) Then
                .CurrentTab = FindVisibleTab(mOriginalCurrentTab)
            End If
            .ProjectSettingsDirty = mProjectSettingsDirty
            .SaveProjectSettingsAsDefault = chkSaveProjectSettingsAsDefault.Checked
            .SkipTabChecks = False
        End With


        With mWorkspaceSettings
            .WorkspaceSettingsDirty = mWorkspaceSettingsDirty
            .SaveWorkspaceSettingsAsDefault = chkSaveWorkspaceSettingsAsDefault.Checked
        End With
        With mReferences
            .Clear()
            If lstReferences.Items.Count > 0 Then
                For Each lvi As ListViewItem In lstReferences.Items
                    Dim ref As ReferenceEntry = CType(lvi.Tag, ReferenceEntry)
                    .Add(ref.KeyName, ref)
                Next
            End If
        End With
        ' Namespaces are trimmed, extra lines are removed and the lines are sorted before they are
        ' stored.
        Dim ns As String = RemoveExtraLines(txtNamespaces.Text.Trim)
        ns = SortTextLines(ns)
        mUISettings.DefaultImportedNamespaces = ns

    End Sub

    ''' <summary>
    ''' Tries the requested tab, then Editor, Workspace, Output and Console. For example, if the
    ''' requested tab is Output and Output and Editor are hidden but Workspace is shown, the result
    ''' is Workspace. Console is returned even when it fails the check.
    ''' </summary>
    Private Function FindVisibleTab(ByVal checkThisTab As UIPageType) As UIPageType
        If mProjectSettings.CheckTabsOk(checkThisTab) Then Return checkThisTab
        If mProjectSettings.CheckTabsOk(UIPageType.Editor) Then Return UIPageType.Editor
        If mProjectSettings.CheckTabsOk(UIPageType.Workspace) Then Return UIPageType.Workspace
        If mProjectSettings.CheckTabsOk(UIPageType.Output) Then Return UIPageType.Output
        If mProjectSettings.CheckTabsOk(UIPageType.Console) Then Return UIPageType.Console
        Return UIPageType.Console
    End Function

    ''' <summary>
    ''' Gate for cmdOK_Click; as written it accepts every state, so OK always proceeds to
    ''' UpdateObjects.
    ''' </summary>
    Private Function ValidateMe() As Boolean

        Return True
    End Function

    Private Shared Sub DoColor(ByRef CurrentColorSetting As Color)
        CurrentColorSetting = GetColor(CurrentColorSetting)

    End Sub

    ''' <summary>
    ''' Selects the row that moved into the removed row's index, or the new last row. For example,
    ''' removing index 4 from five rows leaves four, so index 3 is selected. With no selection,
    ''' SelectedItems(0) throws and ErrorBox reports it. The Finally block refreshes the buttons in
    ''' either case.
    ''' </summary>
    Private Sub RemoveReference()
        Try
            Dim nextIndex As Integer = lstReferences.SelectedItems(0).Index
            lstReferences.Items(nextIndex).Remove()
            If lstReferences.Items.Count > nextIndex Then
                lstReferences.Items(nextIndex).Selected = True
            ElseIf lstReferences.Items.Count > 0 Then
                lstReferences.Items(lstReferences.Items.Count - 1).Selected = True
            End If
            mReferencesDirty = True
        Catch ex As Exception
            ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            UpdateDisplay(OptionsTab.References)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog gets every listed reference so it can see what is already present.
    ''' SelectedItems(0) is read only for Edit, so only Edit requires a selection.
    ''' </summary>
    Private Sub AddEditReference(ByVal ModifyType As ModifyType)
        Dim uiRefs As New UIReferences
        Try
            For Each lvi As ListViewItem In lstReferences.Items
                Dim ref As ReferenceEntry = CType(lvi.Tag, ReferenceEntry)
                uiRefs.CurrentReferences.Add(ref.KeyName, ref)
            Next
            ' For Edit, the selected row is remembered now but removed only after the dialog
            ' returns a replacement, so a dialog that returns Nothing leaves it in place.
            Dim rli As ListViewItem = Nothing
            Dim fileName As String = ""
            If ModifyType = ModifyType.Edit Then
                rli = lstReferences.SelectedItems(0)
                fileName = CType(rli.Tag, ReferenceEntry).FileName
            End If
            Dim modifyRef As UIModifyReferences = New UIModifyReferences
            Using modifyRef
                uiRefs = modifyRef.ShowMe(mParent, uiRefs, fileName, ModifyType)
            End Using

            ' A Nothing result skips the list update and leaves mReferencesDirty unchanged.
            If uiRefs IsNot Nothing Then
                lstReferences.BeginUpdate()
                If uiRefs.SingleReference IsNot Nothing Then
                    If ModifyType = ModifyType.Edit Then
                        ' The old row is removed before AddReference runs, so an edited entry that
                        ' keeps its KeyName is re-added and not skipped as a duplicate.
                        rli.Remove()
                    End If
                    ' Retargeting with the current reference paths before AddReference keeps the
                    ' path and validity columns consistent with the entries loaded in ShowMe.
                    uiRefs.SingleReference.SetTarget(mParent.QVBManager.ReferencePaths)
                    Dim index As Integer = AddReference(uiRefs.SingleReference)
                    SelectLastItem(lstReferences)
                End If
                lstReferences.EndUpdate()
                ResizeReferenceColumns()
                mReferencesDirty = True
            End If

        Catch ex As Exception
            ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            UpdateDisplay(OptionsTab.References)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as AddEditReference but in AddCommon mode. Each returned entry is
    ''' retargeted and passed to AddReference, which skips keys already listed. The dirty flag is
    ''' set whenever the dialog returns a non-Nothing result, even if nothing new was added.
    ''' </summary>
    Private Sub AddCommonReferences()
        Dim uiRefs As New UIReferences
        Try
            For Each lvi As ListViewItem In lstReferences.Items
                Dim ref As ReferenceEntry = CType(lvi.Tag, ReferenceEntry)
                uiRefs.CurrentReferences.Add(ref.KeyName, ref)
            Next
            Dim modifyRef As UIModifyReferences = New UIModifyReferences
            Using modifyRef
                uiRefs = modifyRef.ShowMe(mParent, uiRefs, "", ModifyType.AddCommon)
            End Using

            If uiRefs IsNot Nothing Then
                lstReferences.BeginUpdate()
                If uiRefs.CurrentReferences IsNot Nothing AndAlso uiRefs.CurrentReferences.Count > 0 Then
                    For Each ref As ReferenceEntry In uiRefs.CurrentReferences.Values
                        ref.SetTarget(mParent.QVBManager.ReferencePaths)
                        Dim index As Integer = AddReference(ref)
                        SelectLastItem(lstReferences)
                    Next
                End If
                lstReferences.EndUpdate()
                ResizeReferenceColumns()
                mReferencesDirty = True
            End If

        Catch ex As Exception
            ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            UpdateDisplay(OptionsTab.References)
        End Try
    End Sub

    Private Shared Sub ClearNotice(ByVal ErrorProvider As System.Windows.Forms.ErrorProvider)
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' SetControl picks the control the icon sits beside and its alignment. A provider it does not
    ''' know yields Nothing, and then no notice is shown. The icon is padded 4 pixels from the
    ''' control.
    ''' </summary>
    Private Sub SetNotice(ByVal ErrorProvider As System.Windows.Forms.ErrorProvider, ByVal message As String)
        Dim Placement As Control = Nothing
        Dim Alligmnet As System.Windows.Forms.ErrorIconAlignment = ErrorIconAlignment.MiddleLeft
        SetControl(ErrorProvider, Placement, Alligmnet)
        If Placement IsNot Nothing Then
            ErrorProvider.SetIconPadding(Placement, 4)
            ErrorProvider.SetIconAlignment(Placement, Alligmnet)
            ErrorProvider.SetError(Placement, message)
        End If
    End Sub

    ''' <summary>
    ''' Checkbox notices put the icon on the left, and label notices (project values, workspace
    ''' font, compiler) put it on the right.
    ''' </summary>
    Private Sub SetControl(ByVal ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef Control As System.Windows.Forms.Control, ByRef Alligmnet As System.Windows.Forms.ErrorIconAlignment)
        If ErrorProvider Is errReferences Then
            Control = chkSaveReferencesAsDefault
            Alligmnet = ErrorIconAlignment.MiddleLeft
        ElseIf ErrorProvider Is errProject Then
            Control = chkSaveProjectSettingsAsDefault
            Alligmnet = ErrorIconAlignment.MiddleLeft
        ElseIf ErrorProvider Is errProjectValue Then
            Control = lblProjectSettings
            Alligmnet = ErrorIconAlignment.MiddleRight
        ElseIf ErrorProvider Is errUI Then
            Control = chkFormatOnPropertChange
            Alligmnet = ErrorIconAlignment.MiddleLeft
        ElseIf ErrorProvider Is errWorkspace Then
            Control = chkSaveWorkspaceSettingsAsDefault
            Alligmnet = ErrorIconAlignment.MiddleLeft
        ElseIf ErrorProvider Is errWorkspaceFont Then
            Control = lblWorkspace
            Alligmnet = ErrorIconAlignment.MiddleRight
        ElseIf ErrorProvider Is errCompiler Then
            Control = lblCompiler
            Alligmnet = ErrorIconAlignment.MiddleRight
        Else
            Control = Nothing
            Alligmnet = ErrorIconAlignment.MiddleLeft
        End If

    End Sub

    ''' <summary>
    ''' Each section that is not locked is reset, marked dirty and has its save-as-default box
    ''' ticked, so accepting the dialog stores the defaults. Clearing the references list leaves an
    ''' empty list. The Finally block refreshes every tab, which also reloads the namespace text
    ''' box.
    ''' </summary>
    Private Sub ResetToDefaults()
        Try
            With mParent.SupportToolOptions
                If Not .DisableUIOptions Then
                    ' The default reference array and namespaces are saved before the UI reset and
                    ' put back afterwards, so a UI reset alone does not change them.
                    Dim defaultRerenceArray As ReferenceSaveArray = mUISettings.DefaultReferenceSaveArray
                    Dim defaultNamespaces As String = mUISettings.DefaultImportedNamespaces
                    mUISettings.Reset()
                    mUISettings.DefaultReferenceSaveArray = defaultRerenceArray
                    mUISettings.DefaultImportedNamespaces = defaultNamespaces
                    If mUISettings.AutoFormatEnabled Then
                        chkFormatOnPropertChange.Checked = True
                    End If
                    mEditorUIDirty = True
                    ppgUI.Refresh()
                End If
                If Not .DisableProjectOptions Then
                    mProjectSettings.Reset()
                    chkSaveProjectSettingsAsDefault.Checked = True
                    mProjectSettingsDirty = True
                    ppgProject.Refresh()
                End If
                If Not .DisableWorkspaceOptions Then
                    mWorkspaceSettings.Reset()
                    chkSaveWorkspaceSettingsAsDefault.Checked = True
                    mWorkspaceSettingsDirty = True
                    ppgWorkspace.Refresh()
                End If
                If Not .DisableCompilerOptions Then
                    mCompilerSettings.Reset()
                    ppgCompiler.Refresh()
                End If
                If Not .DisableReferenceOptions Then
                    lstReferences.Items.Clear()
                    chkSaveReferencesAsDefault.Checked = True
                    mReferencesDirty = True
                End If
                If Not .DisableNamespaceOptions Then
                    ' Namespaces return to their property default here, so they are reset only
                    ' when namespace options are not locked.
                    mUISettings.DefaultImportedNamespaces = CStr(GetPropertyDefault(mUISettings, "DefaultImportedNamespaces"))
                End If

            End With
        Catch ex As Exception
            ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            UpdateDisplay(OptionsTab.All)
        End Try
    End Sub

    ''' <summary>
    ''' The dirty flag is set only when the new value differs from the old one. The project tab is
    ''' refreshed in both cases.
    ''' </summary>
    Private Sub ProjectPropertyChanged(ByVal e As PropertyValueChangedEventArgs)
        Try
            If Not e.OldValue.Equals(e.ChangedItem.Value) Then
                mProjectSettingsDirty = True
            End If
            UpdateDisplay(OptionsTab.Project)

        Catch ex As Exception
            ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The refresh runs first. An edited editor-category property then marks the editor dirty and,
    ''' when auto-format is on and the value really changed, ticks format-on-change. Editing any
    ''' Console, Editor or Output property clears the theme selection, so the combo no longer shows
    ''' a theme name.
    ''' </summary>
    Private Sub UIPropertyChanged(ByVal e As PropertyValueChangedEventArgs)
        Try
            UpdateDisplay(OptionsTab.UserInterface)
            If e.ChangedItem.PropertyDescriptor.Category = My.Resources.CategoryEditor Then
                If mUISettings.AutoFormatEnabled Then
                    If Not e.OldValue.Equals(e.ChangedItem.Value) Then
                        chkFormatOnPropertChange.Checked = True
                    End If
                End If
                mEditorUIDirty = True
            End If
            If Not e.ChangedItem.PropertyDescriptor.Category = My.Resources.CategoryConsole AndAlso _
            Not e.ChangedItem.PropertyDescriptor.Category = My.Resources.CategoryEditor AndAlso _
            Not e.ChangedItem.PropertyDescriptor.Category = My.Resources.CategoryOutput Then
            Else
                cmbTheme.SelectedIndex = -1
            End If

        Catch ex As Exception
            ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' A workspace property counts as a font change when its old value is exactly a Font; any real
    ''' value change marks the workspace dirty.
    ''' </summary>
    Private Sub WorkspacePropertyChanged(ByVal e As PropertyValueChangedEventArgs)
        Try
            If Not e.OldValue.Equals(e.ChangedItem.Value) Then
                mWorkspaceSettingsDirty = True
                If e.OldValue.GetType Is GetType(Font) Then
                    mWorkspaceFontChanged = True
                End If
            End If
            UpdateDisplay(OptionsTab.Workspace)

        Catch ex As Exception
            ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the first selected row's entry from its Tag and shows it with the current reference
    ''' paths. Errors, such as an empty selection, go to ErrorBox.
    ''' </summary>
    Private Sub ShowProperties()
        Try
            Dim ref As ReferenceEntry = CType(lstReferences.SelectedItems(0).Tag, ReferenceEntry)
            mParent.ShowReferenceProperties(ref, mParent.QVBManager.ReferencePaths)

        Catch ex As Exception
            ErrorBox(mParent.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' A known theme name replaces mUISettings with a copy of the theme result, so the grid and the
    ''' object ShowMe returns on OK are that new instance. The later UpdateDisplay call re-binds
    ''' ppgUI to it.
    ''' </summary>
    Private Sub UpdateTheme()
        Dim themeName As String = cmbTheme.Text
        If mThemes.ContainsKey(themeName) Then
            Dim s As UISettings = mThemes.GetThemeSettings(themeName, mUISettings)
            mUISettings = s.CopyMe
            chkFormatOnPropertChange.Checked = True
            mEditorUIDirty = True
            UpdateDisplay(OptionsTab.UserInterface)
        End If
    End Sub

#End Region
#Region "Event Handlers"

    Private Sub ppgUI_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ppgUI.PropertyValueChanged
        UIPropertyChanged(e)

    End Sub
    Private Sub ppgWorkspace_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ppgWorkspace.PropertyValueChanged
        WorkspacePropertyChanged(e)
    End Sub

    ''' <summary>
    ''' Compiler edits set no dirty flag; they only refresh the C# notice, the auto-format setting
    ''' and the namespace hint.
    ''' </summary>
    Private Sub ppgCompiler_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ppgCompiler.PropertyValueChanged
        UpdateDisplay(OptionsTab.Compiler)
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveReference.Click
        RemoveReference()
    End Sub
    Private Sub lstReferences_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstReferences.DoubleClick
        ShowProperties()
    End Sub

    ''' <summary>
    ''' Selection changes re-evaluate which reference buttons and menu items are enabled.
    ''' </summary>
    Private Sub lstReferences_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstReferences.SelectedIndexChanged
        UpdateDisplay(OptionsTab.References)
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddReference.Click
        AddEditReference(ModifyType.AddSingle)
    End Sub
    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditReference.Click
        AddEditReference(ModifyType.Edit)
    End Sub

    Private Sub cmdCommon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCommon.Click
        AddCommonReferences()
    End Sub
    Private Sub cmdResetToDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetToDefaults.Click
        ResetToDefaults()
    End Sub
    ''' <summary>
    ''' Toggling a save-as-default box only re-evaluates that tab's notice.
    ''' </summary>
    Private Sub chkSaveReferencesAsDefault_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSaveReferencesAsDefault.CheckedChanged
        UpdateDisplay(OptionsTab.References)
    End Sub

    Private Sub chkFormatOnPropertChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFormatOnPropertChange.CheckedChanged
        UpdateDisplay(OptionsTab.UserInterface)
    End Sub


    Private Sub cmdProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProperties.Click
        ShowProperties()
    End Sub

    Private Sub chkSaveWorkspaceSettingsAsDefault_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSaveWorkspaceSettingsAsDefault.CheckedChanged
        UpdateDisplay(OptionsTab.Workspace)
    End Sub

    ''' <summary>
    ''' Any change of the theme selection, including the reset to -1 by UIPropertyChanged, goes
    ''' through UpdateTheme, which ignores names that are not in mThemes.
    ''' </summary>
    Private Sub cmbTheme_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbTheme.SelectedIndexChanged
        UpdateTheme()
    End Sub

    Private Sub ppgProject_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ppgProject.PropertyValueChanged
        ProjectPropertyChanged(e)
    End Sub

    Private Sub chkSaveProjectSettingsAsDefault_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSaveProjectSettingsAsDefault.CheckedChanged
        UpdateDisplay(OptionsTab.Project)
    End Sub

    ''' <summary>
    ''' The context-menu items call the same routines as the buttons, and UpdateReferences keeps
    ''' their enabled states in step.
    ''' </summary>
    Private Sub mnuReferencesEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReferencesEdit.Click
        AddEditReference(ModifyType.Edit)
    End Sub

    Private Sub mnuReferencesRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReferencesRemove.Click
        RemoveReference()
    End Sub

    Private Sub mnuReferencesProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReferencesProperties.Click
        ShowProperties()
    End Sub

#End Region

#End Region

#Region "Methods - Friend"

#End Region

End Class
