' Computes the enabled, checked, visible and caption state of the form's menus, toolbar buttons
' and popup menu. The inputs are the current page type, the manager's SupportToolOptions, the
' project's UILocked setting and the contents of each page. Each Update method starts its flags at
' defaults, grants them according to the page and its content, and then revokes them for UILocked
' or a Disable option. It then writes each flag into the menu item and into the matching toolbar
' button or popup item, so the three stay in step. UpdateFormatMenu also writes settings back: it
' may switch UISettings.AutoFormatEnabled off, pushes that value into the editor, and renames the
' editor tab. The Do methods wrap single manager calls and report failures through ErrorBox
' instead of letting them propagate.
#Region "Imports statements"

Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.Intellisense
Imports TelreTro.QVB.Common.LanguageVBN

Imports System.Globalization
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Reflection


#End Region


Partial Friend Class MainUI
    Inherits System.Windows.Forms.Form
    
#Region "Private Methods"
    
    ''' <summary>
    ''' Save, Open and Print start from the inverse of the SupportToolOptions disable flags, while
    ''' Import and Export start off and are granted per page. canClose copies canOpen and gates the
    ''' recent files list. For example, DisableOpening set True turns off Open, Recent Files and
    ''' Import, even in a writable editor.
    ''' </summary>
    Private Sub UpdateFileMenu(ByVal curUIPageType As UIPageType)
        Dim canSaveAs As Boolean = Not mUIManager.SupportToolOptions.DisableSaving
        Dim canOpen As Boolean = Not mUIManager.SupportToolOptions.DisableOpening
        Dim canPrint As Boolean = Not mUIManager.SupportToolOptions.DisablePrinting
        Dim canImport As Boolean = False
        Dim canExport As Boolean = False
        Dim canClose As Boolean = canOpen
        
        ' Standalone mode hides the close-and-update menu item, its toolbar button and separator,
        ' and captions Exit with the exit text. Any other mode shows them and captions Exit as
        ' Close.
        If (mUIManager.UIMode = UIStartMode.StandAlone) Then
            Me.mnuFileCloseUpdate.Visible = False
            Me.mnuFileExit.Text = My.Resources.Resources.ExitText
            Me.btnFileCloseUpdate.Visible = False
            Me.btnSepCloseUpdate.Visible = False
        Else
            Me.mnuFileCloseUpdate.Visible = True
            Me.mnuFileExit.Text = My.Resources.Resources.Close
            Me.btnFileCloseUpdate.Visible = True
            Me.btnSepCloseUpdate.Visible = True
        End If
        
        ' These captions are format strings filled with the default printer text and the selected
        ' tab's caption. tabUI.SelectedTab must not be Nothing here, or reading its Text throws.
        Me.btnFileQuickPrint.ToolTipText = String.Format(CultureInfo.CurrentCulture, My.Resources.Resources.QuickPrint, mUIManager.GetDefaultPrinterText())
        Me.mnuFileImport.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.Resources.Import, Me.tabUI.SelectedTab.Text)
        Me.mnuFileExport.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.Resources.Export, Me.tabUI.SelectedTab.Text)
        
        Me.mnuFileOpen.Enabled = canOpen
        Me.mnuFileRecentFiles.Enabled = canClose
        
        Me.mnuFileSave.Enabled = canSaveAs
        Me.mnuFileSaveAs.Enabled = canSaveAs
        
        Me.mnuFilePageSetup.Enabled = canPrint
        Me.mnuFilePrintPreview.Enabled = canPrint
        Me.mnuFilePrint.Enabled = canPrint
        
        ' Import is only possible on the Editor page, when the editor is not read-only and opening
        ' is allowed. Export is always granted on Workspace and otherwise needs non-whitespace
        ' text. Case Else covers Console and every other page type, and reads the console text.
        Select Case curUIPageType
            Case UIPageType.Editor
                
                If Not mUIManager.Editor.IsReadOnly Then
                    canImport = canOpen
                End If
                ' Trim makes whitespace-only text count as empty, so an editor holding only spaces
                ' and newlines cannot be exported.
                If mUIManager.Editor.Text.Trim.Length > 0 Then
                    canExport = True
                End If
                
            Case UIPageType.Workspace
                
                canExport = True
            Case UIPageType.Output
                
                If mUIManager.Output.Text.Trim.Length > 0 Then
                    canExport = True
                End If
            Case Else
                
                If mUIManager.Console.Text.Trim.Length > 0 Then
                    canExport = True
                End If
        End Select
        
        ' The toolbar buttons below reuse the same flags as their menu items, so both always
        ' agree.
        Me.mnuFileImport.Enabled = canImport
        Me.mnuFileExport.Enabled = canExport
        
        Me.btnFileOpen.Enabled = canOpen
        Me.btnFileSave.Enabled = canSaveAs
        Me.btnFileQuickPrint.Enabled = canPrint
    End Sub
    
    ''' <summary>
    ''' curRTB is the rich text box of the current page; only the Editor, Output and Console
    ''' branches read it. Every flag starts False, each page branch grants its own set, and UILocked
    ''' later revokes Replace and ConvertTo for all pages. A page type outside the four known ones
    ''' throws a QVBException.
    ''' </summary>
    Private Sub UpdateEditMenu(ByVal curUIPageType As UIPageType, ByVal curRTB As RichTextBox)
        Dim canUndo As Boolean = False
        Dim canRedo As Boolean = False
        Dim canCut As Boolean = False
        Dim canCopy As Boolean = False
        Dim canPaste As Boolean = False
        Dim canPasteSpecial As Boolean = False
        Dim canDelete As Boolean = False
        Dim canSelectAll As Boolean = False
        Dim canClearAll As Boolean = False
        Dim canFind As Boolean = False
        Dim canFindNext As Boolean = False
        Dim canReplace As Boolean = False
        Dim canGoTo As Boolean = False
        Dim canSubs As Boolean = False
        Dim canSubsList As Boolean = False
        Dim canFindBox As Boolean = False
        Dim canConvertToSystemText As Boolean = False
        Dim canConvertTo As Boolean = False
        Dim canShowConvertTo As Boolean = False
        Dim canSeparator As Boolean = False
        Dim canShowPasteSpecial As Boolean = False
        
        If curUIPageType = UIPageType.Editor Then
            
            ' Commands that do not depend on a selection need text. With TextLength 0, Select All,
            ' Clear All, Go To, Find, the find box and Replace all stay off. The subs entries
            ' additionally need at least one line in the editor's CodeRTB.
            If curRTB.TextLength > 0 Then
                canSelectAll = True
                canClearAll = True
                canGoTo = True
                canFind = True
                canFindBox = True
                canReplace = True
                If mUIManager.Editor.CodeRTB.Lines().Count > 0 Then
                    canSubs = True
                    canSubsList = True
                End If
            End If
            
            ' Cut, Copy and Delete need a non-empty selection; selecting 5 characters enables all
            ' three.
            If curRTB.SelectionLength > 0 Then
                canCut = True
                canCopy = True
                canDelete = True
            End If
            
            ' Undo and Redo come from the CodeRTB's own undo manager rather than from curRTB.
            canUndo = mUIManager.Editor.CodeRTB.MyUndoManager.CanUndo
            canRedo = mUIManager.Editor.CodeRTB.MyUndoManager.CanRedo
            
            ' Paste is granted whenever the clipboard holds text at the moment of this update.
            If Clipboard.ContainsText Then
                canPaste = True
            End If
            
            ' The subs list is turned off for C# even when the editor has text. This must
            ' come after the text check that turns it on.
            If mUIManager.CommonSettings.CompilerSettings.CompilerType = Common.Settings.QVBCompilerType.CSharp Then
                canSubsList = False
                canSubs = False
            End If
            
            ' A read-only editor revokes every command that changes text. Select All, Copy, Find,
            ' Replace and Go To keep the values computed above.
            If mUIManager.Editor.CodeRTB.ReadOnly Then
                canUndo = False
                canRedo = False
                canCut = False
                canPaste = False
                canPasteSpecial = False
                canDelete = False
                canClearAll = False
            End If
            
        ElseIf curUIPageType = UIPageType.Output Or curUIPageType = UIPageType.Console Then
            
            ' Output and Console never allow Cut, Paste, Delete or Undo. Find, the find box and
            ' Replace are granted even when the box is empty, and Copy needs a selection.
            If curRTB.TextLength > 0 Then
                canSelectAll = True
                canClearAll = True
            End If
            
            canFind = True
            canFindBox = True
            canReplace = True
            
            If curRTB.SelectionLength > 0 Then
                canCopy = True
            End If
            
        ElseIf curUIPageType = UIPageType.Workspace Then
            
            ' On the Workspace page, Find and Replace are granted and the Convert To and Paste
            ' Special popup items are made visible regardless of what is current. Their enabling
            ' depends on the current workspace object being a cell.
            canFind = True
            canFindBox = True
            canReplace = True
            canShowConvertTo = True
            canShowPasteSpecial = True
            ' The editing commands and the workspace undo manager's Undo and Redo apply only when
            ' a cell is the current workspace object.
            If mUIManager.Workspace.GetCurrentWorkspaceObjectType = Workspace.WorkspaceObjectType.Cell Then
                canCopy = True
                canCut = True
                canDelete = True
                canSelectAll = True
                canClearAll = True
                canConvertTo = True
                canUndo = mUIManager.Workspace.MyUndoManager.CanUndo
                canRedo = mUIManager.Workspace.MyUndoManager.CanRedo
                
                ' Paste needs either plain text or the workspace formatted-text format on the
                ' clipboard. Paste Special further needs a CopyRange remembered by the workspace
                ' and the workspace cells format on the clipboard. Otherwise CopyRange is cleared,
                ' so a range copied earlier is dropped once the clipboard no longer holds cell
                ' data.
                If Clipboard.ContainsText OrElse Clipboard.ContainsData(My.Resources.Resources.QVBWorkspaceFormattedTextValues) Then
                    canPaste = True
                    If mUIManager.Workspace.CopyRange IsNot Nothing AndAlso Clipboard.ContainsData(My.Resources.Resources.QVBWorkspaceCells) Then
                        canPasteSpecial = True
                        ' The Select caption shows the copied range's text and is then copied to
                        ' the popup item found under the same Name and to the toolbar button. The
                        ' popup dropdown must therefore contain an item keyed by that Name.
                        Me.mnuEditPasteSpecialSelect.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.Resources.Select1, mUIManager.Workspace.CopyRange.RangeText).Trim
                    Else
                        mUIManager.Workspace.CopyRange = Nothing
                        Me.mnuEditPasteSpecialSelect.Text = My.Resources.Resources.PasteSpecialHighlightOff
                    End If
                    
                    'put the text from the submenu item into the dropdown row
                    Me.mnuPopupPasteSpecial.DropDownItems(Me.mnuEditPasteSpecialSelect.Name).Text = Me.mnuEditPasteSpecialSelect.Text
                    'put the text from the submenu item into the toolbar button
                    Me.btnEditPasteSelect.Text = Me.mnuEditPasteSpecialSelect.Text
                End If
                
                ' A locked UI still lets captions update above but disables every Paste Special
                ' entry.
                If mUIManager.CommonSettings.ProjectSettings.UILocked Then
                    canPasteSpecial = False
                End If
                
            End If
        Else
            
            ' Any page type other than Editor, Output, Console or Workspace is treated as an
            ' error.
            Throw New QVBException(My.Resources.Resources.ErrorUnknown)
            
        End If
        
        ' Find Next needs both text in the find box and Find granted. For example, "abc" typed
        ' while on the Workspace page enables it, but the same text with an empty editor does not.
        If txtFind.Text.Length > 0 And canFind Then
            canFindNext = True
        End If
        
        ' This runs after all page branches, so the lock overrides whatever any page granted.
        If mUIManager.CommonSettings.ProjectSettings.UILocked Then
            canReplace = False
            canConvertTo = False
        End If
        
        ' The popup separator shows whenever the Convert To item is shown, which in this method
        ' happens only on the Workspace page.
        If canShowConvertTo Or canConvertToSystemText Then
            canSeparator = True
        End If
        
        ' From here on the flags are only written out. One Paste Special flag drives the submenu,
        ' its three cell entries, the four toolbar paste buttons and the popup item.
        Me.cmbSubs.Enabled = canSubsList
        Me.txtFind.Enabled = canFindBox
        
        Me.mnuEditUndo.Enabled = canUndo
        Me.mnuEditRedo.Enabled = canRedo
        Me.mnuEditCut.Enabled = canCut
        Me.mnuEditCopy.Enabled = canCopy
        Me.mnuEditPaste.Enabled = canPaste
        Me.mnuEditPasteSpecial.Enabled = canPasteSpecial
        Me.mnuEditPasteSpecialCellFormattedText.Enabled = canPasteSpecial
        Me.mnuEditPasteSpecialCellTextValues.Enabled = canPasteSpecial
        Me.mnuEditPasteSpecialCellProperties.Enabled = canPasteSpecial
        Me.mnuEditDelete.Enabled = canDelete
        Me.mnuEditSelectAll.Enabled = canSelectAll
        Me.mnuEditClearAll.Enabled = canClearAll
        Me.mnuEditQuickFind.Enabled = canFind
        Me.mnuEditFindNext.Enabled = canFindNext
        Me.mnuEditFindReplace.Enabled = canReplace
        Me.mnuEditSubs.Enabled = canSubs
        Me.mnuEditGoTo.Enabled = canGoTo
        
        Me.btnEditUndo.Enabled = canUndo
        Me.btnEditRedo.Enabled = canRedo
        Me.btnEditCut.Enabled = canCut
        Me.btnEditCopy.Enabled = canCopy
        Me.btnEditPaste.Enabled = canPaste
        Me.btnEditPasteCellFormattedText.Enabled = canPasteSpecial
        Me.btnEditPasteCellTextValues.Enabled = canPasteSpecial
        Me.btnEditPasteCellProperties.Enabled = canPasteSpecial
        Me.btnEditPasteSelect.Enabled = canPasteSpecial
        Me.btnFindNext.Enabled = canFindNext
        Me.btnFindReplace.Enabled = canReplace
        
        Me.mnuPopupCut.Enabled = canCut
        Me.mnuPopupCopy.Enabled = canCopy
        Me.mnuPopupPaste.Enabled = canPaste
        ' Visibility and enabling are set separately: Paste Special and Convert To appear in the
        ' popup only on the Workspace page, and may still be disabled there.
        Me.mnuPopupPasteSpecial.Visible = canShowPasteSpecial
        Me.mnuPopupPasteSpecial.Enabled = canPasteSpecial
        Me.mnuPopupDelete.Enabled = canDelete
        Me.mnuPopupSelectAll.Enabled = canSelectAll
        Me.mnuPopupConvertTo.Enabled = canConvertTo
        Me.mnuPopupConvertTo.Visible = canShowConvertTo
        Me.mnuPopupSepSpecial.Visible = canSeparator
    End Sub
    
    ''' <summary>
    ''' The show/hide check marks reflect each page's actual Visible state, and the select check
    ''' marks mark only the current page. An unknown page type throws a QVBException.
    ''' </summary>
    Private Sub UpdateViewMenu(ByVal curUIPageType As UIPageType)
        Dim canShowHide As Boolean = True
        Dim canToolbar As Boolean = False
        Dim canFindBar As Boolean = False
        
        Dim isEditor As Boolean = False
        Dim isWorkspace As Boolean = False
        Dim isOutput As Boolean = False
        Dim isConsole As Boolean = False
        Dim isEditorVisible As Boolean = mUIManager.Editor.Visible
        Dim isWorkspaceVisible As Boolean = mUIManager.Workspace.Visible
        Dim isOutputVisible As Boolean = mUIManager.Output.Visible
        Dim isConsoleVisible As Boolean = mUIManager.Console.Visible
        
        Select Case curUIPageType
            Case UIPageType.Editor
                isEditor = True
            Case UIPageType.Workspace
                isWorkspace = True
            Case UIPageType.Output
                isOutput = True
            Case UIPageType.Console
                isConsole = True
            Case Else
                Throw New QVBException(My.Resources.Resources.ErrorUnknown)
        End Select
        
        ' Either the project lock or DisableProjectOptions disables the whole show/hide submenu.
        If mUIManager.CommonSettings.ProjectSettings.UILocked Then
            canShowHide = False
        End If
        
        If mUIManager.SupportToolOptions.DisableProjectOptions Then
            canShowHide = False
        End If
        
        Me.mnuViewShowHide.Enabled = canShowHide
        Me.mnuViewShowHideEditor.Checked = isEditorVisible
        Me.mnuViewShowHideWorkspace.Checked = isWorkspaceVisible
        Me.mnuViewShowHideOutput.Checked = isOutputVisible
        Me.mnuViewShowHideConsole.Checked = isConsoleVisible
        ' With one page visible or fewer, checked (visible) entries are disabled so the last page
        ' cannot be hidden, while unchecked ones stay enabled so pages can be shown. For example,
        ' with only Editor visible, the Editor entry is off and the other three are on. Both loops
        ' cast every dropdown item to ToolStripMenuItem, so the dropdown must hold only menu
        ' items.
        If mUIManager.VisibleUIPagesCount <= 1 Then
            For Each ctl As System.Windows.Forms.ToolStripMenuItem In Me.mnuViewShowHide.DropDownItems
                ctl.Enabled = Not ctl.Checked
            Next
        Else
            For Each ctl As System.Windows.Forms.ToolStripMenuItem In Me.mnuViewShowHide.DropDownItems
                ctl.Enabled = True
            Next
        End If
        ' This runs after the loops, so the Workspace entry stays disabled even where the loop
        ' enabled it.
        If mUIManager.SupportToolOptions.DisableWorkspaceOptions Then
            Me.mnuViewShowHideWorkspace.Enabled = False
        End If
        
        Me.mnuViewSelectEditor.Checked = isEditor
        Me.mnuViewSelectWorkspace.Checked = isWorkspace
        Me.mnuViewSelectOutput.Checked = isOutput
        Me.mnuViewSelectConsole.Checked = isConsole
        ' The Select submenu is paired with the show/hide submenu by index: item i is selectable
        ' only while item i is checked, so a hidden page cannot be selected. Both dropdowns must
        ' list the pages in the same order, and Select must have at least as many items.
        For i As Integer = 0 To Me.mnuViewShowHide.DropDownItems.Count - 1
            Me.mnuViewSelect.DropDownItems.Item(i).Enabled = DirectCast(Me.mnuViewShowHide.DropDownItems.Item(i), System.Windows.Forms.ToolStripMenuItem).Checked
        Next
        
        ' UISettings drives both the check marks and the actual visibility of the toolbar and find
        ' bar.
        If mUIManager.UISettings.ButtonBarVisible Then
            canToolbar = True
        End If
        If mUIManager.UISettings.FindBarVisible Then
            canFindBar = True
        End If
        
        Me.mnuViewButtonBar.Checked = canToolbar
        Me.mnuViewFindBar.Checked = canFindBar
        Me.tlbUI.Visible = canToolbar
        Me.tlbFind.Visible = canFindBar
    End Sub
    
    ''' <summary>
    ''' Apart from the read-only toggle, every format command is granted only on a writable Editor
    ''' page. Comment and Uncomment also need the VB compiler. On any other page all format flags
    ''' stay False, but the auto-format setting is still pushed into the editor below.
    ''' </summary>
    Private Sub UpdateFormatMenu(ByVal curUIPageType As UIPageType)
        Dim canAutoFormat As Boolean = False
        Dim canFormatLine As Boolean = False
        Dim canFormatAll As Boolean = False
        Dim canAlterFormatting As Boolean = False
        Dim canComment As Boolean = False
        Dim canIndent As Boolean = False
        Dim canReadOnly As Boolean = False
        
        If curUIPageType = UIPageType.Editor Then
            
            ' isReadOnly is read once and used both for the command gates and for the tab caption
            ' further down.
            Dim isReadOnly As Boolean = mUIManager.Editor.CodeRTB.ReadOnly
            
            If Not isReadOnly Then
                ' canReadOnly is True only for the VB compiler with code formatting allowed, and
                ' below it serves as the gate for all auto-formatting commands.
                If mUIManager.CommonSettings.CompilerSettings.CompilerType = Common.Settings.QVBCompilerType.VB Then
                    canReadOnly = Not mUIManager.SupportToolOptions.DisableCodeFormatting
                    canComment = True
                End If
                
                ' The caption is plural when more than one line is selected; with 3 lines selected
                ' it reads as the FormatLines resource.
                If mUIManager.Editor.CodeRTB.SelectedLinesCount > 1 Then
                    Me.mnuFormatFormatLine.Text = My.Resources.Resources.FormatLines
                Else
                    Me.mnuFormatFormatLine.Text = My.Resources.Resources.FormatLine
                End If
                canAutoFormat = True
                ' This inner Select always matches Editor because of the enclosing If. Format
                ' Line, Format All and indenting need editor text of non-zero length, and here
                ' whitespace counts as text because nothing is trimmed.
                Select Case curUIPageType
                    Case UIPageType.Editor
                        If mUIManager.Editor.Text.Length > 0 Then
                            canFormatLine = True
                            canFormatAll = True
                            canIndent = True
                        End If
                End Select
                'If formatting is disabled for anything other than the Editor, this could need to be changed
                If Not canReadOnly Then
                    ' This changes the setting itself, not just the menu state. When the
                    ' editor is writable but the compiler is not VB, or code formatting
                    ' is disabled, auto-format is switched off in UISettings, and that value
                    ' is later pushed into the editor.
                    mUIManager.UISettings.AutoFormatEnabled = False
                    canAutoFormat = False
                    canFormatLine = False
                    canFormatAll = False
                End If
            End If
            'allow toggling readonly, even if IsReadOnly is currently true
            canAlterFormatting = True
            'make sure the text of the editor tab caption is good
            If mUIManager.Editor.Visible Then
                ' The caption is set to the read-only mark or to the plain Editor text, and is
                ' assigned only when it differs from the current tab text.
                Dim editorText As String = My.Resources.Resources.Editor
                If isReadOnly Then
                    editorText = My.Resources.Resources.EditorReadOnlyMark
                End If
                If editorText <> mUIManager.Editor.TabPage.Text Then
                    mUIManager.Editor.TabPage.Text = editorText
                End If
            End If
            
        End If
        
        ' The lock or DisableProjectOptions removes the read-only toggle on every page, including
        ' a read-only editor that could otherwise be made writable.
        If mUIManager.CommonSettings.ProjectSettings.UILocked Then
            canAlterFormatting = False
        End If
        If mUIManager.SupportToolOptions.DisableProjectOptions Then
            canAlterFormatting = False
        End If
        
        Me.mnuFormatComment.Enabled = canComment
        Me.mnuFormatUncomment.Enabled = canComment
        Me.mnuFormatIndent.Enabled = canIndent
        Me.mnuFormatOutdent.Enabled = canIndent
        
        Me.mnuFormatAutoFormat.Enabled = canAutoFormat
        Me.mnuFormatFormatLine.Enabled = canFormatLine
        Me.mnuFormatFormatAll.Enabled = canFormatAll
        Me.mnuFormatReadOnly.Enabled = canAlterFormatting
        ' The check mark reads IsReadOnly from whichever page is current, through GetUIPage, not
        ' only from the editor.
        Me.mnuFormatReadOnly.Checked = mUIManager.GetUIPage(curUIPageType).IsReadOnly
        
        ' After any forced switch-off above, UISettings.AutoFormatEnabled drives both the check
        ' mark and the editor's FormattingEnabled. This happens whichever page is current.
        Me.mnuFormatAutoFormat.Checked = mUIManager.UISettings.AutoFormatEnabled
        mUIManager.Editor.CodeRTB.FormattingEnabled = mUIManager.UISettings.AutoFormatEnabled
        
        Me.btnFormatComment.Enabled = canComment
        Me.btnFormatUncomment.Enabled = canComment
        Me.btnFormatIndent.Enabled = canIndent
        Me.btnFormatOutdent.Enabled = canIndent
    End Sub
    
    ''' <summary>
    ''' Everything except Workspace Options stays off unless workspace options are allowed and the
    ''' Workspace page is current. Most commands need visible cells. Convert To and reset
    ''' additionally need a selected cell in dgvWorkspace, and Restore needs an available snapshot.
    ''' </summary>
    Private Sub UpdateWorkspaceMenu(ByVal curUIPageType As UIPageType)
        Dim canClearInputsAndResults As Boolean = False
        Dim canSelectObjects As Boolean = False
        Dim canConvertTo As Boolean = False
        Dim canValidationRules As Boolean = False
        Dim canResetCells As Boolean = False
        Dim canClearMessages As Boolean = False
        Dim canTakeSnapshot As Boolean = False
        Dim canRestoreSnapshot As Boolean = False
        Dim canRunMode As Boolean = False
        Dim canDesignMode As Boolean = False
        Dim canViewHTML As Boolean = False
        Dim canPropertiesPane As Boolean = False
        Dim canWorkspaceOptions As Boolean = False
        
        Dim allowed As Boolean = Not mUIManager.SupportToolOptions.DisableWorkspaceOptions
        
        If allowed Then
            If curUIPageType = UIPageType.Workspace Then
                
                If mUIManager.Workspace.HasVisibleCells Then
                    canClearInputsAndResults = True
                    canSelectObjects = True
                    canValidationRules = True
                    canClearMessages = True
                    canTakeSnapshot = True
                    canViewHTML = True
                    canPropertiesPane = True
                    If dgvWorkspace.SelectedCells.Count > 0 Then
                        canConvertTo = True
                        canResetCells = True
                    End If
                    If mUIManager.Workspace.SnapshotAvailable Then
                        canRestoreSnapshot = True
                    End If
                End If
                
                ' Design and run mode need only the Workspace page, even with no visible cells.
                canDesignMode = True
                canRunMode = True
                
            End If
        End If
        
        ' Workspace Options is granted on every page, even with DisableWorkspaceOptions set; only
        ' the lock below removes it.
        canWorkspaceOptions = True
        
        ' The lock revokes the commands that alter cells, modes or options. Validation rules,
        ' clearing messages, snapshots and the HTML view keep their computed values.
        If mUIManager.CommonSettings.ProjectSettings.UILocked Then
            canClearInputsAndResults = False
            canSelectObjects = False
            canPropertiesPane = False
            canConvertTo = False
            canResetCells = False
            canDesignMode = False
            canRunMode = False
            canWorkspaceOptions = False
        End If
        
        ' The properties-pane check mark follows the project setting, and the toolbar button
        ' copies this menu check mark further down.
        Me.mnuWorkspacePropertiesPane.Checked = mUIManager.CommonSettings.ProjectSettings.WorkspacePropertiesVisible
        
        Me.mnuWorkspaceClearInputsAndResults.Enabled = canClearInputsAndResults
        Me.mnuWorkspaceSelectObjects.Enabled = canSelectObjects
        Me.mnuWorkspaceSelectCellTypes.Enabled = canSelectObjects
        Me.mnuWorkspaceConvertTo.Enabled = canConvertTo
        
        Me.mnuWorkspaceShowValidationRules.Enabled = canValidationRules
        Me.mnuWorkspaceValidateSheet.Enabled = canValidationRules
        
        Me.mnuWorkspaceClearCellContent.Enabled = canResetCells
        Me.mnuWorkspaceResetCells.Enabled = canResetCells
        Me.mnuWorkspaceClearCellMessages.Enabled = canClearMessages
        
        Me.mnuWorkspaceTakeSnapshot.Enabled = canTakeSnapshot
        Me.mnuWorkspaceRestoreSnapshot.Enabled = canRestoreSnapshot
        
        Me.mnuWorkspaceSetRunMode.Enabled = canRunMode
        Me.mnuWorkspaceSetDesignMode.Enabled = canDesignMode
        
        Me.mnuWorkspaceHTMLView.Enabled = canViewHTML
        Me.mnuWorkspacePropertiesPane.Enabled = canPropertiesPane
        Me.mnuWorkspaceWorkspaceOptions.Enabled = canWorkspaceOptions
        
        Me.btnWorkspaceSelectCellType.Enabled = canSelectObjects
        
        Me.btnWorkspacePropertiesPane.Checked = Me.mnuWorkspacePropertiesPane.Checked
        Me.btnWorkspacePropertiesPane.Enabled = canPropertiesPane
        
    End Sub
    
    ''' <summary>
    ''' Build and Start need compile-and-run allowed and non-whitespace editor text. The remaining
    ''' entries follow the disable options, the lock and the pages' visibility.
    ''' </summary>
    Private Sub UpdateRunMenu()
        Dim canStart As Boolean = Not mUIManager.SupportToolOptions.DisableCompileAndRun
        Dim canReferences As Boolean = Not mUIManager.SupportToolOptions.DisableReferenceOptions
        Dim canNamespaces As Boolean = Not mUIManager.SupportToolOptions.DisableNamespaceOptions
        Dim canCompilerOptions As Boolean = Not mUIManager.SupportToolOptions.DisableCompilerOptions
        Dim canDefaultTab As Boolean = True
        Dim isEditor As Boolean = mUIManager.Editor.Visible
        Dim isWorkspace As Boolean = mUIManager.Workspace.Visible
        Dim isOutput As Boolean = mUIManager.Output.Visible
        Dim isConsole As Boolean = mUIManager.Console.Visible
        Dim isNone As Boolean = True
        Dim isEditorDefault As Boolean = False
        Dim isWorkspaceDefault As Boolean = False
        Dim isOutputDefault As Boolean = False
        Dim isConsoleDefault As Boolean = False
        Dim isNoneDefault As Boolean = False
        
        ' The DefaultRunTab setting checks exactly one entry; any value that is not one of the
        ' four pages, None included, checks None.
        Select Case mUIManager.CommonSettings.ProjectSettings.DefaultRunTab
            Case UIPageType.Console
                isConsoleDefault = True
            Case UIPageType.Editor
                isEditorDefault = True
            Case UIPageType.Output
                isOutputDefault = True
            Case UIPageType.Workspace
                isWorkspaceDefault = True
            Case Else
                isNoneDefault = True
        End Select
        
        ' An editor holding only whitespace disables both Build and Start.
        If mUIManager.Editor.Text.Trim = "" Then
            canStart = False
        End If
        
        ' The lock disables references, namespaces, compiler options and the default-tab submenu,
        ' but Build and Start stay available.
        If mUIManager.CommonSettings.ProjectSettings.UILocked Then
            canReferences = False
            canNamespaces = False
            canCompilerOptions = False
            canDefaultTab = False
        End If
        If mUIManager.SupportToolOptions.DisableProjectOptions Then
            canDefaultTab = False
        End If
        
        Me.mnuRunBuild.Enabled = canStart
        Me.mnuRunStart.Enabled = canStart
        
        Me.mnuRunReferences.Enabled = canReferences
        Me.mnuRunNamespaces.Enabled = canNamespaces
        Me.mnuRunCompilerOptions.Enabled = canCompilerOptions
        
        Me.mnuRunDefaultTab.Enabled = canDefaultTab
        ' A page can be picked as the default run tab only while it is visible, and None is always
        ' enabled. For example, with Console hidden, the Console entry is off.
        Me.mnuRunDefaultTabEditor.Enabled = isEditor
        Me.mnuRunDefaultTabWorkspace.Enabled = isWorkspace
        Me.mnuRunDefaultTabOutput.Enabled = isOutput
        Me.mnuRunDefaultTabConsole.Enabled = isConsole
        Me.mnuRunDefaultTabNone.Enabled = isNone
        
        Me.mnuRunDefaultTabEditor.Checked = isEditorDefault
        Me.mnuRunDefaultTabWorkspace.Checked = isWorkspaceDefault
        Me.mnuRunDefaultTabOutput.Checked = isOutputDefault
        Me.mnuRunDefaultTabConsole.Checked = isConsoleDefault
        Me.mnuRunDefaultTabNone.Checked = isNoneDefault
        
        Me.btnRunStart.Enabled = canStart
    End Sub
    
    ''' <summary>
    ''' Units check marks, the lock caption and lock-dependent entries are derived from settings;
    ''' the object browser and units manager also drive toolbar buttons.
    ''' </summary>
    Private Sub UpdateToolsMenu()
        Dim canObjectBrowser As Boolean = True
        Dim canUnitsManager As Boolean = True
        Dim canLockUnlock As Boolean = True
        Dim canOptions As Boolean = True
        
        ' Any units value other than USEnglish shows Metric as checked.
        If mUIManager.CommonSettings.WorkspaceSettings.ApplicationUnits = SheetModel.BaseUnits.USEnglish Then
            Me.mnuToolsUnitsUSEnglish.Checked = True
            Me.mnuToolsUnitsMetric.Checked = False
        Else
            Me.mnuToolsUnitsUSEnglish.Checked = False
            Me.mnuToolsUnitsMetric.Checked = True
        End If
        
        ' When locked, the caption offers unlocking, and the units manager and options are
        ' disabled. The object browser is disabled only if the editor is also read-only or hidden.
        If Not mUIManager.CommonSettings.ProjectSettings.UILocked Then
            Me.mnuToolsLockUnlock.Text = My.Resources.Resources.LockTheUI
        Else
            Me.mnuToolsLockUnlock.Text = My.Resources.Resources.UnlockTheUI
            canUnitsManager = False
            canOptions = False
            If mUIManager.Editor.IsReadOnly OrElse Not mUIManager.Editor.Visible Then
                canObjectBrowser = False
            End If
        End If
        
        If mUIManager.SupportToolOptions.DisableUnitsManager Then
            canUnitsManager = False
        End If
        ' Lock/Unlock is disabled only when both workspace and project options are disabled;
        ' either one alone leaves it available.
        If mUIManager.SupportToolOptions.DisableWorkspaceOptions AndAlso mUIManager.SupportToolOptions.DisableProjectOptions Then
            canLockUnlock = False
        End If
        
        Me.mnuToolsObjectBrowser.Enabled = canObjectBrowser
        Me.mnuToolsUnitsManager.Enabled = canUnitsManager
        Me.mnuToolsLockUnlock.Enabled = canLockUnlock
        Me.mnuToolsOptions.Enabled = canOptions
        
        Me.btnToolsObjectBrowser.Enabled = canObjectBrowser
        Me.btnToolsUnitsManager.Enabled = canUnitsManager
        
        ' The menu check mark and the status bar lock indicator both mirror UILocked.
        Me.mnuToolsLockUnlock.Checked = mUIManager.CommonSettings.ProjectSettings.UILocked
        
        Me.stbUILock.Visible = mUIManager.CommonSettings.ProjectSettings.UILocked
    End Sub
    
