' Wires the editor, find bar, toolbar and menu events of the main form into MenuHandler, and keeps
' the worksheet grid dgvWorkspace in step with the sheet model and the ppgWorkspace property grid.
' Grid indexes are zero-based and sheet cells, rows and columns are one-based, so every lookup
' between them adds or subtracts one. An edit runs CellBeginEdit, then CellValueChanged, then
' CellEndEdit, and the shared flag mCellValueChanged carries between them whether the value
' changed. Selection changes lead to UpdateSheetProperties, which returns early while the
' workspace InUpdateSelection or InUpdateCell flags are set. Hyperlink cells go through
' ExecuteLink, and label, button and check box cells can start scripts through StartCommand.
Imports System.Globalization
Imports TelreTro.QVB.Common.CommonFunctions
Imports TelreTro.QVB.Common.SheetModel
Imports TelreTro.QVB.Common.Support
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.Runtime

Partial Friend Class MainUI

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the code editor to the line of the sub chosen in the drop-down; closing the list with
    ''' no item selected leaves the editor where it was.
    ''' </summary>
    Private Sub cmbSubs_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cmbSubs.DropDownClosed
        If cmbSubs.SelectedItem IsNot Nothing Then SelectLine(mUIManager.Editor, DirectCast(cmbSubs.SelectedItem, Support.SubEntry).LineNumber)

    End Sub
    ''' <summary>
    ''' Menu click handlers pass their own item to MenuHandler; toolbar buttons, link labels and the
    ''' find box pass the matching menu item instead, so both routes reach MenuHandler with the same
    ''' argument.
    ''' </summary>
    Private Sub mnuEditGoTo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditGoTo.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuViewButtonBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewButtonBar.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuViewFindBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewFindBar.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    ''' <summary>
    ''' Enter in the find box acts as Find Next.
    ''' </summary>
    Private Sub txtFind_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFind.KeyPress
        If e.KeyChar = vbCr Then
            MenuHandler(mnuEditFindNext)
            ' Marking the key as handled keeps the carriage return out of the text box.
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Menu and button state for the Edit menu is recomputed on every change to the find text.
    ''' </summary>
    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        UpdateMenusAndButtons(MenuType.EditMenu)
    End Sub
    Private Sub mnuEditQuickFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditQuickFind.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFindNext.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub btnFindNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        MenuHandler(mnuEditFindNext)
    End Sub
    Private Sub mnuEditSubs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditSubs.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFormatFormatLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatFormatLine.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    ''' <summary>
    ''' The form stays open whenever DoShutDown returns True, because that result becomes e.Cancel.
    ''' </summary>
    Private Sub frmQuickScriptUI_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = DoShutDown()
    End Sub
    Private Sub mnuFormatAutoFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatAutoFormat.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFormatFormatAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatFormatAll.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuEditUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditUndo.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuEditRedo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditRedo.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub btnEditUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditUndo.Click
        MenuHandler(mnuEditUndo)
    End Sub
    Private Sub btnEditRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditRedo.Click
        MenuHandler(mnuEditRedo)
    End Sub
    Private Sub mnuToolsOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsOptions.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub btnToolsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolsOptions.Click
        MenuHandler(mnuToolsOptions)
    End Sub
    Private Sub mnuRunBuild_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRunBuild.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuRunStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRunStart.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFileProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileProperties.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub btnRunStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunStart.Click
        MenuHandler(mnuRunStart)
    End Sub
    Private Sub mnuRunCompilerOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRunCompilerOptions.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuFileUpdateExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileCloseUpdate.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub btnFileCloseUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileCloseUpdate.Click
        MenuHandler(mnuFileCloseUpdate)
    End Sub
    Private Sub mnuRunReferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunReferences.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuToolsObjectBrowser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsObjectBrowser.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub btnToolsObjectBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolsObjectBrowser.Click
        MenuHandler(mnuToolsObjectBrowser)
    End Sub
    ''' <summary>
    ''' When an edit starts, the grid cell shows what the user typed rather than the formatted
    ''' display: the raw Text, or the value in the current units when units are set. Button cells
    ''' keep their display.
    ''' </summary>
    Private Sub dgvWorkspace_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvWorkspace.CellBeginEdit
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        Dim dgvc As DataGridViewCell = dgv.Item(e.ColumnIndex, e.RowIndex)
        Dim localCell As Cell = GetCellFromDGV(e.ColumnIndex, e.RowIndex)

        If localCell.CellType <> SheetCellType.Button Then
            If Not localCell.IsUnitsSet Then
                dgvc.Value = localCell.Text
            Else
                dgvc.Value = localCell.CurrentUnitsValue
            End If
        End If
        ' Clearing the flag here lets CellEndEdit tell whether CellValueChanged ran during this
        ' edit, as opposed to an earlier one.
        mCellValueChanged = False
    End Sub
    ''' <summary>
    ''' Opens combo box cells on a single click, without a second click to enter edit mode.
    ''' </summary>
    Private Sub dgvWorkspace_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvWorkspace.CellClick
        ' Negative indexes come from header clicks, which have no cell to edit.
        If (e.ColumnIndex >= 0) And (e.RowIndex >= 0) Then
            Dim dgv As DataGridView = DirectCast(sender, DataGridView)
            Dim dgvc As DataGridViewCell = dgv.Item(e.ColumnIndex, e.RowIndex)

            ' Read-only cells and cells already in edit mode are left alone, so a click inside an
            ' open combo box does not restart the edit.
            If Not dgvc.ReadOnly AndAlso TypeOf dgvc Is DataGridViewComboBoxCell AndAlso Not dgvc.IsInEditMode Then
                dgv.BeginEdit(True)
                ' The editing control exists only after BeginEdit, so the list can be dropped down
                ' only at this point.
                Dim cb As ComboBox = DirectCast(dgv.EditingControl, ComboBox)
                If cb IsNot Nothing Then cb.DroppedDown = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' A click on cell content follows a hyperlink or starts a cell command, depending on the cell
    ''' type.
    ''' </summary>
    Private Sub dgvWorkspace_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvWorkspace.CellContentClick
        Dim Cell As Cell = GetCellFromDGV(e.ColumnIndex, e.RowIndex)

        If Cell IsNot Nothing Then
            If Cell.CellType = SheetCellType.Hyperlink Then
                ' A hyperlink is followed only when the sheet enables hyperlinks. The link runs
                ' with showError False, so failures are reported by ExecuteLink below.
                If Cell.Sheet.HyperlinksEnabled Then
                    ExecuteLink(Cell.Hyperlink, False)
                End If
            ElseIf (Cell.CellType = SheetCellType.Label Or Cell.CellType = SheetCellType.Button) AndAlso Cell.Sheet.CommandsEnabled AndAlso Cell.ActualCommandEnabled = TriState.True Then
                StartCommand(Cell)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passes showError on to UIManager.ExecuteLink. This method shows an error box itself only
    ''' when showError is False, and it refreshes menus and buttons in every case through the
    ''' Finally block.
    ''' </summary>
    Private Sub ExecuteLink(ByVal LinkText As String, ByVal showError As Boolean)
        Try
            UIManager.ExecuteLink(LinkText, showError)
        Catch ex As Exception
            ' The error box gets the link text and the current method so the report names what was
            ' being opened.
            If Not showError Then ErrorBox(mUIManager.AppTitle, ex, System.Reflection.MethodBase.GetCurrentMethod, LinkText, False)
        Finally
            UpdateMenusAndButtons()
        End Try
    End Sub
    Private Sub dgvWorkspace_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvWorkspace.CellEndEdit
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        Dim dgvc As DataGridViewCell = dgv.Item(e.ColumnIndex, e.RowIndex)
        Dim localCell As Cell = GetCellFromDGV(e.ColumnIndex, e.RowIndex)

        ' After editing, the grid goes back to showing the formatted text, not what was typed.
        ' Every finished edit records an undo step, whether or not the value changed.
        ' A check box cell takes a Boolean; Mono shows the text "True" unchecked.
        dgvc.Value = If(localCell.CellType = SheetCellType.Checkbox, CObj(localCell.BooleanValue), localCell.FormattedText)
        ' Recorded after the grid value is restored, so the undo step follows the cell's final
        ' state.
        mUIManager.Workspace.SaveUndo(My.Resources.CellEndEdit)
        'Some cells can start a command when the data in the cell changes. 
        'That is radio buttons wihin the same group and checkboxes.
        'We use the CellValueChanged event to set mCellValueChanged to True
        'if a data change has occured. To distinquish the first time entry 
        'from a change in data, we set mCellValueChanged false in CellBeginEdit.
        'Because CellEndEdit event is always fired after CellValueChange it is 
        'in this routine that we use its value and start the command if it is
        'True.
        If mCellValueChanged AndAlso localCell.ActualCommandEnabled = TriState.True AndAlso localCell.Sheet.CommandsEnabled AndAlso localCell.CellType = SheetCellType.CheckBox Then
            ' Only CheckBox cells pass the condition above. Label and button cells start their
            ' commands from CellContentClick instead.
            StartCommand(localCell)
        End If
    End Sub

    ''' <summary>
    ''' Cells with ValidateCommand turned off run their command with TriState.False; all others pass
    ''' UseDefault. TriState.True is never passed from here.
    ''' </summary>
    Private Sub StartCommand(ByVal Cell As Cell)
        Dim ValidateCommand As TriState = TriState.UseDefault
        If Not Cell.ValidateCommand Then
            ValidateCommand = TriState.False
        End If
        DoStartScript(Cell.Command, False, ValidateCommand)
    End Sub
    ''' <summary>
    ''' Passing Unknown makes the main overload ask the workspace for the current object type.
    ''' </summary>
    Friend Sub UpdateSheetProperties()
        UpdateSheetProperties(Workspace.WorkspaceObjectType.Unknown)
    End Sub
    ''' <summary>
    ''' Collects the selected objects for the property grid, then sets the name panel text. It
    ''' returns early while the workspace is updating a cell or a selection, so the pane is not
    ''' rebuilt for each intermediate step of a programmatic selection or a mouse drag.
    ''' </summary>
    Friend Sub UpdateSheetProperties(ByVal curObjectType As Workspace.WorkspaceObjectType)
        If mUIManager IsNot Nothing AndAlso mUIManager.Workspace.InUpdateSelection Then Exit Sub
        Dim objects() As Object = Nothing
        Dim panelText As String = ""
        Dim count As Integer = 0
        Dim sheetVisible As Boolean = False

        If mUIManager Is Nothing Then Exit Sub
        If mUIManager.Workspace.InUpdateCell Then Exit Sub
        If mUIManager.Workspace.InUpdateSelection Then Exit Sub

        ' Only Unknown is resolved here; any other type passed in by a caller is trusted as given.
        If curObjectType = Workspace.WorkspaceObjectType.Unknown Then curObjectType = mUIManager.Workspace.GetCurrentWorkspaceObjectType
        Select Case curObjectType
            Case Workspace.WorkspaceObjectType.Cell
                objects = GetWorksheetCells()
            Case Workspace.WorkspaceObjectType.Column
                objects = GetWorksheetColumns()
            Case Workspace.WorkspaceObjectType.Row
                objects = GetWorksheetRows()
            Case Workspace.WorkspaceObjectType.Sheet
                objects = GetSheet()
            ' For any other type the property grid shows a single resource string instead of model
            ' objects.
            Case Else
                ReDim objects(0)
                objects(0) = My.Resources.UnknownObject
        End Select

        If objects IsNot Nothing Then
            Dim CurrentRange As Range = Nothing
            ' A sheet needs no range. For a cell, column or row selection with no current range,
            ' the type drops to Unknown so the panel text falls back to the Unknown resource,
            ' while objects keeps the list already collected.
            If curObjectType <> Workspace.WorkspaceObjectType.Sheet Then
                CurrentRange = mUIManager.Workspace.GetCurrentRange
                If CurrentRange Is Nothing Then curObjectType = Workspace.WorkspaceObjectType.Unknown
            End If

            Select Case curObjectType
                Case Workspace.WorkspaceObjectType.Cell
                    ' The count comes from the grid for cells and from the workspace for columns
                    ' and rows. For example, three selected cells pass 3 to CurrentRange.Text.
                    count = dgvWorkspace.SelectedCells.Count
                    panelText = CurrentRange.Text(count)
                Case Workspace.WorkspaceObjectType.Column
                    count = mUIManager.Workspace.GetSelectedColumns().Count
                    panelText = CurrentRange.ColumnText(count)
                Case Workspace.WorkspaceObjectType.Row
                    count = mUIManager.Workspace.GetSelectedRows().Count
                    panelText = CurrentRange.RowText(count)
                Case Workspace.WorkspaceObjectType.Sheet
                    panelText = My.Resources.Sheet
                    sheetVisible = True
                Case Else
                    panelText = My.Resources.Unknown
            End Select
            ' The sheet design and run links are shown only while the whole sheet is the selected
            ' object.
            lnkSheetDesign.Visible = sheetVisible
            lnkSheetRun.Visible = sheetVisible
            ' The tag joins the type name, panel text and count, for example "Cell" followed by
            ' the panel text and "3". SelectedObjects is reassigned only when the tag is new, so
            ' repeated calls for the same selection leave the grid as it is.
            Dim tag As String = curObjectType.ToString & panelText & count.ToString(CultureInfo.InvariantCulture)
            If mNewTag = "" OrElse mNewTag <> tag Then
                ppgWorkspace.SelectedObjects = objects 'setting these cleans up the property grid (hides expand/collapse buttons for textboxes, etc).
            End If
            mNewTag = tag
        Else
            ' objects is Nothing only when GetWorksheetCells finds a selected grid cell without a
            ' tag. The property grid then keeps its previous objects.
            panelText = My.Resources.Nothing1
        End If

        txtObjectName.Text = panelText
    End Sub
    ''' <summary>
    ''' Wraps the workspace sheet in a one-element array so it goes through the same SelectedObjects
    ''' path as multi-object selections.
    ''' </summary>
    Private Function GetSheet() As Object()
        Dim sheets(0) As Sheet
        sheets(0) = mUIManager.Workspace.Sheet

        GetSheet = sheets

    End Function
    ''' <summary>
    ''' Copies the selected columns into an array in the ascending key order of the
    ''' SortedDictionary. An empty selection gives a bound of -1, which is a zero-length array.
    ''' </summary>
    Private Function GetWorksheetColumns() As Object()
        Dim columns As SortedDictionary(Of Integer, Column) = mUIManager.Workspace.GetSelectedColumns
        Dim localListOfColumns(columns.Count - 1) As Column
        Dim i As Integer = 0

        ' i tracks the array slot because a For Each over Values has no index of its own.
        For Each loc As Column In columns.Values
            localListOfColumns(i) = loc
            i += 1
        Next

        Return localListOfColumns
    End Function

    ''' <summary>
    ''' Same as GetWorksheetColumns, but for rows: ascending key order, and a zero-length array when
    ''' no rows are selected.
    ''' </summary>
    Private Function GetWorksheetRows() As Object()
        Dim rows As SortedDictionary(Of Integer, Row) = mUIManager.Workspace.GetSelectedRows
        Dim localListOfRows(rows.Count - 1) As Row
        Dim i As Integer = 0

        For Each loc As Row In rows.Values
            localListOfRows(i) = loc
            i += 1
        Next

        Return localListOfRows
    End Function
    ''' <summary>
    ''' Maps each selected grid cell to its sheet cell, keeping the grid's SelectedCells order. The
    ''' Tag string is the name passed to Sheet.Cell.
    ''' </summary>
    Private Function GetWorksheetCells() As Object()
        Try
            With dgvWorkspace
                Dim rowName As String
                Dim localListOfCells(.SelectedCells.Count - 1) As Cell
                For i As Integer = 0 To .SelectedCells.Count - 1
                    Dim dgvc As DataGridViewCell = .SelectedCells(i)
                    'some cells might not have tag values. These are 'dead' cells hanging off the right most edge of the spreadsheet to allow for easier scrolling
                    If dgvc.Tag IsNot Nothing Then
                        ' The name stored in the grid cell's Tag is the only link used here
                        ' between the grid cell and the model.
                        rowName = dgvc.Tag.ToString
                        localListOfCells(i) = mUIManager.Workspace.Sheet.Cell(rowName)
                    Else
                        ' One untagged cell voids the whole result, so callers get Nothing rather
                        ' than a partly filled array.
                        localListOfCells = Nothing
                        Exit For
                    End If
                Next

                Return localListOfCells
            End With
        Catch ex As Exception
            ' Any failure is rethrown as a QVBException with the original exception as its inner
            ' exception.
            Throw New QVBException(ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Repaints the cell so its new tooltip text takes effect.
    ''' </summary>
    Private Sub dgvWorkspace_CellToolTipTextChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvWorkspace.CellToolTipTextChanged
        dgvWorkspace.InvalidateCell(dgvWorkspace.Item(e.ColumnIndex, e.RowIndex))
    End Sub
    Private Sub dgvWorkspace_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvWorkspace.CellValueChanged
        'NOTE: if a DataGridViewCheckBoxCell is clicked, unless the entire content is clicked, this routine
        'is not called but CellBeginEdit is.
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        ' Null for header indexes or when there is no UI manager, in which case only the flag at
        ' the end is set.
        Dim Cell As Cell = GetCellFromDGV(e.ColumnIndex, e.RowIndex)

        If Cell IsNot Nothing Then
            Dim dgvc As DataGridViewCell = dgv.Item(e.ColumnIndex, e.RowIndex)
            If Cell.CellType <> SheetCellType.Picture Then
                ' Only a value that differs from the formatted text is written back, and it is
                ' stored trimmed. Writing the formatted display back unchanged does not alter the
                ' cell. Picture cells are never written from the grid.
                Dim text As String = ObjectText(dgvc.Value)
                ' For example, a grid value of " 42" against formatted text "42" differs, so the
                ' cell text becomes "42".
                If Cell.FormattedText <> text Then
                    Cell.Text = text.Trim
                    ' While the whole sheet is being updated the property grid is not refreshed
                    ' cell by cell.
                    If Not mUIManager.Workspace.InUpdateSheet Then ppgWorkspace.Refresh()
                End If
            End If
        End If
        ' Set on every call, including picture cells and unmapped indexes, so CellEndEdit sees any
        ' value change that happened during the edit.
        mCellValueChanged = True
    End Sub
    ''' <summary>
    ''' Converts zero-based grid indexes to one-based sheet positions: grid column 0, row 0 is sheet
    ''' Cell(1, 1). Negative indexes, as for headers, and a missing UI manager give Nothing.
    ''' </summary>
    Friend Function GetCellFromDGV(ByVal dgvColumIndex As Integer, ByVal dgvRowIndex As Integer) As Cell
        Dim cell As Cell = Nothing

        If mUIManager IsNot Nothing AndAlso (dgvColumIndex >= 0 And dgvRowIndex >= 0) Then cell = mUIManager.Workspace.Sheet.Cell(dgvColumIndex + 1, dgvRowIndex + 1)

        Return cell
    End Function
    ''' <summary>
    ''' Ends any edit in progress before changing the selection, then selects the clicked column.
    ''' </summary>
    Private Sub dgvWorkspace_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvWorkspace.ColumnHeaderMouseClick
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        If dgv.CurrentCell.IsInEditMode Then dgv.EndEdit()

        ' Example: header index 2 builds a range on sheet column 3, and SelectColumnCells selects
        ' grid column 2. Only the range's column numbers are used there.
        Dim range As New Range(mUIManager.Workspace.Sheet, e.ColumnIndex + 1, 1, e.ColumnIndex + 1, 99)
        SelectColumnCells(range)
        ' SelectColumnCells does not refresh the pane itself, so it is done here once the
        ' selection is complete.
        UpdateSheetProperties(Workspace.WorkspaceObjectType.Cell)
    End Sub
    Private Sub SelectCurrentCell()
        'this routine exists to get around a bug in DataGridView. If cell A1 is the top left selected cell
        'and G5 is the current cell, and G5 is selected, and the user selects F4-G5, it what appears to be a 2 step 
        'process, F4 is selected then G5. only G5 is current and all we see that F4 is being selected is a blue
        'box around F4 and a white G5 cell as it was the current selected cell. What's happening is that when selecting
        'a range, the selection cell (F4) is first selected and then all the intermediate cells(1 in this case).
        'In this process, the new cell is first selected. By selecting the new cell, all other selected cells are unselected.
        'So what I do is set the new cell to be selected when a range is selected
        'Then set the cell to be selected with another line
        'Everything is saved and then restored on exit from the routine
        Dim dgvcSave As DataGridViewCell
        With dgvWorkspace
            If dgvWorkspace.CurrentCell IsNot Nothing Then 'happens on empty worksheet OR when user clicks on CTRL s and the workspace is empty.
                ' The flag keeps the SelectionChanged and CellEnter handlers from rebuilding the
                ' pane while the current cell is moved and restored.
                mUIManager.Workspace.InUpdateSelection = True
                dgvcSave = dgvWorkspace.CurrentCell
                If dgvcSave.IsInEditMode Then .EndEdit()

                ' Passing through grid cell (0,0) makes the saved cell current again after a
                ' change of current cell.
                .CurrentCell = .Item(0, 0)
                .CurrentCell = .Item(dgvcSave.ColumnIndex, dgvcSave.RowIndex)
                ' After clearing, only the saved cell is selected, so the selection shrinks to the
                ' current cell.
                dgvWorkspace.ClearSelection()
                dgvcSave.Selected = True
                mUIManager.Workspace.InUpdateSelection = False
            Else
                ' Thrown only when the grid has no current cell, and the selection flag is not
                ' touched in that case.
                Throw New QVBException(My.Resources.NoCurrentCellMessage)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Finds the first visible cell, scanning row by row, that shares neither a row nor a column
    ''' with the current cell. For example, with the current cell at (0,0), cell (1,1) is returned
    ''' if it is visible. Returns Nothing when there is no current cell.
    ''' </summary>
    Private Function FindUnCurrentCell() As DataGridViewCell
        With dgvWorkspace
            If .CurrentCell Is Nothing Then Return Nothing
            Dim CurrentColumnNumber As Integer = .CurrentCell.ColumnIndex
            Dim CurrentRowNumber As Integer = .CurrentCell.RowIndex
            Dim newColumnNumber As Integer = -1
            Dim newRowNumber As Integer = -1
            For row As Integer = 0 To .RowCount - 1
                For column As Integer = 0 To .ColumnCount - 1
                    If column <> CurrentColumnNumber AndAlso row <> CurrentRowNumber AndAlso .Item(column, row).Visible Then
                        newColumnNumber = column
                        newRowNumber = row
                        Exit For
                    End If
                Next
                If newColumnNumber <> -1 Then Exit For
            Next

            Return .Item(newColumnNumber, newRowNumber)
        End With
    End Function
    ''' <summary>
    ''' Selects a rectangular range of cells. Range numbers are one-based, so each is reduced by one
    ''' for the grid: the range B2:C3 selects grid cells (1,1), (2,1), (1,2) and (2,2).
    ''' </summary>
    Private Sub SelectRange(ByVal range As Range)
        Dim rowIndex, columnIndex As Integer
        With dgvWorkspace
            ' A hidden top-left cell makes the method throw before the selection or any flag is
            ' changed.
            With .Item((range.TopLeftCell.Column.Number - 1), range.TopLeftCell.Row.Number - 1)
                If Not .Visible Then
                    Throw New QVBException(My.Resources.CannotSelectHiddenCells)
                End If
            End With

            ' Suppresses pane rebuilds for each step of the selection; the pane is rebuilt once at
            ' the end.
            mUIManager.Workspace.InUpdateSelection = True

            'first unselect current cell.
            .CurrentCell = FindUnCurrentCell()

            'unselect all cells
            .ClearSelection()
            ' Cell selection mode is set after clearing, so individual cells can be selected
            ' below.
            .SelectionMode = DataGridViewSelectionMode.CellSelect

            'we have the new cell(s) to be selected. Select the current cell first so we can move to the first cell
            .CurrentCell = .Item((range.TopLeftCell.Column.Number - 1), range.TopLeftCell.Row.Number - 1)
            ' Each cell of the rectangle is selected separately, from the minimum row and column
            ' numbers to the maximum ones.
            For rowIndex = range.MinRowNumber To range.MaxRowNumber
                For columnIndex = range.MinColumnNumber To range.MaxColumnNumber
                    .Item(columnIndex - 1, rowIndex - 1).Selected = True
                Next
            Next

            mUIManager.Workspace.InUpdateSelection = False
            ' The pane is refreshed once, as a cell selection, after the flag is cleared.
            UpdateSheetProperties(Workspace.WorkspaceObjectType.Cell)
        End With
    End Sub
    ''' <summary>
    ''' Selects whole columns from MinColumnNumber to MaxColumnNumber. It does not refresh the
    ''' property pane; the caller does.
    ''' </summary>
    Private Sub SelectColumnCells(ByVal range As Range)
        Dim columnIndex As Integer
        With dgvWorkspace
            'no need to unselect current cell IF there is at least 1 cell selectable in the 'Tag' column
            If Not .Item((range.MinColumnNumber - 1), 0).Visible Then
                ' Thrown when the first-row cell of the first column is hidden, before any
                ' selection state changes.
                Throw New QVBException(My.Resources.CannotSelectHiddenCells)
            End If

            mUIManager.Workspace.InUpdateSelection = True

            'first unselect current cell.
            .CurrentCell = .Item((range.MinColumnNumber - 1), 0)

            'unselect all cells
            .ClearSelection()
            ' DataGridViewColumn.Selected can be set only in a column-selection mode, so the mode
            ' is switched before the columns are selected.
            .SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
            For columnIndex = range.MinColumnNumber To range.MaxColumnNumber
                .Columns(columnIndex - 1).Selected = True
            Next
            mUIManager.Workspace.InUpdateSelection = False
        End With
    End Sub

    ''' <summary>
    ''' Writes a width the user drags in the grid back to the sheet column. The event is ignored
    ''' while the grid is being set up, and SuspendEvents is held True around the write and cleared
    ''' afterwards.
    ''' </summary>
    Private Sub dgvWorkspace_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvWorkspace.ColumnWidthChanged
        If mUIManager IsNot Nothing Then
            If mUIManager.Workspace.InDGVSetup Then Exit Sub
            mUIManager.Workspace.SuspendEvents = True
        End If
        Dim column As SheetModel.Column = GetColumnFromDGV(e.Column.Index)
        If column IsNot Nothing Then
            ' Only a real difference is written, so a width change that came from the model does
            ' not write the same value back.
            If column.Width <> e.Column.Width Then
                column.Width = e.Column.Width
                If Not mUIManager.Workspace.InUpdateSheet Then ppgWorkspace.Refresh()
            End If
        End If
        If mUIManager IsNot Nothing Then mUIManager.Workspace.SuspendEvents = False
    End Sub
    ''' <summary>
    ''' Commits check box toggles at once, so CellValueChanged, and with it a possible command in
    ''' CellEndEdit, fires on the click rather than when the cell loses focus.
    ''' </summary>
    Private Sub dgvWorkspace_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvWorkspace.CurrentCellDirtyStateChanged
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        If TypeOf dgv.CurrentCell Is DataGridViewCheckBoxCell AndAlso dgv.IsCurrentCellDirty Then
            dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub
    ''' <summary>
    ''' Ends any edit in progress, then selects the clicked row.
    ''' </summary>
    Private Sub dgvWorkspace_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvWorkspace.RowHeaderMouseClick
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        If dgv.CurrentCell.IsInEditMode Then dgv.EndEdit()

        ' Example: header index 4 builds a range on sheet row 5, columns 1 to 26, and
        ' SelectRowCells selects grid row 4. Only the range's row numbers are used there.
        Dim range As New Range(mUIManager.Workspace.Sheet, 1, e.RowIndex + 1, 26, e.RowIndex + 1)
        SelectRowCells(range)
        UpdateSheetProperties(Workspace.WorkspaceObjectType.Cell)
    End Sub
    ''' <summary>
    ''' Selects whole rows, iterating over the row numbers of the range's top-left and bottom-left
    ''' cells. Like SelectColumnCells, it does not refresh the pane.
    ''' </summary>
    Private Sub SelectRowCells(ByVal range As Range)
        Dim rowIndex As Integer
        With dgvWorkspace
            'no need to unselect current cell IF there is at least 1 cell selectable in the 'Tag' column
            If Not .Item(0, range.MinRowNumber - 1).Visible Then
                ' Thrown when the first cell of the first row is hidden, before any selection
                ' state changes.
                Throw New QVBException(My.Resources.CannotSelectHiddenCells)
            End If

            mUIManager.Workspace.InUpdateSelection = True

            'first set current cell to the first cell of the row.
            .CurrentCell = .Item(0, (range.MinRowNumber - 1))

            'unselect all cells
            .ClearSelection()
            ' DataGridViewRow.Selected can be set only in a row-selection mode, so the mode is
            ' switched after clearing and before the rows are selected.
            .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            For rowIndex = range.TopLeftCell.Row.Number To range.BottomLeftCell.Row.Number
                .Rows(rowIndex - 1).Selected = True
            Next

            mUIManager.Workspace.InUpdateSelection = False
        End With
    End Sub

    ''' <summary>
    ''' Writes a height the user changes in the grid back to the sheet row, with the same setup
    ''' check, SuspendEvents handling and property refresh as the column width handler.
    ''' </summary>
    Private Sub dgvWorkspace_RowHeightChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvWorkspace.RowHeightChanged
        If mUIManager IsNot Nothing Then
            If mUIManager.Workspace.InDGVSetup Then Exit Sub
            mUIManager.Workspace.SuspendEvents = True
        End If
        Dim row As SheetModel.Row = GetRowFromDGV(e.Row.Index)
        If row IsNot Nothing Then
            If row.Height <> e.Row.Height Then
                row.Height = e.Row.Height
                If Not mUIManager.Workspace.InUpdateSheet Then ppgWorkspace.Refresh()
            End If
        End If
        If mUIManager IsNot Nothing Then mUIManager.Workspace.SuspendEvents = False
    End Sub
    ''' <summary>
    ''' Grid row 0 maps to sheet Row(1). A negative index or a missing UI manager gives Nothing.
    ''' </summary>
    Friend Function GetRowFromDGV(ByVal dgvRowIndex As Integer) As Row
        Dim row As Row = Nothing

        If mUIManager IsNot Nothing AndAlso dgvRowIndex >= 0 Then
            row = mUIManager.Workspace.Sheet.Row(dgvRowIndex + 1)
        End If

        Return row
    End Function
    ''' <summary>
    ''' Grid column 0 maps to sheet Column(1). A negative index or a missing UI manager gives
    ''' Nothing.
    ''' </summary>
    Friend Function GetColumnFromDGV(ByVal dgvColumnIndex As Integer) As SheetModel.Column
        Dim column As SheetModel.Column = Nothing

        If mUIManager IsNot Nothing AndAlso dgvColumnIndex >= 0 Then
            column = mUIManager.Workspace.Sheet.Column(dgvColumnIndex + 1)
        End If

        Return column
    End Function
    ''' <summary>
    ''' Runs on every selection change; UpdateSheetProperties itself returns early while a
    ''' programmatic selection or a mouse drag has InUpdateSelection set.
    ''' </summary>
    Private Sub dgvWorkspace_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvWorkspace.SelectionChanged
        UpdateSheetProperties()
    End Sub
    Private Sub dgvWorkspace_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvWorkspace.MouseDown
        ' Mono's grid deselects a large selection one cell at a time on a click; the pane is
        ' rebuilt once, on mouse up.
        If mUIManager IsNot Nothing Then mUIManager.Workspace.InUpdateSelection = True
    End Sub
    ''' <summary>
    ''' Clears the flag set on mouse down, then rebuilds the pane once for the finished selection.
    ''' </summary>
    Private Sub dgvWorkspace_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvWorkspace.MouseUp
        If mUIManager Is Nothing Then Exit Sub
        mUIManager.Workspace.InUpdateSelection = False
        UpdateSheetProperties()
    End Sub
    ''' <summary>
    ''' Refreshes the pane when the current cell moves, for example by keyboard.
    ''' </summary>
    Private Sub dgvWorkspace_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvWorkspace.CellEnter
        If mUIManager IsNot Nothing Then UpdateSheetProperties()
    End Sub
    ''' <summary>
    ''' The UI manager is told about the tab change first; the pane is refreshed only when the
    ''' workspace tab is the one now showing.
    ''' </summary>
    Private Sub tabUI_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabUI.SelectedIndexChanged
        mUIManager.TabWasChanged()
        If tabUI.SelectedTab Is tabWorkspace Then UpdateSheetProperties()
    End Sub
    Private Sub mnuViewSelectTab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewSelectTab.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuWorkspaceWorkspaceOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceWorkspaceOptions.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuWorkspacePropertiesPane_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspacePropertiesPane.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' The link labels reach MenuHandler with the matching workspace select menu items.
    ''' </summary>
    Private Sub lnkSelectSheet_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSheet.LinkClicked
        MenuHandler(mnuWorkspaceSelectObjectsSheet)
    End Sub
    Private Sub mnuWorkspaceSelectSheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectObjectsSheet.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuWorkspaceSelectCell_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectObjectsCurrentCell.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuWorkspaceSelectColumn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectObjectsColumnCells.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuWorkspaceSelectRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectObjectsRows.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuWorkspaceSelectColumn_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectObjectsColumns.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuWorkspaceSelectRowCells_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectObjectsRowCells.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub lnkRows_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRows.LinkClicked
        MenuHandler(mnuWorkspaceSelectObjectsRows)
    End Sub
    Private Sub lnkCols_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCols.LinkClicked
        MenuHandler(mnuWorkspaceSelectObjectsColumns)
    End Sub
    Private Sub mnuWorkspaceSelectCells_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectObjectsCells.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub lnkCells_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCells.LinkClicked
        MenuHandler(mnuWorkspaceSelectObjectsCells)
    End Sub
    ''' <summary>
    ''' Refreshes the pane after any property change, and records an undo step only for the Text
    ''' property.
    ''' </summary>
    Private Sub ppgWorkspace_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ppgWorkspace.PropertyValueChanged
        'refresh.  This is needed
        'as a change in a property may for one cell may cause other cells to be changed because of the formatting commands.
        ppgWorkspace.Refresh()

        ' Property names are compared in upper case, so a difference in letter case still counts
        ' as the Text property.
        If e.ChangedItem.PropertyDescriptor.Name.ToUpperInvariant = Workspace.TextPropertyName.ToUpperInvariant Then
            mUIManager.Workspace.SaveUndo(My.Resources.PropertyGridTextChanged)
        End If
    End Sub
    Private Sub btnWorkspacePropertiesPane_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWorkspacePropertiesPane.Click
        MenuHandler(mnuWorkspacePropertiesPane)
    End Sub
    Private Sub mnuToolsUnitsManager_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsUnitsManager.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuShowCellsWithValidation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceShowValidationRules.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuWorkspaceClearCellMessages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceClearCellMessages.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuWorkspaceClearCellContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceClearCellContent.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuEditPasteSpecialCellFormattedText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditPasteSpecialCellFormattedText.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuEditPasteSpecialCellTextValues_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditPasteSpecialCellTextValues.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

    Private Sub mnuEditPasteSpecialCellProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditPasteSpecialCellProperties.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    Private Sub mnuWorkspaceValidateSheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceValidateSheet.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub
    ''' <summary>
    ''' Its Handles clause ties this handler to the select-button-cells menu item, whatever its name
    ''' suggests.
    ''' </summary>
    Private Sub LabelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorkspaceSelectCellTypesButtons.Click
        MenuHandler(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem))
    End Sub

End Class
