Imports System.Runtime.ExceptionServices
Imports System.Windows.Forms
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Common.SheetModel
Imports TelreTro.QVB.Common.SheetModel.Support
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.UI

''' <summary>
''' Dialogs here are modal and block the test's own code, so each one is answered from a timer that
''' was armed before the dialog opens.
''' </summary>
Public Class WorkspaceTests
  ''' <summary>F6: a script run from the editor reads two input cells, writes the result cell and its message, writes the Output page and asks a single pick list.</summary>
  <Fact>
  Public Sub ScriptUsesWorkspaceOutputAndUITools()
    ' The script fetches Workspace, Output and UITools from the objects dictionary by name and
    ' casts them; with B1 = 12 and B2 = 5 it writes 60 to B3.
    Dim code As String = String.Join(vbCrLf, "Imports TelreTro.QVB.Engine", "Imports TelreTro.QVB.UI", "Namespace QVBScript", "Public Class QVBClass",
      "Public Sub SubMain(ByRef objects As QVBObjectsDictionary, ByVal commands As Commands)",
      "Dim Workspace As Workspace = DirectCast(objects.Item(""Workspace""), Workspace)",
      "Dim Output As Output = DirectCast(objects.Item(""Output""), Output)",
      "Dim UITools As UITools = DirectCast(objects.Item(""UITools""), UITools)",
      "Workspace.WriteCell(""B3"", Workspace.Cell(""B1"").NumericValue * Workspace.Cell(""B2"").NumericValue)",
      "Workspace.Cell(""B3"").ErrorText = ""Computed""",
      "Output.WriteLine(""Pick"", UITools.OptionList(""Pick one"", ""Red,Green,Blue"", ""Green""))",
      "End Sub", "End Class", "End Namespace")
    InEditor(code, Sub(ui)
                     Dim sheet As Sheet = SelectSheet(ui)
                     sheet.Cell("B1").Text = "12"
                     sheet.Cell("B2").Text = "5"
                     ' Checking Red unticks the preselected Green, so OK returns one item.
                     Answer(Function(f) f.Controls.Find("lstChecked", True).Length = 1,
                            Sub(f)
                              Dim list As CheckedListBox = CType(f.Controls.Find("lstChecked", True)(0), CheckedListBox)
                              list.SetItemChecked(list.Items.IndexOf("Red"), True)
                              Assert.Equal(1, list.CheckedItems.Count)
                              ' OK and Cancel sit on one row, compared by their Top.
                              Assert.Equal(Buttons(f).Single(Function(b) b.Text = "OK").Top, Buttons(f).Single(Function(b) b.Text = "Cancel").Top)
                              Press(f, "OK")
                            End Sub)
                     ' The pick-list answer above is armed before Run > Start because the list
                     ' dialog is modal and opens during the run.
                     Click(ui, "mnuRun", "mnuRunStart")
                     Dim grid As DataGridView = WorkspaceGrid(ui)
                     ' grid(1, 2) is column B, row 3, both zero-based: 12 * 5 = 60, held as text.
                     Assert.Equal("60", grid(1, 2).Value)
                     Assert.Equal("Computed", grid(1, 2).ErrorText)
                     ' Label and value are separated by whitespace on the Output page, so the
                     ' pattern allows any run of it between Pick and Red.
                     Assert.Matches("Pick\s+Red", ui.Controls.Find("rtbOutput", True)(0).Text)
                   End Sub)
  End Sub

  ''' <summary>F7: cells converted from the Workspace menu, a rule from the rules dialogs, a required cell left empty and a number out of range caught, messages cleared, a snapshot restored, a cell copied and pasted, a hyperlink run.</summary>
  <Fact>
  Public Sub SheetCellsConvertValidateRestoreAndPaste()
    ' The default VB code text is enough, since these steps use only the sheet.
    InEditor(New QVBHelper().CreateCodeText(QVBCompilerType.VB),
             Sub(ui)
               Dim sheet As Sheet = SelectSheet(ui)
               Dim grid As DataGridView = WorkspaceGrid(ui)
               sheet.Cell("A4").Text = "Calculate"
               ' grid(0, 3) is column A, row 4, the cell given the text Calculate above.
               grid.CurrentCell = grid(0, 3)
               Click(ui, "mnuWorkspace", "mnuWorkspaceConvertTo", "mnuWorkspaceConvertToButton")
               Assert.IsType(Of DataGridViewButtonCell)(grid(0, 3))
               ' The conversion swaps the cell object, yet the row still holds 26 cells and the
               ' text carries over into the button's value.
               Assert.Equal(26, grid.Rows(3).Cells.Count)
               Assert.Equal("Calculate", grid(0, 3).Value)
               grid.CurrentCell = grid(1, 1)
               Click(ui, "mnuWorkspace", "mnuWorkspaceConvertTo", "mnuWorkspaceConvertToRequiredTextbox")
               ' grid(1, 1) is B2; its model cell becomes RequiredInput, which the later
               ' validation reports while B2 stays empty.
               Assert.Equal(SheetCellStyleType.RequiredInput, sheet.Cell("B2").CellStyle)
               ' A check box ticked in the grid keeps a Boolean value once the edit ends.
               grid.CurrentCell = grid(0, 4)
               Click(ui, "mnuWorkspace", "mnuWorkspaceConvertTo", "mnuWorkspaceConvertToCheckbox")
               grid.CurrentCell = grid(0, 4)
               ' BeginEdit, a new formatted value and a dirty mark stand in for a click on the
               ' box; moving to B5 then ends the edit and commits it.
               grid.BeginEdit(False)
               CType(grid.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = True
               grid.NotifyCurrentCellDirty(True)
               grid.CurrentCell = grid(1, 4)
               ' The model keeps the text True while the grid cell holds a Boolean.
               Assert.Equal("True", sheet.Cell("A5").Text)
               Assert.Equal(CObj(True), grid(0, 4).Value)

               ' B1 must be a whole number from 1 to 100: the rule editor opened from the rules manager's Add.
               Answer(Function(f) TypeOf f Is ValidationRuleEditor,
                      Sub(f)
                        ' The combo boxes are set by enum name, and the range is entered as two
                        ' bounds.
                        f.Controls.Find("cmbValueType", True)(0).Text = ValidationValueType.NumericValue.ToString
                        f.Controls.Find("cmbCriteria", True)(0).Text = CriteriaType.Between.ToString
                        f.Controls.Find("txtValue1", True)(0).Text = "1"
                        f.Controls.Find("txtValue2", True)(0).Text = "100"
                        Press(f, "OK")
                        ' The rules manager stays open once the editor closes, so a second poll
                        ' answers it with OK.
                        Answer(Function(m) TypeOf m Is ValidationRulesManager, Sub(m) Press(m, "OK"))
                      End Sub)
               ' Both polls run together and each waits for its own form: the manager's Add opens
               ' the editor, whose handler then closes the manager.
               Answer(Function(f) TypeOf f Is ValidationRulesManager, Sub(f) Press(f, "&Add..."))
               ' Rules are edited on a copy and assigned back only after ShowMe returns True, so
               ' Cancel would leave B1's rules as they were.
               Dim rules As ValidationRules = sheet.Cell("B1").ValidationRules.CopyMe
               Using manager As New ValidationRulesManager()
                 Assert.True(manager.ShowMe(rules))
               End Using
               sheet.Cell("B1").ValidationRules = rules
               ' 250 lies outside 1 to 100, so validation puts a message naming 100 on B1 (grid(1,
               ' 0)) and the required message on the empty B2.
               sheet.Cell("B1").Text = "250"
               Click(ui, "mnuWorkspace", "mnuWorkspaceValidateSheet")
               Assert.Contains("100", grid(1, 0).ErrorText)
               Assert.Equal(sheet.Cell("B2").RequiredErrorMessage, grid(1, 1).ErrorText)
               Click(ui, "mnuWorkspace", "mnuWorkspaceClearCellMessages")
               ' Joining both texts lets one check show that both messages were cleared.
               Assert.Equal("", grid(1, 0).ErrorText & grid(1, 1).ErrorText)

               Click(ui, "mnuWorkspace", "mnuWorkspaceTakeSnapshot")
               sheet.Cell("B1").Text = "7"
               ' Restoring asks first, so any visible form other than the editor gets OK.
               Answer(Function(f) f IsNot ui, Sub(f) Press(f, "OK"))
               Click(ui, "mnuWorkspace", "mnuWorkspaceRestoreSnapshot")
               ' The snapshot taken while B1 held 250 brings that value back over 7.
               Assert.Equal("250", sheet.Cell("B1").Text)

               grid.CurrentCell = grid(1, 0)
               Click(ui, "mnuEdit", "mnuEditCopy")
               ' Copy stores a SheetData under this custom clipboard format, which Paste reads
               ' back into D1.
               Assert.IsType(Of SheetData)(Clipboard.GetData("QVBWorkspaceFormattedTextValues"))
               grid.CurrentCell = grid(3, 0)
               Click(ui, "mnuEdit", "mnuEditPaste")
               Assert.Equal("250", sheet.Cell("D1").Text)
               ' Text of two rows, the second one letter long, pastes as two rows.
               Clipboard.SetText("x" & vbCrLf & "y")
               grid.CurrentCell = grid(4, 0)
               Click(ui, "mnuEdit", "mnuEditPaste")
               ' Pasting from E1 puts x in E1 and y in E2.
               Assert.Equal("y", sheet.Cell("E2").Text)
               ' A hyperlink cell's command gets its quoted argument whole.
               Dim linkFile As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
               ' sh -c gets echo a b > file as one argument only if the quotes hold, and then the
               ' file holds a b.
               sheet.Cell("A6").Text = "/bin/sh -c ""echo a b > " & linkFile & """"
               grid.CurrentCell = grid(0, 5)
               Click(ui, "mnuWorkspace", "mnuWorkspaceConvertTo", "mnuWorkspaceConvertToHyperlink")
               ' OnCellContentClick is protected, so it is invoked by reflection to act as a click
               ' on the link.
               GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(0, 5)})
               Dim watch As Stopwatch = Stopwatch.StartNew()
               ' The command runs in another process, so the file is polled every 100 ms for up to
               ' 10 seconds until it exists and isn't empty.
               While (Not IO.File.Exists(linkFile) OrElse IO.File.ReadAllText(linkFile) = "") AndAlso watch.Elapsed.TotalSeconds < 10
                 Threading.Thread.Sleep(100)
               End While
               Assert.Equal("a b", IO.File.ReadAllText(linkFile).Trim)
             End Sub)
  End Sub

  ''' <summary>After Select > Textboxes selects the whole sheet, one click on a cell answers at once, with that cell alone selected and in the pane.</summary>
  <Fact>
  Public Sub AClickAfterALargeSelectionSelectsOneCell()
    InEditor(New QVBHelper().CreateCodeText(QVBCompilerType.VB),
             Sub(ui)
               Dim sheet As Sheet = SelectSheet(ui)
               Dim grid As DataGridView = WorkspaceGrid(ui)
               Click(ui, "mnuWorkspace", "mnuWorkspaceSelectCellTypes", "mnuWorkspaceSelectCellTypesTextboxes")
               ' The 2000 to 3000 range only checks that most of the sheet got selected.
               Assert.InRange(grid.SelectedCells.Count, 2000, 3000)
               Dim bounds As Drawing.Rectangle = grid.GetCellDisplayRectangle(2, 1, False)
               ' The point lies 5 pixels inside C2's display rectangle (column 2, row 1), so the
               ' hit test lands on that cell.
               Dim args As New MouseEventArgs(MouseButtons.Left, 1, bounds.X + 5, bounds.Y + 5, 0)
               Dim watch As Stopwatch = Stopwatch.StartNew()
               ' MouseDown and MouseUp are protected and are invoked in order by reflection to
               ' make one left click.
               For Each handler As String In {"OnMouseDown", "OnMouseUp"}
                 GetType(DataGridView).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {args})
               Next
               ' The 10-second bound catches a click that stalls while clearing thousands of
               ' selected cells.
               Assert.InRange(watch.Elapsed.TotalSeconds, 0, 10)
               Assert.Same(grid(2, 1), grid.SelectedCells.Cast(Of DataGridViewCell).Single)
               Assert.Same(sheet.Cell("C2"), CType(ui.Controls.Find("ppgWorkspace", True)(0), PropertyGrid).SelectedObjects.Single)
             End Sub)
  End Sub

  ''' <summary>The drop-down list editor takes one item a line, whether lines end in CRLF or in Mono's LF.</summary>
  <Fact>
  Public Sub StringCollectionEditorSplitsLinesOfEitherEnding()
    Dim items As New ObjectModel.Collection(Of String) From {"Steel"}
    Answer(Function(f) TypeOf f Is StringCollectionEditor,
           Sub(f)
             ' Steel ends in LF and Aluminium in CRLF, then come an empty line and Wood with
             ' spaces; three items are expected, so the empty line is dropped and Wood trimmed.
             f.Controls.Find("txtStrings", True)(0).Text = "Steel" & vbLf & "Aluminium" & vbCrLf & vbCrLf & " Wood "
             Press(f, "OK")
           End Sub)
    Using editor As New StringCollectionEditor()
      Assert.True(editor.ShowMe(items))
    End Using
    ' The collection passed to ShowMe is changed in place, so items itself is compared.
    Assert.Equal({"Steel", "Aluminium", "Wood"}, items)
  End Sub

  ''' <summary>Opens the editor as a support tool with the code, runs the steps once its window shows and closes it with File > Close and Update.</summary>
  Private Shared Sub InEditor(code As String, steps As Action(Of Form))
    ' One helper gives both the references for the data file and the objects the editor is shown
    ' with.
    Dim helper As New QVBHelper()
    Dim dataFile As DataFile = New QVBManager().CreateDataFile(code, New CompilerSettings, New SignatureSettings, helper.GetReferences)
    ' An exception thrown on a timer tick would be lost in the editor's message loop, so it is
    ' captured and rethrown once the editor returns.
    Dim failure As ExceptionDispatchInfo = Nothing
    Answer(Function(f) f.MainMenuStrip IsNot Nothing,
           Sub(ui)
             Try
               ' The workspace view holds the grid and the property pane the steps look up.
               Click(ui, "mnuView", "mnuViewSelect", "mnuViewSelectWorkspace")
               steps(ui)
             Catch ex As Exception
               failure = ExceptionDispatchInfo.Capture(ex)
             End Try
             ' Close and Update runs even after a failure, so ShowUISupportTool returns and the
             ' test can't hang.
             Click(ui, "mnuFile", "mnuFileCloseUpdate")
           End Sub)
    Using manager As New UIManager()
      ' Blocks until the editor closes; the poll armed above does all the work inside that call.
      manager.ShowUISupportTool(InitialCodeType.FromDataFile, helper.Objects, dataFile)
    End Using
    ' Throw rethrows the captured exception with its original stack trace.
    If failure IsNot Nothing Then failure.Throw()
  End Sub

  ''' <summary>Runs the action once a visible form that matches shows up.</summary>
  Private Shared Sub Answer(match As Func(Of Form, Boolean), action As Action(Of Form))
    ' A Windows Forms timer ticks on the UI thread, so the action can touch controls directly, and
    ' it keeps ticking inside modal loops.
    Dim poll As New Timer With {.Interval = 300}
    AddHandler poll.Tick, Sub()
                            ' LastOrDefault takes the most recently opened match, the top dialog
                            ' when several are open.
                            Dim form As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso match(f))
                            If form Is Nothing Then Return
                            ' Stopping before the action keeps a modal loop inside it from ticking
                            ' again and repeating the action.
                            poll.Stop()
                            action(form)
                          End Sub
    poll.Start()
  End Sub

  Private Shared Sub Click(ui As Form, ParamArray path() As String)
    ' The first name picks a top-level item of the main menu, and each later name picks from the
    ' previous item's drop-down.
    Dim item As ToolStripMenuItem = CType(ui.MainMenuStrip.Items(path(0)), ToolStripMenuItem)
    For Each name As String In path.Skip(1)
      item = CType(item.DropDownItems(name), ToolStripMenuItem)
    Next
    item.PerformClick()
  End Sub

  Private Shared Sub Press(form As Form, text As String)
    ' The text must match exactly, ampersand included, as in &Add....
    Buttons(form).First(Function(b) b.Text = text).PerformClick()
  End Sub

  Private Shared Function Buttons(parent As Control) As IEnumerable(Of Button)
    ' Recursion walks every nested control, so buttons inside panels are found; only visible
    ' buttons are returned.
    Return parent.Controls.OfType(Of Button).Where(Function(b) b.Visible).Concat(parent.Controls.Cast(Of Control).SelectMany(Function(c) Buttons(c)))
  End Function

  ''' <summary>The sheet as the property pane shows it after Workspace > Select Objects > Sheet.</summary>
  Private Shared Function SelectSheet(ui As Form) As Sheet
    Click(ui, "mnuWorkspace", "mnuWorkspaceSelectObjects", "mnuWorkspaceSelectObjectsSheet")
    ' After that menu choice, the pane's selected object is the Sheet.
    Return CType(CType(ui.Controls.Find("ppgWorkspace", True)(0), PropertyGrid).SelectedObject, Sheet)
  End Function

  Private Shared Function WorkspaceGrid(ui As Form) As DataGridView
    ' With True, Find searches nested containers, and index 0 takes the first control of that
    ' name.
    Return CType(ui.Controls.Find("dgvWorkspace", True)(0), DataGridView)
  End Function
End Class
