' Routes the edit, find, formatting and script commands of the main form to the shared mUIManager,
' which does the actual work. Most commands first ask mUIManager which page is showing and then
' act on either the workspace grid or the current rich text box. Almost every handler runs its
' call in a Try block that reports any exception through ErrorBox, so a failing command never
' escapes to the menu or toolbar event that raised it. The event handlers at the end keep the
' status metrics, menus, dirty flag, progress and sheet properties in step with the editor and tab
' control.
#Region ".Import statements"

Imports System.Globalization
Imports Microsoft.VisualBasic.FileIO
Imports TelreTro.QVB.Common.CommonFunctions
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.Messaging
Imports TelreTro.QVB.Common.SheetModel
Imports TelreTro.QVB.UI.CodeEditor
Imports TelreTro.QVB.UI.Controls


#End Region

Partial Friend Class MainUI
    Inherits System.Windows.Forms.Form

#Region ".Common Code"

#Region ".Command Handlers"

    ''' <summary>
    ''' The wait cursor is set inside the Try, so the Finally block restores the default cursor even
    ''' when the manager call throws; the error is then shown with the current method, taken by
    ''' reflection, as its source.
    ''' </summary>
    Private Sub DoUndo()
        Try
            CommonFunctions.CursorWait()
            mUIManager.Undo()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoRedo()
        Try
            CommonFunctions.CursorWait()
            mUIManager.Redo()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoCut()
        Try
            CommonFunctions.CursorWait()
            If mUIManager.GetCurrentUIPageType() = UIPageType.Workspace Then
                ' The cut goes ahead only when the current range's cell count equals the grid's
                ' selected cell count; for example, a 4-cell range with only 2 selected cells is
                ' treated as a noncontiguous selection and only a message is shown.
                If mUIManager.Workspace.GetCurrentRange.CellCount() = mUIManager.Workspace.DataGridView.SelectedCells.Count Then
                    ' Cut passes True for both flags, while Copy keeps only the first and Delete
                    ' only the second, so the pair chooses which parts of a cut are carried out.
                    mUIManager.CutCopyDeleteCells(True, True)
                Else
                    CommonFunctions.MessageBox2(mUIManager.AppTitle, My.Resources.NoncontiguousCellsMessage)
                End If
            Else
                ' On any page other than the workspace, the command works on whichever rich text
                ' box the manager reports as current.
                mUIManager.CutCopyDeleteText(mUIManager.GetCurrentRTB(), True, True)
            End If
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoCopy()
        Try
            CommonFunctions.CursorWait()
            If mUIManager.GetCurrentUIPageType() = UIPageType.Workspace Then
                If mUIManager.Workspace.GetCurrentRange.CellCount() = mUIManager.Workspace.DataGridView.SelectedCells.Count Then
                    mUIManager.CutCopyDeleteCells(True, False)
                Else
                    CommonFunctions.MessageBox2(mUIManager.AppTitle, My.Resources.NoncontiguousCellsMessage)
                End If
            Else
                mUIManager.CutCopyDeleteText(mUIManager.GetCurrentRTB(), True, False)
            End If
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoPasteSpecialHighlight()
        Try
            CommonFunctions.CursorWait()
            Dim mCurrentWorkspaceRange As Range

            ' Builds a new Range on the workspace sheet from the name of the workspace's CopyRange
            ' and selects it, so the copied cells are shown highlighted.
            mCurrentWorkspaceRange = New Range(mUIManager.Workspace.Sheet, mUIManager.Workspace.CopyRange.RangeName)

            SelectRange(mCurrentWorkspaceRange)
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    ''' <summary>
    ''' PasteType is used only for the workspace; the text path pastes into the current rich text
    ''' box without it.
    ''' </summary>
    Private Sub DoPaste(ByVal PasteType As PasteContentType)
        Try
            CommonFunctions.CursorWait()
            With Me.mUIManager
                If .GetCurrentUIPageType() = UIPageType.Workspace Then
                    ' This is the same contiguity check as cut and copy, so a paste into a
                    ' mismatched selection shows a message and changes nothing.
                    If .Workspace.GetCurrentRange.CellCount() = .Workspace.DataGridView.SelectedCells.Count Then
                        .PasteWorkspace(PasteType)
                    Else
                        CommonFunctions.MessageBox2(mUIManager.AppTitle, My.Resources.NoncontiguousCellsMessage)
                    End If
                Else
                    .PasteText(mUIManager.GetCurrentRTB())
                End If
            End With
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoDelete()
        Try
            CommonFunctions.CursorWait()
            ' Unlike cut, copy and paste, delete does not compare the range against the selected
            ' cells before acting on the workspace.
            If mUIManager.GetCurrentUIPageType() = UIPageType.Workspace Then
                mUIManager.CutCopyDeleteCells(False, True)
            Else
                mUIManager.CutCopyDeleteText(mUIManager.GetCurrentRTB(), False, True)
            End If
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoSelectAll()
        Try
            CommonFunctions.CursorWait()
            If mUIManager.GetCurrentUIPageType() = UIPageType.Workspace Then
                mUIManager.SelectAllWorkspace()
                ' Selecting all cells changes the grid selection, so the sheet properties are
                ' refreshed for the Cell object type to match it.
                UpdateSheetProperties(Workspace.WorkspaceObjectType.Cell)
            Else
                ' SelectAll is called on the UIManager class rather than on the mUIManager
                ' instance, with the current rich text box passed in.
                UIManager.SelectAll(mUIManager.GetCurrentRTB())
            End If
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoClearAll()
        Try
            CommonFunctions.CursorWait()
            If mUIManager.GetCurrentUIPageType() = UIPageType.Workspace Then
                mUIManager.ClearAllWorkspace()
            Else
                mUIManager.ClearAll(mUIManager.GetCurrentRTB())
            End If
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoQuickFind()
        Try
            CommonFunctions.CursorWait()
            mUIManager.QuickFind()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoFindNext()
        Try
            CommonFunctions.CursorWait()
            If mUIManager.GetCurrentUIPageType() = UIPageType.Workspace Then
                ' The search text always comes from txtFind and uses RichTextBoxFinds.None, so the
                ' default matching options apply on both the workspace and text paths.
                mUIManager.FindNextWorkspace(Me.txtFind.Text, RichTextBoxFinds.None)
            Else
                mUIManager.FindNext(mUIManager.GetCurrentRTB(), Me.txtFind.Text, RichTextBoxFinds.None, False)
            End If
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoFindReplace()
        Try
            CommonFunctions.CursorWait()
            mUIManager.FindReplace()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub


    Private Sub DoSubs()
        Try
            CommonFunctions.CursorWait()
            mUIManager.Subs()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub


    Private Sub DoGoTo()
        Try
            CommonFunctions.CursorWait()
            mUIManager.Go2()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoHyperlinkToLine(ByVal LinkText As String)
        Try
            CommonFunctions.CursorWait()
            mUIManager.HyperlinkToLine(LinkText)
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoToggleToolbar(ByVal Toolbar As System.Windows.Forms.ToolStrip)
        Try
            CommonFunctions.CursorWait()
            mUIManager.ToggleToolbar(Toolbar)
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

#Region ".Editor Specific Handlers"
    ''' <summary>
    ''' These editor handlers do not switch to the wait cursor; only FormatAll below does, since it
    ''' formats the whole text.
    ''' </summary>
    Private Sub DoCommentLine()
        Try
            mUIManager.CommentLine()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DoUncommentLine()
        Try
            mUIManager.UncommentLine()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DoIndentLine()
        Try
            mUIManager.IndentLine()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DoOutdentLine()
        Try
            mUIManager.OutdentLine()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DoToggleAutoFormat()
        Try
            mUIManager.ToggleAutoFormat()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DoFormatLine()
        Try
            mUIManager.FormatLine()
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DoFormatAll()
        Try
            CommonFunctions.CursorWait()
            ' FormatAll always targets the editor's CodeRTB, whichever page is current.
            mUIManager.FormatAll(mUIManager.Editor.CodeRTB, True)
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Private Sub DoFormatReadOnly()
        Try
            ' Read-only can be set only while the Editor page is showing; on any other page the
            ' user gets a message instead.
            If mUIManager.GetCurrentUIPageType() = UIPageType.Editor Then
                mUIManager.FormatReadOnly(UIPageType.Editor)
            Else
                CommonFunctions.MessageBox2(mUIManager.AppTitle, My.Resources.ReadOnlyCanOnlyBeSetForEditor)
            End If
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Steps run in order before the script starts: commit any grid edit, format the current line,
    ''' run the auto-save check, then move to the default run tab. Focus is routed afterwards
    ''' according to the result.
    ''' </summary>
    Private Sub DoStartScript(ByVal commandLine As String, ByVal CompileOnly As Boolean, ByVal ForceValidation As TriState)
        Try
            ' A cell still in edit mode has not committed its value to the grid, so EndEdit is
            ' called first so that the script sees the edited value.
            If dgvWorkspace.IsCurrentCellInEditMode = True Then
                dgvWorkspace.EndEdit()
            End If
            If mUIManager.UISettings.AutoFormatEnabled Then
                DoFormatLine()
            End If
            mUIManager.CheckAutoSave()
            Dim result As ScriptResult
            '
            ' Change focus
            '
            Dim defaultTab As UIPageType
            ' The project's default run tab decides which page is brought forward while the script
            ' runs.
            defaultTab = mUIManager.CommonSettings.ProjectSettings.DefaultRunTab

            ' None means that no default tab is set; AndAlso skips the GetUIPage lookup in that
            ' case, and a page that is not visible is never selected.
            If defaultTab <> UIPageType.None AndAlso mUIManager.GetUIPage(defaultTab).Visible Then
                DoPageChange(defaultTab)
            End If

            '
            ' Start script
            '
            result = mUIManager.StartScript(commandLine, CompileOnly, ForceValidation)
            '
            ' Reset focus
            '
            Select Case result
                ' A successful or canceled run leaves focus on whatever page is showing.
                Case ScriptResult.Success, ScriptResult.Canceled
                    ' Do nothing
                Case ScriptResult.Error
                    ' On an error the workspace is preferred over the console, and only a visible
                    ' page is selected.
                    If mUIManager.Workspace.Visible Then
                        DoPageChange(UIPageType.Workspace)
                    ElseIf mUIManager.Console.Visible Then
                        DoPageChange(UIPageType.Console)
                    End If
                ' Any other result brings the console forward, but only if it is visible.
                Case Else
                    If mUIManager.Console.Visible Then
                        DoPageChange(UIPageType.Console)
                    End If
            End Select
        Catch ex As Exception
            ErrorBox(Me.Text, ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Builds the status bar text from three MetricsEntry strings joined by the Metrics resource.
    ''' Line and column arrive zero-based and are shown one-based, while the character position is
    ''' shown as given. The line count is raised to at least 1, so curLine 0 with LineCount 0 is
    ''' formatted from 1, "/" and 1.
    ''' </summary>
    Friend Sub UpdateMetrics(ByVal curLine As Integer, ByVal curChar As Integer, ByVal curCol As Integer, ByVal LineCount As Integer, ByVal charCount As Integer)
        Dim lineInfo As String
        Dim charInfo As String
        Dim colInfo As String

        lineInfo = String.Format(CultureInfo.CurrentCulture, My.Resources.MetricsEntry, curLine + 1, "/", Math.Max(LineCount, 1))
        charInfo = String.Format(CultureInfo.CurrentCulture, My.Resources.MetricsEntry, curChar, "/", charCount)
        ' The column entry passes empty strings for the separator and total, since no total column
        ' count is shown.
        colInfo = String.Format(CultureInfo.CurrentCulture, My.Resources.MetricsEntry, curCol + 1, "", "")
        Me.stbMetrics.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.Metrics, lineInfo, charInfo, colInfo)
    End Sub


    Private Sub tabUI_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabUI.GotFocus
        'Handling due to P1 defect-178 (focus is not retrieved after sort). 
        If Me.tabUI.SelectedTab Is Me.tabWorkspace Then UpdateSheetProperties()
    End Sub

    ''' <summary>
    ''' Any tab change refreshes the menus and buttons; sheet properties are refreshed only when the
    ''' workspace tab is the one selected.
    ''' </summary>
    Private Sub tabUI_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tabUI.Selected
        UpdateMenusAndButtons()
        If Me.tabUI.SelectedTab Is Me.tabWorkspace Then UpdateSheetProperties()
    End Sub

    ''' <summary>
    ''' Each activation of the form has the manager set the default printer name again.
    ''' </summary>
    Private Sub frmQuickScriptUI_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        mUIManager.SetDefaultPinterName()
    End Sub

    Private Sub frmEditorUI_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The Static flag keeps its value across calls, so the menus and buttons are refreshed on
        ' the first paint only and later paints skip it.
        Static bInit As Boolean = False
        If Not bInit Then
            UpdateMenusAndButtons()
            bInit = True
        End If
    End Sub

    Private Sub rtbEditor_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbEditor.FontChanged
        ' Keeps the code formatter's hidden rich text box on the same font as the visible editor
        ' whenever the editor font changes.
        Me.rtbEditor.CodeFormatter.SetHiddenRTBFont(Me.rtbEditor.Font)
    End Sub

    ''' <summary>
    ''' Passes the editor's line, character and column values straight into UpdateMetrics, which
    ''' converts them to one-based form for the status bar.
    ''' </summary>
    Private Sub rtbEditor_MetricsChanged(ByVal Sender As Object, ByVal e As MetricsChangedEventArgs) Handles rtbEditor.MetricsChanged
        Me.UpdateMetrics(e.CurLine, e.CurChar, e.CurCol, e.LineCount, e.CharCount)
    End Sub

    ''' <summary>
    ''' Any text change marks the document dirty; the Nothing check skips this while the manager has
    ''' not yet been assigned.
    ''' </summary>
    Private Sub mCodeRTB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbEditor.TextChanged
        If mUIManager IsNot Nothing Then
            mUIManager.SetDirty(True)
        End If
    End Sub

    Private Sub rtbEditor_ProgressChanged(ByVal Sender As Object, ByVal e As ProgressChangedEventArgs) Handles rtbEditor.ProgressChanged
        ' Display the progess
        If Not mUIManager Is Nothing Then
            ' Progress from the editor is passed to the manager with an empty message and only the
            ' progress value.
            mUIManager.ProgressUpdate("", e.value)
        End If
    End Sub
    Private Sub rtbEditor_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbEditor.SelectionChanged
        ' Selection changes raised while the editor is formatting are ignored, so menus are not
        ' recomputed for each one; DirectCast requires the sender to be a CodeRTB.
        If DirectCast(sender, CodeRTB).Isformatting = True Then
            Exit Sub
        End If
        UpdateMenusAndButtons()
    End Sub

    Private Sub MenuHandler(ByVal MenuItem As ToolStripMenuItem)
        ' Passes the item's Name to the string overload of MenuHandler, so menu items are told
        ' apart by their control names.
        Me.MenuHandler(MenuItem.Name)
    End Sub
End Class
