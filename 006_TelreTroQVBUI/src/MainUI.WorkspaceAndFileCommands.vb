' Menu and toolbar commands for the main form's workspace grid and its file lifecycle. Most Do
' methods make one call on mUIManager between CommonFunctions.CursorWait and a CursorDefault in
' Finally, and show exceptions in an error box instead of letting them reach the menu handler.
' Several commands first check workspace state or ask the user to confirm before calling the
' manager. After a change to the cell selection or contents, DoSelectWorkspaceObject refreshes the
' properties panel. A failed open falls back to DoNewProject(True), and the close commands share
' mCloseUpdateSelected, which DoCloseUpdate sets and DoShutDown passes to mUIManager.ShutDown.
Imports System.Globalization
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.Functions
Imports TelreTro.QVB.Common.SheetModel
Imports TelreTro.QVB.UI.Support
Imports TelreTro.QVB.UI.Controls

Partial Class MainUI
    Inherits System.Windows.Forms.Form

    ' Flag to keep track of Close, CloseUpdate, and SaveCloseUpdate

#Region "HELPER FUNCTIONS"
    ''' <summary>
    ''' Reselect, refresh and make visible the current selection.
    ''' </summary>
    ''' <remarks>Call this function after making changes that may not update visually.</remarks>
    Private Sub FlashSelection()
        ' Positions are saved as column and row indices, so they are only valid while the grid
        ' keeps the same shape between capture and restore. This method assumes the grid has a
        ' current cell, because it reads .CurrentCell without a check.
        With dgvWorkspace
            'remember the current selection and active cell
            Dim selection As New List(Of CellPosition)
            For Each cell As DataGridViewCell In .SelectedCells
                selection.Add(New CellPosition(cell.ColumnIndex, cell.RowIndex))
            Next

            ' The active cell is kept apart from the selected cells because it is restored through
            ' CurrentCell, while the others are restored through their Selected flags.
            Dim active As New CellPosition(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex)

            'clear the selection and restore
            .CurrentCell = FindUnCurrentCell()
            ' Moving the current cell to another cell and back makes the grid treat the cell as
            ' newly entered, which redraws it.
            .CurrentCell = .Item(active.Column, active.Row)
            ' Setting CurrentCell can change the selection, so the selection is cleared and
            ' rebuilt only after the active cell is back in place; doing it the other way round
            ' would let the CurrentCell assignment undo the restored selection.
            .ClearSelection()

            For Each position As CellPosition In selection
                .Item(position.Column, position.Row).Selected = True
            Next
        End With
    End Sub

    ''' <summary>
    ''' Maps each selection kind to the object type whose properties are shown. The ColumnCells,
    ''' RowCells and CurrentCell kinds first widen or narrow the grid selection, so the properties
    ''' panel reflects the new selection rather than the old one.
    ''' </summary>
    Private Sub DoSelectWorkspaceObject(Item As Workspace.WorkspaceSelectionType)
        Try
            CommonFunctions.CursorWait()
            Select Case Item
                Case Workspace.WorkspaceSelectionType.Sheet
                    UpdateSheetProperties(Workspace.WorkspaceObjectType.Sheet)
                Case Workspace.WorkspaceSelectionType.Columns
                    UpdateSheetProperties(Workspace.WorkspaceObjectType.Column)
                Case Workspace.WorkspaceSelectionType.ColumnCells
                    ' This widens the current range to every cell of the selected columns before
                    ' the cell properties are loaded; RowCells below does the same for rows.
                    SelectColumnCells(mUIManager.Workspace.GetCurrentRange)
                    UpdateSheetProperties(Workspace.WorkspaceObjectType.Cell)
                Case Workspace.WorkspaceSelectionType.Rows
                    UpdateSheetProperties(Workspace.WorkspaceObjectType.Row)
                Case Workspace.WorkspaceSelectionType.RowCells
                    SelectRowCells(mUIManager.Workspace.GetCurrentRange)
                    UpdateSheetProperties(Workspace.WorkspaceObjectType.Cell)
                Case Workspace.WorkspaceSelectionType.Cells
                    UpdateSheetProperties(Workspace.WorkspaceObjectType.Cell)
                Case Workspace.WorkspaceSelectionType.CurrentCell
                    SelectCurrentCell()
                    UpdateSheetProperties(Workspace.WorkspaceObjectType.Cell)
                ' Selection kinds not listed here leave both the grid and the properties panel
                ' unchanged.
                Case Else
            End Select
        Catch ex As Exception
            CommonFunctions.ErrorBox(mUIManager.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub


    ''' <summary>Convert the workspace to another cell formate and update the display.</summary>
    Private Sub DoWorkspaceConvertTo(cellStyle As SheetCellStyleType)
        ' Any exception from the conversion is shown in an error box and the workspace is left as
        ' the manager left it.
        Try
            CommonFunctions.CursorWait()
            'use the sheets to convert the workspace
            mUIManager.WorkspaceConvertTo(cellStyle)
        Catch ex As Exception
            CommonFunctions.ErrorBox(mUIManager.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    ''' <summary>
    ''' Passing Nothing as the style makes the search below match on cell type alone.
    ''' </summary>
    Private Sub DoSelectWorkspaceCellType(cellType As SheetCellType)
        DoSelectWorkspaceCellType(cellType, Nothing)
    End Sub

    Private Sub DoSelectWorkspaceCellType(cellType As SheetCellType, style As SheetCellStyleType)
        Try
            CommonFunctions.CursorWait()
            Dim selectionFound As Boolean = False
            ' For an enum parameter, Nothing is its zero value. A style with value zero therefore
            ' takes the cell-type branch. The style check wins over the cell type: when a style is
            ' given, cellType is not tested against the sheet.
            If style <> Nothing AndAlso mUIManager.Workspace.Sheet.HasCellStyle(style) Then
                selectionFound = True
            ElseIf style = Nothing AndAlso mUIManager.Workspace.Sheet.HasCellType(cellType) Then
                selectionFound = True
            End If
            If selectionFound Then
                'Checking the Format Name in the Sheet instead of Local Settings. Will not work for checking a key in clipboard COLf,BRIr,FROT
                mUIManager.SelectWorkspaceCellType(cellType, style)
                ' Cells is used here so the properties panel is reloaded for the cells the manager
                ' has just selected.
                DoSelectWorkspaceObject(Workspace.WorkspaceSelectionType.Cells)
            Else
                ' The message names whatever was searched for: the style's display name from
                ' SheetCellStyle.CellStyleName, or else the enum member name of cellType.
                Dim cellElementString As String = ""
                If style <> Nothing Then
                    cellElementString = SheetCellStyle.CellStyleName(style)
                Else
                    cellElementString = cellType.ToString()
                End If
                CommonFunctions.MessageBox2(mUIManager.AppTitle, String.Format(CultureInfo.CurrentCulture, My.Resources.CellTypeNotFound, cellElementString))
            End If
        Catch ex As Exception
            CommonFunctions.ErrorBox(mUIManager.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    ''' <summary>Convert the workspace to HTML, open an embedded browser, and save to temp file.</summary>
    Private Sub DoWorkspaceHTMLView()
        ' Unlike the selection commands, the error box here and in the later commands is titled
        ' with the form's Text instead of AppTitle.
        Try
            CommonFunctions.CursorWait()
            mUIManager.WorkspaceHTMLView()
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    ''' <summary>
    ''' Toggles by sending the inverse of the stored visibility setting, so the saved project
    ''' setting decides the new state. No wait cursor is shown.
    ''' </summary>
    Private Sub DoToggleWorkspaceProperties()
        Try
            mUIManager.ShowHideWorkspaceProperties(Not mUIManager.CommonSettings.ProjectSettings.WorkspacePropertiesVisible)
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DoShowValidationRules()
        Try
            CommonFunctions.CursorWait()
            'if has cells with rules, show validation rules
            If mUIManager.Workspace.CellsWithValidation > 0 Then
                ' Showing rules requires at least one cell with a validation rule. DoValidateSheet
                ' below also accepts a sheet with required cells, so such a sheet can be validated
                ' even though this command reports nothing to show.
                mUIManager.ShowValidationRules()
            Else
                CommonFunctions.MessageBox2(mUIManager.AppTitle, My.Resources.NoCellsToValidate, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoValidateSheet()
        Try
            CommonFunctions.CursorWait()
            'validate sheet
            If mUIManager.Workspace.CellsWithValidation > 0 OrElse mUIManager.Workspace.Sheet.HasRequiredSet Then
                ' Validation runs if either rule cells or required cells exist; with neither, only
                ' an information message is shown.
                mUIManager.ValidateSheet()
            Else
                CommonFunctions.MessageBox2(mUIManager.AppTitle, My.Resources.NoCellsToValidate, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation before clearing the selected cells, then reloads cell properties so
    ''' the panel shows the cleared values.
    ''' </summary>
    Private Sub DoClearCells(ClearCellType As Workspace.ClearCellType)
        Try
            ' The range description is built from the current range and the number of selected
            ' grid cells, and it fills the placeholder in the confirmation message.
            Dim rangeText As String = mUIManager.Workspace.GetCurrentRange.Text(dgvWorkspace.SelectedCells.Count)
            Dim msg As String
            Dim msgdetail As String
            Select Case ClearCellType
                Case Workspace.ClearCellType.ResetAll
                    msg = String.Format(CultureInfo.CurrentCulture, My.Resources.ResetSelectedCells, rangeText)
                    msgdetail = My.Resources.ResetSelectedCellsMessage
                Case Workspace.ClearCellType.ContentFields
                    msg = String.Format(CultureInfo.CurrentCulture, My.Resources.ClearCellContents, rangeText)
                    msgdetail = My.Resources.ClearCellContentsMessage
                Case Else
                    ' A clear type with no message is rejected before anything changes; the
                    ' QVBException is caught below and shown in the error box.
                    Throw New QVBException(My.Resources.ErrorUnknown)
            End Select
            ' Button2 (Cancel) is the default, so pressing Enter does not clear cells. The wait
            ' cursor is set only after the user answers, so the normal cursor shows while the
            ' dialog is open.
            Dim answer = CommonFunctions.MessageBox2(mUIManager.AppTitle, msg, MessageBoxButtons.OKCancel, MessageBoxDefaultButton.Button2, MessageBoxIcon.Question, "", msgdetail)
            If answer = Windows.Forms.DialogResult.OK Then
                CommonFunctions.CursorWait()
                mUIManager.ClearSelectedCells(ClearCellType)
                DoSelectWorkspaceObject(Workspace.WorkspaceSelectionType.Cells)
            End If
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoClearInputsAndResults()
        Try
            CommonFunctions.CursorWait()
            ' Clears inputs and results without asking; compare DoClearCells, which confirms
            ' first.
            mUIManager.ClearInputsAndResults()
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoClearCellMessages()
        Try
            CommonFunctions.CursorWait()
            mUIManager.ClearCellMessages()
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoTakeSnapshot()
        Try
            CommonFunctions.CursorWait()
            'check for existing snapshot if in run-mode
            Dim replaceResult As DialogResult
            ' A replace prompt appears only when the UI is locked (run mode) and a snapshot
            ' already exists. In design mode, or with no snapshot yet, replaceResult is set to OK
            ' and the snapshot is taken silently.
            If mUIManager.CommonSettings.ProjectSettings.UILocked AndAlso mUIManager.Workspace.SnapshotAvailable Then
                replaceResult = CommonFunctions.MessageBox2(mUIManager.AppTitle, My.Resources.ASnapshotAlreadyExists, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            Else
                replaceResult = Windows.Forms.DialogResult.OK
            End If
            'take snapshot
            If replaceResult = Windows.Forms.DialogResult.OK Then
                mUIManager.TakeSnapshot()
            End If
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    ''' <summary>Restore workspace data to saved snapshot and update the display.</summary>
    Private Sub DoRestoreSnapshot()
        Try

            'check that snapshot is available
            If Not mUIManager.Workspace.SnapshotAvailable Then
                ' Restore passes two checks before the prompt: a snapshot must exist, and one must
                ' be stored under the current application units. Snapshots are keyed by the units
                ' name in upper case, so units that print as "Abc" look up the key "ABC".
                CommonFunctions.MessageBox2(mUIManager.AppTitle, My.Resources.SnapshotNotSaved)
            ElseIf Not mUIManager.Workspace.Snapshots.ContainsKey(mUIManager.CommonSettings.WorkspaceSettings.ApplicationUnits.ToString.ToUpperInvariant) Then
                'check that units of snapshot match workspace units
                CommonFunctions.MessageBox2(mUIManager.AppTitle, My.Resources.BadSnapshotUnits)
            Else
                'restore snapshot
                Dim answer As DialogResult = CommonFunctions.MessageBox2(mUIManager.AppTitle, My.Resources.RestoreSnapshot, MessageBoxButtons.OKCancel, MessageBoxDefaultButton.Button2, MessageBoxIcon.Question, "", My.Resources.RestoreSnapshotMessage)
                ' Restoring needs OK on a prompt whose default is Cancel. The cursor changes only
                ' after that answer.
                If answer = Windows.Forms.DialogResult.OK Then
                    CommonFunctions.CursorWait()
                    mUIManager.RestoreSnapshot()
                End If
            End If
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoSetDesignOrRunMode(RunMode As Boolean, showUI As Boolean)
        Try
            ' Both the mode flag and showUI go unchanged to the manager; this wrapper only adds
            ' the cursor and the error box.
            CommonFunctions.CursorWait()

            'switch
            mUIManager.SetDesignOrRunMode(RunMode, showUI)
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoShowOptions(OptionsStartTab As UIOptions.OptionsTab)
        Try
            CommonFunctions.CursorWait()

            'show options
            mUIManager.ShowOptions(OptionsStartTab)
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoShowHelpItem(HelpMenuType As HelpMenuType)
        Try
            CommonFunctions.CursorWait()
            mUIManager.ShowHelpMenuItem(HelpMenuType)
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoShowAbout()
        Try
            CommonFunctions.CursorWait()
            mUIManager.ShowAbout()
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoNewProject(SkipDirtyCheck As Boolean)
        Try
            CommonFunctions.CursorWait()
            ' When SkipDirtyCheck is True, the manager is told to skip its unsaved-changes check;
            ' the open failure paths below use that.
            mUIManager.NewProject(SkipDirtyCheck)
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    ''' <summary>Open the current data file.</summary>
    Private Sub DoOpen()
        Try
            CommonFunctions.CursorWait()
            ' Reopens the file named by the manager's current data file. The True flag passed to
            ' Open differs from the False used for recent files.
            Dim fileName As String = mUIManager.QVBManager.CurrentDataFile.FileName
            'open file
            mUIManager.Open(fileName, True)
        Catch ex As Exception
            'open failed
            mUIManager.ProgressEnd(My.Resources.FileOpenError)
            ' On failure the progress display is closed first so it does not stay active behind
            ' the error box. A new project is then started without the dirty check, so the user is
            ' not asked about changes from a load that failed.
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod, My.Resources.FileOpenError1, False)
            DoNewProject(True)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    ''' <summary>Open a recent file.</summary>
    ''' <param name="value">Engine filename and path</param>
    Private Sub DoOpenRecentFile(value As String)
        'open recent file
        Dim fileName As String = Microsoft.VisualBasic.Right(value, value.Length - mnuFileRecentFiles.Name.Length - 1)
        ' fileName was cut from value by dropping the menu name's length plus one character from
        ' the front; for a 30-character value and a 12-character name, Right keeps the last 17
        ' characters.
        Try
            CommonFunctions.CursorWait()
            mUIManager.Open(fileName, False)
        Catch ex As Exception
            'open failed
            mUIManager.ProgressEnd(My.Resources.FileOpenError)
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod, My.Resources.FileOpenError1, False)
            'update the file history
            If mUIManager.RecentFiles.Contains(fileName.ToUpperInvariant) Then
                mUIManager.RecentFiles.Remove(fileName.ToUpperInvariant)
            End If
            DoNewProject(True)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    ''' <summary>Save OB and workspace to most recent data filename.</summary>
    Private Sub DoSave(SaveAs As Boolean)
        Try
            ' If the user cancels the workspace-save warning, the method returns before the cursor
            ' changes and before anything is written.
            If Not CheckSaveWorkspace() Then
                Return
            End If
            CommonFunctions.CursorWait()
            ' Save and Save As both pass the current data file name; the SaveAs flag tells the
            ' manager which of the two the user chose.
            mUIManager.SaveAs(mUIManager.QVBManager.CurrentDataFile.FileName, SaveAs)
        Catch ex As QVBException
            ' QVBException is caught ahead of the general handler, so errors the application
            ' raises itself show only their message with an exclamation icon. Any other exception
            ' gets the full error box. Swapping the two Catch blocks would send both kinds to the
            ' general handler.
            mUIManager.ProgressEnd(My.Resources.FileSaveError)
            CommonFunctions.MessageBox2(mUIManager.AppTitle, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            mUIManager.ProgressEnd(My.Resources.FileSaveError)
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Function CheckSaveWorkspace() As Boolean
        'show warning if edit workspace settings is disabled and save workspace data is enabled
        Dim dr As System.Windows.Forms.DialogResult = DialogResult.OK
        ' The warning appears only when workspace options are disabled and saving workspace data
        ' is on. With And, both settings are read every time.
        If mUIManager.SupportToolOptions.DisableWorkspaceOptions And mUIManager.CommonSettings.WorkspaceSettings.SaveWorkspace Then
            dr = CommonFunctions.MessageBox2(mUIManager.AppTitle, My.Resources.WorkspaceSaveConflictMessage, MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Exclamation)
        End If
        If dr = System.Windows.Forms.DialogResult.OK Then
            Return True
        End If
        ' False comes only from a warning the user did not confirm with OK; when no warning is
        ' shown, dr stays OK and the result is True.
        Return False
    End Function

    ''' <summary>Import full QVB contents on other sheet types.</summary>
    Private Sub DoImport()
        Try
            CommonFunctions.CursorWait()
            ' Import, Export, Print and Print Preview go to whichever UI page is current, so the
            ' same command acts on a different page depending on which one is showing.
            mUIManager.GetCurrentUIPage.Import()
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    ''' <summary>Export workspace to other sheet types.</summary>
    Private Sub DoExport()
        Try
            CommonFunctions.CursorWait()
            mUIManager.GetCurrentUIPage.Export()
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoPageSetup()
        Try
            CommonFunctions.CursorWait()
            ' Page setup goes to the manager rather than to the current page.
            mUIManager.PageSetup()
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoPrint(showDialog As Boolean)
        Try
            CommonFunctions.CursorWait()
            ' showDialog is passed through to the page's Print, which receives it as its only
            ' argument.
            mUIManager.GetCurrentUIPage.Print(showDialog)
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoPrintPreview()
        Try
            CommonFunctions.CursorWait()
            mUIManager.GetCurrentUIPage.PrintPreview()
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    ''' <summary>Get File Properties</summary>
    Private Sub DoShowFileProperties()
        Try
            CommonFunctions.CursorWait()
            mUIManager.ShowFileProperties()
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoCloseUpdate()
        Try
            CommonFunctions.CursorWait()
            ' The flag is set before Close() so that a DoShutDown reached while the form closes
            ' passes True to ShutDown.
            mCloseUpdateSelected = True
            Close()
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoExit()
        Try
            ' Closes the form without setting mCloseUpdateSelected, unlike DoCloseUpdate.
            CommonFunctions.CursorWait()
            'close the form
            Close()
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Function DoShutDown() As Boolean
        Try
            CommonFunctions.CursorWait()
            ' Returns the manager's answer with mCloseUpdateSelected as its argument. Finally
            ' still restores the cursor after the Return.
            Return mUIManager.ShutDown(mCloseUpdateSelected)
        Catch ex As Exception
            CommonFunctions.ErrorBox(Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
            ' A shutdown that throws is shown and reported to the caller as False, the same result
            ' the manager would give as its own answer.
            Return False
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Function
#End Region
End Class
