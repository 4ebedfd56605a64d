Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.UI.Support

''' <summary>SampleWin jobs S1-S6, driven through SampleUI's own buttons and boxes.</summary>
Public Class SampleWinJobsTests

  ''' <summary>
  ''' All nested controls are searched by Name. Single throws unless exactly one matches.
  ''' </summary>
  Private Shared Function Find(Of T As Control)(ui As Form, name As String) As T
    Return CType(ui.Controls.Find(name, True).Single, T)
  End Function

  Private Shared Function Text(ui As Form, name As String) As String
    Return Find(Of Control)(ui, name).Text
  End Function

  Private Shared Sub Click(ui As Form, name As String)
    Find(Of Button)(ui, name).PerformClick()
  End Sub

  Private Shared Function Settings(ui As Form) As CompilerSettings
    ' The grid edits this settings object directly, so changing its properties changes what the
    ' window uses.
    Return CType(Find(Of PropertyGrid)(ui, "ppgCompiler").SelectedObject, CompilerSettings)
  End Function

  <Fact>
  Public Sub S1_ResetClearsBoxesFillsLockdownBlanksPictureAndRenewsSettings()
    Using ui As New SampleUI
      ui.Show()
      Click(ui, "cmdSample")
      ' The old settings object is kept and switched to C#, so Reset must replace it with a new
      ' one set to VB.
      Dim before As CompilerSettings = Settings(ui)
      before.CompilerType = QVBCompilerType.CSharp
      Find(Of TextBox)(ui, "txtTextBox1").Text = "x"
      ' The picture is painted white, so Reset can be seen to turn it black again.
      Using g As Graphics = Graphics.FromImage(ui.InputOutput.PictureBitmap)
        g.Clear(Color.White)
      End Using
      Click(ui, "cmdReset")
      ' Joining the two texts lets one check prove that both boxes are empty.
      Assert.Equal("", Text(ui, "txtCode") & Text(ui, "txtTextBox1"))
      ' The lockdown combo must list every LockdownStyle name, in enum order.
      Assert.Equal([Enum].GetNames(GetType(LockdownStyle)), Find(Of ComboBox)(ui, "cmbLockdown").Items.Cast(Of Object).Select(Function(i) i.ToString))
      Assert.Equal(Color.Black.ToArgb, ui.InputOutput.PictureBitmap.GetPixel(5, 5).ToArgb)
      Assert.NotSame(before, Settings(ui))
      Assert.Equal(QVBCompilerType.VB, Settings(ui).CompilerType)
      Assert.False(Find(Of Button)(ui, "cmdReset").Enabled)
    End Using
  End Sub

  <Fact>
  Public Sub S2_S6_SampleInVBThenCSharpAfterTheGridSwitchRuns()
    Using ui As New SampleUI
      ui.Show()
      Click(ui, "cmdSample")
      ' In VB, the sample takes ListObject from the objects collection by name with DirectCast.
      Assert.Contains("Dim ListObject As TelreTro.QVB.SampleWin.ListObject = DirectCast(objects.Item(""ListObject"")", Text(ui, "txtCode"))
      Assert.Contains("InputOutput.Text1 = ""Hello World!""" & vbCrLf, Text(ui, "txtCode"))
      ' After the grid is switched to C#, asking for the sample again gives C# text, with
      ' statements ending in a semicolon.
      Settings(ui).CompilerType = QVBCompilerType.CSharp
      Click(ui, "cmdSample")
      Assert.Contains("InputOutput.Text1 = ""Hello World!"";", Text(ui, "txtCode"))
      ' The check passes if at least one of the two file names is in the references box.
      Assert.Contains({"TelreTroQVBSampleWin.exe", "System.Drawing.dll"}, Function(r) Text(ui, "txtReferences").Contains(r))
      Click(ui, "cmdRun")
      ' The console text is the failure message, so a failed run shows the build or run output.
      Assert.True(Text(ui, "txtTextBox1") = "Hello World!", Text(ui, "txtConsole"))
      Assert.Equal(Color.Yellow.ToArgb, ui.InputOutput.PictureBitmap.GetPixel(0, 0).ToArgb)
    End Using
  End Sub

  <Fact>
  Public Sub S3_RunDrivesBoxesPictureAndListThenShowsBuildErrors()
    Using ui As New SampleUI
      ui.Show()
      Click(ui, "cmdSample")
      Dim code As TextBox = Find(Of TextBox)(ui, "txtCode")
      ' The VB statement separator ":" puts ListObject.Add on the same line as the SelectTab call.
      code.Text = code.Text.Replace("InputOutput.SelectTab", "ListObject.Add(""one"") : InputOutput.SelectTab")
      Click(ui, "cmdRun")
      Dim tabs As TabControl = Find(Of TabControl)(ui, "tabWin")
      Assert.True(Text(ui, "txtTextBox1") = "Hello World!", Text(ui, "txtConsole"))
      Assert.Equal({"one"}, Find(Of ListBox)(ui, "lstListBox").Items.Cast(Of String))
      ' At least one pixel in the top row must be yellow after the run.
      Assert.Contains(Enumerable.Range(0, ui.InputOutput.PictureBitmap.Width), Function(x) ui.InputOutput.PictureBitmap.GetPixel(x, 0).ToArgb = Color.Yellow.ToArgb)
      Assert.Equal("tabInputOutput", tabs.SelectedTab.Name)
      ' Renaming the object breaks the build. The console then names the unknown identifier, and
      ' the Console tab comes to the front.
      code.Text = code.Text.Replace("InputOutput.Text1", "NoSuchThing.Text1")
      Click(ui, "cmdRun")
      Assert.Contains("NoSuchThing", Text(ui, "txtConsole"))
      Assert.Equal("tabConsole", tabs.SelectedTab.Name)
    End Using
  End Sub

  <Fact>
  Public Sub S4_LoadAtStartShowsTheSavedFileAndRunsItWithTheHostObjects()
    ' A GUID file name keeps each run's data file apart.
    Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dat")
    Dim helper As New QVBHelper
    Dim code As String
    Using sample As New SampleUI
      sample.Show()
      Settings(sample).CompilerType = QVBCompilerType.CSharp
      Click(sample, "cmdSample")
      code = Text(sample, "txtCode").Replace("InputOutput.SelectTab", "ListObject.Add(""one""); InputOutput.SelectTab")
      ' The references are split on CR or LF, dropping empty entries, so CRLF line ends give no
      ' blank references.
      For Each reference As String In Text(sample, "txtReferences").Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        helper.AddNeededReference(reference)
      Next
    End Using
    Using manager As New QVBManager
      ' The file is saved with the edited C# code, C# compiler settings, default signature
      ' settings and the gathered references.
      QVBManager.SaveDataFile(file, manager.CreateDataFile(file, code, New CompilerSettings With {.CompilerType = QVBCompilerType.CSharp}, New SignatureSettings, helper.GetReferences, Nothing))
    End Using
    Using ui As New SampleUI
      ui.Show()
      Find(Of TextBox)(ui, "txtFile").Text = file
      Click(ui, "cmdLoad")
      ' Both texts are trimmed, so only whitespace at either end is allowed to differ.
      Assert.Equal(code.Trim, Text(ui, "txtCode").Trim)
      Assert.Contains("System.Drawing.dll", Text(ui, "txtReferences"))
      Assert.Equal(QVBCompilerType.CSharp, Settings(ui).CompilerType)
      Click(ui, "cmdRun")
      Assert.True(Text(ui, "txtTextBox1") = "Hello World!", Text(ui, "txtConsole"))
      Assert.Equal({"one"}, Find(Of ListBox)(ui, "lstListBox").Items.Cast(Of String))
    End Using
    IO.File.Delete(file)
  End Sub

  <Fact>
  Public Sub S5_EditOpensEditorWithLockdownAndColoursThenCloseAndUpdateBringsCodeBack()
    Using ui As New SampleUI
      ui.Show()
      Click(ui, "cmdSample")
      Find(Of ComboBox)(ui, "cmbLockdown").SelectedItem = LockdownStyle.Workspace
      Find(Of CheckBox)(ui, "chkFunckyColors").Checked = True
      Dim pages As String = ""
      Dim back As Color
      Dim ticks As Integer
      ' The assertions after cmdEdit read values set in Tick, so this UI-thread timer drives the
      ' editor while cmdEdit's click is still running.
      Dim closer As New Timer With {.Interval = 500}
      AddHandler closer.Tick, Sub()
                                ' The editor is found as the open form that has a main menu strip.
                                Dim editorUI As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.MainMenuStrip IsNot Nothing)
                                If editorUI Is Nothing OrElse Not editorUI.Visible Then Return
                                ticks += 1
                                ' Waiting one more tick after the editor becomes visible gives it
                                ' at least another 500 ms to finish loading.
                                If ticks < 2 Then Return
                                ' The timer is stopped first, so no further tick runs while the
                                ' editor closes.
                                closer.Stop()
                                pages = String.Join(",", Find(Of TabControl)(editorUI, "tabUI").TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
                                Dim editor As RichTextBox = Find(Of RichTextBox)(editorUI, "rtbEditor")
                                back = editor.BackColor
                                editor.Select(0, 0)
                                editor.SelectedText = "' Edited" & vbLf
                                ' Close and Update hands the edited code back to the sample
                                ' window.
                                CType(editorUI.MainMenuStrip.Items("mnuFile"), ToolStripMenuItem).DropDownItems("mnuFileCloseUpdate").PerformClick()
                              End Sub
      closer.Start()
      Click(ui, "cmdEdit")
      Assert.Equal("Editor,Output,Console", pages)
      Assert.Equal(Color.Cyan.ToArgb, back.ToArgb)
      ' The LF typed in the editor comes back as CRLF, followed by the start of the sample code.
      Assert.StartsWith("' Edited" & vbCrLf & "'Add Imports", Text(ui, "txtCode"))
    End Using
  End Sub
End Class
