' Routes clicks from the main form's menus, toolbar split buttons, context popup items and link
' labels into the shared MenuHandler dispatcher, so each command's logic lives in one place. Most
' handlers pass the sender cast to ToolStripMenuItem. Popup and toolbar handlers instead pass the
' matching main-menu item or its Name, so both paths reach the same command. A few handlers act
' directly: the sheet links call DoSetDesignOrRunMode, the console link calls DoHyperlinkToLine,
' and most help items call DoShowHelpItem. Two mUIManager events keep the find box and the saved
' current tab in step. The recent-files submenu is rebuilt from mUIManager.RecentFiles each time
' it opens, and its items report back through MenuHandler with a prefixed path string.
Imports TelreTro.QVB.Common

Partial Friend Class MainUI
    Inherits System.Windows.Forms.Form

#Region "Menu Handlers"

#Region "Workspace"


    ''' <summary>
    ''' Like the other handlers that DirectCast the sender, this one relies on the raising object
    ''' being a ToolStripMenuItem; any other type bound to it through Handles would throw
    ''' InvalidCastException here before MenuHandler is reached.
    ''' </summary>
    Private Sub mnuWorkspaceSelectCellTypesDropdowns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectCellTypesDropdowns.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceSelectCellTypesCheckboxes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectCellTypesCheckboxes.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceSelectCellTypesHyperlinks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectCellTypesHyperlinks.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceSelectCellTypesPictures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectCellTypesPictures.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceSelectCellTypesTextboxes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectCellTypesTextboxes.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Only the sender is passed, so MenuHandler must tell the commands apart from the item itself;
    ''' no extra argument identifies the command.
    ''' </summary>
    Private Sub mnuRunNamespaces_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunNamespaces.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceSelectCellTypeInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectCellTypeInput.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceSelectCellTypeLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectCellTypeLabel.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceSelectCellTypeRequired_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectCellTypeRequired.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceSelectCellTypeResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectCellTypeResult.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceSelectCellTypeCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectCellTypeCustom.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub


    ''' <summary>
    ''' The steps run in order: the drop-down is closed, then the chosen item becomes the button's
    ''' DefaultItem and lends it its image and caption, and only then is the command dispatched, so
    ''' the button already shows the new choice while the command runs.
    ''' </summary>
    Private Sub btnWorkspaceSelectCellType_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles btnWorkspaceSelectCellType.DropDownItemClicked
        'Code to add to 'Select Cell Type' drop down button to make it into a 'remember last choice' button
        With btnWorkspaceSelectCellType
            .HideDropDown()
            ' Setting DefaultItem makes a click on the button's main area act on this item, which
            ' is how the button repeats the last choice.
            .DefaultItem = e.ClickedItem
            .Image = e.ClickedItem.Image
            ' The caption is the SelectCellTypeOrStyle resource format, filled with the clicked
            ' item's text as its single argument and formatted with the current culture. For
            ' example, choosing the Label item puts that item's text into the format.
            .Text = System.String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.SelectCellTypeOrStyle, e.ClickedItem.Text)
        End With
        ' Dispatches the clicked drop-down item rather than the button, which assumes every entry
        ' in this drop-down is a ToolStripMenuItem.
        MenuHandler(DirectCast(e.ClickedItem, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Unlike the cell type button, this handler leaves DefaultItem, image and text unchanged, so
    ''' the button's main area keeps running plain Paste through ButtonClick below.
    ''' </summary>
    Private Sub btnEditPaste_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles btnEditPaste.DropDownItemClicked
        'Since we abandoned the earlier attempt at a 'remember last choice' button, this is just a simpler function
        btnEditPaste.HideDropDown()
        MenuHandler(DirectCast(e.ClickedItem, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceResetCells_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceResetCells.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceTakeSnapshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceTakeSnapshot.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceRestoreSnapshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceRestoreSnapshot.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

#End Region

#Region "Edit"


    ''' <summary>
    ''' Passes the Edit menu's paste item rather than the sender, so the main area of the split
    ''' button runs exactly the same command as the menu entry, whatever drop-down entry was chosen
    ''' before.
    ''' </summary>
    Private Sub btnEditPaste_ButtonClick(sender As Object, e As System.EventArgs) Handles btnEditPaste.ButtonClick
        'This procedure is special handling for a SplitButton clicked; the click procedure only fires on the left side of the control
        'This is included just for consistency with CutCopyPasteDelete button behavior expected by users
        MenuHandler(mnuEditPaste)
    End Sub

#End Region

#Region "View"

    Private Sub mnuWorkspaceHTMLView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceHTMLView.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Popup items dispatch by the Name of the matching Edit menu item rather than by themselves,
    ''' so MenuHandler sees one command key whether the context menu or the main menu was used.
    ''' Renaming an Edit item changes that key for both paths.
    ''' </summary>
    Private Sub mnuPopupCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupCut.Click
        MenuHandler(mnuEditCut.Name)
    End Sub

    Private Sub mnuPopupCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupCopy.Click
        MenuHandler(mnuEditCopy.Name)
    End Sub

    Private Sub mnuPopupPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupPaste.Click
        MenuHandler(mnuEditPaste.Name)
    End Sub

    Private Sub mnuPopupDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupDelete.Click
        MenuHandler(mnuEditDelete.Name)
    End Sub

    Private Sub mnuPopupSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupSelectAll.Click
        MenuHandler(mnuEditSelectAll.Name)
    End Sub

#End Region

    ''' <summary>
    ''' No target cell kind is passed here; each Convert To entry hands only itself to MenuHandler.
    ''' </summary>
    Private Sub mnuWorkspaceConvertToButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceConvertToButton.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceConvertToCheckbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceConvertToCheckbox.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceConvertToDropdown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceConvertToDropdown.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceConvertToHyperlink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceConvertToHyperlink.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceConvertToPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceConvertToPicture.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceConvertToLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceConvertToLabel.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceConvertToInputTextbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceConvertToInputTextbox.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceConvertToRequiredTextbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceConvertToRequiredTextbox.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceConvertToResultTextbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceConvertToResultTextbox.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only for items it is attached to with
    ''' AddHandler. The TypeOf test turns a sender that is not a menu item into a no-op instead of a
    ''' cast failure. Dispatch uses the item's Name, so items are told apart by their names.
    ''' </summary>
    Private Sub mnuPopupEditConvertTo_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        If TypeOf Sender Is System.Windows.Forms.ToolStripMenuItem Then
            MenuHandler(DirectCast(Sender, System.Windows.Forms.ToolStripMenuItem).Name)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same guarded, name-based dispatch as the Convert To popup handler, here for Paste
    ''' Special popup entries attached with AddHandler.
    ''' </summary>
    Private Sub mnuPopupPasteSpecial_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        If TypeOf Sender Is System.Windows.Forms.ToolStripMenuItem Then
            MenuHandler(DirectCast(Sender, System.Windows.Forms.ToolStripMenuItem).Name)
        End If
    End Sub

    ''' <summary>
    ''' The Handles clause wires this method to mnuEditPasteSpecialSelect; the clause, not the
    ''' method name, decides which item triggers it.
    ''' </summary>
    Private Sub mnuEditPasteSpecialHighlight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditPasteSpecialSelect.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Mode changes from the menu go through MenuHandler, while the sheet links below call
    ''' DoSetDesignOrRunMode directly.
    ''' </summary>
    Private Sub mnuWorkspaceSetRunMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSetRunMode.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuWorkspaceSetDesignMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSetDesignMode.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    '2011 11 10 New handler procedure
    Private Sub lblHidePropertiesPane_Click(sender As System.Object, e As System.EventArgs) Handles lblHidePropertiesPane.Click
        ' The hide label reuses the properties pane menu command by its Name, so clicking it has
        ' the same effect as choosing that menu item.
        MenuHandler(mnuWorkspacePropertiesPane.Name)
    End Sub

    '2011 11 09 New handler procedure
    Private Sub lnkSheetRun_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSheetRun.LinkClicked
        ' The first argument is True for the Run link and False for the Design link below. Both
        ' links pass False as the second argument and bypass MenuHandler.
        DoSetDesignOrRunMode(True, False)
    End Sub

    '2011 11 09 New handler procedure
    Private Sub lnkSheetDesign_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSheetDesign.LinkClicked
        DoSetDesignOrRunMode(False, False)
    End Sub

    Private Sub mnuViewSelectEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSelectEditor.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuViewSelectWorkspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSelectWorkspace.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuViewSelectOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSelectOutput.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuViewSelectConsole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSelectConsole.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Each Show/Hide item dispatches itself; which pane is affected is decided from the item
    ''' passed.
    ''' </summary>
    Private Sub mnuViewShowHideEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewShowHideEditor.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuViewShowHideWorkspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewShowHideWorkspace.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuViewShowHideOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewShowHideOutput.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuViewShowHideConsole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewShowHideConsole.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuFormatReadOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatReadOnly.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub


    Private Sub mnuToolsLockUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsLockUnlock.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    '2011 11 01 New handler procedure
    Private Sub mnuToolsUnitsUSEnglish_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolsUnitsUSEnglish.Click
        ' The US English and Metric items each dispatch separately; the unit system that results
        ' depends on which item is passed.
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    '2011 11 01 New handler procedure
    Private Sub mnuToolsUnitsMetric_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolsUnitsMetric.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuEditFindReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFindReplace.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Keeps the toolbar find box in step with search text reported by mUIManager after a search
    ''' made elsewhere. The comparison skips the write when the box already shows that text.
    ''' </summary>
    Private Sub mUIManager_LastFindChanged(ByVal Sender As Object, ByVal e As FindEventArgs) Handles mUIManager.LastFindChanged
        If Not (txtFind.Text = e.FindText) Then
            txtFind.Text = e.FindText
        End If
    End Sub

    ''' <summary>
    ''' The toolbar button reuses the Edit menu's Find/Replace item, so both entry points run one
    ''' command.
    ''' </summary>
    Private Sub btnFindReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindReplace.Click
        MenuHandler(mnuEditFindReplace)
    End Sub

    Private Sub rtbConsole_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles rtbConsole.LinkClicked
        ' The console's link text is passed unchanged, so reading the line reference out of it is
        ' left entirely to DoHyperlinkToLine.
        DoHyperlinkToLine(e.LinkText)
    End Sub
#Region "Run"

    ''' <summary>
    ''' Each Default Tab choice, None included, is a separate item, and MenuHandler gets the item
    ''' itself as the choice.
    ''' </summary>
    Private Sub mnuRunDefaultTabEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunDefaultTabEditor.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuRunDefaultTabWorkspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunDefaultTabWorkspace.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuRunDefaultTabOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunDefaultTabOutput.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuRunDefaultTabConsole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunDefaultTabConsole.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuRunDefaultTabNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunDefaultTabNone.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

#End Region

#Region "File"

    ' Reset RecentFiles Menu when opening it...

    Private Sub mnuFileRecentFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This handler is attached only by AddHandler in UpdateRecentFilesSubMenu, so the sender
        ' is one of the items built there. Its Tag holds the full file path, not the shortened
        ' caption.
        Dim nItem As System.Windows.Forms.ToolStripMenuItem = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem)

        ' The command key is the mnuRecentFilesName prefix, a colon, and the path. For a Tag of
        ' C:\x\a.txt the string is the prefix followed by ":C:\x\a.txt", so the path itself may
        ' hold more colons after the separator.
        MenuHandler(mnuRecentFilesName & ":" & nItem.Tag.ToString)

    End Sub

    ''' <summary>
    ''' The list is rebuilt every time the submenu opens, so it reflects the current
    ''' mUIManager.RecentFiles without any other code refreshing the menu.
    ''' </summary>
    Private Sub mnuFileRecentFiles_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileRecentFiles.DropDownOpening
        UpdateRecentFilesSubMenu()
    End Sub

    ''' <summary>
    ''' Clears the submenu and adds one item per recent file, numbered from 1 in list order. Each
    ''' caption comes from the RecentFileEntry format filled with the number and a path shortened by
    ''' CompactPath. Each item's Tag keeps the full path for the click handler. With an empty list,
    ''' a single disabled placeholder is shown instead.
    ''' </summary>
    Private Sub UpdateRecentFilesSubMenu()
        If mUIManager.RecentFiles.Count > 0 Then

            Dim lcount As Int32
            Dim lRecentFiles() As String
            Dim lItem As System.Windows.Forms.ToolStripMenuItem
            mnuFileRecentFiles.DropDownItems.Clear()
            lcount = 0
            lRecentFiles = mUIManager.RecentFiles.ToArray
            For Each entry As String In mUIManager.RecentFiles
                lcount += 1
                lItem = Nothing
                Try
                    ' For the third entry the format receives "3" and the shortened path. The
                    ' number is formatted with the invariant culture so the digits never vary.
                    lItem = New System.Windows.Forms.ToolStripMenuItem(System.String.Format(System.Globalization.CultureInfo.CurrentCulture, My.Resources.RecentFileEntry, lcount.ToString(System.Globalization.CultureInfo.InvariantCulture), CommonFunctions.CompactPath(entry, 50)))
                    ' Names are the prefix plus the 1-based count, so the third item is named with
                    ' the prefix followed by 3. The names must be unique within the drop-down,
                    ' because the handler is attached by looking the item up by Name.
                    lItem.Name = mnuRecentFilesName & lcount.ToString(System.Globalization.CultureInfo.CurrentCulture)
                    lItem.Tag = entry
                    lItem.Enabled = True
                    mnuFileRecentFiles.DropDownItems.Add(lItem)
                    ' The lookup by Name returns the item just added. Because the collection was
                    ' cleared before the loop, no item from an earlier rebuild can match the same
                    ' name.
                    AddHandler mnuFileRecentFiles.DropDownItems(lItem.Name).Click, AddressOf mnuFileRecentFiles_Click
                    ' Clearing lItem after a successful add hands ownership to the drop-down
                    ' collection. The Finally block therefore disposes the item only when an
                    ' exception occurred before this point, so a half-built item is not left
                    ' behind.
                    lItem = Nothing
                Finally
                    If lItem IsNot Nothing Then
                        lItem.Dispose()
                    End If
                End Try
            Next
        Else
            mnuFileRecentFiles.DropDownItems.Clear()
            ' With no recent files the submenu still shows one disabled entry whose text is the
            ' None resource, so it never opens empty. This entry gets no click handler.
            With mnuFileRecentFiles.DropDownItems.Add(My.Resources.None)
                .Enabled = False
            End With
        End If
    End Sub


#End Region

#Region "User data entry grid"

    ''' <summary>
    ''' For any cell other than an image cell, the data error is rethrown by setting ThrowException.
    ''' Errors in image cells keep the default ThrowException value of False, so they are suppressed
    ''' by this handler.
    ''' </summary>
    Private Sub dgvWorkspace_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvWorkspace.DataError
        ' This compares the exact runtime type, so a cell class derived from DataGridViewImageCell
        ' still falls into the rethrow branch.
        If dgvWorkspace.Item(e.ColumnIndex, e.RowIndex).GetType() IsNot GetType(System.Windows.Forms.DataGridViewImageCell) Then
            e.ThrowException = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The Handles clause wires this method to mnuToolsSecurity, whatever the method name suggests.
    ''' </summary>
    Private Sub mnuToolsSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSecurity.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

#End Region

    Private Sub cmdHideProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHideProperties.Click
        ' Passes the menu item itself, while the label handler above passes its Name; both forms
        ' of MenuHandler are expected to reach the properties pane command.
        MenuHandler(mnuWorkspacePropertiesPane)
    End Sub

    ''' <summary>
    ''' Stores the page type of the newly active tab in the project settings on each change
    ''' mUIManager reports, so the settings hold the most recently shown tab.
    ''' </summary>
    Private Sub mUIManager_TabChanged(ByVal Sender As Object, ByVal e As TabChangedEventArgs) Handles mUIManager.TabChanged
        mUIManager.CommonSettings.ProjectSettings.CurrentTab = e.CurrentPageType
    End Sub

#Region "Toolbars"

    ''' <summary>
    ''' The toolbar button dispatches the Tools menu's Units Manager item, so both entry points
    ''' share one command.
    ''' </summary>
    Private Sub btnToolsUnitsManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolsUnitsManager.Click
        MenuHandler(mnuToolsUnitsManager)
    End Sub

#End Region

#Region "Help"
    Private Sub mnuHelpViewHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpViewHelp.Click
        ' These three help items bypass MenuHandler and call DoShowHelpItem directly, each with
        ' its own HelpMenuType value.
        DoShowHelpItem(UI.Support.HelpMenuType.QVBHelp)
    End Sub

    Private Sub mnuHelpReadMe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpReadMe.Click
        DoShowHelpItem(UI.Support.HelpMenuType.QVBReadMe)
    End Sub

    Private Sub mnuHelpLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpLicense.Click
        DoShowHelpItem(UI.Support.HelpMenuType.QVBLicense)
    End Sub

    ''' <summary>
    ''' The Handles clause wires this method to mnuWorkspaceClearInputsAndResults; despite the
    ''' method name, it is not the Reset Cells handler.
    ''' </summary>
    Private Sub mnuWorkspaceReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceClearInputsAndResults.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub


    ''' <summary>
    ''' Unlike the three help items above, the More Info entries go through MenuHandler with the
    ''' sender item.
    ''' </summary>
    Private Sub mnuHelpMoreInfoMSHelpViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpMoreInfoMSHelpViewer.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuHelpMoreInfoMSDNVBLibrary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpMoreInfoMSDNVBLibrary.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuHelpMoreInfoMSDNDotNETLibrary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpMoreInfoMSDNDotNETLibrary.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

#End Region

    ''' <summary>
    ''' The values are fixed explicitly, so an integer maps to the same member even if entries are
    ''' reordered. AllMenus = 0 is also the value an unassigned MenuType variable holds.
    ''' </summary>
    Private Enum MenuType As Integer
        AllMenus = 0
        FileMenu = 1
        EditMenu = 2
        ViewMenu = 3
        FormatMenu = 4
        WorkspaceMenu = 5
        RunMenu = 6
        ToolsMenu = 7
        HelpMenu = 8
    End Enum

End Class
