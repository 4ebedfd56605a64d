Imports System.IO
Imports System.Windows.Forms
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.UI

''' <summary>The editor's F1-F5 jobs, picked from MainUI's menus.</summary>
Public Class EditorJobsTests
  Private Const Script As String = "Namespace QVBScript" & vbLf & "Public Class QVBClass" & vbLf &
    "Public Sub SubMain(ByRef objects As TelreTro.QVB.Engine.QVBObjectsDictionary, ByVal commands As TelreTro.QVB.Engine.Commands)" & vbLf &
    "Dim output As TelreTro.QVB.UI.Output = DirectCast(objects.Item(""Output""), TelreTro.QVB.UI.Output)" & vbLf &
    "output.WriteLine(""Hello "" & Twice(21))" & vbLf & "End Sub" & vbLf &
    "Private Function Twice(ByVal n As Integer) As Integer" & vbLf & "Return n * 2" & vbLf & "End Function" & vbLf &
    "End Class" & vbLf & "End Namespace"

  Private mMessages As New List(Of String)

  ''' <summary>Opens the editor on a data file, runs the job once the window shows, then picks File > Close and Update.
  ''' Message boxes are answered with their first button and their titles kept in mMessages.</summary>
  Private Function RunInEditor(fileName As String, project As ProjectSettings, job As Action(Of Form)) As DataFile
    Dim helper As New QVBHelper()
    Dim dataFile As DataFile = New QVBManager().CreateDataFile(fileName, Script, New CompilerSettings, New SignatureSettings, helper.GetReferences, New DatFileUIObjects(project, Nothing, Nothing))
    dataFile.FileName = fileName
    Dim answerer As New Timer With {.Interval = 300}
    AddHandler answerer.Tick, Sub()
                                Dim box As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.MainMenuStrip Is Nothing)
                                If box Is Nothing Then Return
                                mMessages.Add(box.Text)
                                box.Controls.OfType(Of Button).First.PerformClick()
                              End Sub
    Dim starter As New Timer With {.Interval = 300}
    AddHandler starter.Tick, Sub()
                               Dim ui As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.MainMenuStrip IsNot Nothing)
                               If ui Is Nothing OrElse Not ui.Visible Then Return
                               starter.Stop()
                               Try
                                 job(ui)
                               Finally
                                 Menu(ui, "mnuFile", "mnuFileCloseUpdate").PerformClick()
                               End Try
                             End Sub
    answerer.Start()
    starter.Start()
    Using manager As New UIManager()
      Try
        Return manager.ShowUISupportTool(InitialCodeType.FromDataFile, helper.Objects, dataFile)
      Finally
        answerer.Stop()
      End Try
    End Using
  End Function

  Private Shared Function Menu(ui As Form, ParamArray path As String()) As ToolStripMenuItem
    Dim item As ToolStripMenuItem = CType(ui.MainMenuStrip.Items(path(0)), ToolStripMenuItem)
    For Each name As String In path.Skip(1)
      item = CType(item.DropDownItems(name), ToolStripMenuItem)
    Next
    Return item
  End Function

  Private Shared Function Find(Of T As Control)(ui As Form, name As String) As T
    Return CType(ui.Controls.Find(name, True).Single, T)
  End Function

  ''' <summary>F1: Run > Build auto-saves first, then File > Save writes the editor's code under the file's name and titles the project after it.</summary>
  <Fact>
  Public Sub SaveWritesTheCodeAfterTheAutoSave()
    Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "EditorJobs.dat")
    File.Delete(path)
    Dim result As DataFile = RunInEditor(path, New ProjectSettings, Sub(ui)
                                                                      Find(Of RichTextBox)(ui, "rtbEditor").AppendText(vbLf & "' saved")
                                                                      Menu(ui, "mnuRun", "mnuRunBuild").PerformClick()
                                                                      Menu(ui, "mnuFile", "mnuFileSave").PerformClick()
                                                                    End Sub)
    Dim manager As New QVBManager()
    manager.LoadDataFile(path)
    manager.CurrentDataFile.Unpack()
    Assert.EndsWith("' saved", manager.CurrentDataFile.DataObjects.CodeText)
    Assert.Equal("EditorJobs", result.UIObjects.ProjectSettings.InfoTitle)
  End Sub

  ''' <summary>F1: a project that requires binary saves refuses File > Save to an XML file with a message.</summary>
  <Fact>
  Public Sub SaveKeepsTheBinarySaveRule()
    Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "EditorJobs.xml")
    File.Delete(path)
    RunInEditor(path, New ProjectSettings With {.BinarySaveRequired = True}, Sub(ui) Menu(ui, "mnuFile", "mnuFileSave").PerformClick())
    Assert.False(File.Exists(path))
    Assert.Single(mMessages)
  End Sub

  ''' <summary>F1: the stand-alone editor started on a file that isn't there stops with a crash backup, which the next start keeps.</summary>
  <Fact>
  Public Sub AStopOnAnErrorLeavesACrashBackup()
    Dim backup As String = CommonFunctions.AppTempPath() & FileHandler.AutoSaveFileName
    File.Delete(backup)
    Dim resources As New Resources.ResourceManager("TelreTro.QVB.UI.Resources", GetType(UIManager).Assembly)
    Using manager As New UIManager()
      Dim ex As QVBException = Assert.Throws(Of QVBException)(Sub() manager.ShowUIStandAlone(resources.GetString("LaunchCodePrefix") & Now.ToShortDateString(), New Form, New AssemblyInfo(GetType(EditorJobsTests), "Test"), "/nowhere/missing.dat"))
      Assert.Equal(resources.GetString("ApplicationCrashedBackupSaved1"), ex.Message)
    End Using
    FileHandler.CleanTempPath()
    Assert.True(File.Exists(backup))
  End Sub

  ''' <summary>F2: the find bar's Find Next selects the next match, and text that isn't there leaves the selection alone.</summary>
  <Fact>
  Public Sub FindNextSelectsTheNextMatch()
    Dim found As String = "", missing As String = ""
    RunInEditor("", New ProjectSettings, Sub(ui)
                                           Dim findBox = CType(CType(ui.Controls.Find("tlbFind", True).Single, ToolStrip).Items("txtFind"), ToolStripTextBox)
                                           findBox.Text = "twice"
                                           Menu(ui, "mnuEdit", "mnuEditFindNext").PerformClick()
                                           found = Find(Of RichTextBox)(ui, "rtbEditor").SelectedText
                                           findBox.Text = "zebra"
                                           Menu(ui, "mnuEdit", "mnuEditFindNext").PerformClick()
                                           missing = Find(Of RichTextBox)(ui, "rtbEditor").SelectedText
                                         End Sub)
    Assert.Equal("Twice", found)
    Assert.Equal("Twice", missing)
  End Sub

  ''' <summary>F2: Find and Replace's Replace All on the code page changes every match and counts them; Edit > Undo brings the old text back.</summary>
  <Fact>
  Public Sub ReplaceAllOnTheCodePageCanBeUndone()
    Dim replaced As String = "", status As String = "", undone As String = ""
    RunInEditor("", New ProjectSettings, Sub(ui)
                                           Dim editor = Find(Of RichTextBox)(ui, "rtbEditor")
                                           Menu(ui, "mnuEdit", "mnuEditFindReplace").PerformClick()
                                           Dim dialog As Form = ui.OwnedForms.Single(Function(f) f.Name = "UIFind")
                                           Find(Of TextBox)(dialog, "txtFind").Text = "twice"
                                           Find(Of TextBox)(dialog, "txtReplace").Text = "Thrice"
                                           Find(Of Button)(dialog, "cmdReplaceAll").PerformClick()
                                           replaced = editor.Text
                                           status = Find(Of Label)(dialog, "lblFindStatus").Text
                                           dialog.Close()
                                           Dim undo = Menu(ui, "mnuEdit", "mnuEditUndo"), started = Now
                                           While Not undo.Enabled AndAlso Now < started.AddSeconds(5)
                                             Application.DoEvents()
                                           End While
                                           undo.PerformClick()
                                           undone = editor.Text
                                         End Sub)
    Assert.Contains("Thrice(21)", replaced)
    Assert.DoesNotContain("Twice", replaced)
    Assert.StartsWith("2", status)
    Assert.Contains("Twice(21)", undone)
  End Sub

  ''' <summary>F3: Format Line cases the keywords; Comment and Uncomment add and take away the comment mark.</summary>
  <Fact>
  Public Sub FormatAndCommentTheCurrentLine()
    Dim lines As New List(Of String)
    Dim wide As String = ""
    RunInEditor("", New ProjectSettings, Sub(ui)
                                           Dim editor = Find(Of RichTextBox)(ui, "rtbEditor")
                                           editor.Select(0, 0)
                                           editor.SelectedText = "dim x as integer" & vbLf
                                           editor.Select(0, 0)
                                           For Each item In {"mnuFormatFormatLine", "mnuFormatComment", "mnuFormatUncomment"}
                                             Menu(ui, "mnuFormat", item).PerformClick()
                                             lines.Add(editor.Lines(0))
                                           Next
                                           ' A letter above code 255 doesn't end the line: what follows it stays.
                                           editor.Select(0, 0)
                                           editor.SelectedText = "dim s = ""日"" : dim t = 1" & vbLf
                                           editor.Select(0, 0)
                                           Menu(ui, "mnuFormat", "mnuFormatFormatLine").PerformClick()
                                           wide = editor.Lines(0)
                                         End Sub)
    Assert.Equal({"Dim x As Integer", "'Dim x As Integer", "Dim x As Integer"}, lines)
    ' Mono's RTF writes the letter itself as its hex code, so only the rest of the line is compared.
    Assert.EndsWith(""" : Dim t = 1", wide)
  End Sub

  ''' <summary>F4: hiding the selected last tab moves to the tab before it and still paints; showing it puts it back last; the toolbar toggles.</summary>
  <Fact>
  Public Sub HideAndShowTabsAndTheToolbar()
    Dim afterHide As String = "", afterShow As String = ""
    Dim toolbar As New List(Of Boolean)
    RunInEditor("", New ProjectSettings, Sub(ui)
                                           Dim tabs = Find(Of TabControl)(ui, "tabUI")
                                           Menu(ui, "mnuView", "mnuViewSelect", "mnuViewSelectConsole").PerformClick()
                                           Menu(ui, "mnuView", "mnuViewShowHide", "mnuViewShowHideConsole").PerformClick()
                                           ui.Refresh()
                                           afterHide = String.Join(",", tabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Text)) & ":" & tabs.SelectedTab.Text
                                           Menu(ui, "mnuView", "mnuViewShowHide", "mnuViewShowHideConsole").PerformClick()
                                           afterShow = String.Join(",", tabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
                                           For Each i In {1, 2}
                                             Menu(ui, "mnuView", "mnuViewButtonBar").PerformClick()
                                             toolbar.Add(Find(Of ToolStrip)(ui, "tlbUI").Visible)
                                           Next
                                         End Sub)
    Assert.Equal("Editor,Workspace,Output:Output", afterHide)
    Assert.Equal("Editor,Workspace,Output,Console", afterShow)
    Assert.Equal({False, True}, toolbar)
  End Sub

  ''' <summary>F5: a build error shows as a Console link to its line; Start runs the script, whose Output.WriteLine
  ''' shows on the Output page, the default tab after a run; a second Start reuses the last good build.</summary>
  <Fact>
  Public Sub BuildErrorsThenStartWritesTheOutput()
    Dim console As String = "", output As String = "", page As String = "", rerun As String = ""
    RunInEditor("", New ProjectSettings, Sub(ui)
                                           Dim editor = Find(Of RichTextBox)(ui, "rtbEditor")
                                           editor.Text = editor.Text.Replace("n * 2", "n * ")
                                           Menu(ui, "mnuRun", "mnuRunBuild").PerformClick()
                                           console = Find(Of RichTextBox)(ui, "rtbConsole").Text
                                           editor.Text = editor.Text.Replace("n * ", "n * 2")
                                           Menu(ui, "mnuRun", "mnuRunStart").PerformClick()
                                           output = Find(Of RichTextBox)(ui, "rtbOutput").Text
                                           page = Find(Of TabControl)(ui, "tabUI").SelectedTab.Text
                                           Menu(ui, "mnuRun", "mnuRunStart").PerformClick()
                                           rerun = Find(Of RichTextBox)(ui, "rtbConsole").Text
                                         End Sub)
    Assert.Contains("Line 8", console)
    Assert.StartsWith("Hello 42", output)
    Assert.Equal("Output", page)
    Assert.DoesNotContain("BUILD", rerun)
  End Sub
End Class