#End Region
    
#Region "Other Private and Friend Methods"
    
    ''' <summary>
    ''' Failures from SetCurrentUIPage are shown in an error box with this method's identity and are
    ''' not rethrown, whatever the exception type.
    ''' </summary>
    Private Sub DoPageChange(ByVal UIPageType As UIPageType)
        Try
            mUIManager.SetCurrentUIPage(UIPageType)
        Catch ex As QVBException 'user pressed X or clicked hidden tab
            If (ex.Message = My.Resources.Resources.PageNone) Then
                ErrorBox(Me.Text, ex, MethodBase.GetCurrentMethod)
            Else
                ErrorBox(Me.Text, ex, MethodBase.GetCurrentMethod)
            End If
        Catch ex As Exception
            ErrorBox(Me.Text, ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub
    
    ''' <summary>
    ''' A failure while storing the default run tab is reported through ErrorBox rather than
    ''' propagated.
    ''' </summary>
    Private Sub DoSetDefaultRunTab(ByVal UIPageType As UIPageType)
        Try
            mUIManager.SetDefaultRunTab(UIPageType)
        Catch ex As Exception
            ErrorBox(Me.Text, ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub
    
    ''' <summary>
    ''' Hiding the last visible page is refused with a message. For example, with only Workspace
    ''' visible, a request for Workspace returns at once, while a request for a hidden page goes on
    ''' to ShowHidePage and shows it.
    ''' </summary>
    Private Sub DoShowHidePage(ByVal UIPageType As UIPageType)
        Dim showing As Boolean = False
        Try
            If mUIManager.VisibleUIPagesCount <= 1 AndAlso mUIManager.GetUIPage(UIPageType).Visible Then
                MessageBox2(mUIManager.AppTitle, My.Resources.Resources.AtLeastOneTabMustBeVisible1)
                Return
            Else
                showing = mUIManager.ShowHidePage(UIPageType)
            End If
            ' A refused hide returns above, so here showing holds the result of
            ' ShowHidePage. A False result for the page set as default run tab resets that
            ' default to None.
            If UIPageType = mUIManager.CommonSettings.ProjectSettings.DefaultRunTab AndAlso Not showing Then
                MessageBox2(mUIManager.AppTitle, My.Resources.Resources.DefaultRunTabSetToNone)
                mUIManager.CommonSettings.ProjectSettings.DefaultRunTab = UIPageType.None
            End If
            
        Catch ex As Exception
            ErrorBox(Me.Text, ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub
    
    ''' <summary>
    ''' Moves focus to the tab control, reporting any failure through ErrorBox.
    ''' </summary>
    Private Sub DoSelectTab()
        Try
            tabUI.Select()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub
    
    ''' <summary>
    ''' The wait cursor is set before the manager call and restored in Finally, so it resets even
    ''' when an error box has been shown.
    ''' </summary>
    Private Sub DoSetUnits(ByVal units As SheetModel.BaseUnits)
        Try
            CommonFunctions.CursorWait()
            mUIManager.SetUnits(units)
            
        Catch ex As Exception
            ErrorBox(Me.Text, ex, MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub
    
    ''' <summary>
    ''' Uses the same wait-cursor pattern: Finally restores the default cursor after the object
    ''' browser call, whether or not it failed.
    ''' </summary>
    Private Sub DoShowObjectBrowser()
        Try
            CommonFunctions.CursorWait()
            mUIManager.ShowObjectBrowser()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub
    
    ''' <summary>
    ''' Uses the same wait-cursor pattern around showing the units manager.
    ''' </summary>
    Private Sub DoShowUnitsManager()
        Try
            CommonFunctions.CursorWait()
            mUIManager.ShowUnitsManager()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub
    
    ''' <summary>
    ''' Switches the lock through the manager under a wait cursor. The resulting UILocked state is
    ''' what the Update methods read to revoke commands.
    ''' </summary>
    Private Sub DoLockUnlock()
        
        Try
            CommonFunctions.CursorWait()
            mUIManager.LockUnlock()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
        
    End Sub
    
    ''' <summary>
    ''' Shows the security dialog through the manager, using the same wait-cursor and error-box
    ''' pattern.
    ''' </summary>
    Private Sub DoSecurity()
        
        Try
            CommonFunctions.CursorWait()
            mUIManager.ShowSecurity()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
        
    End Sub
    
#End Region
    
End Class
