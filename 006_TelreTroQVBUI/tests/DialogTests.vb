Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Security
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.UI
Imports TelreTro.QVB.UI.Support

''' <summary>F8 options, F9 lock, keys and about, F10 lockdown: each dialog opened from the editor's menus.</summary>
Public Class DialogTests

  ''' <summary>
  ''' Clicks a menu entry found by control names: top is an item on the form's main menu strip, item
  ''' one of its drop-down items. A wrong name gives Nothing from the lookup, and the next member
  ''' access throws, failing the test at that step.
  ''' </summary>
  Private Shared Sub Menu(ui As Form, top As String, item As String)
    CType(ui.MainMenuStrip.Items(top), ToolStripMenuItem).DropDownItems(item).PerformClick()
  End Sub

  ''' <summary>
  ''' Opens the editor as a support tool on a fresh VB data file and returns the data file it hands
  ''' back. When supportTool is omitted, the Nothing is passed on as it stands. The call only
  ''' returns once the editor closes, so each test sets up its dialog steps before calling it.
  ''' </summary>
  Private Shared Function Edit(Optional supportTool As SupportToolOptions = Nothing) As DataFile
    Dim helper As New QVBHelper()
    ' The code text and references come from the same QVBHelper whose Objects go to the editor, so
    ' the data file and the objects dictionary belong together.
    Dim dataFile As DataFile = New QVBManager().CreateDataFile(helper.CreateCodeText(QVBCompilerType.VB), New CompilerSettings, New SignatureSettings, helper.GetReferences)
    Using manager As New UIManager()
      Return manager.ShowUISupportTool(InitialCodeType.FromDataFile, helper.Objects, dataFile, UIManager.CreateUISettings, supportTool)
    End Using
  End Function

  ''' <summary>
  ''' Invokes the entry point of the assembly that holds UIManager with a one-element args array, so
  ''' the file name arrives as args(0), just as a command-line start passes it.
  ''' </summary>
  Private Shared Sub StandAlone(fileName As String)
    GetType(UIManager).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {fileName}})
  End Sub

  <Fact>
  Public Sub OptionsOKKeepsTheThemeAndACommonReferenceForTheNextRunAndCancelDoesNot()
    ' The steps fill these flags while the editor is open, and they are asserted only after it has
    ' closed.
    Dim keptOnCancel, themed, removable As Boolean
    Drive(At("MainUI", Sub(ui) Menu(ui, "mnuTools", "mnuToolsOptions")),
          At("UIOptions", Sub(dlg)
              Find(Of ComboBox)(dlg, "cmbTheme").SelectedItem = "C64"
              ' Cancel after picking C64 must leave the editor colour as it was. The next step
              ' checks that it is not the C64 blue.
              Find(Of Button)(dlg, "cmdCancel").PerformClick()
            End Sub),
          At("MainUI", Sub(ui)
              keptOnCancel = Find(Of RichTextBox)(ui, "rtbEditor").BackColor = Color.Blue
              Menu(ui, "mnuTools", "mnuToolsOptions")
            End Sub),
          At("UIOptions", Sub(dlg)
              Find(Of ComboBox)(dlg, "cmbTheme").SelectedItem = "C64"
              ' The theme pick is still unapplied here. It must survive the trip through the
              ' reference dialog for the later OK to apply it.
              Find(Of TabControl)(dlg, "tabOptions").SelectedIndex = 4
              Find(Of Button)(dlg, "cmdCommon").PerformClick()
            End Sub),
          At("UIModifyReferences", Sub(dlg)
              Dim list As CheckedListBox = Find(Of CheckedListBox)(dlg, "lstCommonReferences")
              ' Items are matched by their ToString text. If System.Xml.dll is missing, IndexOf
              ' gives -1 and SetItemChecked throws, so the test fails here.
              list.SetItemChecked(list.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList.IndexOf("System.Xml.dll"), True)
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub),
          At("UIOptions", Sub(dlg)
              ' An enabled remove button after the common reference is added shows that the
              ' options dialog lists a reference.
              removable = Find(Of Button)(dlg, "cmdRemoveReference").Enabled
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub),
          At("MainUI", Sub(ui)
              themed = Find(Of RichTextBox)(ui, "rtbEditor").BackColor = Color.Blue
              Menu(ui, "mnuFile", "mnuFileCloseUpdate")
            End Sub))
    ' The first run's result carries the added reference. The key is checked upper-cased, as
    ' SYSTEM.XML.DLL.
    Dim result As DataFile = Edit()
    ' Read between the two runs. Fresh UI settings already holding Color.Blue show that OK kept
    ' the theme for the next run.
    Dim nextRun As Color = UIManager.CreateUISettings.EditorBackColor
    ' The second run sets the theme back to Default with OK, so the kept C64 colour does not carry
    ' into later runs.
    Drive(At("MainUI", Sub(ui) Menu(ui, "mnuTools", "mnuToolsOptions")),
          At("UIOptions", Sub(dlg)
              Find(Of ComboBox)(dlg, "cmbTheme").SelectedItem = "Default"
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub),
          At("MainUI", Sub(ui) Menu(ui, "mnuFile", "mnuFileCloseUpdate")))
    Edit()
    Assert.False(keptOnCancel)
    Assert.True(themed)
    Assert.Equal(Color.Blue, nextRun)
    Assert.True(removable)
    Assert.True(result.DataObjects.ReferencedAssemblies.ContainsKey("SYSTEM.XML.DLL"))
  End Sub

  <Fact>
  Public Sub LockRefusesAWrongPasswordAndUnlocksWithTheRightOne()
    Dim locked, refused, unlocked As Boolean
    Drive(At("MainUI", Sub(ui) Menu(ui, "mnuTools", "mnuToolsLockUnlock")),
          At("UILockUnlock", Sub(dlg)
              ' Both password boxes hold the same text, which sets the password along with
              ' read-only.
              Find(Of CheckBox)(dlg, "chkEditorReadOnly").Checked = True
              Find(Of CheckBox)(dlg, "chkPasswordRequired").Checked = True
              Find(Of TextBox)(dlg, "txtPassword1").Text = "pw"
              Find(Of TextBox)(dlg, "txtPassword2").Text = "pw"
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub),
          At("MainUI", Sub(ui)
              locked = Find(Of RichTextBox)(ui, "rtbEditor").ReadOnly
              Menu(ui, "mnuTools", "mnuToolsLockUnlock")
            End Sub),
          At("UILockUnlock", Sub(dlg)
              ' Only txtPassword1 is filled to unlock. The wrong text must bring up a message box,
              ' and closing it leaves the same lock dialog open for the next step.
              Find(Of CheckBox)(dlg, "chkEditorReadOnly").Checked = True
              Find(Of TextBox)(dlg, "txtPassword1").Text = "wrong"
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub),
          At("MessageBoxForm", Sub(box)
              refused = True
              box.Close()
            End Sub),
          At("UILockUnlock", Sub(dlg)
              ' The right password in the still-open dialog has to clear the editor's read-only
              ' state.
              Find(Of TextBox)(dlg, "txtPassword1").Text = "pw"
              Find(Of Button)(dlg, "cmdOK").PerformClick()
            End Sub),
          At("MainUI", Sub(ui)
              unlocked = Not Find(Of RichTextBox)(ui, "rtbEditor").ReadOnly
              Menu(ui, "mnuFile", "mnuFileCloseUpdate")
            End Sub))
    Edit()
    Assert.True(locked)
    Assert.True(refused)
    Assert.True(unlocked)
  End Sub

  <Fact>
  Public Sub OpenAndTrustKeyPutsAStrangersKeyInTheLocker()
    ' The key is made under another name and saved into a temp file, so opening the file meets a
    ' key the stored settings do not already trust.
    Dim stranger As New SignatureSettings With {.ActiveKey = SecurityKeyType.DeveloperKey}
    stranger.DeveloperKey = New SignatureKey(SecurityKeyType.DeveloperKey, "Stranger")
    Dim fileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dat")
    FileHandler.SaveFile(fileName, New QVBManager().CreateDataFile(fileName, "' signed", New CompilerSettings, stranger, New ReferenceDictionary,
                                                                   UIManager.CreateUIObjects(New ProjectSettings, UIManager.CreateWorkspaceSettings, Nothing)))
    Dim opened As String = ""
    ' The third button of the prompt shown on opening is taken as the choice to open the file and
    ' trust its key.
    Drive(At("CustomMessageBox", Sub(box) Find(Of Button)(box, "cmdButton3").PerformClick()),
          At("MainUI", Sub(ui)
              opened = Find(Of RichTextBox)(ui, "rtbEditor").Text
              Menu(ui, "mnuFile", "mnuFileExit")
            End Sub))
    StandAlone(fileName)
    Assert.StartsWith("' signed", opened)
    ' A new SignatureSettings reads the stored settings, so the check sees what the editor kept
    ' and not the in-memory stranger object.
    Dim reader As New SignatureSettings
    reader.Read()
    Assert.True(reader.IsInLocker(stranger.DeveloperKey.EncryptedValue))
  End Sub

  <Fact>
  Public Sub AboutListsEveryPart()
    Dim modules As New List(Of String)
    Drive(At("MainUI", Sub(ui) Menu(ui, "mnuHelp", "mnuHelpAbout")),
          At("UIAbout", Sub(dlg)
              modules.AddRange(Find(Of ListBox)(dlg, "lstModules").Items.Cast(Of String))
              Find(Of Button)(dlg, "cmdClose").PerformClick()
            End Sub),
          At("MainUI", Sub(ui) Menu(ui, "mnuFile", "mnuFileCloseUpdate")))
    Edit()
    ' Only each line's text up to its first space is compared, which leaves the rest of every
    ' entry out of the check.
    Assert.Equal({"TelreTroQVBCommon", "TelreTroQVBEngine", "TelreTroQVBObjectBrowser", "TelreTroQVBUI"}, modules.Select(Function(m) m.Split(" "c)(0)))
  End Sub

  <Fact>
  Public Sub LockdownAllSwitchesOffSavingRunningAndTheOptions()
    Dim saving, running, formatting, workspace, optionsOK As Boolean
    Dim lockdown As SupportToolOptions = UIManager.CreateSupportToolSettings
    ' The lockdown goes through the supportTool argument of Edit. Every check below must read
    ' False.
    lockdown.Lockdown(LockdownStyle.All)
    Drive(At("MainUI", Sub(ui)
              ui.Refresh()
              saving = CType(ui.MainMenuStrip.Items("mnuFile"), ToolStripMenuItem).DropDownItems("mnuFileSave").Enabled
              running = CType(ui.MainMenuStrip.Items("mnuRun"), ToolStripMenuItem).DropDownItems("mnuRunStart").Enabled
              formatting = CType(ui.MainMenuStrip.Items("mnuFormat"), ToolStripMenuItem).DropDownItems("mnuFormatFormatAll").Enabled
              ' The Workspace menu is checked for Visible rather than Enabled.
              workspace = ui.MainMenuStrip.Items("mnuWorkspace").Visible
              Menu(ui, "mnuTools", "mnuToolsOptions")
            End Sub),
          At("UIOptions", Sub(dlg)
              ' Under full lockdown the options dialog still opens, but its OK button must be
              ' disabled.
              optionsOK = Find(Of Button)(dlg, "cmdOK").Enabled
              Find(Of Button)(dlg, "cmdCancel").PerformClick()
            End Sub),
          At("MainUI", Sub(ui) Menu(ui, "mnuFile", "mnuFileCloseUpdate")))
    Edit(lockdown)
    Assert.Equal({False, False, False, False, False}, {saving, running, formatting, workspace, optionsOK})
  End Sub

  <Fact>
  Public Sub ProjectSettingsSavedInTheFileAreObeyedWhenItIsOpened()
    ' These settings are stored inside the file. Opening it must bring back the locked, read-only
    ' state without any menu action.
    Dim project As New ProjectSettings With {.UILocked = True, .EditorReadOnly = True, .OpenInUIOnly = True, .BinarySaveRequired = True}
    project.SetPassword("pw")
    Dim signatures As New SignatureSettings
    ' The signature settings are read from storage rather than made with a new key.
    signatures.Read()
    Dim fileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dat")
    FileHandler.SaveFile(fileName, New QVBManager().CreateDataFile(fileName, "' locked", New CompilerSettings, signatures, New ReferenceDictionary,
                                                                   UIManager.CreateUIObjects(project, UIManager.CreateWorkspaceSettings, Nothing)))
    Dim readOnlyEditor As Boolean
    Dim lockText As String = ""
    Drive(At("MainUI", Sub(ui)
              ui.Refresh()
              readOnlyEditor = Find(Of RichTextBox)(ui, "rtbEditor").ReadOnly
              ' The lock menu item's text containing Unlock shows the project opened as locked.
              lockText = CType(ui.MainMenuStrip.Items("mnuTools"), ToolStripMenuItem).DropDownItems("mnuToolsLockUnlock").Text
              Menu(ui, "mnuFile", "mnuFileExit")
            End Sub))
    StandAlone(fileName)
    Assert.True(readOnlyEditor)
    Assert.Contains("Unlock", lockText)
  End Sub
End Class
