' Routes menu items and buttons of the main window to one dispatcher, MenuHandler, which compares
' the name it is given against each menu name and calls the matching Do routine. The button
' handlers here pass the corresponding menu item rather than themselves, so a button click and its
' menu entry take the same path. Before dispatching, any workspace cell still being edited is
' committed. Afterwards the enabled state of menus and buttons is refreshed, and a timer also
' repeats that refresh periodically. The same partial class fills the Subs dropdown and jumps to a
' chosen line, and the two share an mUpdatingSubs flag so that refilling the list does not trigger
' line jumps.
Imports System.Reflection
Imports System.ComponentModel

Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.SheetModel
Imports TelreTro.QVB.Common.FileCabinet
Imports TelreTro.QVB.Common.FileCabinet.FileCabinetFolder
Imports TelreTro.QVB.Common.Extensions
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.UI.CodeEditor
Imports TelreTro.QVB.UI.Support
Imports TelreTro.QVB.UI.Dialogs
Imports TelreTro.QVB.UI.Dialogs.OptionsTabs
Imports TelreTro.QVB.UI.Workspace.TemplateManagement

Partial Friend Class MainUI
    Inherits System.Windows.Forms.Form

#Region " Presentation Logic "

    ' Various UI actions are centralized in this routine so that they may be
    ' associated with toolbar buttons and pushbuttons for convenience.
    Private Sub MenuHandler(MenuName As String)

        ' A workspace cell in edit mode holds its typed value only in the editing control; ending
        ' the edit first commits it to the grid, so save, copy, validate and the other actions
        ' below work with the value the user sees.
        If dgvWorkspace.IsCurrentCellInEditMode = True Then
            dgvWorkspace.EndEdit()
        End If

        ' Handle all of the File Open Recent (top to bottom) menu items...
        If MenuName.StartsWith(mnuFileRecentFiles.Name, System.StringComparison.OrdinalIgnoreCase) = True Then
            ' Recent-file items are recognized by a name that starts with the name of
            ' mnuFileRecentFiles, compared without regard to case, rather than by an exact match
            ' below. The full name is handed unchanged to DoOpenRecentFile.
            DoOpenRecentFile(MenuName)
        End If

        ' Each case matches the given name exactly against one or more menu or button names. A
        ' name that matches no case gets no action here other than the menu refresh at the end.
        Select Case MenuName

            Case mnuFileNew.Name
                Me.DoNewProject(False)
            Case mnuFileOpen.Name
                Me.DoOpen()
            Case mnuFileSave.Name
                ' Save and Save As share DoSave; the flag is False for a plain save and True for
                ' Save As.
                Me.DoSave(False)
            Case mnuFileSaveAs.Name
                Me.DoSave(True)

            Case mnuFileImport.Name
                Me.DoImport()
            Case mnuFileExport.Name
                Me.DoExport()

            Case mnuFilePageSetup.Name
                Me.DoPageSetup()
            Case mnuFilePrint.Name
                ' Print and Quick Print share DoPrint: True for the Print menu, and False for
                ' Quick Print, which the quick-print button also reaches through its menu item.
                Me.DoPrint(True)
            Case mnuFileQuickPrint.Name
                Me.DoPrint(False)
            Case mnuFilePrintPreview.Name
                Me.DoPrintPreview()

            Case mnuFileProperties.Name
                Me.DoShowFileProperties()

            Case mnuFileCloseUpdate.Name
                Me.DoCloseUpdate()

            Case mnuFileExit.Name
                Me.DoExit()

            Case mnuEditUndo.Name
                Me.DoUndo()
            Case mnuEditRedo.Name
                Me.DoRedo()

            Case mnuEditCut.Name
                Me.DoCut()
            Case mnuEditCopy.Name
                Me.DoCopy()

            Case mnuEditPaste.Name
                ' The plain Paste menu pastes from the clipboard; the paste-special cases further
                ' down choose other content types through the same DoPaste.
                Me.DoPaste(PasteContentType.FromClipboard)

            Case mnuEditDelete.Name
                Me.DoDelete()

            Case mnuEditSelectAll.Name
                Me.DoSelectAll()

            Case mnuEditClearAll.Name
                Me.DoClearAll()

            Case mnuEditQuickFind.Name
                Me.DoQuickFind()
            Case mnuEditFindNext.Name
                Me.DoFindNext()

            Case mnuEditFindReplace.Name
                Me.DoFindReplace()

            Case mnuEditSubs.Name
                Me.DoSubs()

            Case mnuEditGoTo.Name
                Me.DoGoTo()

            ' Each paste-special option lists both its menu name and its button name, so the
            ' option is reached whether MenuHandler is given the menu name or the button name.
            Case mnuEditPasteSpecialCellFormattedText.Name, btnEditPasteCellFormattedText.Name
                Me.DoPaste(PasteContentType.CellFormattedText)
            Case mnuEditPasteSpecialCellTextValues.Name, btnEditPasteCellTextValues.Name
                Me.DoPaste(PasteContentType.CellTextValues)
            Case mnuEditPasteSpecialCellProperties.Name, btnEditPasteCellProperties.Name
                Me.DoPaste(PasteContentType.CellProperties)
            Case mnuEditPasteSpecialSelect.Name, btnEditPasteSelect.Name
                Me.DoPasteSpecialHighlight()

            Case mnuFormatComment.Name
                Me.DoCommentLine()
            Case mnuFormatUncomment.Name
                Me.DoUncommentLine()
            Case mnuFormatIndent.Name
                Me.DoIndentLine()
            Case mnuFormatOutdent.Name
                Me.DoOutdentLine()

            Case mnuFormatAutoFormat.Name
                Me.DoToggleAutoFormat()
            Case mnuFormatFormatLine.Name
                Me.DoFormatLine()
            Case mnuFormatFormatAll.Name
                Me.DoFormatAll()
            Case mnuFormatReadOnly.Name
                Me.DoFormatReadOnly()

            Case mnuViewButtonBar.Name
                ' One toggler serves both bars; the toolbar to show or hide is passed in, tlbUI
                ' for the button bar and tlbFind for the find bar.
                Me.DoToggleToolbar(tlbUI)
            Case mnuViewFindBar.Name
                Me.DoToggleToolbar(tlbFind)

            Case mnuViewSelectTab.Name
                Me.DoSelectTab()

            Case mnuViewSelectEditor.Name
                ' The Select cases pass the page to bring forward to DoPageChange, while the
                ' Show/Hide cases below pass the same four page types to DoShowHidePage.
                Me.DoPageChange(UIPageType.Editor)
            Case mnuViewSelectWorkspace.Name
                Me.DoPageChange(UIPageType.Workspace)
            Case mnuViewSelectOutput.Name
                Me.DoPageChange(UIPageType.Output)
            Case mnuViewSelectConsole.Name
                Me.DoPageChange(UIPageType.Console)

            Case mnuViewShowHideEditor.Name
                Me.DoShowHidePage(UIPageType.Editor)
            Case mnuViewShowHideWorkspace.Name
                Me.DoShowHidePage(UIPageType.Workspace)
            Case mnuViewShowHideOutput.Name
                Me.DoShowHidePage(UIPageType.Output)
            Case mnuViewShowHideConsole.Name
                Me.DoShowHidePage(UIPageType.Console)

            Case mnuWorkspaceClearInputsAndResults.Name
                Me.DoClearInputsAndResults()

            Case mnuWorkspaceClearCellMessages.Name
                Me.DoClearCellMessages()

            Case mnuWorkspaceShowValidationRules.Name
                Me.DoShowValidationRules()
            Case mnuWorkspaceValidateSheet.Name
                Me.DoValidateSheet()

            Case mnuWorkspaceClearCellContent.Name
                ' Both clear commands share DoClearCells: ContentFields for Clear Cell Content and
                ' ResetAll for Reset Cells.
                Me.DoClearCells(Workspace.ClearCellType.ContentFields)
            Case mnuWorkspaceResetCells.Name
                Me.DoClearCells(Workspace.ClearCellType.ResetAll)

            Case mnuWorkspaceTakeSnapshot.Name
                Me.DoTakeSnapshot()
            Case mnuWorkspaceRestoreSnapshot.Name
                Me.DoRestoreSnapshot()

            Case mnuWorkspaceSetRunMode.Name
                ' The first argument picks the mode, True for run and False for design; both menu
                ' items pass True as the second argument.
                Me.DoSetDesignOrRunMode(True, True)
            Case mnuWorkspaceSetDesignMode.Name
                Me.DoSetDesignOrRunMode(False, True)

            Case mnuWorkspaceHTMLView.Name
                Me.DoWorkspaceHTMLView()

            Case mnuWorkspacePropertiesPane.Name
                Me.DoToggleWorkspaceProperties()

            Case mnuWorkspaceWorkspaceOptions.Name
                Me.DoShowOptions(UIOptions.OptionsTab.Workspace)

                ' SelectObjects (multi-select)...
            Case mnuWorkspaceSelectObjectsSheet.Name
                ' Each selection menu maps to one WorkspaceSelectionType member, from the whole
                ' sheet down to the current cell, and DoSelectWorkspaceObject does the selecting.
                DoSelectWorkspaceObject(Workspace.WorkspaceSelectionType.Sheet)
            Case mnuWorkspaceSelectObjectsColumns.Name
                DoSelectWorkspaceObject(Workspace.WorkspaceSelectionType.Columns)
            Case mnuWorkspaceSelectObjectsColumnCells.Name
                DoSelectWorkspaceObject(Workspace.WorkspaceSelectionType.ColumnCells)
            Case mnuWorkspaceSelectObjectsRows.Name
                DoSelectWorkspaceObject(Workspace.WorkspaceSelectionType.Rows)
            Case mnuWorkspaceSelectObjectsRowCells.Name
                DoSelectWorkspaceObject(Workspace.WorkspaceSelectionType.RowCells)
            Case mnuWorkspaceSelectObjectsCells.Name
                DoSelectWorkspaceObject(Workspace.WorkspaceSelectionType.Cells)
            Case mnuWorkspaceSelectObjectsCurrentCell.Name
                DoSelectWorkspaceObject(Workspace.WorkspaceSelectionType.CurrentCell)

                ' SelectCellTypes...
            Case mnuWorkspaceSelectCellTypesButtons.Name
                ' The first six entries select by cell type alone, so Textboxes passes no style.
                ' Each of the Label, Input, Required, Result and Custom entries passes Textbox
                ' together with one SheetCellStyleType.
                DoSelectWorkspaceCellType(SheetCellType.Button)
            Case mnuWorkspaceSelectCellTypesCheckboxes.Name
                DoSelectWorkspaceCellType(SheetCellType.Checkbox)
            Case mnuWorkspaceSelectCellTypesDropdowns.Name
                DoSelectWorkspaceCellType(SheetCellType.Dropdown)
            Case mnuWorkspaceSelectCellTypesHyperlinks.Name
                DoSelectWorkspaceCellType(SheetCellType.Hyperlink)
            Case mnuWorkspaceSelectCellTypesPictures.Name
                DoSelectWorkspaceCellType(SheetCellType.Picture)
            Case mnuWorkspaceSelectCellTypesTextboxes.Name
                DoSelectWorkspaceCellType(SheetCellType.Textbox)
            Case mnuWorkspaceSelectCellTypeLabel.Name
                DoSelectWorkspaceCellType(SheetCellType.Textbox, SheetCellStyleType.Label)
            Case mnuWorkspaceSelectCellTypeInput.Name
                DoSelectWorkspaceCellType(SheetCellType.Textbox, SheetCellStyleType.Input)
            Case mnuWorkspaceSelectCellTypeRequired.Name
                DoSelectWorkspaceCellType(SheetCellType.Textbox, SheetCellStyleType.RequiredInput)
            Case mnuWorkspaceSelectCellTypeResult.Name
                DoSelectWorkspaceCellType(SheetCellType.Textbox, SheetCellStyleType.Result)
            Case mnuWorkspaceSelectCellTypeCustom.Name
                DoSelectWorkspaceCellType(SheetCellType.Textbox, SheetCellStyleType.Custom)

            Case mnuWorkspaceConvertToButton.Name
                ' Conversion takes a SheetCellStyleType for every target, including Button,
                ' Checkbox, Dropdown, Hyperlink and Picture, unlike selection, which uses
                ' SheetCellType for those. The textbox targets are the distinct styles Label,
                ' Input, RequiredInput and Result.
                DoWorkspaceConvertTo(SheetCellStyleType.Button)
            Case mnuWorkspaceConvertToCheckbox.Name
                DoWorkspaceConvertTo(SheetCellStyleType.Checkbox)
            Case mnuWorkspaceConvertToDropdown.Name
                DoWorkspaceConvertTo(SheetCellStyleType.Dropdown)
            Case mnuWorkspaceConvertToHyperlink.Name
                DoWorkspaceConvertTo(SheetCellStyleType.Hyperlink)
            Case mnuWorkspaceConvertToPicture.Name
                DoWorkspaceConvertTo(SheetCellStyleType.Picture)

            Case mnuWorkspaceConvertToLabel.Name
                DoWorkspaceConvertTo(SheetCellStyleType.Label)
            Case mnuWorkspaceConvertToInputTextbox.Name
                DoWorkspaceConvertTo(SheetCellStyleType.Input)
            Case mnuWorkspaceConvertToRequiredTextbox.Name
                DoWorkspaceConvertTo(SheetCellStyleType.RequiredInput)
            Case mnuWorkspaceConvertToResultTextbox.Name
                DoWorkspaceConvertTo(SheetCellStyleType.Result)

            Case mnuRunBuild.Name
                ' Build and Start share DoStartScript. Build passes an empty command line, True
                ' and TriState.False, while Start passes the command line from the compiler
                ' settings, False and TriState.UseDefault.
                Me.DoStartScript("", True, TriState.False)
            Case mnuRunStart.Name
                Me.DoStartScript(mUIManager.CommonSettings.CompilerSettings.CommandLine, False, TriState.UseDefault)

            Case mnuRunReferences.Name
                ' References, Namespaces and Compiler Options each open the same options dialog on
                ' a different tab. Workspace Options and Tools Options do the same with the
                ' Workspace and UserInterface tabs.
                Me.DoShowOptions(UIOptions.OptionsTab.References)

            Case mnuRunNamespaces.Name
                Me.DoShowOptions(UIOptions.OptionsTab.Namespaces)

            Case mnuRunCompilerOptions.Name
                Me.DoShowOptions(UIOptions.OptionsTab.Compiler)

            Case mnuRunDefaultTabEditor.Name
                ' The five default-run-tab items each pass one UIPageType, None included, to
                ' DoSetDefaultRunTab.
                Me.DoSetDefaultRunTab(UIPageType.Editor)
            Case mnuRunDefaultTabWorkspace.Name
                Me.DoSetDefaultRunTab(UIPageType.Workspace)
            Case mnuRunDefaultTabOutput.Name
                Me.DoSetDefaultRunTab(UIPageType.Output)
            Case mnuRunDefaultTabConsole.Name
                Me.DoSetDefaultRunTab(UIPageType.Console)
            Case mnuRunDefaultTabNone.Name
                Me.DoSetDefaultRunTab(UIPageType.None)
            Case mnuToolsObjectBrowser.Name
                Me.DoShowObjectBrowser()

            Case mnuToolsUnitsManager.Name
                Me.DoShowUnitsManager()

            Case mnuToolsLockUnlock.Name
                Me.DoLockUnlock()

            Case mnuToolsSecurity.Name
                Me.DoSecurity()

            Case mnuToolsOptions.Name
                Me.DoShowOptions(UIOptions.OptionsTab.UserInterface)

            Case mnuToolsUnitsUSEnglish.Name
                ' Units are switched between BaseUnits.USEnglish and BaseUnits.Metric through the
                ' one DoSetUnits routine.
                Me.DoSetUnits(BaseUnits.USEnglish)

            Case mnuToolsUnitsMetric.Name
                Me.DoSetUnits(BaseUnits.Metric)

            Case mnuHelpMoreInfoMSHelpViewer.Name
                ' The three more-info items differ only in the HelpMenuType passed to
                ' DoShowHelpItem.
                Me.DoShowHelpItem(Support.HelpMenuType.MSHelpViewer)
            Case mnuHelpMoreInfoMSDNVBLibrary.Name
                Me.DoShowHelpItem(Support.HelpMenuType.VBLibrary)
            Case mnuHelpMoreInfoMSDNDotNETLibrary.Name
                Me.DoShowHelpItem(Support.HelpMenuType.DotNETLibrary)

            Case mnuHelpAbout.Name
                Me.DoShowAbout()

        End Select

        ' Need to update the menu so that certain items appears dimmed (disabled).
        Me.UpdateMenusAndButtons()

    End Sub

#End Region
#Region " Menu Handlers "

    Private Sub mnuEditPaste_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditPaste.Click
        ' The clicked menu item itself is passed to MenuHandler, and every menu Click handler
        ' below follows this same pattern.
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFormatComment_Click(sender As System.Object, e As System.EventArgs) Handles mnuFormatComment.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuFormatUncomment_Click(sender As System.Object, e As System.EventArgs) Handles mnuFormatUncomment.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFormatIndent_Click(sender As System.Object, e As System.EventArgs) Handles mnuFormatIndent.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFormatOutdent_Click(sender As System.Object, e As System.EventArgs) Handles mnuFormatOutdent.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuFileExit_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileExit.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFileNew_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileNew.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFileOpen_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileOpen.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFileSave_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileSave.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFileSaveAs_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileSaveAs.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' This runs on each tick of tmrUI in addition to the refresh at the end of MenuHandler, so
    ''' enabled states also follow changes that happen outside MenuHandler.
    ''' </summary>
    Private Sub tmrUI_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrUI.Tick
        ' Every once in awhile, check to see if a given action should be disabled or not.
        Me.UpdateMenusAndButtons()
    End Sub

    ' Handle the basic code formatting buttons on the standard toolbar...
    Private Sub btnFormatComment_Click(sender As System.Object, e As System.EventArgs) Handles btnFormatComment.Click
        ' Button handlers pass the matching menu item rather than the button. A button click
        ' therefore dispatches exactly as a click on that menu entry would, including the
        ' cell-edit commit and the menu refresh.
        MenuHandler(mnuFormatComment)
    End Sub
    Private Sub btnFormatUncomment_Click(sender As System.Object, e As System.EventArgs) Handles btnFormatUncomment.Click
        MenuHandler(mnuFormatUncomment)
    End Sub
    Private Sub btnFormatIndent_Click(sender As System.Object, e As System.EventArgs) Handles btnFormatIndent.Click
        MenuHandler(mnuFormatIndent)
    End Sub
    Private Sub btnFormatOutdent_Click(sender As System.Object, e As System.EventArgs) Handles btnFormatOutdent.Click
        MenuHandler(mnuFormatOutdent)
    End Sub

    Private Sub btnFileNew_Click(sender As System.Object, e As System.EventArgs) Handles btnFileNew.Click
        MenuHandler(mnuFileNew)
    End Sub
    Private Sub btnEditCut_Click(sender As System.Object, e As System.EventArgs) Handles btnEditCut.Click
        MenuHandler(mnuEditCut)
    End Sub
    Private Sub btnEditCopy_Click(sender As System.Object, e As System.EventArgs) Handles btnEditCopy.Click
        MenuHandler(mnuEditCopy)
    End Sub

    Private Sub mnuEditCut_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditCut.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuEditDelete_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditDelete.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuEditCopy_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditCopy.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuEditSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditSelectAll.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuEditClearAll_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditClearAll.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub btnFileOpen_Click(sender As System.Object, e As System.EventArgs) Handles btnFileOpen.Click
        MenuHandler(mnuFileOpen)
    End Sub
    Private Sub mnuFileExport_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileExport.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFileImport_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileImport.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub btnFileSave_Click(sender As System.Object, e As System.EventArgs) Handles btnFileSave.Click
        MenuHandler(mnuFileSave)
    End Sub

    Private Sub mnuFilePrint_Click(sender As System.Object, e As System.EventArgs) Handles mnuFilePrint.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    ''' <summary>
    ''' The quick-print button dispatches as mnuFileQuickPrint, which ends in DoPrint(False).
    ''' </summary>
    Private Sub btnFileQuickPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnFileQuickPrint.Click
        MenuHandler(mnuFileQuickPrint)
    End Sub
    Private Sub mnuFilePageSetup_Click(sender As System.Object, e As System.EventArgs) Handles mnuFilePageSetup.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuHelpAbout_Click(sender As System.Object, e As System.EventArgs) Handles mnuHelpAbout.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFileQuickPrint_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileQuickPrint.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub btnFileQuickPrint_MouseEnter(sender As System.Object, e As System.EventArgs) Handles btnFileQuickPrint.MouseEnter
        ' Whenever the mouse enters this button, let the user know what printer is selected.
        Me.mUIManager.SetDefaultPinterName()
    End Sub
    Private Sub mnuFilePrintPreview_Click(sender As System.Object, e As System.EventArgs) Handles mnuFilePrintPreview.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Reports the exception carried by the editor's UnplannedError event in an error box, together
    ''' with the application title, this method as context and the UnplannedEditorError resource
    ''' text.
    ''' </summary>
    Private Sub rtbEditor_UnplannedError(Sender As Object, e As CodeEditor.UnplannedErrorEventArgs) Handles rtbEditor.UnplannedError
        CommonFunctions.ErrorBox(Me.mUIManager.AppTitle, e.Exception, MethodBase.GetCurrentMethod(), My.Resources.UnplannedEditorError, True)
    End Sub

#End Region
#Region " Other Handlers "

    ''' <summary>
    ''' Rebuilds the Subs dropdown from the editor's current sub list and preselects the entry the
    ''' editor reports as nearest. cmbSubs_Click calls it, so the list is refreshed each time the
    ''' box is clicked.
    ''' </summary>
    Private Sub LoadSubsList()

        ' Fills the Subs dropdown listbox at the top of the window.
        Try

            Dim sr As Support.SubListResult

            ' In order to avoid unnecessary cascaded changes of code lines,
            ' we turn off the expensive SelectionChanged call to change available
            ' list of variables and work through the code...
            mUpdatingSubs = True

            ' Now load all of the SUBS into the drop-down listbox...
            sr = Me.mUIManager.Editor.GetSubList()

            ' Shows up to six entries at once before scrolling. Clearing before adding keeps
            ' entries from a previous load from piling up.
            cmbSubs.MaxDropDownItems = 6
            cmbSubs.Items.Clear()
            cmbSubs.Items.AddRange(sr.SubEntries)
            ' A NearestEntryIndex below zero, such as -1, is raised to 0 so the first entry is
            ' selected. With an empty SubEntries array, index 0 is out of range and the resulting
            ' exception is reported by the Catch below.
            cmbSubs.SelectedIndex = Math.Max(sr.NearestEntryIndex, 0)

        Catch ex As Exception
            ' Errors are shown to the user rather than rethrown, so a failure here leaves the
            ' dropdown in whatever partial state it had reached.
            Common.CommonFunctions.ErrorBox(Me.mUIManager.AppTitle, ex, MethodBase.GetCurrentMethod())
        Finally
            ' Resetting the flag in Finally clears it even after an error. If it stayed True,
            ' every later SelectLine call would return without moving to the line.
            mUpdatingSubs = False
        End Try

    End Sub

    ''' <summary>
    ''' Moves the editor to a line on the given page and gives focus back to the code box. It does
    ''' nothing while mUpdatingSubs is set, so no line jump happens while LoadSubsList is refilling
    ''' and reselecting the dropdown.
    ''' </summary>
    Private Sub SelectLine(ByVal UIPage As UIPage, ByVal LineNumber As Integer)

        ' Selects the line in the code and sets focus to the rich text box.
        If mUpdatingSubs = True Then Exit Sub

        Try

            ' Line selection is delegated to UIManager.SelectLine with the page and line number
            ' passed on unchanged.
            UIManager.SelectLine(UIPage, LineNumber)

            ' Make sure that the RTB has the cursor...
            Me.mUIManager.Editor.CodeRTB.Select()

        Catch ex As Exception
            Common.CommonFunctions.ErrorBox(Me.mUIManager.AppTitle, ex, MethodBase.GetCurrentMethod)
        Finally
            ' Selecting the code box again in Finally means the editor regains focus even when the
            ' selection above threw.
            Me.mUIManager.Editor.CodeRTB.Select()
        End Try

    End Sub
    ''' <summary>
    ''' Reloading on every click keeps the entries in step with edits made since the last load, at
    ''' the cost of a GetSubList call each time the box is clicked.
    ''' </summary>
    Private Sub cmbSubs_Click(sender As System.Object, e As System.EventArgs) Handles cmbSubs.Click
        LoadSubsList()
    End Sub

#End Region

End Class
