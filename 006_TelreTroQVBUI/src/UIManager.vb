Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Globalization
Imports Microsoft.VisualBasic
Imports TelreTro.QVB.Common
Imports TelreTro.QVB.Common.CommonTypes
Imports UIPageType = TelreTro.QVB.Common.CommonTypes.UIPageType ' In the file: the Workspace import brings a UIPageType property, so a project Import would be ambiguous.
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Settings
Imports TelreTro.QVB.Common.SheetModel
Imports TelreTro.QVB.Common.SheetModel.Support
Imports TelreTro.QVB.Engine
Imports TelreTro.QVB.ObjectBrowser
Imports TelreTro.QVB.UI.CodeEditor
Imports TelreTro.QVB.UI.Support
Imports TelreTro.QVB.UI.Workspace
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' Main UI Class
''' </summary>
''' <remarks></remarks>
Public Class UIManager
    Implements IDisposable

    ''' <summary>
    ''' Minutes between automatic backups when UISettings.AutoSave is Periodically. CheckAutoSave
    ''' adds this to LastAutoSave, so a backup taken at time t allows the next periodic backup at
    ''' the first check made at or after t plus five minutes.
    ''' </summary>
    Private Const PeriodicAutoSaveInterval As Integer = 5
    ''' <summary>
    ''' Character offset in the text box being printed where the next page starts. BeginPrint sets
    ''' it to zero, and each PrintPage call replaces it with the offset PrintRTB returns.
    ''' </summary>
    Private mCheckPrint As Integer

    ''' <summary>
    ''' Points at the form's editor text box from the constructor onward. Undo, redo, clipboard and
    ''' formatting calls in this class use it directly rather than going through the Editor page.
    ''' </summary>
    Private WithEvents mCodeRTB As CodeRTB

    ' Printing
    Private WithEvents mRTBDocPrinter As PrintDocument = New PrintDocument
    ''' <summary>
    ''' PageSetup binds this dialog to the shared print document each time it runs. Margins and
    ''' paper chosen there therefore stay on that document for later Print and PrintPreview calls.
    ''' </summary>
    Private mPageSetupDialog As PageSetupDialog = New PageSetupDialog
    ''' <summary>
    ''' Print copies this dialog's PrinterSettings onto the print document on every call, even when
    ''' the dialog is not shown. A printer picked once therefore stays in use for later prints.
    ''' </summary>
    Private mPrintDialog As PrintDialog = New PrintDialog
    ''' <summary>
    ''' Set just before Print or the preview dialog starts. PrintPage reads it for every page, so it
    ''' must be assigned before either begins.
    ''' </summary>
    Private mPrintingRTB As IPrintRTB

    ''' <summary>
    ''' Cache of the last compile that had no errors. StartScript runs its assembly again without
    ''' compiling while the editor text equals CompiledCode. ShowOptions blanks CompiledCode to
    ''' force a fresh build, and ShowObjectBrowser lists its assembly.
    ''' </summary>
    Private mLastGoodBuild As New CompileResult

    ''' <summary>
    ''' Created on demand by FindReplace and replaced whenever it is missing or hidden. Dispose
    ''' releases it if it still exists.
    ''' </summary>
    Private mFindReplaceForm As UIFind = Nothing

    Private _QVBManager As QVBManager = Nothing
    Private _AssemblyInfo As AssemblyInfo = Nothing
    Private _LauncherAssemblyInfo As AssemblyInfo = Nothing


    Private _UI As MainUI = Nothing
    ''' <summary>
    ''' Page objects keyed by each page's Name: the editor, workspace, output and console are added
    ''' in the constructor. VisibleUIPagesCount counts the visible ones by walking its values.
    ''' </summary>
    Private _UIPages As Dictionary(Of String, UIPage) = Nothing
    Private _Editor As Editor = Nothing
    Private _Workspace As Workspace = Nothing
    Private _Output As Output = Nothing
    Private _Console As Console = Nothing

    Private _UITools As UITools = Nothing

    ' Workspace
    Private _UnitsManager As UnitsManager = Nothing

    ''' <summary>
    ''' Backing field for LastFind. Writes should go through the property so that LastFindChanged is
    ''' raised.
    ''' </summary>
    Private _LastFind As String = ""

    ' Printiing
    Private Property DefaultPrinterName As String

    'Current Reference Dictionary
    Private Property MyPublicObjects As QVBObjectsDictionary = Nothing
    ''' <summary>
    ''' Objects supplied by the host through ShowUI2, and Nothing when no host passes any. Every
    ''' helper built here receives them next to MyPublicObjects, so scripts see both sets.
    ''' </summary>
    Private Property ExternalPublicObjects As QVBObjectsDictionary = Nothing
    ''' <summary>
    ''' Default references read from UI settings in NewProject. ShowUI2 clears them in support-tool
    ''' mode, LoadFile clears them before loading, and the Options dialog replaces them.
    ''' </summary>
    Private Property DefaultUIReferences As ReferenceDictionary = Nothing
    ''' <summary>
    ''' Holds the data file's references only in support-tool mode. The six-argument CreateQVBHelper
    ''' adds them with ReferenceRequirement.Optional.
    ''' </summary>
    Private Property ExternalReferences As ReferenceDictionary = Nothing
    ''' <summary>
    ''' Merged reference list taken from the last helper built. StartScript validates it before a
    ''' build, ShowOptions copies it for the dialog, and the object browser lists it.
    ''' </summary>
    Private Property CurrentReferences As ReferenceDictionary = Nothing

    Private Property MyImportedNamespaces As ImportedNamespaceDictionary = Nothing

    'Object Browser
    Private Property ObjectBrowser As BrowserManager = Nothing

    ' Open/Save
    Private Property Dirty As Boolean = False
    ''' <summary>
    ''' Begins as the DateTime default value, so the first periodic check after the project becomes
    ''' dirty always takes a backup.
    ''' </summary>
    Private Property LastAutoSave As DateTime = Nothing

    ''' <summary>
    ''' Chooses how files load and how the dirty prompt is worded. It also decides whether a crash
    ''' backup is added to recent files or only reported by path.
    ''' </summary>
    Friend Property UIMode As UIStartMode = UIStartMode.StandAlone
    Friend Property SupportToolOptions As SupportToolOptions

    Friend Property UISettings As UISettings
    Friend Property CommonSettings As CommonSettings

    Friend Property FindReplaceLocation As Point = New Point(-1, -1)

    ''' <summary>
    ''' Loaded from UISettings.RecentFilesArray in the constructor. It is written back to settings
    ''' in ShutDown and after a crash backup in stand-alone mode.
    ''' </summary>
    Friend Property RecentFiles As RecentFiles = New RecentFiles

    Friend Delegate Sub TabChangedEventHandler(ByVal Sender As Object, ByVal e As TabChangedEventArgs)
    Friend Delegate Sub LastFindChangedEventHandler(ByVal Sender As Object, ByVal e As FindEventArgs)

    ''' <summary>
    ''' Raised by the LastFind setter with the new text on every assignment, including when the same
    ''' text is set again.
    ''' </summary>
    Friend Event LastFindChanged As LastFindChangedEventHandler
    ''' <summary>
    ''' Raised only from TabWasChanged, carrying the page type that is selected at that moment.
    ''' </summary>
    Friend Event TabChanged As TabChangedEventHandler


    ''' <summary>
    ''' Constructor -- sets up My instance
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()

        ' Any failure while building the UI is rethrown as a QVBException that carries only the
        ' original message text. The original exception object is not attached.
        Try

            ' Set default drive/folder
            Dim sMyDocs As String
            ' The documents folder goes through FixPath and becomes the current directory when it
            ' exists. Open, SaveAs, Import and the exports fall back to this directory when no
            ' usable folder is given.
            sMyDocs = FixPath(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))

            If My.Computer.FileSystem.DirectoryExists(sMyDocs) Then
                My.Computer.FileSystem.CurrentDirectory = sMyDocs
            End If

            ' Set up temp directory
            FileHandler.CreateTempPath()

            ' Create Assemblyinfo object
            _AssemblyInfo = New AssemblyInfo(Me.GetType, My.Resources.ApplicationTitle)

            ' Load settings
            UISettings = New UISettings()
            ' Settings are read before the form and pages are built, because RecentFiles is loaded
            ' from them on the next step and NewProject depends on them.
            UISettings.Read()

            ' Share UISettings RecentFiles List
            RecentFiles.LoadAray(UISettings.RecentFilesArray)

            ' Load application settings
            CommonSettings = New Settings.CommonSettings()
            ' Compiler and signature settings are read from storage here. NewProject reads the
            ' signature settings again, and later file loads or the Options dialog may replace the
            ' compiler settings.
            CommonSettings.CompilerSettings.Read()
            CommonSettings.SignatureSettings.Read()

            ' QVBManager
            _QVBManager = New QVBManager()

            ' Create new form 
            _UI = New MainUI()
            ' Pages are registered under their own Name. Two pages sharing a Name would make
            ' Dictionary.Add throw and abort construction.
            _UIPages = New Dictionary(Of String, UIPage)()

            ' EDITOR
            _Editor = New Editor(Me, _UI.tabEditor, _UI.rtbEditor)
            ' The editor is built on the form's editor tab and text box. The other three pages
            ' follow the same pattern with their own tab and control.
            _UIPages.Add(_Editor.Name, _Editor)

            ' WORKSPACE
            _Workspace = New Workspace(Me, _UI.tabWorkspace, _UI.dgvWorkspace)
            _UIPages.Add(_Workspace.Name, _Workspace)

            ' OUTPUT
            _Output = New Output(Me, _UI.tabOutput, _UI.rtbOutput)
            _UIPages.Add(_Output.Name, _Output)

            ' CONSOLE
            _Console = New Console(Me, _UI.tabConsole, _UI.rtbConsole)
            _UIPages.Add(_Console.Name, _Console)

            ' Tools
            _UITools = New UITools(Me)

            ' mCodeRTB must be assigned before NewProject, because NewProject formats and seeds
            ' undo entries through it.
            mCodeRTB = _UI.rtbEditor

            ' NewProject creates CommonSettings.ProjectSettings, which the next line reads.
            ' Swapping these two calls would read settings that do not exist yet.
            NewProject(True)

            ShowHideWorkspaceProperties(CommonSettings.ProjectSettings.WorkspacePropertiesVisible)

        Catch ex As Exception
            ' Cannot submit to error handler
            Throw New QVBException(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ImplementsIDisposable
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' Only the explicit Dispose path releases anything. It disposes the main form, both print
        ' dialogs, the engine manager and any find form still held.
        If disposing Then

            _UI.Dispose()

            mPrintDialog.Dispose()
            mPageSetupDialog.Dispose()

            _QVBManager.Dispose()

            If mFindReplaceForm IsNot Nothing Then
                mFindReplaceForm.Dispose()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Implements IDisposable
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' After the managed objects are released, the runtime is told that no finalization remains
        ' for this instance.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Creates new project
    ''' </summary>
    ''' <param name="SkipDirtyCheck">if true don't check for unsaved changes</param>
    ''' <remarks></remarks>
    Friend Sub NewProject(ByVal SkipDirtyCheck As Boolean)

        ' True when the caller skips the check. Otherwise CheckDirtyToContinue decides: the user
        ' chose not to save, or saved successfully.
        Dim ContinueOperation As Boolean

        If SkipDirtyCheck Then
            ContinueOperation = True
        Else
            ContinueOperation = CheckDirtyToContinue()
        End If

        If ContinueOperation Then

            ' Cursor
            CommonFunctions.CursorWait()

            ' ProgressStart passes -1, so the status bar shows the message in its ellipsis form
            ' and hides the percent box until ProgressEnd.
            ProgressStart(My.Resources.NewFile)

            ' New datafile
            QVBManager.CurrentDataFile = New DataFile()

            ' Set up public objects dictionary
            MyPublicObjects = New QVBObjectsDictionary()

            ' Add default object (UI only)
            MyPublicObjects.AddObject(Output.SuggestedName, Output)
            ' The UI's own output, workspace and tools objects are published to scripts under
            ' their suggested names. The dictionary is rebuilt on every new project, so nothing
            ' from an earlier project remains.
            MyPublicObjects.AddObject(Workspace.SuggestedName, Workspace)
            MyPublicObjects.AddObject(UITools.SuggestedName, UITools)

            'Units manager
            CommonSettings.UnitsManagerSettings = New UnitsManagerSettings
            ' Units settings are read again from storage and turned into a fresh UnitsManager.
            ' Units edited in a previously loaded file therefore do not carry into the new
            ' project.
            CommonSettings.UnitsManagerSettings.Read()
            Dim unitsItems As New UnitsItemDictionary(CommonSettings.UnitsManagerSettings.UnitsItemArray)
            _UnitsManager = New UnitsManager(unitsItems)

            CommonSettings.WorkspaceSettings = New WorkspaceSettings()
            ' Workspace settings are also read again, so the support-tool check below works on the
            ' fresh copy.
            CommonSettings.WorkspaceSettings.Read()

            ' Workspace recording off for support tool if disabled
            If SupportToolOptions IsNot Nothing Then
                ' SupportToolOptions is still Nothing during the constructor's call. That is why
                ' the outer Nothing test guards this flag.
                If SupportToolOptions.DisableWorkspaceOptions Then
                    CommonSettings.WorkspaceSettings.SaveWorkspace = False
                End If
            End If


            ' Project settings
            CommonSettings.ProjectSettings = New ProjectSettings()
            CommonSettings.ProjectSettings.Read()
            ' Every new project takes the untitled name and the default version, whatever title
            ' the stored project settings held.
            CommonSettings.ProjectSettings.SetInfo(My.Resources.Untitled, My.Resources.DefaultProjectVersion)

            ' Applies the editor's read-only state, page visibility, the selected tab and the
            ' properties panel from the freshly read project settings.
            UpdateProjectSettings()

            ' Security
            CommonSettings.SignatureSettings.Read()

            ' Reserence manager
            DefaultUIReferences = New ReferenceDictionary(UISettings.DefaultReferenceSaveArray)


            'Imported namespaces
            MyImportedNamespaces = New ImportedNamespaceDictionary(UISettings.DefaultImportedNamespaces)

            ' A new project has no data-file references, so Nothing is passed in their place. The
            ' helper's merged list becomes CurrentReferences.
            Dim helper As QVBHelper = CreateQVBHelper(MyPublicObjects, ExternalPublicObjects, DefaultUIReferences, ExternalReferences, Nothing, MyImportedNamespaces)

            CurrentReferences = helper.GetReferences()

            ' Set default printer name
            SetDefaultPinterName()

            ' Reset UI
            Editor.ClearPage()
            ' The tab width is applied after ClearPage, so the emptied editor uses the configured
            ' tab characters from the start.
            Editor.CodeRTB.SetTabs(UISettings.EditorTabChars)

            UI.Refresh()

            ' The workspace, output and console are reset after the form refresh, which leaves all
            ' four pages empty before any starter code is written.
            Workspace.CreateNewSheet()
            Output.Reset()
            Console.ClearPage()

            ' When enabled, the helper writes starter code for the current compiler type.
            ' FormatAll then formats it only if auto-format is on, since the call passes False for
            ' UserInitiated.
            If UISettings.GetCodeOnNew Then

                Editor.Text = helper.CreateCodeText(CommonSettings.CompilerSettings.CompilerType)

                ' Format the code
                FormatAll(mCodeRTB, False)
            End If

            ' No last good build
            mLastGoodBuild = New CompileResult()

            ' Metrics in UI
            _UI.UpdateMetrics(0, 0, 0, 0, 0)

            ' Default to clean
            Dirty = False

            ' ProgressEnd passes 101, which ProgressUpdate shows in the closing dot form with no
            ' percent box.
            ProgressEnd(My.Resources.NewFileCreated)

            ' Set up Editor undos
            Editor.CodeRTB.ResetUndoManager()
            ' The undo stacks are rebuilt last. The editor is seeded with its current RTF and the
            ' workspace with an empty sheet, so the first undo cannot step back past the new
            ' project.
            Editor.CodeRTB.MyUndoManager.Push(New UndoEntry(Editor.CodeRTB.Rtf, VBCodeFormatter.FormatterCommandType.None.ToString(), Editor.CodeRTB.SelectionStart))

            'workspace undo
            Workspace.ResetUndoManager()
            Workspace.MyUndoManager.Push(New UndoEntry(SheetData.GetEmptyObject(26, 99), My.Resources.NewProject, 0))

        Else
            ' Operation cancled
            ProgressEnd(My.Resources.NewFileCanceled)
        End If

        ' Update display
        _UI.ppgWorkspace.SelectedObject = _Workspace.Sheet
    End Sub

    ''' <summary>
    ''' Displays the UI
    ''' </summary>
    ''' <param name="currentUIMode">UI Mode (standalone/program)</param>
    ''' <param name="InitialCode">Initial code setting</param>
    ''' <param name="dataFile">Data file</param>
    ''' <param name="CustomUISettings">If not null, use these settings instead of regular settings</param>
    ''' <param name="CustomSupportToolSettings">Support tool settings</param>
    ''' <param name="filePath">Data file</param>
    ''' <remarks></remarks>
    Friend Function ShowUI2( _
        ByVal currentUIMode As UIStartMode, _
        ByVal InitialCode As InitialCodeType, _
        ByVal ExternalObjects As QVBObjectsDictionary, _
        ByVal dataFile As DataFile, _
        ByVal CustomUISettings As UISettings, _
        ByVal CustomSupportToolSettings As SupportToolOptions, _
        ByVal filePath As String) _
        As DataFile

        ' Holds whatever the main form's ShowMe returns when the window closes. Support-tool
        ' callers receive it as their result.
        Dim savedDataFile As DataFile

        Try

            ' Support-tool mode supplies its data file directly, so a request to load from a path
            ' is rejected before any state changes.
            If currentUIMode = UIStartMode.SupportTool AndAlso InitialCode = InitialCodeType.LoadFile Then
                Throw New QVBException(My.Resources.CannotLoadFileInSupportMode)
            End If

            ' The wait cursor stays on through the whole setup. It is cleared just before the form
            ' is shown, and Open also clears it when loading a path at startup.
            Application.UseWaitCursor = True

            UIMode = currentUIMode

            ' ********** UNPACK FILE **********

            Try
                ' A bad data file does not stop startup. The error is shown, an empty DataFile
                ' replaces it, and the initial code falls back to DefaultNew. Unpack is called
                ' only when FileInfo.Packed is False.
                If dataFile IsNot Nothing Then
                    If Not dataFile.FileInfo.Packed Then
                        dataFile.Unpack(Workspace.Sheet)
                    End If
                End If
                Dirty = False
            Catch ex As Exception
                ErrorBox(AppTitle, ex, Reflection.MethodInfo.GetCurrentMethod(), My.Resources.FileLoadError, False)
                dataFile = New DataFile()
                InitialCode = InitialCodeType.DefaultNew
            End Try

            ' Missing options are replaced by defaults, so later reads such as
            ' DisableCodeFormatting and DisableWorkspaceOptions never meet Nothing.
            If CustomSupportToolSettings Is Nothing Then
                SupportToolOptions = New SupportToolOptions()
            Else
                SupportToolOptions = CustomSupportToolSettings
            End If

            QVBManager.CurrentDataFile = dataFile
            ExternalPublicObjects = ExternalObjects

            Dim externalRefs As ReferenceDictionary
            ' In support-tool mode the file's references become the optional external set, and the
            ' default references and imports are dropped. In stand-alone mode the file's
            ' references go in as data-file references alongside the defaults.
            If currentUIMode = UIStartMode.SupportTool Then

                MyImportedNamespaces = Nothing

                DefaultUIReferences = Nothing

                ExternalReferences = dataFile.DataObjects.ReferencedAssemblies

                ' Null for themp list 
                externalRefs = Nothing

            Else
                ExternalReferences = Nothing

                externalRefs = dataFile.DataObjects.ReferencedAssemblies

            End If

            ' Both branches feed the six-argument helper, so CurrentReferences reflects the mode
            ' chosen above.
            Dim helper As QVBHelper = CreateQVBHelper(MyPublicObjects, ExternalPublicObjects, DefaultUIReferences, ExternalReferences, externalRefs, MyImportedNamespaces)
            CurrentReferences = helper.GetReferences()

            'If no compiler settings use current
            If dataFile.DataObjects.CompilerSettings Is Nothing Then
                ' A file without compiler settings keeps the stored ones, read fresh. Otherwise
                ' the file's settings replace the current object.
                CommonSettings.CompilerSettings.Read()
            Else
                CommonSettings.CompilerSettings = dataFile.DataObjects.CompilerSettings
            End If

            'Settings file only applies to default project settings
            If dataFile.UIObjects IsNot Nothing Then
                If dataFile.UIObjects.ProjectSettings IsNot Nothing Then
                    CommonSettings.ProjectSettings = dataFile.UIObjects.ProjectSettings
                End If
            End If

            'Settings file only applies to default project settings
            If dataFile.UIObjects IsNot Nothing Then
                ' Workspace settings from the file likewise replace the defaults only when
                ' present. The cells are refreshed straight away so units and display follow them.
                If dataFile.UIObjects.WorkspaceSettings IsNot Nothing Then
                    CommonSettings.WorkspaceSettings = dataFile.UIObjects.WorkspaceSettings
                    Workspace.UpdateCells()
                End If
            End If

            'Get code from file
            If InitialCode = InitialCodeType.FromDataFile Then
                ' FromDataFile takes the code from the current data file and Empty clears the
                ' editor. Any other start type keeps whatever NewProject left in the editor.
                Editor.Text = QVBManager.CurrentDataFile.DataObjects.CodeText
            ElseIf InitialCode = InitialCodeType.Empty Then
                Editor.Text = ""
            End If

            'Custom UI Settings?
            If CustomUISettings IsNot Nothing Then
                ' Custom settings replace UISettings before the auto-format rule below, so that
                ' rule applies to them as well.
                UISettings = CustomUISettings
            End If

            'If disable code formatting or 3D then autoformat has to be off
            If SupportToolOptions.DisableCodeFormatting Or _
                CommonSettings.CompilerSettings.CompilerType = QVBCompilerType.cSharp Then
                ' C# code and support tools that disable formatting both force auto-format off.
                ' The FormatAll call below then does nothing.
                UISettings.AutoFormatEnabled = False
            End If

            ' ********** SETUP UI **********
            FormStartUp()

            'Update settings
            UpdateUISettings()

            'RTB
            FormatAll(mCodeRTB, False)

            'undos
            Editor.CodeRTB.ResetUndoManager()
            ' The undo history is reset after the startup formatting, so its first entry is the
            ' formatted text rather than the raw code.
            Editor.CodeRTB.MyUndoManager.Push(New UndoEntry(Editor.CodeRTB.Rtf, VBCodeFormatter.FormatterCommandType.None.ToString(), Editor.CodeRTB.SelectionStart))

            ' ********** DONE **********
            ' Done 
            ProgressEnd(My.Resources.ApplicationStarted)


            ' A path is opened only after the UI is set up. Going through Open means the dirty
            ' check, the security prompt and the recent-files update all apply.
            If InitialCode = InitialCodeType.LoadFile Then
                Open(filePath, False)
            End If

            ' Cleanup temp folder
            FileHandler.CleanTempPath()

            ' The cursor is released before ShowMe, because the form's own message loop runs
            ' inside that call.
            Application.UseWaitCursor = False

            ' Show Form
            savedDataFile = _UI.ShowMe(Me)

        Catch ex As Exception

            ' On any failure the current project is written to the temp folder. The message then
            ' depends on whether that backup worked and on the mode.
            Dim autoSaveName As String = AutoSave()
            Dim msg As String = ""

            If autoSaveName <> "" Then

                ' Support tools are given the backup path inside the message. Stand-alone use
                ' instead adds the backup to recent files and persists settings, so it can be
                ' reopened from the menu.
                If UIMode = UIStartMode.SupportTool Then
                    msg = String.Format( _
                        CultureInfo.CurrentCulture, _
                        My.Resources.ApplicationCrashedBackupSaved2, _
                        autoSaveName)
                Else
                    msg = My.Resources.ApplicationCrashedBackupSaved1
                    RecentFiles.Add(autoSaveName)
                    UISettings.RecentFilesArray = RecentFiles.GetArray()
                    UISettings.Save()
                    UISettings.Persist()
                End If
            Else
                msg = My.Resources.ApplicationCrashedBackupNotSaved
            End If

            ' Exception handler will save to event log
            Throw New QVBException(msg, ex)
        End Try

        ' Reached only when ShowMe returns normally; every failure above leaves through the
        ' rethrow.
        Return savedDataFile

    End Function

    ''' <summary>
    ''' Builds a helper from both object sets, one reference dictionary taken as it stands, and the
    ''' imports. StartScript uses this form, passing the already merged CurrentReferences.
    ''' </summary>
    Private Shared Function CreateQVBHelper( _
        ByVal MyPublicObjects As QVBObjectsDictionary, _
        ByVal ExternalPublicObjects As QVBObjectsDictionary, _
        ByVal currentreferences As ReferenceDictionary, _
        ByVal ImportedNamespaces As ImportedNamespaceDictionary) _
        As QVBHelper

        Dim helper As New QVBHelper()

        With helper
            .AddObjects(MyPublicObjects)
            .AddObjects(ExternalPublicObjects)
            .AddReferences(currentreferences)
            .AddImportedNamespaces(ImportedNamespaces)
        End With

        Return helper

    End Function

    ''' <summary>
    ''' This form merges references from three sources: the defaults as required, the host's set as
    ''' Optional, then the data file's set. Any of the three may be Nothing, depending on mode and
    ''' caller.
    ''' </summary>
    Private Shared Function CreateQVBHelper( _
        ByVal MyPublicObjects As QVBObjectsDictionary, _
        ByVal ExternalPublicObjects As QVBObjectsDictionary, _
        ByVal defaultUIReferences As ReferenceDictionary, _
        ByVal ExternalReferences As ReferenceDictionary, _
        ByVal dataFileReferences As ReferenceDictionary, _
        ByVal ImportedNamespaces As ImportedNamespaceDictionary) _
        As QVBHelper

        Dim helper As New QVBHelper()

        With helper
            .AddObjects(MyPublicObjects)
            .AddObjects(ExternalPublicObjects)
            .AddReferences(defaultUIReferences)
            ' Only the external set is marked Optional; the default and data-file sets use
            ' AddReferences' default requirement.
            .AddReferences(ExternalReferences, ReferenceRequirement.Optional)
            .AddReferences(dataFileReferences)
            .AddImportedNamespaces(ImportedNamespaces)
        End With

        Return helper

    End Function

    ''' <summary>
    ''' Sets up and places the UI based on settings
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FormStartUp()

        ' Places the form from saved bounds, or centres it on the first run, which saved settings
        ' mark with a bounds rectangle of all -1 values.
        Dim newBounds As Rectangle
        Dim currentScreen As Screen
        Dim w, h, l, t As Integer

        With UISettings

            ' FORM SIZE AND LOCATION
            If UISettings.WindowBounds = New Rectangle(-1, -1, -1, -1) Then
                ' First time
                currentScreen = Screen.PrimaryScreen
                ' The first run centres the form on the primary screen's working area. A 1920 by
                ' 1040 area and a 1000 by 700 form give left (1920-1000)/2 = 460 and top
                ' (1040-700)/2 = 170.
                newBounds = New Rectangle( _
                    CInt((currentScreen.WorkingArea.Width - _UI.Width) / 2), _
                    CInt((currentScreen.WorkingArea.Height - _UI.Height) / 2), _
                    _UI.Width, _
                    _UI.Height)
            Else
                ' Retrieve size and location from settings, 
                ' Get current screen
                currentScreen = Screen.FromRectangle(UISettings.WindowBounds)

                ' Get dimensions
                w = Math.Min(UISettings.WindowBounds.Width, currentScreen.WorkingArea.Width)
                ' The saved size is capped at the working area of the screen that holds the saved
                ' rectangle, so a window saved on a larger screen still fits.
                h = Math.Min(UISettings.WindowBounds.Height, currentScreen.WorkingArea.Height)

                ' Left and top are raised to at least the working area's edges, keeping the title
                ' bar reachable.
                l = Math.Max(UISettings.WindowBounds.Left, currentScreen.WorkingArea.Left)
                t = Math.Max(UISettings.WindowBounds.Top, currentScreen.WorkingArea.Top)

                ' Ensure not off screen
                If l + w > currentScreen.WorkingArea.Left + currentScreen.WorkingArea.Width Then
                    ' If the right edge overflows, the window shifts left by the overflow. With an
                    ' area from 0 to 1920, left 1500 and width 800, the overflow is 380, so left
                    ' becomes 1120.
                    l = l - ((l + w) - (currentScreen.WorkingArea.Left + currentScreen.WorkingArea.Width))
                End If

                ' Same correction vertically: an area from 0 to 1040 with top 600 and height 700
                ' overflows by 260, so top becomes 340.
                If t + h > currentScreen.WorkingArea.Top + currentScreen.WorkingArea.Height Then
                    t = t - ((t + h) - (currentScreen.WorkingArea.Top + currentScreen.WorkingArea.Height))
                End If

                ' Create new bounds
                newBounds = New Rectangle(l, t, w, h)
            End If

            ' Set the form bounds
            _UI.Bounds = newBounds

            ' Form state
            If UISettings.WindowState = FormWindowState.Maximized Then
                ' Only the maximized state is restored. A saved minimized or other state opens as
                ' Normal.
                _UI.WindowState = FormWindowState.Maximized
            Else
                _UI.WindowState = FormWindowState.Normal
            End If

            ' Form positioning
            _UI.StartPosition = .WindowStartPosition

        End With
    End Sub


    ''' <summary>
    ''' Saves data and shuts down
    ''' </summary>
    ''' <returns>true to cancel the save</returns>
    ''' <remarks></remarks>
    Friend Function ShutDown( _
        ByVal CloseUpdateSelected As Boolean _
        ) As Boolean

        ' Returns True to cancel closing when the user cancels the dirty prompt.
        ' CloseUpdateSelected skips that prompt entirely.
        If Not CloseUpdateSelected AndAlso Not CheckDirtyToContinue() Then
            Return True
        End If

        ' Save project settings
        With UISettings

            ' UI Info
            .WindowState = _UI.WindowState
            ' The state is stored first, then the form is set to Normal, so Bounds reports the
            ' restored rectangle rather than the maximized one. FormStartUp then reapplies the
            ' maximized state on the next start.
            _UI.WindowState = FormWindowState.Normal
            .WindowBounds = _UI.Bounds

            ' Recent Files
            .RecentFilesArray = RecentFiles.GetArray()
            If .ObjectBrowserState IsNot Nothing Then
                ' The object browser state kept in settings is only partly reset before saving.
                .ObjectBrowserState.PartialReset()
            End If

            ' Toolbars
            .ButtonBarVisible = _UI.tlbUI.Visible
            ' Toolbar visibility is read from the live controls, not from the settings flags, so
            ' the saved value matches what was on screen.
            .FindBarVisible = _UI.tlbFind.Visible

            ' Save
            .Save()

            ' Persist settings
            UISettings.Persist()

        End With

        ' Workspace
        If CommonSettings.WorkspaceSettings.SaveWorkspaceSettingsAsDefault Then
            ' Workspace settings are saved as defaults only when the user asked for it.
            ' CommonSettings.Persist below runs either way.
            CommonSettings.WorkspaceSettings.Save()
        End If

        ' Save application settings
        CommonSettings.Persist()

        ' Clear Temp Files
        FileHandler.CleanTempPath()

        ' False lets the close proceed.
        Return False

    End Function


    '********************************************************************
    ' SETTINGS PROPERTIES and configs
    '********************************************************************

    Friend ReadOnly Property AssemblyInfo() As AssemblyInfo
        Get
            Return _AssemblyInfo
        End Get
    End Property

    ''' <summary>
    ''' Set only by ShowUIStandAlone, so it stays Nothing when the UI is started through the
    ''' support-tool entry points.
    ''' </summary>
    Friend ReadOnly Property LauncherAssemblyInfo() As AssemblyInfo
        Get
            Return _LauncherAssemblyInfo
        End Get
    End Property

    Friend ReadOnly Property AppTitle() As String
        Get
            ' Depends on the assembly info built in the constructor, so it is valid from the end
            ' of construction onward.
            Return AssemblyInfo.FriendlyName
        End Get

    End Property

    '********************************************************************
    ' UI MANAGEMENT 
    '********************************************************************

    Friend ReadOnly Property UI() As MainUI
        Get
            Return _UI
        End Get
    End Property

    ''' <summary>
    ''' Counts the pages in UIPages whose Visible flag is True. The result is 0 to 4 with the four
    ''' pages registered in the constructor.
    ''' </summary>
    Friend Function VisibleUIPagesCount() As Integer

        VisibleUIPagesCount = 0
        For Each value As UIPage In UIPages.Values()
            If value.Visible Then
                VisibleUIPagesCount = VisibleUIPagesCount + 1
            End If
        Next
    End Function

    ' UI Pages
    Friend ReadOnly Property UIPages() As Dictionary(Of String, UIPage)
        Get
            Return _UIPages
        End Get
    End Property

    Friend ReadOnly Property Editor() As Editor
        Get
            Return _Editor
        End Get
    End Property

    Friend ReadOnly Property Workspace() As Workspace
        Get
            Return _Workspace
        End Get
    End Property

    Friend ReadOnly Property Output() As Output
        Get
            Return _Output
        End Get
    End Property

    Friend ReadOnly Property Console() As Console
        Get
            Return _Console
        End Get
    End Property

    Friend ReadOnly Property UITools() As UITools
        Get
            Return _UITools
        End Get
    End Property

    Friend ReadOnly Property QVBManager() As QVBManager
        Get
            Return _QVBManager
        End Get
    End Property

    Friend ReadOnly Property UnitsManager() As UnitsManager
        Get
            Return _UnitsManager
        End Get
    End Property

    Friend ReadOnly Property BaseUnitsText() As String
        Get
            ' Text for whichever base units the workspace settings currently select.
            ' GetStatusBarUnitsText makes the same call.
            Return UnitsManager.BaseUnitsText(CommonSettings.WorkspaceSettings.ApplicationUnits)
        End Get
    End Property


    Friend Property LastFind() As String
        Get
            Return _LastFind
        End Get
        Set(ByVal value As String)
            _LastFind = value

            ' Raise event
            Dim e As New FindEventArgs()
            e.FindText = value

            ' Listeners such as the find form and toolbar can mirror the text on each change,
            ' including repeats.
            RaiseEvent LastFindChanged(Me, e)
        End Set
    End Property

    '********************************************************************
    ' CODE MANAGEMENT
    '********************************************************************

    Friend Sub SetDirty(ByVal value As Boolean)
        ' Lets pages and forms outside this class mark or clear unsaved changes.
        Me.Dirty = value
    End Sub

    Friend Function GetCurrentReferences() As ReferenceDictionary
        Return Me.CurrentReferences
    End Function

    '********************************************************************
    ' UI CONTROLS
    '********************************************************************
    Friend Sub ProgressStart(ByVal message As String)
        ' The value -1 selects the ellipsis form of the status text and hides the percent box.
        ProgressUpdate(message, -1)
    End Sub

    Friend Sub ProgressEnd(ByVal message As String)
        ' The value 101 is above 100, which selects the closing form with a single dot.
        ProgressUpdate(message, 101)
    End Sub
    Friend Sub ProgressUpdate(ByVal message As String, ByVal value As Integer)

        ' Static keeps the last non-empty message between calls, so an update with an empty
        ' message reuses it. ProgressStart("Saving") followed by ProgressUpdate("", 40) still
        ' shows Saving, now with the percent box at 40%.
        Static sStatus As String

        If message <> "" Then
            sStatus = message
        End If

        ' If no message has ever been set, the OK text is shown and the value is forced to -1, so
        ' no percent is displayed.
        If sStatus = "" Then
            sStatus = My.Resources.StatusOk
            value = -1
        End If


        If value < 0 Then
            _UI.stbStatus.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.Status, sStatus, "...")
            _UI.stbPercent.Visible = False
        ElseIf value > 100 Then
            _UI.stbStatus.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.Status, sStatus, ".")
            _UI.stbPercent.Visible = False
        Else
            _UI.stbStatus.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.Status, sStatus, ":")
            _UI.stbPercent.Visible = True
            ' The value is divided by 100 and shown with no decimals: 45 becomes
            ' FormatPercent(0.45, 0), which is 45% in the current culture.
            _UI.stbPercent.Text = String.Format(CultureInfo.CurrentCulture, FormatPercent(value / 100, 0))
        End If

        ' The status strip is refreshed at once, so progress text appears during long synchronous
        ' work that blocks the message loop.
        _UI.stbUI.Refresh()
    End Sub

    Friend Function GetFileTitleText() As String
        Dim dataFile = QVBManager.CurrentDataFile
        ' An empty file name marks a project that has never been saved, so the untitled text
        ' stands in for the title.
        If dataFile.FileName = "" Then
            GetFileTitleText = My.Resources.Untitled
        Else
            GetFileTitleText = CommonFunctions.GetFileTitle(dataFile.FileName, False)
        End If

        dataFile = Nothing
    End Function

    Friend Function GetTitleBarText() As String
        Dim dataFile = QVBManager.CurrentDataFile

        If dataFile.FileName = "" Then
            ' The format receives the app title, a separator and the file title. For an unsaved
            ' project the last two are empty strings, so only the app title appears.
            GetTitleBarText = String.Format(CultureInfo.CurrentCulture, My.Resources.TitleBarText, AppTitle, "", "")
        Else
            GetTitleBarText = String.Format( _
                CultureInfo.CurrentCulture, My.Resources.TitleBarText, AppTitle, " - ", CommonFunctions.GetFileTitle(dataFile.FileName, False))
        End If

        dataFile = Nothing

    End Function

    Friend Function GetStatusBarFileText() As String
        Dim dataFile = QVBManager.CurrentDataFile

        ' Unsaved projects show the untitled text. Saved ones show the full stored file name, not
        ' just the title.
        If QVBManager.CurrentDataFile.FileName = "" Then
            GetStatusBarFileText = String.Format( _
                CultureInfo.CurrentCulture, _
                My.Resources.Untitled)
        Else
            GetStatusBarFileText = dataFile.FileName
        End If

        dataFile = Nothing

    End Function

    Friend Function GetStatusBarCompilerText() As String
        With CommonSettings.CompilerSettings

            ' Only the VB and C# compiler types have their own text; any other value shows the
            ' unknown text.
            If .CompilerType = QVBCompilerType.VB Then
                GetStatusBarCompilerText = My.Resources.VB
            ElseIf .CompilerType = QVBCompilerType.cSharp Then
                GetStatusBarCompilerText = My.Resources.CSharp
            Else
                GetStatusBarCompilerText = My.Resources.Unknown
            End If
        End With
    End Function

    Friend Function GetStatusBarUnitsText() As String

        GetStatusBarUnitsText = UnitsManager.BaseUnitsText(CommonSettings.WorkspaceSettings.ApplicationUnits)

    End Function


    Friend Function GetDefaultPrinterText() As String
        If DefaultPrinterName = "" Then
            ' An empty name shows the not-configured text. Otherwise the stored name is shown,
            ' which may be the failure text set by SetDefaultPinterName.
            GetDefaultPrinterText = My.Resources.NoDefaultPrinterConfigured
        Else
            GetDefaultPrinterText = DefaultPrinterName
        End If
    End Function

    Friend Sub SetDefaultPinterName()
        Try
            ' Any failure reading the default printer stores the not-set text, so
            ' DefaultPrinterName holds either a printer name or that message.
            DefaultPrinterName = CommonFunctions.DefaultPrinterName()
        Catch ex As Exception
            DefaultPrinterName = My.Resources.NoDefaultPrinterSet
        End Try
    End Sub


    ' Pages
    Friend Function GetCurrentUIPage() As UIPage

        ' Maps the selected tab to its page by comparing tab names. A tab outside the four known
        ' ones throws.
        Dim oPage As System.Windows.Forms.TabPage = _UI.tabUI.SelectedTab

        Select Case oPage.Name
            Case _UI.tabEditor.Name
                GetCurrentUIPage = Editor
            Case _UI.tabWorkspace.Name
                GetCurrentUIPage = Workspace
            Case _UI.tabOutput.Name
                GetCurrentUIPage = Output
            Case _UI.tabConsole.Name
                GetCurrentUIPage = Console
            Case Else
                Throw New QVBException(My.Resources.ErrorUnknown)
        End Select
    End Function

    ''' <summary>
    ''' Shows file properties
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ShowFileProperties()

        Dim message As String = ""

        Dim dataFile = QVBManager.CurrentDataFile
        ' File details are read from disk only when the file exists. A project that was never
        ' saved just reports that fact.
        If CommonFunctions.FileExits(dataFile.FileName) Then

            Dim title As String = GetFileTitleText()
            Dim filePath As String = CommonFunctions.GetFilePath(dataFile.FileName)
            Dim size As Long = My.Computer.FileSystem.GetFileInfo(dataFile.FileName).Length
            Dim sizeText As String = CommonFunctions.BytesToText(size)
            ' Creation and write times are formatted in the current culture for display.
            Dim createTime As String = My.Computer.FileSystem.GetFileInfo(dataFile.FileName).CreationTime.ToString(CultureInfo.CurrentCulture)
            Dim writeTime As String = My.Computer.FileSystem.GetFileInfo(dataFile.FileName).LastWriteTime.ToString(CultureInfo.CurrentCulture)
            Dim match As String = My.Resources.SignedWithYourUserKeyNot

            ' Two checks run separately: whether the user's own key signed the file, and which
            ' kind of file key it carries.
            If dataFile.FileInfo.UserKeyMatch(CommonSettings.SignatureSettings) Then
                match = My.Resources.SignedWithYourUserKey
            End If

            Dim matchKey As String = My.Resources.SignedWithFileKeyNot
            If dataFile.FileInfo.FileKeyType() = SecurityKeyType.DeveloperKey Then
                matchKey = My.Resources.SignedWithDeveloperKey
            ElseIf dataFile.FileInfo.FileKeyType() = SecurityKeyType.OrganizationKey Then
                matchKey = My.Resources.SignedWithOrganizationKey
            End If

            If dataFile.FileInfo.FileKeyMatch(CommonSettings.SignatureSettings) Then
                ' The key text chosen above is itself a format string. Its placeholder receives
                ' either the your-key phrase or the a-key phrase, depending on FileKeyMatch.
                matchKey = String.Format(CultureInfo.CurrentCulture, matchKey, My.Resources.SignedWithYourKey)
            Else
                matchKey = String.Format(CultureInfo.CurrentCulture, matchKey, My.Resources.SignedWithAKey)
            End If

            message = String.Format( _
                CultureInfo.CurrentCulture, My.Resources.FileProperties, _
                title, _
                filePath, _
                sizeText, _
                createTime, _
                writeTime, _
                dataFile.FileInfo.AppVersion, _
                dataFile.FileInfo.FileFormatVersion, _
                match, _
                matchKey)
        Else
            message = My.Resources.FileHasNeverBeenSaved
        End If

        CommonFunctions.MessageBox2( _
            My.Resources.FilePropertiesTitle, _
            message, _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Information, _
            "", "")

        dataFile = Nothing

    End Sub

    ''' <summary>
    ''' Returns the RTB of the current UI page
    ''' </summary>
    ''' <returns>RTB</returns>
    ''' <remarks></remarks>
    Friend Function GetCurrentRTB() As RichTextBox

        ' Get current tab
        Dim oPage As System.Windows.Forms.TabPage = _UI.tabUI.SelectedTab

        ' No selected tab gives Nothing, and so does the workspace tab, which has no text box.
        ' Callers must handle Nothing.
        If oPage Is Nothing Then
            Return Nothing
        Else

            Select Case oPage.Name
                Case _UI.tabEditor.Name
                    Return Editor.RichTextBox
                Case _UI.tabWorkspace.Name
                    Return Nothing
                Case _UI.tabOutput.Name
                    Return Output.RichTextBox
                Case _UI.tabConsole.Name
                    Return Console.RichTextBox
                Case Else
                    Throw New QVBException(My.Resources.ErrorUnknown)
            End Select
        End If
    End Function

    ''' <summary>
    ''' Only the workspace page counts as non-text, so the None type also returns True.
    ''' </summary>
    Friend Function IsCurrentUIPageRTB() As Boolean
        If GetCurrentUIPageType() = UIPageType.Workspace Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Gets the current page type
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetCurrentUIPageType() As UIPageType

        ' Get current tab
        Dim oPage As System.Windows.Forms.TabPage = _UI.tabUI.SelectedTab

        ' No selected tab gives None. An unknown tab name throws, just as in GetCurrentUIPage.
        If oPage Is Nothing Then
            Return UIPageType.None

        Else

            Select Case oPage.Name
                Case _UI.tabEditor.Name
                    Return UIPageType.Editor
                Case _UI.tabWorkspace.Name
                    Return UIPageType.Workspace
                Case _UI.tabOutput.Name
                    Return UIPageType.Output
                Case _UI.tabConsole.Name
                    Return UIPageType.Console
                Case Else
                    Throw New QVBException(My.Resources.ErrorUnknown)
            End Select
        End If
    End Function

    ''' <summary>
    ''' Gets a UIPage by type
    ''' </summary>
    ''' <param name="UIPageType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetUIPage(ByVal UIPageType As UIPageType) As UIPage

        ' None is rejected with its own message, kept apart from unknown values.
        Select Case UIPageType
            Case UIPageType.Editor
                Return Editor
            Case UIPageType.Workspace
                Return Workspace
            Case UIPageType.Output
                Return Output
            Case UIPageType.Console
                Return Console
            Case UIPageType.None
                Throw New QVBException(My.Resources.PageNone)
            Case Else
                Throw New QVBException(My.Resources.ErrorUnknown)
        End Select
    End Function

    ''' <summary>
    ''' Sets the default tab after run
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SetDefaultRunTab(ByVal UIPageType As UIPageType)

        ' None skips the visibility check. Any real page must be visible to become the run tab.
        ' Dirty is set because the run tab is saved with the project.
        If UIPageType <> UIPageType.None Then
            Dim UIPage As UIPage = GetUIPage(UIPageType)
            If Not UIPage.Visible Then
                Throw New QVBException(My.Resources.PageNotVisible)
            End If
        End If

        CommonSettings.ProjectSettings.DefaultRunTab = UIPageType
        Dirty = True

    End Sub

    ''' <summary>
    ''' Sets the current page type
    ''' </summary>
    ''' <param name="UIPageType"></param>
    ''' <remarks></remarks>
    Friend Sub SetCurrentUIPage(ByVal UIPageType As UIPageType)

        ' If cannot hide all 
        Dim page As UIPage = GetUIPage(UIPageType)

        ' Hidden pages cannot be selected, so callers must make a page visible before asking for
        ' it.
        If Not page.Visible Then
            Throw New QVBException(My.Resources.PageNotVisible)
        End If

        page.SelectTab()

    End Sub

    ''' <summary>
    ''' Toggles the visible setting of a page type
    ''' </summary>
    ''' <param name="UIPageType"></param>
    ''' <remarks></remarks>
    Friend Function ShowHidePage(ByVal UIPageType As UIPageType) As Boolean

        ' Flips the page's visibility, then FillProjectSettings copies every page's state into
        ' project settings. Returns the new state.
        Dim page As UIPage = GetUIPage(UIPageType)
        Dim visible As Boolean = Not page.Visible

        page.Visible = visible

        FillProjectSettings()
        Return visible

    End Function

    ''' <summary>
    ''' Opens a file
    ''' </summary>
    ''' <param name="currentFilename"></param>
    ''' <param name="useDialog"></param>
    ''' <remarks></remarks>
    Friend Sub Open(ByVal currentFilename As String, ByVal useDialog As Boolean)

        Dim filedialogresult As New FileDialogResult

        Try

            ' Clear wait cursor during startup
            Application.UseWaitCursor = False

            ' dirtySave records the flag after the prompt. If the chosen file turns out to be
            ' missing, the flag is put back to that value.
            Dim continueOperation As Boolean = CheckDirtyToContinue()
            Dim dirtySave As Boolean = Dirty

            If continueOperation Then
                ProgressStart(My.Resources.OpeningFile)

                Dim initialPath As String
                ' The dialog starts in the given file's folder when that folder exists, otherwise
                ' in the current directory.
                If currentFilename <> "" AndAlso My.Computer.FileSystem.DirectoryExists(CommonFunctions.GetFilePath(currentFilename)) Then
                    initialPath = CommonFunctions.GetFilePath(currentFilename)
                Else
                    initialPath = My.Computer.FileSystem.CurrentDirectory
                End If

                ' Get filename
                If currentFilename = "" Or useDialog Then
                    filedialogresult = CommonFunctions.GetOpenFileName( _
                        My.Resources.OpenFile1, _
                        initialPath, _
                        currentFilename, _
                        My.Resources.DefaultExtension, _
                        My.Resources.FileTypeFilterOpen)
                Else
                    ' With a name and no dialog requested, the name is used directly.
                    filedialogresult.FileName = currentFilename
                End If

                ' An empty name means the dialog was cancelled.
                If filedialogresult.FileName <> "" Then
                    Dim exists As Boolean = My.Computer.FileSystem.FileExists(filedialogresult.FileName)

                    If exists Then

                        ProgressStart(My.Resources.OpeningFile)

                        ' LoadFile resets to a new project first. False means the user refused the
                        ' file at the security prompt, which leaves a new untitled project open.
                        Dim loaded As Boolean = LoadFile(filedialogresult)

                        If loaded Then

                            RecentFiles.Add(filedialogresult.FileName)

                            ' For the two extensions compared here, the file name is cleared after
                            ' loading. A later save then goes through the Save As dialog instead
                            ' of writing back to the opened file.
                            If filedialogresult.Extension().ToUpper(CultureInfo.InvariantCulture) = My.Resources.EntensionQVBXT.ToUpper(CultureInfo.InvariantCulture) _
                                OrElse filedialogresult.Extension().ToUpper(CultureInfo.InvariantCulture) = My.Resources.ExtensionQVBBT.ToUpper(CultureInfo.InvariantCulture) Then
                                QVBManager.CurrentDataFile.FileName = ""
                            End If

                            ' Clear dirty
                            Me.Dirty = False

                            ProgressEnd(My.Resources.FileOpened)
                        Else
                            ProgressEnd(My.Resources.OpenFileCanceledNewFileCreated)
                        End If
                    Else
                        ' A missing file restores the earlier dirty flag and throws with the file
                        ' name and two line breaks as format arguments.
                        Dirty = dirtySave
                        ProgressEnd(My.Resources.FileNotFound1)
                        Throw New QVBException(String.Format(CultureInfo.CurrentCulture, My.Resources.FileNotFound, filedialogresult.FileName, vbCrLf & vbCrLf))
                    End If
                Else
                    ProgressEnd(My.Resources.OpenFileCanceled)
                End If
            Else
                ProgressEnd(My.Resources.OpenFileCanceled)
            End If

        Catch ex As Exception

            Dim message As String = ""
            ' The file name is put in front of the message only when a case-insensitive search
            ' shows the message does not already contain it, so it is never printed twice.
            If filedialogresult.FileName <> "" AndAlso InStr(ex.Message.ToUpperInvariant(), filedialogresult.FileName.ToUpperInvariant(), CompareMethod.Text) <= 0 Then
                message = filedialogresult.FileName & vbCrLf & vbCrLf
            End If

            Throw New QVBException(message & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a file
    ''' </summary>
    ''' <param name="FileResult"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LoadFile(ByVal FileResult As FileDialogResult) As Boolean

        Dim dataFile As DataFile
        Dim fileReferences As ReferenceDictionary
        Dim fileSigned As Boolean
        Dim unitItems As UnitsItemDictionary

        ' Start with default project assumptions
        NewProject(True)

        ProgressStart(My.Resources.LoadingFile)

        ' Workspace events stay suspended while the sheet is rebuilt. Both the refusal path and
        ' the end of the update path set the flag back.
        Workspace.SuspendEvents = True

        ' Clear Editor and set to code from file
        Editor.ClearPage()

        'Current references go back to defaults
        DefaultUIReferences = Nothing

        ' Get datafile from QVBManager
        If UIMode = UIStartMode.StandAlone Then
            ' Stand-alone loads pass a caller ID built from a resource prefix and the mode name;
            ' support-tool loads pass none.
            QVBManager.LoadDataFile(FileResult.FileName, GetCallerID())
        Else
            QVBManager.LoadDataFile(FileResult.FileName)
        End If


        ' Create new reference dictionary
        dataFile = QVBManager.CurrentDataFile
        ' Unpack fills the workspace sheet from the file before the security check. A refused file
        ' is then wiped by the second NewProject call.
        dataFile.Unpack(Workspace.Sheet)

        fileSigned = True

        ' Get the state of the file
        Dim fileSigState As TriState = CheckSecurity()
        ' UseDefault means the file is already trusted or the user chose to open it once. True
        ' opens it and stores its key in the locker. False rolls back and returns False.
        Select Case fileSigState
            Case TriState.True

                ' Add to locker 
                CommonSettings.SignatureSettings.AddToLocker(dataFile.FileInfo.EncryptedFileKey)

            Case TriState.UseDefault

            Case TriState.False
                fileSigned = False

                ' Roll back to start
                NewProject(True)
                Workspace.SuspendEvents = False
                Return False
        End Select

        If fileSigned Then
            'Get new data from file
            CommonSettings.CompilerSettings = dataFile.DataObjects.CompilerSettings
            fileReferences = dataFile.DataObjects.ReferencedAssemblies()

            ' The file's project, workspace and units settings replace the current ones whole;
            ' nothing from the defaults is merged in.
            CommonSettings.ProjectSettings = dataFile.UIObjects.ProjectSettings
            CommonSettings.WorkspaceSettings = dataFile.UIObjects.WorkspaceSettings
            CommonSettings.UnitsManagerSettings = dataFile.UIObjects.UnitsManagerSettings

            ' Reset key type in settings
            If dataFile.FileInfo.FileKeyMatch(CommonSettings.SignatureSettings) Then
                ' ActiveKey follows the file's key type only when that key matches the user's
                ' signature settings.
                CommonSettings.SignatureSettings.ActiveKey = dataFile.FileInfo.FileKeyType()
            End If

            dataFile.ClearMemory()

            ' DefaultUIReferences was set to Nothing above, so the merged list holds the host's
            ' optional set and the file's references but no defaults.
            Dim helper As QVBHelper = CreateQVBHelper(MyPublicObjects, ExternalPublicObjects, DefaultUIReferences, ExternalReferences, fileReferences, MyImportedNamespaces)
            CurrentReferences = helper.GetReferences()

            If CommonSettings.CompilerSettings.CompilerType = QVBCompilerType.cSharp Then
                UISettings.AutoFormatEnabled = False
            End If

            ' Page visibility and the editor's read-only flag come from the file's project
            ' settings, which are applied before the code is placed in the editor.
            UpdateProjectSettings()

            Editor.Text = dataFile.DataObjects.CodeText

            FormatAll(_Editor.RichTextBox, False)

            ' Set units
            unitItems = New UnitsItemDictionary(CommonSettings.UnitsManagerSettings.UnitsItemArray)
            ' A new units manager is built from the file's units list and handed to the sheet
            ' before the refresh below uses it.
            _UnitsManager = New UnitsManager(unitItems)
            Workspace.Sheet.SetUnitsManager(_UnitsManager)

            ' Update UI
            Workspace.UpdateSheet()
            ' The sheet, columns, rows and cells are refreshed in that order, all while events are
            ' still suspended.
            Workspace.UpdateColumns()
            Workspace.UpdateRows()
            Workspace.UpdateCells()

            Workspace.SuspendEvents = False

            ' Update UI
            ProgressEnd(My.Resources.FileOpened)

        End If

        dataFile = Nothing

        ' True is returned for both accepted outcomes of the security prompt.
        Return True
    End Function

    ''' <summary>
    ''' Gets a unique caller ID
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCallerID() As String

        ' The ID combines a resource prefix with the mode name, so the file handler can tell calls
        ' from different modes apart.
        Return FileHandler.CreateCallerId(My.Resources.FileOpenID & UIMode.ToString())

    End Function

    Private Function CheckSecurity() As TriState
        Dim dataFile As DataFile = QVBManager.CurrentDataFile

        Dim message As String = ""
        Dim header As String = My.Resources.ContinueToOpen

        Dim cancelText As String = ""
        Dim openText As String = ""
        Dim saveText As String = ""

        ' Default dialog size and button gap used for files without a file key. Signed files widen
        ' these below, organization keys most of all.
        Dim listH As Integer = 170
        Dim listW As Integer = 350
        Dim buttonSeperator As Integer = 120

        Dim yourKey As Boolean = False

        yourKey = dataFile.FileInfo.UserKeyMatch(CommonSettings.SignatureSettings)

        Dim lockedKey As Boolean = False
        Dim fileKeyType As SecurityKeyType = Nothing
        Dim yourFileKey As Boolean = False

        ' The file-key checks run only when the file has a key, so fileKeyType keeps its default
        ' value otherwise.
        If dataFile.FileInfo.HasFileKey() Then
            yourFileKey = dataFile.FileInfo.FileKeyMatch(CommonSettings.SignatureSettings)
            fileKeyType = dataFile.FileInfo.FileKeyType()
            lockedKey = CommonSettings.SignatureSettings.IsInLocker(dataFile.FileInfo.EncryptedFileKey)
        End If

        ' okay if correct IDlocked key
        If yourKey OrElse yourFileKey OrElse lockedKey Then
            Return TriState.UseDefault
        End If

        ' Default
        message = My.Resources.FileDoesNotContainUserKeyAndNotSigned
        openText = My.Resources.ButtonOpenFile
        cancelText = My.Resources.ButtonDontOpenFile

        ' Setup
        If dataFile.FileInfo.HasFileKey() Then ' - has file key 
            Dim keyText As String

            message = My.Resources.FileDoesNotContainUserKeyButIsSigned

            keyText = My.Resources.HasADeveloperKey
            If fileKeyType = SecurityKeyType.OrganizationKey Then
                keyText = My.Resources.HasAnOrganizationKey
            End If

            message &= String.Format(CultureInfo.CurrentCulture, keyText)

            message &= vbCrLf & vbCrLf

            message &= dataFile.FileInfo.GetFileKeyText()

            saveText = My.Resources.ButtonOpenFileAndSaveKey
            openText = My.Resources.ButtonOpenFile
            cancelText = My.Resources.ButtonDontOpenFile

            ' Vary based on key type
            If fileKeyType = SecurityKeyType.DeveloperKey Then
                ' Developer-key files get a 470 by 225 list and organization-key files a 500 by
                ' 350 list, both with a button gap of 140.
                listH = 225
                listW = 470
                buttonSeperator = 140
            ElseIf fileKeyType = SecurityKeyType.OrganizationKey Then
                listH = 350
                listW = 500
                buttonSeperator = 140
            End If

        End If

        Dim header2 As String = String.Format(CultureInfo.CurrentCulture, My.Resources.SecurityWarning, AppTitle)
        Dim position As FormStartPosition = FormStartPosition.CenterParent
        ' The dialog centres on the main form when it is visible, otherwise on the screen, as when
        ' a file loads during startup.
        If Not UI.Visible Then position = FormStartPosition.CenterScreen

        ' Custom Images
        Dim result As CustomMessageBoxButton
        ' Is3DKey files get an image box instead of the text box. Both receive the three button
        ' texts in cancel, open, save order, with Button1 as both the default and the cancel
        ' button.
        If dataFile.FileInfo.Is3DKey() Then
            result = CommonFunctions.CustomImageBox(header2, My.Resources.TelreTroSigned, 0.78, _
                cancelText, openText, saveText, _
                CustomMessageBoxButton.Button1, CustomMessageBoxButton.Button1, buttonSeperator, position)
        Else
            result = CommonFunctions.CustomMessageBox(header2, (message & vbCrLf & vbCrLf & header), CustomMessageBoxIcon.InfoIcon, _
                cancelText, openText, saveText, _
                CustomMessageBoxButton.Button1, CustomMessageBoxButton.Button1, listW, listH, buttonSeperator, position)
        End If

        ' Button2 maps to UseDefault, Button3 to True, and every other result, including Button1,
        ' to False, which refuses the file.
        If result = CustomMessageBoxButton.Button2 Then
            Return TriState.UseDefault

        ElseIf result = CustomMessageBoxButton.Button3 Then
            Return TriState.True

        Else
            Return TriState.False

        End If

    End Function

    ''' <summary>
    ''' Save As
    ''' </summary>
    ''' <remarks></remarks>
    Friend Function SaveAs( _
        ByVal currentFilename As String, _
        ByVal GetNewFilename As Boolean) As String

        Dim filedialogresult As New FileDialogResult

        ProgressStart(My.Resources.SavingFile)

        ' Get filename
        If currentFilename = "" Or GetNewFilename Then
            Dim initialPath As String
            If currentFilename <> "" AndAlso My.Computer.FileSystem.DirectoryExists(CommonFunctions.GetFilePath(currentFilename)) Then
                initialPath = CommonFunctions.GetFilePath(currentFilename)
            Else
                initialPath = My.Computer.FileSystem.CurrentDirectory
            End If
            filedialogresult = CommonFunctions.GetSaveFileName( _
                My.Resources.SaveFileAs, _
                initialPath, _
                currentFilename, _
                My.Resources.DefaultExtension, _
                My.Resources.FileTypeFilterSave)
        Else
            filedialogresult.FileName = currentFilename
        End If

        If filedialogresult.FileName <> "" Then
            Dim pathExists As Boolean = My.Computer.FileSystem.DirectoryExists(CommonFunctions.GetFilePath(filedialogresult.FileName))

            ' A missing target folder ends progress and throws before anything is written.
            If Not pathExists Then
                ProgressEnd(My.Resources.PathDoesNotExist)
                Throw New QVBException(String.Format(CultureInfo.CurrentCulture, My.Resources.PathNotFound, filedialogresult.FileName, vbCrLf & vbCrLf))
            End If

            Dim exists As Boolean = CommonFunctions.FileExits(filedialogresult.FileName)

            ' An existing read-only file throws with its name, so the save never reaches the file
            ' layer.
            If exists AndAlso My.Computer.FileSystem.GetFileInfo(filedialogresult.FileName).IsReadOnly Then
                Throw New QVBException(String.Format(CultureInfo.CurrentCulture, My.Resources.FileIsReadOnly, filedialogresult.FileName, vbCrLf & vbCrLf))
            End If

            ' Check for binary saves
            Dim binarySaveEnabled As Boolean = CheckBinarySave(filedialogresult.FileName)

            ' A non-binary extension fails here only while the project requires binary saves.
            If Not binarySaveEnabled Then
                ProgressEnd(My.Resources.BinarySavesRequired)
                Throw New QVBException(String.Format(CultureInfo.CurrentCulture, My.Resources.BinarySavesRequiredErrorMessage, filedialogresult.FileName, vbCrLf & vbCrLf))
            End If

            ' Save the file
            SaveFile(filedialogresult.FileName, False)

            RecentFiles.Add(filedialogresult.FileName)

            ' Clear dirty
            Me.Dirty = False

            ' Returns the saved path, or an empty string when cancelled. CheckDirtyToContinue
            ' treats the empty string as a cancelled operation.
            SaveAs = filedialogresult.FileName

            ProgressEnd(My.Resources.FileSaved)

        Else
            SaveAs = ""
            ProgressEnd(My.Resources.FileSaveCanceled)
        End If

    End Function

    ''' <summary>
    ''' Saves the file to disk
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="AutoSave"></param>
    ''' <remarks></remarks>
    Private Sub SaveFile(ByVal filename As String, ByVal AutoSave As Boolean)

        Dim dataFile As DataFile

        ' Get datafile 
        If AutoSave Then
            ' Auto-save builds into a separate DataFile and never replaces CurrentDataFile, so the
            ' project's own name and file info stay as they were.
            dataFile = New DataFile()
        Else
            dataFile = QVBManager.CurrentDataFile
        End If

        ' Set the file info title if empty or untitled, but not from an auto-save's backup name
        If Not AutoSave AndAlso (CommonSettings.ProjectSettings.InfoTitle = "" OrElse CommonSettings.ProjectSettings.InfoTitle = My.Resources.Untitled) Then
            ' The title is taken from the file name only on real saves, and only when it is empty
            ' or still the untitled text. A backup's temp name never becomes the project title.
            CommonSettings.ProjectSettings.InfoTitle = CommonFunctions.GetFileTitle(filename, True)
        End If

        ' Workspace
        If Me.SupportToolOptions.DisableWorkspaceOptions Then
            ' Support tools that disable workspace options always save with workspace saving off,
            ' even if settings were changed since the project was created.
            CommonSettings.WorkspaceSettings.SaveWorkspace = False
        End If

        ' Project, workspace and units settings are bundled with the live sheet as the UI part of
        ' the file.
        Dim uiObjects As New DatFileUIObjects(CommonSettings.ProjectSettings, CommonSettings.WorkspaceSettings, CommonSettings.UnitsManagerSettings, Workspace.Sheet)

        ' The name, signature settings and file info are captured before a new DataFile is built
        ' from the current editor text, settings and references.
        Dim startFileName As String = dataFile.FileName
        Dim startDataSig As SignatureSettings = dataFile.DataObjects.SignatureSettings()
        Dim startFileInfo As DataFileInfo = dataFile.FileInfo

        ' Create the data file and set it
        With QVBManager
            ' Construct new
            dataFile = QVBManager.CreateDataFile(filename, Editor.CodeRTB.CrLfText().Trim(), CommonSettings.CompilerSettings, CommonSettings.SignatureSettings, CurrentReferences, uiObjects)

            ' Save the file with new security and file info can throw
            Try
                ' On a QVBException, the captured name, signature settings and file info are
                ' written onto dataFile before rethrowing. Any other exception restores only the
                ' name.
                QVBManager.SaveDataFile(filename, dataFile)
            Catch ex As QVBException
                dataFile.FileName = startFileName
                dataFile.DataObjects.SignatureSettings = startDataSig
                dataFile.SetFileInfo(startFileInfo)
                Throw
            Catch ex As Exception
                dataFile.FileName = startFileName
                Throw
            End Try

            ' Assign the new data file, reset the dictionary to reflect any changes
            If Not AutoSave Then
                ' Only real saves install the new DataFile as current; auto-saves leave the
                ' current one in place.
                .CurrentDataFile = dataFile
            End If
        End With

        dataFile = Nothing

    End Sub

    '********************************************************************
    ' IMPORT/EXPORT RTB
    '********************************************************************
    Private Function CheckBinarySave(ByVal filename As String) As Boolean

        ' Check configuration properties
        ' If file is binary 
        '   - continue
        ' If Binary save reguired
        '   and file is not binary do not save 

        Dim ext As String = CommonFunctions.GetExtension(filename)
        ' Files with the ExtensionQVBB or ExtensionQVBBT extension count as binary and are always
        ' allowed. Any other extension is refused only while BinarySaveRequired is set.
        Dim binaryFile As Boolean = False

        If ext.ToUpperInvariant() = My.Resources.ExtensionQVBB.ToUpperInvariant() _
            Or ext.ToUpperInvariant() = My.Resources.ExtensionQVBBT.ToUpperInvariant() Then
            binaryFile = True
        End If

        If binaryFile = False And CommonSettings.ProjectSettings.BinarySaveRequired Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Check if dirty and ask user whether to save/not save/cancel
    ''' </summary>
    ''' <returns>True to continue operation</returns>
    ''' <remarks></remarks>
    Private Function CheckDirtyToContinue() As Boolean
        Dim dlgResult As DialogResult
        Dim Continueoperation As Boolean

        ' A clean project continues at once, without any prompt.
        If Dirty Then
            ProgressStart(My.Resources.CheckingDirtyStarted)

            Dim message As String
            If UIMode = UIStartMode.SupportTool Then
                message = My.Resources.FileModifiedSupportTool
            Else
                message = My.Resources.FileModifiedStandAlone
            End If

            ' Yes, No and Cancel are offered, with the file's status-bar name as extra text. The
            ' wording depends on the mode.
            dlgResult = CommonFunctions.MessageBox2( _
                AppTitle, _
                message, _
                MessageBoxButtons.YesNoCancel, _
                MessageBoxIcon.Question, _
                GetStatusBarFileText(), _
                "")

            ' Cancel stops the caller's operation. No continues without saving.
            If dlgResult = DialogResult.Cancel Then
                ' Cancel
                ProgressEnd(My.Resources.OperationCanceled)
                Return False

            ElseIf dlgResult = DialogResult.No Then
                ' Don't save
                Return True

            Else
                ' Save
                If SaveAs(Me.QVBManager.CurrentDataFile.FileName, True) = "" Then
                    ' Canceled save
                    Continueoperation = False
                    ' Yes runs SaveAs with GetNewFilename True, so the save dialog always appears.
                    ' Cancelling it cancels the whole operation.
                    ProgressEnd(My.Resources.OperationCanceled)
                Else
                    ' Saved
                    Continueoperation = True
                End If
            End If
        Else
            Continueoperation = True
        End If

        Return Continueoperation

    End Function

    ''' <summary>
    ''' Import RTB
    ''' </summary>
    ''' <param name="currentFilename">chosen filename</param>
    ''' <param name="RTB">where to put it</param>
    ''' <param name="filter">filter for dialog</param>
    ''' <remarks></remarks>
    Friend Sub Import( _
        ByVal currentFilename As String, _
        ByVal RTB As RichTextBox, _
        ByVal filter As String)

        Dim filedialogresult As New FileDialogResult

        ' Get permission to save
        Dim continueOperation As Boolean = CheckDirtyToContinue()

        If continueOperation Then
            ProgressStart(My.Resources.ImportingFile)

            Dim initialPath As String
            If currentFilename <> "" AndAlso My.Computer.FileSystem.DirectoryExists(CommonFunctions.GetFilePath(currentFilename)) Then
                initialPath = CommonFunctions.GetFilePath(currentFilename)
            Else
                initialPath = My.Computer.FileSystem.CurrentDirectory
            End If

            ' The name is cleared after its folder has been taken, so the dialog always opens in
            ' that folder with no name preselected.
            currentFilename = ""

            ' Get filename
            If currentFilename = "" Then
                filedialogresult = CommonFunctions.GetOpenFileName( _
                    My.Resources.ImportFile, _
                    initialPath, _
                    "", _
                    My.Resources.ExtensionTXT1, _
                    filter)
            End If

            If filedialogresult.FileName <> "" Then

                ProgressStart(My.Resources.ImportingFile)

                CommonFunctions.CursorWait()
                _Editor.ClearPage()

                ' Import 
                If CommonFunctions.GetExtension(filedialogresult.FileName).ToUpper(CultureInfo.InvariantCulture) = My.Resources.ExtensionRTF.ToUpper(CultureInfo.InvariantCulture) Then
                    ' RTF files are detected by extension. For anything else, the dialog's filter
                    ' index decides between Unicode and plain text loading.
                    RTB.LoadFile(filedialogresult.FileName, RichTextBoxStreamType.RichText)
                Else
                    If filedialogresult.FilterIndex = CInt(My.Resources.UnicodeIndexValue) Then
                        RTB.LoadFile(filedialogresult.FileName, RichTextBoxStreamType.UnicodePlainText)
                    Else
                        RTB.LoadFile(filedialogresult.FileName, RichTextBoxStreamType.PlainText)
                    End If
                End If

                ' Format RTB if editor
                If TypeOf RTB Is CodeRTB Then
                    ' Only a code text box target is formatted afterwards, and FormatAll formats
                    ' the editor. Auto-format must be on, since UserInitiated is False.
                    FormatAll(_Editor.RichTextBox, False)
                End If

                ProgressEnd(My.Resources.FileImported)


            Else
                ProgressEnd(My.Resources.ImportCanceled)
            End If
        Else
            ProgressEnd(My.Resources.ImportCanceled)
        End If


    End Sub

    Friend Sub ExportRTB(ByVal currentFilename As String, ByVal GetNewFilename As Boolean, ByVal RTB As RichTextBox, ByVal filter As String)

        ' An empty box is rejected before any dialog opens.
        If RTB.TextLength <= 0 Then
            Throw New QVBException(My.Resources.NoTextToExportErrorMessage)
        End If

        Dim filedialogresult As New FileDialogResult

        ' A dialog appears only when no name is given or a new one is requested. Otherwise the
        ' result keeps an empty name and nothing is written.
        If currentFilename = "" Or GetNewFilename Then

            Dim initialPath As String
            If currentFilename <> "" AndAlso My.Computer.FileSystem.DirectoryExists(CommonFunctions.GetFilePath(currentFilename)) Then
                initialPath = CommonFunctions.GetFilePath(currentFilename)
            Else
                initialPath = My.Computer.FileSystem.CurrentDirectory
            End If

            filedialogresult = CommonFunctions.GetSaveFileName( _
                My.Resources.ExportFileAs, _
                initialPath, _
                "", _
                My.Resources.ExtensionTXT1, _
                filter)
        End If

        If filedialogresult.FileName <> "" Then

            ' Export 
            If filedialogresult.Extension().ToUpperInvariant() = My.Resources.ExtensionRTF.ToUpperInvariant() Then
                ' The .rtf extension saves rich text without embedded OLE objects. Other
                ' extensions use the filter index to choose Unicode or plain text, as in Import.
                RTB.SaveFile(filedialogresult.FileName, RichTextBoxStreamType.RichNoOleObjs)
            Else
                If filedialogresult.FilterIndex = CInt(My.Resources.UnicodeIndexValue) Then
                    RTB.SaveFile(filedialogresult.FileName, RichTextBoxStreamType.UnicodePlainText)
                Else
                    RTB.SaveFile(filedialogresult.FileName, RichTextBoxStreamType.PlainText)
                End If
            End If

            ProgressEnd(My.Resources.ContentExported)

        End If

    End Sub

    Friend Sub ExportWorkspace( _
        ByVal currentFilename As String, _
        ByVal GetNewFilename As Boolean, _
        ByVal filter As String)

        Dim filedialogresult As New FileDialogResult

        If currentFilename = "" Or GetNewFilename Then

            Dim initialPath As String
            If currentFilename <> "" AndAlso My.Computer.FileSystem.DirectoryExists(CommonFunctions.GetFilePath(currentFilename)) Then
                initialPath = CommonFunctions.GetFilePath(currentFilename)
            Else
                initialPath = My.Computer.FileSystem.CurrentDirectory
            End If

            filedialogresult = CommonFunctions.GetSaveFileName( _
                My.Resources.ExportFileAs, _
                initialPath, _
                "", _
                My.Resources.ExtensionTXT1, _
                filter)
        Else

            ' Has name, show html
            filedialogresult.FileName = currentFilename

        End If

        If filedialogresult.FileName <> "" Then

            CommonFunctions.CursorWait()
            ProgressStart(My.Resources.ExportingWorkspace)

            Dim extension As String = filedialogresult.Extension().ToUpperInvariant()

            ' The sheet is always written as HTML text, whatever extension was chosen.
            Dim htmlText As String = Workspace.SheetToHTML()
            FileHandler.SaveTextFile(filedialogresult.FileName, htmlText)

            ProgressEnd(My.Resources.WorkspaceExported)

            ' For HTML, XLS or DOC names the file is then opened through the shell. Names
            ' containing spaces are wrapped in quotes first.
            If extension = My.Resources.ExternsionHTML.ToUpperInvariant() OrElse _
                extension = My.Resources.ExtensionXLS.ToUpperInvariant() OrElse _
                extension = My.Resources.ExtensionDOC.ToUpperInvariant() Then
                Dim namewithquotes As String = filedialogresult.FileName
                If namewithquotes.Contains(" ") Then
                    namewithquotes = """" & namewithquotes & """"
                End If

                CommonFunctions.Shell(namewithquotes, True)

            End If

            CommonFunctions.CursorDefault()

        End If
    End Sub

    Friend Sub WorkspaceHTMLView()

        ' Create temp path
        Dim path As String = FileHandler.CreateTempPath()
        ' The page is written to a fixed name in the temp folder, and False for a new name means
        ' no dialog before the file opens in the shell.
        Dim file As String = path & My.Resources.WorkspaceHTM

        ' Export
        ExportWorkspace(file, False, "")

    End Sub

    '********************************************************************
    ' PRINTING
    '********************************************************************
    Friend Sub PageSetup()
        mPageSetupDialog.Document = mRTBDocPrinter
        ' Binding happens here rather than at creation, so the dialog always edits the same
        ' document that Print and PrintPreview use.
        mPageSetupDialog.ShowDialog()
    End Sub

    Friend Sub Print(ByVal iRTB As IPrintRTB, ByVal showDialog As Boolean)

        Dim result As DialogResult

        Try

            SetDefaultPinterName()
            ' With no stored default printer name, the dialog is forced so the user can pick a
            ' printer.
            If DefaultPrinterName = "" Then showDialog = True

            ' Print dialog
            If showDialog Then
                result = mPrintDialog.ShowDialog(_UI)
            Else
                result = System.Windows.Forms.DialogResult.OK
            End If

            'Update the docname with filename so it shows up in the Printer/Print Manager
            mRTBDocPrinter.DocumentName = GetStatusBarFileText()
            ' The dialog's printer settings are copied even when it was skipped, so the last
            ' choice made in it is reused.
            mRTBDocPrinter.PrinterSettings = mPrintDialog.PrinterSettings

            If result = DialogResult.OK Then
                ' An invalid printer throws; only a valid one starts the job with the given text
                ' box.
                If mRTBDocPrinter.PrinterSettings.IsValid Then
                    mPrintingRTB = iRTB
                    mRTBDocPrinter.Print()
                Else
                    Throw New QVBException(My.Resources.InvalidPrinter)
                End If
            End If

        Catch ex As Win32Exception
        Catch ex As Exception
            ' A Win32Exception is caught and dropped by the empty handler above. Any other
            ' exception is rewrapped with only its message.
            Throw New QVBException(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The offset is reset at the start of every print job, including each time the preview renders
    ''' its pages.
    ''' </summary>
    Private Sub mDocPrinter_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles mRTBDocPrinter.BeginPrint

        ' beginning of loop
        mCheckPrint = 0

    End Sub

    Private Sub mDocPrinter_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles mRTBDocPrinter.PrintPage

        ' pageStart records where this page began, so a page that advances nothing can be
        ' detected.
        Dim pageStart As Integer = mCheckPrint
        ' PrintRTB formats from the current offset toward the text length and returns the offset
        ' where the next page should begin.
        mCheckPrint = mPrintingRTB.PrintRTB(mCheckPrint, mPrintingRTB.TextLengthA(), e)

        ' A page that printed nothing ends the job; under Mono EM_FORMATRANGE always returns 0.
        If mCheckPrint > pageStart AndAlso mCheckPrint < mPrintingRTB.TextLengthA() Then
            ' Example with 5000 characters: pages return 2300, 4600, then 5000, so only the first
            ' two ask for more. A page returning its start offset also ends the job.
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub

    Friend Sub PrintPreview(ByVal iRTB As IPrintRTB)
        Dim ppdPreview As New PrintPreviewDialog

        Try

            Dim currentScreen As Screen = CommonFunctions.GetCurrentScreen(_UI)

            SetDefaultPinterName()

            ' Print preview
            ppdPreview.Name = "dlgPrintPreview"
            ppdPreview.Text = String.Format(CultureInfo.CurrentCulture, My.Resources.PrintPriview, GetFileTitleText())
            ppdPreview.Document = mRTBDocPrinter

            'Doc name so in taskbar
            mRTBDocPrinter.DocumentName = GetStatusBarFileText()

            With ppdPreview
                ' The larger of 60% and 80% of the working area is always 80%, so a 1920 by 1040
                ' area gives a 1536 by 832 preview.
                .Width = CInt(Math.Max(currentScreen.WorkingArea.Width * 0.6, currentScreen.WorkingArea.Width - currentScreen.WorkingArea.Width * 0.2))
                .Height = CInt(Math.Max(currentScreen.WorkingArea.Height * 0.6, currentScreen.WorkingArea.Height - currentScreen.WorkingArea.Height * 0.2))
                .StartPosition = FormStartPosition.CenterScreen
                .Icon = _UI.Icon
            End With

            ' Keeps the preview on the same screen as the main form.
            CommonFunctions.SetFormOnScreen(ppdPreview, currentScreen)

            ' RUN
            If mRTBDocPrinter.PrinterSettings.IsValid Then
                ' The text box is set only after the printer check passes, just before ShowDialog
                ' starts rendering pages.
                mPrintingRTB = iRTB
                ppdPreview.ShowDialog()
            Else
                Throw New QVBException(My.Resources.InvalidPrinter)
            End If

        Catch ex As Exception
            Throw New QVBException(ex.Message)
        Finally
            ' The preview dialog is disposed in every outcome, including errors.
            ppdPreview.Dispose()
        End Try

    End Sub


    '********************************************************************
    ' EDITING CODE RICHTEXTBOX
    '********************************************************************
    Friend Sub Undo()
        ' Undo and redo act only on the editor and workspace. Output, console and None pages are
        ' ignored.
        Dim currentUIPageType As UIPageType = GetCurrentUIPageType()

        Select Case currentUIPageType

            Case UIPageType.Editor
                ' The editor undoes whole line states from its own undo manager; the workspace
                ' runs its sheet undo command.
                If mCodeRTB.MyUndoManager.CanUndo() Then
                    mCodeRTB.UndoLines()

                End If

            Case UIPageType.Workspace
                If Workspace.MyUndoManager.CanUndo() Then
                    Workspace.Command(WorkspaceCommands.UndoSheet)
                End If
        End Select
    End Sub

    Friend Sub Redo()
        Dim currentUIPageType As UIPageType = GetCurrentUIPageType()

        Select Case currentUIPageType

            Case UIPageType.Editor
                ' Redo mirrors Undo, checking CanRedo on the same per-page undo manager before
                ' acting.
                If mCodeRTB.MyUndoManager.CanRedo() Then
                    mCodeRTB.RedoLines()

                End If
            Case UIPageType.Workspace
                If Workspace.MyUndoManager.CanRedo() Then
                    Workspace.Command(WorkspaceCommands.RedoSheet)
                End If
        End Select
    End Sub

    Friend Sub CutCopyDeleteText(ByVal RTB As RichTextBox, ByVal Copy As Boolean, ByVal Delete As Boolean)
        Dim oData As New DataObject()

        ' Any page except the workspace passes this check. An editor undo entry is pushed before
        ' copying or deleting, so a cut can be undone.
        If IsCurrentUIPageRTB() Then
            mCodeRTB.MyUndoManager.Push(New UndoEntry(mCodeRTB.Rtf, VBCodeFormatter.FormatterCommandType.FormatLines.ToString(), mCodeRTB.SelectionStart))
            If Copy Then

                ' The clipboard is emptied first, so only the two formats set below remain on it.
                Clipboard.Clear()

                'Rtf
                oData.SetData(DataFormats.Rtf, True, RTB.SelectedRtf)

                'Unicode text with CRLF line endings
                Dim text As String = RTB.SelectedText()
                ' RichTextBox separates lines with LF alone; changing each to CRLF gives other
                ' programs normal line ends, so "a" LF "b" becomes "a" CRLF "b".
                text = text.Replace(vbLf, vbCrLf)

                oData.SetData(DataFormats.UnicodeText, True, text)
                ' Copy True keeps the data after the application exits, and the call retries up to
                ' 10 times, 10 ms apart, if the clipboard is busy.
                Clipboard.SetDataObject(oData, True, 10, 10)

            End If

            If Delete Then
                ' Deleting sets the selected text to empty after any copy, so a cut is a copy
                ' followed by a delete.
                RTB.SelectedText = ""
            End If
        End If

    End Sub


    Friend Sub CutCopyDeleteCells(ByVal Copy As Boolean, ByVal Delete As Boolean)

        ' Acts only while a cell is the current workspace object type; row, column or sheet
        ' selections are ignored.
        If GetCurrentUIPageType() = UIPageType.Workspace Then

            'Cut called from menu reigers "Entire cell changed" at the cell level which is wrong. so catch it here.
            If Workspace.GetCurrentWorkspaceObjectType() = WorkspaceObjectType.Cell Then

                If Copy Then
                    Workspace.Command(WorkspaceCommands.CopyCells)
                End If

                If Delete Then
                    ' Deleting clears only the text of the selected cells, then refreshes the
                    ' property grid so it shows the change.
                    ClearSelectedCells(ClearCellType.TextOnly)
                    UI.ppgWorkspace.Refresh()
                End If
            End If
        End If

    End Sub

    Friend Sub PasteText(ByVal RTB As RichTextBox)

        ProgressStart(My.Resources.PastingText)

        ' Only the editor accepts text pastes. A PasteText undo entry is pushed first, then plain
        ' clipboard text is pasted through CodeRTB.
        If RTB Is _Editor.RichTextBox Then
            mCodeRTB.MyUndoManager.Push(New UndoEntry(mCodeRTB.Rtf, VBCodeFormatter.FormatterCommandType.PasteText.ToString(), mCodeRTB.SelectionStart))
            _Editor.CodeRTB.PasteText(Clipboard.GetText(TextDataFormat.Text))

        Else
            Throw New QVBException(My.Resources.ErrorUnknown)
        End If

        ProgressEnd(My.Resources.PasteComplete)

    End Sub

    Friend Sub PasteWorkspace(ByVal PasteType As PasteContentType)

        Dim dataIn As String = ""

        Select Case PasteType
            ' The three cell-scoped paste types read the private workspace-cells clipboard format.
            ' Nothing happens when that format is absent.
            Case PasteContentType.CellFormattedText, PasteContentType.CellTextValues, PasteContentType.CellProperties

                ' Paste workspace text
                If Clipboard.ContainsData(My.Resources.QVBWorkspaceCells) Then

                    dataIn = CStr(Clipboard.GetData(My.Resources.QVBWorkspaceCells))
                    Workspace.Command(WorkspaceCommands.PasteCellsWorkspace, dataIn, PasteType)

                End If

            Case Else

                ' Paste workspace objects
                If Clipboard.ContainsData(My.Resources.QVBWorkspaceFormattedTextValues) Then
                    ' Other paste types prefer copied sheet data, then fall back to plain text.
                    ' PasteType is overwritten so the workspace knows which source was used.
                    PasteType = PasteContentType.WorkspaceClipboard

                    Dim sheetData As SheetData = CType(Clipboard.GetData(My.Resources.QVBWorkspaceFormattedTextValues), SheetData)
                    Workspace.Command(WorkspaceCommands.PasteSheetClipData, sheetData, PasteType)

                ElseIf Clipboard.ContainsText Then
                    PasteType = PasteContentType.ExternalClipboard
                    dataIn = Clipboard.GetText()
                    Workspace.Command(WorkspaceCommands.PasteCellsText, dataIn, PasteType)

                End If
        End Select
    End Sub

    Friend Sub WorkspaceConvertTo(ByVal cellStyle As SheetCellStyleType)
        ' Converts the currently selected grid cells to the requested style through the workspace
        ' command path.
        Workspace.Command(WorkspaceCommands.ConvertTo, Workspace.DataGridView.SelectedCells, cellStyle)
    End Sub


    '********************************************************************
    ' EDITING SELECTING
    '********************************************************************
    Friend Shared Sub SelectAll(ByVal RTB As RichTextBox)
        RTB.SelectAll()
    End Sub

    Friend Sub SelectAllWorkspace()
        Workspace.Command(WorkspaceCommands.SelectAll)
    End Sub

    Friend Sub ClearAll(ByVal RTB As RichTextBox)

        ' The editor is cleared through CodeRTB.ClearAll with progress messages; any other text
        ' box just gets Clear.
        If GetCurrentUIPageType() = UIPageType.Editor Then
            ProgressStart(My.Resources.ClearAll)
            _Editor.CodeRTB.ClearAll()
            ProgressEnd(My.Resources.EditorCleared)
        Else
            RTB.Clear()
        End If
    End Sub

    Friend Sub ClearAllWorkspace()
        Workspace.Command(WorkspaceCommands.ClearPage)
    End Sub

    '********************************************************************
    ' EDITING FIND/REPLACE
    '********************************************************************
    Friend Sub FindReplace()

        ' Update UI
        If mFindReplaceForm Is Nothing OrElse Not mFindReplaceForm.Visible Then
            ' A new find form is created when none exists or the old one is hidden. A visible one
            ' is only focused.
            mFindReplaceForm = New UIFind()
            mFindReplaceForm.Owner = _UI
            mFindReplaceForm.ShowMe(Me)
        Else
            mFindReplaceForm.Focus()
        End If
    End Sub

    Friend Sub QuickFind()

        ' Update UI
        If Not _UI.tlbFind.Visible Then
            ' Showing the find bar also records it in settings, so ShutDown saves it as visible.
            UISettings.FindBarVisible = True
            _UI.tlbFind.Visible = True
            _UI.tlbFind.Refresh()
        End If

        ' The search box is focused with its text selected only while it is enabled.
        If _UI.txtFind.Enabled Then
            _UI.txtFind.SelectAll()
            _UI.txtFind.Focus()

        End If

    End Sub

    Friend Function FindNext(ByVal RTB As RichTextBox, ByVal FindText As String, ByVal Finds As RichTextBoxFinds, ByVal NoLoopback As Boolean) As Boolean

        ' Every search stores its text in LastFind, which raises LastFindChanged.
        LastFind = FindText

        Dim nStart As Integer = RTB.SelectionStart

        ' Normal searches begin one character past the caret so that repeated Find Next moves on:
        ' a selection at 10 starts the search at 11.
        If NoLoopback = False Then nStart = nStart + 1

        ' A start past the end wraps to 0.
        If nStart > RTB.TextLength Then nStart = 0

        Dim nPos As Integer = RTB.Find(FindText, nStart, Finds)

        ' A miss from a non-zero start retries once from 0 unless NoLoopback is set, so normal
        ' searches wrap around the document once.
        If nPos < 0 Then
            If nStart > 0 Then
                If Not NoLoopback Then
                    nStart = 0
                    nPos = RTB.Find(FindText, nStart, Finds)
                End If
            End If
        End If

        ' Find returns -1 when there is no match. Otherwise the match is selected below.
        If nPos = -1 Then
            'Not Found;
            Return False
        Else
            ' Mono's Find returns the place without selecting it.
            RTB.Select(nPos, FindText.Length)
            Return True
        End If

    End Function

    Friend Function FindNextWorkspace(ByVal FindText As String, ByVal Finds As RichTextBoxFinds) As Boolean

        Dim dgv As Controls.DataGridView2 = Workspace.DataGridView

        Dim currentCell As DataGridViewCell = dgv.CurrentCell
        ' The selection is cleared first. When nothing is found, the original current cell is
        ' selected again.
        dgv.ClearSelection()

        Dim startRow As Integer = currentCell.RowIndex
        Dim startColumn As Integer = currentCell.ColumnIndex

        Dim nextCell As DataGridViewCell = FindWorkspaceCell(FindText, startRow, startColumn, Finds)

        If nextCell IsNot Nothing Then
            currentCell = nextCell
        End If

        dgv.CurrentCell = currentCell
        currentCell.Selected = True

        If nextCell IsNot Nothing Then
            Return True
        End If

        Return False
    End Function

    Private Function FindWorkspaceCell(ByVal FindText As String, ByVal StartRow As Integer, ByVal StartCol As Integer, ByVal Finds As RichTextBoxFinds) As DataGridViewCell

        Dim dgv As Controls.DataGridView2 = Workspace.DataGridView

        ' Cells get a reading-order position of row times ColumnCount minus 1 plus col, using the
        ' same formula as for the current cell. With 3 columns and the current cell at row 1, col
        ' 2, currentPos is 4.
        Dim currentPos As Integer = StartRow * dgv.ColumnCount - 1 + StartCol
        Dim chckPos As Integer = 0

        Dim row, col, step2 As Integer
        ' Pass 0 checks cells after the current one. Pass 1 checks from the top up to and
        ' including it, so the current cell is found again only if nothing else matches. Row 2,
        ' col 0 has position 5 and is checked in pass 0.
        For step2 = 0 To 1

            For row = 0 To dgv.RowCount - 1
                For col = 0 To dgv.ColumnCount - 1

                    chckPos = row * dgv.ColumnCount - 1 + col

                    If (step2 = 0 AndAlso chckPos > currentPos) _
                        OrElse (step2 = 1 AndAlso chckPos <= currentPos) Then

                        ' WholeWord means the whole cell must equal the text. MatchCase decides
                        ' whether that comparison is exact or done in upper case.
                        If (Finds And RichTextBoxFinds.WholeWord) = RichTextBoxFinds.WholeWord Then
                            If (Finds And RichTextBoxFinds.MatchCase) = RichTextBoxFinds.MatchCase AndAlso dgv.Item(col, row).Value.ToString() = FindText Then
                                ' Found
                                Return dgv.Item(col, row)

                            ElseIf (Finds And RichTextBoxFinds.MatchCase) <> RichTextBoxFinds.MatchCase AndAlso dgv.Item(col, row).Value.ToString().ToUpperInvariant() = FindText.ToUpperInvariant() Then
                                ' Found
                                Return dgv.Item(col, row)
                            End If

                        Else
                            ' Without WholeWord, any cell containing the text matches, with case
                            ' handling from GetCompareMethod.
                            If InStr(dgv.Item(col, row).Value.ToString(), FindText, GetCompareMethod(Finds)) > 0 Then
                                ' Found
                                Return dgv.Item(col, row)
                            End If

                        End If
                    End If
                Next
            Next
        Next

        Return Nothing

    End Function

    Friend Function ReplaceEditor(ByVal Findtext As String, ByVal ReplaceText As String, ByVal Finds As RichTextBoxFinds) As Boolean

        ' Replaces only when the current selection equals the search text, as left by a previous
        ' FindNext. It returns False otherwise, so the caller can search first.
        Dim CurrentSelection As String = GetCurrentRTB().SelectedText

        ' Without MatchCase the comparison is done in upper case; with it, exactly.
        If (Finds And RichTextBoxFinds.MatchCase) <> RichTextBoxFinds.MatchCase AndAlso CurrentSelection.ToUpperInvariant() = Findtext.ToUpperInvariant() Then
            Editor.CodeRTB.PasteTextAndFormat(ReplaceText)
            Return True
        ElseIf (Finds And RichTextBoxFinds.MatchCase) = RichTextBoxFinds.MatchCase AndAlso CurrentSelection = Findtext Then
            Editor.CodeRTB.PasteTextAndFormat(ReplaceText)
            Return True
        End If

        Return False

    End Function

    Friend Function ReplaceWorkspace(ByVal FindText As String, ByVal ReplaceText As String, ByVal Finds As RichTextBoxFinds) As Boolean

        Dim dgv As Controls.DataGridView2 = Workspace.DataGridView
        Dim dgvc As DataGridViewCell = dgv.CurrentCell
        ' Only the current grid cell is examined.
        Dim GridText As String = dgvc.Value.ToString()

        If IsCellMatch(Finds, dgvc.Value.ToString(), FindText) Then
            ' Grid indices start at 0 and Sheet.Cell indices at 1, hence the plus ones. Replace
            ' with start 1 and count -1 changes every occurrence in the cell, so "a-a" with a
            ' replaced by b becomes "b-b".
            Workspace.Sheet.Cell(dgvc.ColumnIndex + 1, dgvc.RowIndex + 1).Text = Replace(GridText, FindText, ReplaceText, 1, -1, GetCompareMethod(Finds))
            Return True
        End If

        Return False

    End Function

    Friend Function ReplaceAllEditor(ByVal FindText As String, ByVal ReplaceText As String, ByVal Finds As RichTextBoxFinds) As Integer

        ' Returns the number of replacements. The editor's caret and selection are restored when
        ' there are none.
        Dim nCount As Integer = 0
        Dim CursorPosition As Integer

        With Me.Editor.CodeRTB

            Dim bFound As Boolean
            Dim nPos As Integer

            Try
                ' Undo pushes are suspended during the loop. Finally restores them and pushes one
                ' entry, so a single undo reverts the whole operation.
                .MyUndoManager.SuspendPush = True

                bFound = True
                ' The caret position and selection length, the latter kept in nPos, are saved so
                ' they can be restored if nothing is replaced.
                CursorPosition = .SelectionStart

                ' Set to beginning just in case we need to loop 
                nPos = .SelectionLength
                ' Searching starts from the top, so the whole document is covered in one pass.
                .SelectionStart = 0
                .SelectionLength = 0

                ' Replace if text selected 
                While bFound = True
                    ' NoLoopback True starts each search at the caret without skipping a character
                    ' and never wraps, so the loop ends after the last match.
                    bFound = FindNext(GetCurrentRTB(), FindText, Finds, True)

                    If bFound Then

                        Dim CurrentSelection As String = GetCurrentRTB().SelectedText

                        If (Finds And RichTextBoxFinds.MatchCase) <> RichTextBoxFinds.MatchCase AndAlso CurrentSelection.ToUpperInvariant() = FindText.ToUpperInvariant() Then
                            .PasteTextAndFormat(ReplaceText)
                            nCount = nCount + 1
                        ElseIf (Finds And RichTextBoxFinds.MatchCase) = RichTextBoxFinds.MatchCase AndAlso CurrentSelection = FindText Then
                            .PasteTextAndFormat(ReplaceText)
                            nCount = nCount + 1
                        End If
                    End If
                End While

                ' With no replacements the saved selection returns. Otherwise the
                ' ReplaceText.Length characters ending at the caret are selected.
                If nCount = 0 Then
                    .SelectionStart = CursorPosition
                    .SelectionLength = nPos

                Else
                    .SelectionStart = .SelectionStart - ReplaceText.Length
                    .SelectionLength = ReplaceText.Length
                End If

            Catch ex As Exception
                ' Errors are shown in a box, not rethrown. The count of replacements made so far
                ' is still returned, and Finally still pushes the undo entry.
                ErrorBox(AppTitle, ex, Reflection.MethodInfo.GetCurrentMethod())
            Finally
                ' Reset Undo Manager
                .MyUndoManager.SuspendPush = False

                If nCount > 0 Then
                    .MyUndoManager.Push(New UndoEntry(.Rtf, My.Resources.ReplaceAll, .SelectionStart))
                End If
            End Try

        End With

        Return nCount

    End Function

    Friend Function ReplaceAllWorkspace(ByVal FindText As String, ByVal ReplaceText As String, ByVal Finds As RichTextBoxFinds) As Integer

        Dim replaceCount As Integer = 0
        Dim text As String = ""
        Dim row, col As Integer
        Dim match As Boolean
        Dim dgv As Controls.DataGridView2 = Workspace.DataGridView

        ' Every grid cell is tested. The count is of cells changed, not of occurrences, so a cell
        ' with three matches adds 1.
        For row = 0 To dgv.RowCount - 1
            For col = 0 To dgv.ColumnCount - 1
                text = dgv.Item(col, row).Value.ToString()
                match = IsCellMatch(Finds, text, FindText)

                If match Then
                    Workspace.Sheet.Cell(col + 1, row + 1).Text = Replace(text, FindText, ReplaceText, 1, -1, GetCompareMethod(Finds))
                    replaceCount = replaceCount + 1
                End If
            Next
        Next

        If replaceCount > 0 Then
            ' The property grid is refreshed only when something changed.
            UI.ppgWorkspace.Refresh()
        End If

        ' Return
        ReplaceAllWorkspace = replaceCount

    End Function

    Private Shared Function IsCellMatch(ByVal Finds As RichTextBoxFinds, ByVal cellText As String, ByVal FindText As String) As Boolean

        ' Same rules as FindWorkspaceCell: WholeWord compares the whole cell, otherwise a
        ' substring match decides.
        If (Finds And RichTextBoxFinds.WholeWord) = RichTextBoxFinds.WholeWord Then
            If (Finds And RichTextBoxFinds.MatchCase) = RichTextBoxFinds.MatchCase AndAlso cellText = FindText Then
                Return True
            ElseIf (Finds And RichTextBoxFinds.MatchCase) <> RichTextBoxFinds.MatchCase AndAlso cellText.ToUpperInvariant() = FindText.ToUpperInvariant() Then
                Return True
            End If
        Else
            If InStr(cellText, FindText, GetCompareMethod(Finds)) > 0 Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>Match case compares exactly; otherwise case is ignored.</summary>
    Private Shared Function GetCompareMethod(ByVal Finds As RichTextBoxFinds) As CompareMethod
        Return If((Finds And RichTextBoxFinds.MatchCase) = RichTextBoxFinds.MatchCase, CompareMethod.Binary, CompareMethod.Text)
    End Function

    Friend Sub Subs()
        ' Update UI
        If Not _UI.tlbFind.Visible Then
            UISettings.FindBarVisible = True
            _UI.tlbFind.Visible = True
            _UI.tlbFind.Refresh()
        End If

        ' The subs list is focused and dropped down only while it is enabled; the find bar is
        ' shown first so the list is on screen.
        If _UI.cmbSubs.Enabled Then
            _UI.cmbSubs.Focus()
            ' Click the list and open it without the user32 cursor calls, which Mono lacks.
            _UI.cmbSubs.PerformClick()
            _UI.cmbSubs.DroppedDown = True
        End If
    End Sub

    Friend Sub Go2()

        ' firstline is 0 for an empty editor and 1 otherwise, so the prompt range reads 0 to 0 or
        ' 1 to the line count.
        Dim firstline As Integer = Math.Min(Editor.CodeRTB.Lines.Count(), 1)
        Dim lastLine As Integer = Editor.CodeRTB.Lines.Count()

        Dim prompt As String = String.Format(CultureInfo.CurrentCulture, My.Resources.GoToPrompt, firstline, lastLine)
        ' The default is the current line, counted from 1, or 0 for an empty editor.
        Dim defaultLine As Integer = CInt(IIf(Editor.CodeRTB.Lines.Count() = 0, 0, Editor.CodeRTB.GetCurrentLine() + 1))

        ' InputBox returns an empty string on cancel, which skips the move.
        Dim response As String = InputBox(prompt, My.Resources.GoToLine, defaultLine.ToString(CultureInfo.CurrentCulture))

        If response <> "" Then

            Dim parsedOK As Boolean
            Dim lineNumber As Integer
            parsedOK = Integer.TryParse(response, lineNumber)

            ' Text that is not a whole number falls back to the default line.
            If Not parsedOK Then lineNumber = defaultLine

            ' Look like a line number
            lineNumber = CommonFunctions.MinMax(lineNumber, firstline, lastLine) - 1

            ' The number is clamped to the range and made zero-based: with 50 lines, an entry of
            ' 80 becomes 50, then index 49.
            SelectLine(Editor, lineNumber)

        End If

    End Sub

    Friend Sub HyperlinkToLine(ByVal LinkText As String)
        Dim nvalue As Integer
        ' The text after the last # is the line number: "Module#12" gives "12" and line index 11.
        ' CInt throws if that tail is not numeric.
        Dim spos As Integer = InStrRev(LinkText, "#")
        Dim stext As String = Right(LinkText, LinkText.Length - spos)

        nvalue = CInt(stext) - 1

        SelectLine(Editor, nvalue)

    End Sub

    Friend Shared Sub SelectLine(ByVal UIPage As UIPage, ByVal LineNumber As Integer)

        ' The workspace has no lines, so requests for it are ignored.
        If UIPage.UIPageType <> UIPageType.Workspace Then

            Dim RTB As RichTextBox = UIPage.RichTextBox
            LineNumber = CommonFunctions.MinMax(LineNumber, 0, RTB.Lines.Count() - 1)

            ' The caret moves to the line's first character with no selection, then the page's tab
            ' is selected so the line is visible.
            RTB.SelectionStart = RTB.GetFirstCharIndexFromLine(LineNumber)
            RTB.SelectionLength = 0

            UIPage.SelectTab()
        End If

    End Sub

    '********************************************************************
    ' VIEWING
    '********************************************************************
    Friend Sub ToggleToolbar(ByVal Toolbar As ToolStrip)
        ' Only the settings flags are flipped here; this method does not touch the toolbar
        ' controls themselves.
        With UISettings
            If Toolbar Is _UI.tlbUI Then
                .ButtonBarVisible = Not .ButtonBarVisible
            ElseIf Toolbar Is _UI.tlbFind Then
                .FindBarVisible = Not .FindBarVisible
            End If
        End With
    End Sub

    '********************************************************************
    ' FORMATTING
    '********************************************************************

    Friend Sub CommentLine()
        ' The comment command runs only on the editor. Other pages still show the start and end
        ' progress messages.
        ProgressStart(My.Resources.CommentLines)

        If GetCurrentUIPageType() = UIPageType.Editor Then
            _Editor.CodeRTB.CommentSelectedLines()
        End If

        ProgressEnd(My.Resources.CommentComplete)
    End Sub

    Friend Sub UncommentLine()
        ' Uncommenting follows the same editor-only pattern.
        ProgressStart(My.Resources.UncommentLines)

        If GetCurrentUIPageType() = UIPageType.Editor Then
            _Editor.CodeRTB.UncommentSelectedLines()
        End If

        ProgressEnd(My.Resources.UncommentComplete)
    End Sub

    Friend Sub IndentLine()
        ' Indenting follows the same editor-only pattern.
        ProgressStart(My.Resources.IndentLines)

        If GetCurrentUIPageType() = UIPageType.Editor Then
            _Editor.CodeRTB.IndentSelectedLines()
        End If

        ProgressEnd(My.Resources.IndentComplete)

    End Sub

    Friend Sub OutdentLine()
        ' Outdenting follows the same editor-only pattern.
        ProgressStart(My.Resources.OutdentLines)

        If GetCurrentUIPageType() = UIPageType.Editor Then
            _Editor.CodeRTB.OutdentSelectedLines()
        End If

        ProgressEnd(My.Resources.OutdentComplete)
    End Sub

    Friend Sub ToggleAutoFormat()
        ' Flips only the setting. Later FormatAll calls that are not user-initiated follow it.
        Me.UISettings.AutoFormatEnabled = Not Me.UISettings.AutoFormatEnabled
    End Sub

    Friend Sub FormatLine()
        ' Formatting of the selected lines is editor-only as well.
        ProgressStart(My.Resources.FormattingLines)

        If GetCurrentUIPageType() = UIPageType.Editor Then
            _Editor.CodeRTB.FormatSelectedLines()
        End If

        ProgressEnd(My.Resources.FormattingComplete)
    End Sub

    Friend Sub FormatAll(ByVal RTB As RichTextBox, ByVal UserInitiated As Boolean)

        ' Runs when the user asked or auto-format is on; otherwise it does nothing without any
        ' message.
        If UserInitiated Or UISettings.AutoFormatEnabled Then

            ProgressStart(My.Resources.FormattingAll)

            If RTB Is _Editor.RichTextBox Then
                _Editor.CodeRTB.FormatAll()
            Else
                ' Only the editor's text box can be formatted; any other box throws.
                Throw New QVBException(My.Resources.ErrorUnknown)
            End If

            ProgressEnd(My.Resources.FormattingComplete)
        End If
    End Sub

    Friend Sub FormatReadOnly(ByVal UIPageType As UIPageType)

        ' Toggles read-only on any page, but only the editor's state is copied into project
        ' settings. Dirty is set either way.
        Dim UIPage As UIPage = GetUIPage(UIPageType)
        UIPage.IsReadOnly = Not UIPage.IsReadOnly

        If UIPage.UIPageType = UIPageType.Editor Then
            CommonSettings.ProjectSettings.EditorReadOnly = UIPage.IsReadOnly
        End If

        Dirty = True

    End Sub

    '********************************************************************
    ' VALIDATING
    '********************************************************************
    Private Function ValidateSheet(ByVal ForceValidation As TriState) As Boolean

        ' True unless validation runs and finds errors. Cell errors from any earlier validation
        ' are cleared first in every case.
        ValidateSheet = True

        ' Clear cell errors
        Workspace.Command(WorkspaceCommands.ClearErrors)

        ' Validate code
        ' Validate workspace
        If (Workspace.Sheet.ValidationEnabled() = True AndAlso ForceValidation = TriState.UseDefault) _
            OrElse ForceValidation = TriState.True Then

            ' A True argument always validates, UseDefault follows the sheet's own
            ' ValidationEnabled, and False never validates.
            ProgressStart(My.Resources.Validating)

            ' Validate
            Dim errors As ValidationMessageDictionary
            ' The forced flag is passed on, so the sheet can validate even when its own validation
            ' is off.
            errors = Workspace.Sheet.ValidateSheet(ForceValidation = TriState.True)

            ' Update console tab
            If errors.Count > 0 Then

                ' Add entries
                Dim consoleMessageText As String
                consoleMessageText = My.Resources.ValidationFailedMessage & vbCrLf

                ' Each error becomes one line built from its key and message and added after the
                ' heading line.
                For Each entry As KeyValuePair(Of String, String) In errors
                    consoleMessageText &= String.Format(CultureInfo.CurrentCulture, My.Resources.CellValidationEntry, entry.Key, entry.Value) & vbCrLf
                Next

                ' Add to UI
                Console.Text = consoleMessageText

                ' The same errors are marked on the cells, and the workspace is brought forward so
                ' they can be seen.
                Workspace.Command(WorkspaceCommands.SetErrors, errors)

                ' Show Workspace
                Workspace.SelectTab()

                ValidateSheet = False
            End If
        End If
    End Function

    '********************************************************************
    ' AUTOSAVE
    '********************************************************************

    Friend Sub CheckAutoSave()

        'Check dirty and if Len(autosave) then time of day > autosave then save 
        Try
            ' Nothing is backed up while the project is clean. Always backs up on every check, and
            ' Periodically waits five minutes after the last backup.
            If Dirty Then
                If UISettings.AutoSave = AutoSaveType.Always OrElse _
                (UISettings.AutoSave = AutoSaveType.Periodically AndAlso Now >= LastAutoSave.AddMinutes(PeriodicAutoSaveInterval)) Then
                    ' Errors are swallowed by the empty handler, so a failed backup never disturbs
                    ' the caller.
                    AutoSave()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Function AutoSave() As String
        Try
            ' The file name is appended straight to the temp path CreateTempPath returns.
            Dim path As String = FileHandler.CreateTempPath()
            Dim file As String = path & FileHandler.AutoSaveFileName

            ' Save
            SaveFile(file, True)

            ' update time
            LastAutoSave = Now

            ' Update message
            AutoSave = file

        Catch ex As Exception
            ' An empty string tells callers such as ShowUI2's crash path that no backup was
            ' written.
            AutoSave = ""
        End Try

    End Function


    '********************************************************************
    ' SCRIPT
    '********************************************************************
    Friend Function StartScript(ByVal commandLine As String, ByVal CompileOnly As Boolean, ByVal ForceValidation As TriState) As ScriptResult
        ' References are pointed at the engine's search paths and checked before anything else. An
        ' invalid set stops the run with nothing built.
        CurrentReferences.SetTargets(QVBManager.ReferencePaths)

        If Not CurrentReferences.IsValid() Then
            Throw New QVBException(My.Resources.ReferenceInvalidMessage)
        End If

        ' Validate
        If Not ValidateSheet(ForceValidation) Then

            'Switch to and update UI
            ProgressEnd(My.Resources.SheetValidationErrors)

            ' Validation errors return without building; ValidateSheet has already filled the
            ' console and selected the workspace.
            Return Common.CommonTypes.ScriptResult.NotRunValidationErrors
        End If

        If CompileOnly Then
            ProgressStart(My.Resources.Building)
        Else
            ProgressStart(My.Resources.Running)

            ' reset sheet location before run
            If CommonSettings.WorkspaceSettings.ResetLocationOnRun Then
                ' Only real runs reset the sheet location, and only when the setting asks for it.
                Workspace.ResetLocation()
            End If
        End If

        ' The four-argument helper receives CurrentReferences as an already merged set, together
        ' with both object dictionaries and the imports.
        Dim helper As QVBHelper = CreateQVBHelper(MyPublicObjects, ExternalPublicObjects, CurrentReferences, MyImportedNamespaces)

        ' Trailing whitespace is trimmed before comparing with the cached code, so blank lines
        ' added at the end do not force a rebuild.
        Dim codeText As String = Editor.Text.TrimEnd()

        If codeText.Trim() = "" Then
            Throw New QVBException(My.Resources.EmptyCodeTextErrorMessage)
        End If

        ' Build         ' Run  (LastGoodCompile is used/maintained here)
        Dim executeResult As ExecuteResult

        ' Three paths: compile-only always builds; unchanged code runs the cached assembly again;
        ' anything else builds and runs.
        If CompileOnly Then
            executeResult = QVBManager.Build(GetFileTitleText(), codeText, helper.GetReferences(), CommonSettings.CompilerSettings)

        ElseIf Not CompileOnly AndAlso codeText = mLastGoodBuild.CompiledCode Then
            executeResult = QVBManager.Run(mLastGoodBuild.CompiledAssembly, helper.Objects, helper.GetReferences, commandLine)
            ' A run of the cached assembly is given the code text, so the cache update below keeps
            ' the same CompiledCode.
            executeResult.CompileResult.CompiledCode = codeText

        Else
            executeResult = QVBManager.BuildAndRun(GetFileTitleText(), codeText, helper.Objects, helper.GetReferences, CommonSettings.CompilerSettings, commandLine)
        End If

        ' The cache is updated only after a compile without errors; a runtime error leaves it in
        ' place.
        If Not executeResult.CompileResult.IsError() Then
            mLastGoodBuild.CompiledAssembly = executeResult.CompileResult.CompiledAssembly
            mLastGoodBuild.CompiledCode = executeResult.CompileResult.CompiledCode
        End If

        Dim status As ScriptResult = Common.CommonTypes.ScriptResult.None
        Dim text As String = ""
        Dim subtext As String = ""

        Console.CompileError = False

        ' Errors are split into build and runtime failures. Only build failures set the console's
        ' CompileError flag.
        If executeResult.IsErrors() Then

            If executeResult.CompileResult.IsError Then

                Console.CompileError = True

                text = My.Resources.BuildErrors
                status = Common.CommonTypes.ScriptResult.ErrorBuilding
            Else

                text = My.Resources.RuntimeErrors
                status = Common.CommonTypes.ScriptResult.ErrorRunning
            End If

            ' When the console is hidden, the status adds a hint to show it, since the error text
            ' goes there.
            If Not Console.Visible Then
                subtext = My.Resources.EnableConsoleToView
            End If
        Else

            If CompileOnly Then
                text = My.Resources.BuildCOmplete
                status = Common.CommonTypes.ScriptResult.BuildSuccess

            Else
                text = My.Resources.RunComplete
                status = Common.CommonTypes.ScriptResult.Success
            End If

        End If

        ' Output from the build or run always goes to the console text, whether or not there were
        ' errors.
        Console.Text = executeResult.ResultText()

        'Switch to and update UI
        ProgressEnd(String.Format(CultureInfo.CurrentCulture, My.Resources.RunResultsStatus, text, subtext))

        'SaveUndo
        Workspace.SaveUndo(My.Resources.PostRun)

        ' Workspace.SaveUndo has recorded the sheet after the run, so results can be undone.
        Return status

    End Function

    '********************************************************************
    ' UNITS 
    '********************************************************************
    Friend Sub SetUnits(ByVal units As BaseUnits)

        ' The new units are stored, the cells are refreshed, and the undo history is cleared with
        ' a new baseline, so undo cannot cross a units change.
        CommonSettings.WorkspaceSettings.ApplicationUnits = units

        'cells
        Workspace.UpdateCells()

        'Complete save and reset undos
        Workspace.ResetUndoManager()
        Workspace.SaveUndo(My.Resources.UnitsChange)
        Dirty = True
    End Sub
    '********************************************************************
    ' REFERENCES
    '********************************************************************
    'Show Object Browser
    Friend Sub ShowObjectBrowser()

        ProgressStart(My.Resources.OpeningObjectBrowser)

        ' Reference targets are resolved against the engine's paths before the entries are listed.
        CurrentReferences.SetTargets(QVBManager.ReferencePaths)

        ' Copy current references to new dictionary
        Dim rDictionary As New ReferenceDictionary()
        For Each oEntry As ReferenceEntry In GetCurrentReferences().Values
            rDictionary.Add(oEntry.KeyName, oEntry)
        Next

        ' Pass data to object browser
        Dim newForm As Boolean = False
        ' The browser manager is created once and reused. newForm tells LoadObjects whether this
        ' is its first load.
        If ObjectBrowser Is Nothing Then
            ObjectBrowser = New BrowserManager()
            newForm = True
        End If

        ' Load References
        ObjectBrowser.ReferenceFiles.Clear()
        ' Each current reference is added by its file title and resolved target name after the
        ' list is cleared.
        For Each oReference As ReferenceEntry In GetCurrentReferences().Values
            Dim ref As New ReferenceFile(oReference.FileTitle, oReference.TargetFullName)
            ObjectBrowser.ReferenceFiles.Add(ref)
        Next

        ' Load output
        ObjectBrowser.ReferenceAssemblies.Clear()
        ' The last good build's assembly is listed only while the editor is visible.
        If Editor.Visible Then
            ObjectBrowser.ReferenceAssemblies.Add(New ReferenceAssembly(mLastGoodBuild.CompiledAssembly, True))
        End If

        ' Load objects in browser
        ObjectBrowser.LoadObjects(newForm, True)

        ' Show the form
        ProgressEnd(My.Resources.ObjectBrowserOpen)
        ' The state returned when the browser closes is kept in settings. ShutDown resets it in
        ' part before saving.
        UISettings.ObjectBrowserState = ObjectBrowser.ShowUI(UI, AppTitle, _UI.Icon, UISettings.ObjectBrowserState)
        ProgressEnd(My.Resources.ObjectBrowserClosed)


    End Sub
    '********************************************************************
    ' UNITS MANAGER TABLE
    '********************************************************************
    Friend Sub ShowUnitsManager()

        ProgressStart(My.Resources.OpeningUnitsManager)

        ' The dialog edits a copy, so a cancel leaves the live units manager untouched.
        Dim newUnitsManger As UnitsManager = UnitsManager.CopyMe()
        Dim OK As Boolean = False

        Using UIUnitsManagerTable As New UnitsManagerTable()
            OK = UIUnitsManagerTable.ShowMe(Me, newUnitsManger)
        End Using

        If OK Then

            ' On OK another copy becomes the live manager. Its list is updated, its items go into
            ' settings, and it is installed on the sheet before the cells refresh.
            _UnitsManager = newUnitsManger.CopyMe
            _UnitsManager.UpdateUnitsList()

            CommonSettings.UnitsManagerSettings.UnitsItemArray = newUnitsManger.UnitsItems.GetSettingsArray()
            Workspace.Sheet.SetUnitsManager(_UnitsManager)
            Workspace.UpdateCells()

            ' The SaveSettings flag set by the dialog saves the units settings once, then the flag
            ' is cleared.
            If _UnitsManager.SaveSettings Then
                CommonSettings.UnitsManagerSettings.Save()
                _UnitsManager.SaveSettings = False
            End If

            'done with custom or not
            Dirty = True

        End If

        ProgressEnd(My.Resources.UnitsManagerClosed)

    End Sub

    '********************************************************************
    ' LOCK UI
    '********************************************************************
    Friend Sub LockUnlock()

        ' The dialog gets a copy with UILocked already flipped, so it shows the state being moved
        ' to.
        Dim newProjectSettings As ProjectSettings = Me.CommonSettings.ProjectSettings.CopyMe()
        newProjectSettings.UILocked = Not Me.CommonSettings.ProjectSettings.UILocked

        ' Show dialog
        Dim dialogResult As LockUnlockPack = Nothing
        Using dlgLockUnlock As New UILockUnlock()
            dialogResult = dlgLockUnlock.ShowMe(Me, newProjectSettings)
        End Using

        ' Update flag, get changes
        With dialogResult

            If .OK Then

                Dim findForm As Form

                Me.Dirty = True
                Me.CommonSettings.ProjectSettings.UILocked = newProjectSettings.UILocked
                Me.CommonSettings.ProjectSettings.DefaultRunTab = newProjectSettings.DefaultRunTab

                ' The password from the dialog is stored for both locking and unlocking.
                Me.CommonSettings.ProjectSettings.SetPassword(.Password)

                ' Locking applies each restriction the user checked and switches the sheet to run
                ' mode without its prompt.
                If CommonSettings.ProjectSettings.UILocked Then

                    If .WorkspaceModeChecked Then
                        SetRunMode(False)
                    End If

                    If .WorkspacePropertiesChecked Then CommonSettings.ProjectSettings.WorkspacePropertiesVisible = False
                    If .EditorReadOnlyChecked Then CommonSettings.ProjectSettings.EditorReadOnly = True
                    If .BinarySettingChecked Then CommonSettings.ProjectSettings.BinarySaveRequired = True
                    If .OpenInSettingsChecked Then CommonSettings.ProjectSettings.OpenInUIOnly = True

                    If .EditorVisibilityChecked Then CommonSettings.ProjectSettings.EditorVisible = False
                    If .WorkspaceVisibilityChecked Then CommonSettings.ProjectSettings.WorkspaceVisible = False
                    If .OutputVisibilityChecked Then CommonSettings.ProjectSettings.OutputVisible = False
                    If .ConsoleVisibilityChecked Then CommonSettings.ProjectSettings.ConsoleVisible = False
                    CommonSettings.ProjectSettings.DefaultRunTab = .DefaultRunTab

                    ' Any open find form is closed once the UI is locked.
                    findForm = CommonFunctions.GetForm(_UI.OwnedForms, "UIFind")

                    If findForm IsNot Nothing Then
                        findForm.Close()
                    End If

                Else

                    ' Unlocking reverses each checked restriction and switches the sheet to design
                    ' mode without its prompt.
                    If .WorkspaceModeChecked Then
                        SetDesignMode(False)
                    End If

                    If .WorkspacePropertiesChecked Then CommonSettings.ProjectSettings.WorkspacePropertiesVisible = True
                    If .EditorReadOnlyChecked Then CommonSettings.ProjectSettings.EditorReadOnly = False
                    If .BinarySettingChecked Then CommonSettings.ProjectSettings.BinarySaveRequired = False
                    If .OpenInSettingsChecked Then CommonSettings.ProjectSettings.OpenInUIOnly = False

                    If .EditorVisibilityChecked Then CommonSettings.ProjectSettings.EditorVisible = True
                    If .WorkspaceVisibilityChecked Then CommonSettings.ProjectSettings.WorkspaceVisible = True
                    If .OutputVisibilityChecked Then CommonSettings.ProjectSettings.OutputVisible = True
                    If .ConsoleVisibilityChecked Then CommonSettings.ProjectSettings.ConsoleVisible = True
                    CommonSettings.ProjectSettings.DefaultRunTab = .DefaultRunTab

                End If

                ' The properties panel follows the setting just chosen.
                ShowHideWorkspaceProperties(CommonSettings.ProjectSettings.WorkspacePropertiesVisible)
            End If
        End With

        ' Runs even when the dialog was cancelled, reapplying visibility, read-only state and the
        ' selected tab from the current project settings.
        UpdateProjectSettings()

    End Sub

    '********************************************************************
    ' SECURITY
    '********************************************************************
    Friend Sub ShowSecurity()

        ' The signature dialog works on the current file's info. The project becomes dirty only
        ' when the dialog reports a change.
        Dim updated As Boolean = CommonSettings.SignatureSettings.ShowUI(AppTitle, _UI.Icon, QVBManager.CurrentDataFile.FileInfo)

        If updated Then
            Dirty = True
        End If

    End Sub

    '********************************************************************
    ' WORKSPACE - VALIDATION RULES
    '********************************************************************
    Friend Sub ShowValidationRules()
        Workspace.Command(WorkspaceCommands.ShowValidationRules)
    End Sub

    Friend Sub SelectWorkspaceCellType(ByVal cellType As SheetCellType, ByVal cellStyle As SheetCellStyleType)
        Workspace.Command(WorkspaceCommands.SelectCellTypes, cellType, cellStyle)
    End Sub

    Friend Sub ValidateSheet()

        ' The public entry always forces validation, whatever the sheet's own setting.
        ValidateSheet(TriState.True)

    End Sub

    Friend Sub ClearSelectedCells(ByVal ClearCellType As ClearCellType)
        Workspace.Command(WorkspaceCommands.ClearCells, Workspace.DataGridView.SelectedCells, ClearCellType)
    End Sub

    Friend Sub ClearInputsAndResults()
        Workspace.Command(WorkspaceCommands.ClearInputsAndResults)
    End Sub

    Friend Sub ClearCellMessages()
        Workspace.Command(WorkspaceCommands.ClearMessages)
    End Sub

    Friend Sub TakeSnapshot()
        ProgressStart(My.Resources.TakingSnapshot)
        Workspace.Command(WorkspaceCommands.TakeSnapshot)
        ProgressEnd(My.Resources.SnapshotTaken)
    End Sub

    Friend Sub RestoreSnapshot()
        ProgressStart(My.Resources.RestoringSnapshot)
        Workspace.Command(WorkspaceCommands.RestoreSnapshot)
        ProgressEnd(My.Resources.SnapshotRestored)

    End Sub

    '********************************************************************
    ' PROTECTIONMODE
    '********************************************************************
    Friend Sub SetDesignOrRunMode(ByVal RunMode As Boolean, ByVal showUI As Boolean)

        ' Passes showUI through, so callers can choose whether the option list appears.
        If RunMode Then
            SetRunMode(showUI)
        Else
            SetDesignMode(showUI)
        End If

    End Sub

    Friend Sub SetRunMode(ByVal showUI As Boolean)

        Dim message As String = My.Resources.RunModeMessage
        Dim seperator As String = ","

        ' The six run-mode options are joined with commas and all of them are preselected.
        Dim setlist As String = CommonFunctions.DelimitedList(seperator, _
            My.Resources.ButtonsEnabledTrue, _
            My.Resources.EditTextCellsOnlyTrue, _
            My.Resources.HyperlinksEnabledTrue, _
            My.Resources.LockReadOnlyCellsTrue, _
            My.Resources.ShowHiddenItemsFalse, _
            My.Resources.ValidationEnabledTrue1)

        Dim defaultlist As String = ""
        defaultlist = setlist

        ' Without the UI, the full list applies, so every option is set.
        Dim resultList As String = setlist ' For no UI
        If showUI Then
            resultList = UITools.MultiList(message, setlist, defaultlist)
        End If

        ' MultiList returns the text CANCEL when the user cancels, and then nothing changes.
        If resultList <> "CANCEL" Then

            With Workspace

                ' Each option is applied only if its resource text appears in the result. Options
                ' left out keep the sheet's current value.
                If resultList.Contains(My.Resources.ButtonsEnabledTrue) Then
                    .Sheet.CommandsEnabled = True
                End If

                If resultList.Contains(My.Resources.EditTextCellsOnlyTrue) Then
                    .Sheet.EditTextCellsOnly = True
                End If

                If resultList.Contains(My.Resources.HyperlinksEnabledTrue) Then
                    .Sheet.HyperlinksEnabled = True
                End If

                If resultList.Contains(My.Resources.LockReadOnlyCellsTrue) Then
                    .Sheet.LockReadOnlyCells = True
                End If

                If resultList.Contains(My.Resources.ShowHiddenItemsFalse) Then
                    .Sheet.ShowHiddenItems = False
                End If

                If resultList.Contains(My.Resources.ValidationEnabledTrue1) Then
                    .Sheet.ValidationEnabled = True
                End If

            End With

            ' Update UI
            _UI.ppgWorkspace.Refresh()

        End If

    End Sub

    Friend Sub SetDesignMode(ByVal showUI As Boolean)

        Dim message As String = My.Resources.DesignModeMessage
        Dim seperator As String = ","

        ' Design mode offers its own six options, also all preselected, in the same
        ' comma-separated form.
        Dim setlist As String = CommonFunctions.DelimitedList(seperator, _
            My.Resources.ButtonsEnabledFalse, _
            My.Resources.EditTextCellsOnlyFalse, _
            My.Resources.HyperlinksEnbaledTrue, _
            My.Resources.LockReadOnlyCellsFalse, _
            My.Resources.ShowHiddenItemsTrue, _
            My.Resources.ValidationEnabledTrue)

        Dim defaultlist As String = ""
        defaultlist = setlist

        UITools.Height = 290

        Dim resultList As String = setlist 'For no UI

        If showUI Then
            resultList = UITools.MultiList(message, setlist, defaultlist)
        End If

        If resultList <> "CANCEL" Then

            With Workspace

                ' Each option is applied only if its resource text appears in the result, as in
                ' SetRunMode.
                If resultList.Contains(My.Resources.ButtonsEnabledFalse) Then
                    .Sheet.CommandsEnabled = False
                End If

                If resultList.Contains(My.Resources.EditTextCellsOnlyFalse) Then
                    .Sheet.EditTextCellsOnly = False
                End If

                If resultList.Contains(My.Resources.HyperlinksEnbaledTrue) Then
                    .Sheet.HyperlinksEnabled = True
                End If

                If resultList.Contains(My.Resources.LockReadOnlyCellsFalse) Then
                    .Sheet.LockReadOnlyCells = False
                End If

                If resultList.Contains(My.Resources.ShowHiddenItemsTrue) Then
                    .Sheet.ShowHiddenItems = True
                End If
                If resultList.Contains(My.Resources.ValidationEnabledTrue) Then
                    .Sheet.ValidationEnabled = True
                End If

            End With

            ' If a cell, row or column is shown in the property grid, the grid switches back to
            ' the sheet so the new values can be seen.
            If Workspace.GetCurrentWorkspaceObjectType() <> WorkspaceObjectType.Sheet Then
                UI.UpdateSheetProperties(WorkspaceObjectType.Sheet)
            End If

            ' Update UI
            _UI.ppgWorkspace.Refresh()

        End If

    End Sub

    Friend Sub ShowHideWorkspaceProperties()
        ' Applies the stored setting again, for callers that have no value to pass.
        ShowHideWorkspaceProperties(CommonSettings.ProjectSettings.WorkspacePropertiesVisible)
    End Sub


    Friend Sub ShowHideWorkspaceProperties(ByVal show As Boolean)

        ' The setting is stored first, then the properties panel is collapsed when hidden and
        ' expanded when shown.
        CommonSettings.ProjectSettings.WorkspacePropertiesVisible = show

        If Not CommonSettings.ProjectSettings.WorkspacePropertiesVisible Then
            UI.spltWorkspace.Panel2Collapsed = True
        Else
            UI.spltWorkspace.Panel2Collapsed = False
        End If
    End Sub

    Private Sub FillProjectSettings()

        With CommonSettings.ProjectSettings
            ' Copies the pages' live read-only and visibility state into project settings.
            ' ShowHidePage calls it, and ShowOptions calls it before taking its copy.
            .EditorReadOnly = Editor.IsReadOnly
            .EditorVisible = Editor.Visible
            .WorkspaceVisible = Workspace.Visible
            .OutputVisible = Output.Visible
            .ConsoleVisible = Console.Visible

        End With


    End Sub

    Private Sub UpdateProjectSettings()

        With CommonSettings.ProjectSettings

            ' Readonly
            Editor.IsReadOnly = .EditorReadOnly

            ' Visibility
            If .EditorVisible Then Editor.Visible = True
            ' Pages that should show are made visible before a tab is selected.
            If .WorkspaceVisible Then Workspace.Visible = True
            If .OutputVisible Then Output.Visible = True
            If .ConsoleVisible Then Console.Visible = True


            ' The tab is selected between the two visibility passes, because SetCurrentUIPage
            ' throws for a hidden page. Pages are hidden only afterwards.
            SetCurrentUIPage(GetFirstVisibleTab(.CurrentTab))

            If Not .EditorVisible Then Editor.Visible = False
            If Not .WorkspaceVisible Then Workspace.Visible = False
            If Not .OutputVisible Then Output.Visible = False
            If Not .ConsoleVisible Then Console.Visible = False

            ' The properties panel follows the project setting, like the pages above.
            ShowHideWorkspaceProperties()
        End With

    End Sub


    Private Function GetFirstVisibleTab(ByVal CurrentTab As UIPageType) As UIPageType
        With CommonSettings.ProjectSettings

            ' The saved tab is kept when CheckTabsOk accepts it. Otherwise the first visible page
            ' is taken in editor, workspace, output, console order.
            If .CheckTabsOk(CurrentTab) Then
                Return CurrentTab
            End If

            If .EditorVisible Then
                Return UIPageType.Editor
            ElseIf .WorkspaceVisible Then
                Return UIPageType.Workspace
            ElseIf .OutputVisible Then
                Return UIPageType.Output
            ElseIf .ConsoleVisible Then
                Return UIPageType.Console
            End If

        End With

        ' Reached only when no page is visible at all.
        Throw New QVBException(My.Resources.ErrorUnknown)
    End Function


    '********************************************************************
    ' OPTIONS
    '********************************************************************
    Friend Sub ShowOptions(ByVal OptionsStartTab As UIOptions.OptionsTab)

        ProgressStart(My.Resources.OpeningOptions)

        Try
            Dim newUISettings As UISettings
            Dim newCompilerSettings As CompilerSettings
            Dim newProjectSettings As ProjectSettings
            Dim newDefaultReferences As ReferenceDictionary
            Dim newWorkspaceSettings As WorkspaceSettings
            Dim applicationUnits As BaseUnits


            ' Create copy of existing settings; Dialog will modify the copies
            newUISettings = Me.UISettings.CopyMe()

            ' Fill in non-auto filled settings
            FillProjectSettings()

            ' Create copy of existing settings; Dialog will modify the copies
            newProjectSettings = CommonSettings.ProjectSettings.CopyMe()
            ' Every setting is copied, so a cancelled dialog leaves the live ones untouched.
            ' FillProjectSettings ran first, so the project copy holds the current page state.
            newCompilerSettings = CommonSettings.CompilerSettings.CopyMe()
            newDefaultReferences = CurrentReferences.CopyMe()
            newWorkspaceSettings = CommonSettings.WorkspaceSettings.CopyMe()
            ' The old units are kept so a change can be detected after the dialog.
            applicationUnits = CommonSettings.WorkspaceSettings.ApplicationUnits

            ' Show Options
            Dim result As Boolean = False
            Using dlgOptions As New UIOptions()

                result = dlgOptions.ShowMe(Me, _
                    OptionsStartTab, _
                    newUISettings, _
                    newProjectSettings, _
                    newCompilerSettings, _
                    newWorkspaceSettings, _
                    newDefaultReferences)
            End Using

            If result Then

                CommonFunctions.CursorWait()

                ' The accepted UI settings are copied once more before being applied to the
                ' editor, output and console.
                Me.UISettings = newUISettings.CopyMe

                UpdateUISettings()

                ' Default references are stored in settings only when the user asked to save them
                ' as defaults.
                If Me.UISettings.SaveReferencesAsDefault Then
                    Me.UISettings.DefaultReferenceSaveArray = newDefaultReferences.ToReferenceSaveArray(True)
                    Me.UISettings.Save()
                End If

                ' Formatting here is user-initiated, so it runs even when auto-format is off.
                If Me.UISettings.FormatOnPropertyChange Then
                    FormatAll(mCodeRTB, True)
                End If

                CommonSettings.CompilerSettings = newCompilerSettings.CopyMe()
                ' Compiler settings are always saved to storage. Project and workspace settings
                ' are saved only when marked as defaults.
                CommonSettings.CompilerSettings.Save()

                CommonSettings.ProjectSettings = newProjectSettings.CopyMe

                UpdateProjectSettings()

                If CommonSettings.ProjectSettings.SaveProjectSettingsAsDefault Then
                    CommonSettings.ProjectSettings.Save()
                End If

                'workspace
                CommonSettings.WorkspaceSettings = newWorkspaceSettings.CopyMe()
                If CommonSettings.WorkspaceSettings.SaveWorkspaceSettingsAsDefault Then
                    CommonSettings.WorkspaceSettings.Save()
                End If

                ' Changed workspace settings refresh the cells. The undo history is reset only
                ' when the units themselves changed.
                If CommonSettings.WorkspaceSettings.WorkspaceSettingsDirty Then

                    Workspace.UpdateCells()

                    'Complete save and reset undos
                    If applicationUnits <> newWorkspaceSettings.ApplicationUnits Then
                        Workspace.ResetUndoManager()
                        Workspace.SaveUndo(My.Resources.UnitsChange)
                    End If

                End If

                DefaultUIReferences = newDefaultReferences

                ' Check references
                If newDefaultReferences Is Nothing OrElse newDefaultReferences.Count <= 0 Then

                    ' An empty or missing list rebuilds references from the helper. Otherwise the
                    ' dialog's list becomes CurrentReferences directly.
                    Dim helper As QVBHelper = CreateQVBHelper(MyPublicObjects, ExternalPublicObjects, DefaultUIReferences, ExternalReferences, Nothing, MyImportedNamespaces)
                    CurrentReferences = helper.GetReferences()

                Else

                    Me.CurrentReferences = newDefaultReferences

                End If

                ' Compiled code set to null force compile
                mLastGoodBuild.CompiledCode = ""

                ' The cached compiled code was blanked just above, so the next run recompiles even
                ' if the code is unchanged and picks up new compiler settings.
                ProgressEnd(My.Resources.OptionsClosed)
            Else
                ProgressEnd(My.Resources.OptionsCanceled)
            End If

        Catch ex As Exception
            Throw New QVBException(ex.Message)
        Finally
            ' The cursor is restored in every outcome, including a cancelled dialog.
            CommonFunctions.CursorDefault()
        End Try
    End Sub

    Friend Sub UpdateUISettings()

        With UISettings

            ' Editor
            mCodeRTB.Font = .EditorFont
            ' Editor tab width, auto-tab and syntax colours come from settings, along with the
            ' fonts and colours of all three text pages.
            mCodeRTB.TabChars = .EditorTabChars
            mCodeRTB.AutoTabEnabled = .EditorAutoTabEnabled
            mCodeRTB.ForeColor = .EditorForeColor
            mCodeRTB.BackColor = .EditorBackColor
            mCodeRTB.KeyWordColor = .EditorKeywordColor
            mCodeRTB.CommentColor = .EditorCommentColor
            mCodeRTB.QuoteColor = .EditorQuoteColor
            mCodeRTB.ErrorColor = .EditorErrorColor
            mCodeRTB.ErrorBackColor = .EditorErrorBackColor
            mCodeRTB.BracketsColor = .EditorBracketsColor


            ' Output
            _Output.RichTextBox.Font = .OutputFont
            _Output.RichTextBox.ForeColor = .OutputForeColor
            _Output.RichTextBox.BackColor = .OutputBackColor

            ' Console
            _Console.RichTextBox.Font = .ConsoleFont
            _Console.RichTextBox.ForeColor = .ConsoleForeColor
            _Console.RichTextBox.BackColor = .ConsoleBackColor

        End With

    End Sub

    '********************************************************************
    ' HELP
    '********************************************************************
    Friend Sub ShowHelpMenuItem(ByVal HelpMenuType As HelpMenuType)

        Dim fileName As String = ""
        Dim errorMessage As String = ""

        ' errorMessage is set before each action, so the catch can format it with the exception
        ' message and the file name or address.
        Try

            Select Case HelpMenuType

                Case HelpMenuType.QVBHelp
                    errorMessage = My.Resources.QVBHelpError
                    ' The help, readme and license files are opened from the application folder,
                    ' with their paths quoted for the shell.
                    fileName = CommonFunctions.QuoteText(CommonFunctions.FixPath(My.Application.Info.DirectoryPath) & "QVBHelp.pdf")
                    CommonFunctions.Shell(fileName, False, True)

                Case HelpMenuType.QVBReadMe
                    errorMessage = My.Resources.QVBReadMeError
                    fileName = CommonFunctions.QuoteText(CommonFunctions.FixPath(My.Application.Info.DirectoryPath) & "QVBReadMe.txt")
                    CommonFunctions.Shell(fileName, False, True)

                Case HelpMenuType.QVBLicense
                    errorMessage = My.Resources.QVBLicenseError
                    fileName = CommonFunctions.QuoteText(CommonFunctions.FixPath(My.Application.Info.DirectoryPath) & "QVBLicense.txt")
                    CommonFunctions.Shell(fileName, False, True)

                Case HelpMenuType.MSHelpViewer
                    errorMessage = My.Resources.MSHelpViewerPathError
                    fileName = UISettings.MSHelpViewerPath
                    ' The viewer path is checked first, and a missing file raises
                    ' FileNotFoundException so it reaches the shared error message.
                    If Not CommonFunctions.FileExits(fileName) Then
                        Throw New IO.FileNotFoundException()
                    End If
                    fileName = CommonFunctions.QuoteText(fileName)
                    CommonFunctions.Shell(fileName, False)

                Case HelpMenuType.VBLibrary
                    errorMessage = My.Resources.LibraryURLError
                    ' Library addresses come from settings and are quoted before being opened
                    ' through the shell.
                    fileName = CommonFunctions.QuoteText(UISettings.VBLibraryUrl)
                    CommonFunctions.Shell(fileName, False)

                Case HelpMenuType.DotNETLibrary
                    errorMessage = My.Resources.LibraryURLError
                    fileName = CommonFunctions.QuoteText(UISettings.DotNETLibraryUrl)
                    CommonFunctions.Shell(fileName, False)

            End Select

        Catch ex As Exception
            Throw New QVBException(String.Format(CultureInfo.CurrentCulture, errorMessage, ex.Message, fileName))

        End Try

    End Sub

    Friend Sub ShowAbout()
        Dim uiAbout As New UIAbout()
        Try
            ' The about form is disposed in Finally whether or not showing it failed.
            uiAbout.ShowMe(Me)
        Catch ex As Exception
            Throw New QVBException(ex.Message)
        Finally
            uiAbout.Dispose()
        End Try
    End Sub

    '********************************************************************
    ' SHOW PROPERTIES
    '********************************************************************
    Friend Sub ShowReferenceProperties(ByVal referenceEntry As ReferenceEntry, ByVal referencPaths As ReferencePathsDictionary)
        Try

            ' Value1 holds the reference's validity and picks the icon; Value2 is the text shown.
            ' Errors are shown in a box, not thrown.
            Dim info As Binary(Of ReferenceValidity, String) = referenceEntry.GetInfo(referencPaths)

            Dim icon As MessageBoxIcon
            If info.Value1 = ReferenceValidity.Valid Then
                icon = MessageBoxIcon.Information
            Else
                icon = MessageBoxIcon.Exclamation
            End If

            CommonFunctions.MessageBox2( _
                My.Resources.ReferenceProperties, _
                info.Value2, _
                MessageBoxButtons.OK, _
                icon, _
                "", "")

        Catch ex As Exception
            ErrorBox(AppTitle, ex, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    ' **********************************************
    ' START UI FUNCTIONS
    ' **********************************************

    ''' <summary>
    ''' Shows the UI in stand alone mode
    ''' </summary>
    ''' <param name="launchCode">Call code -- should be current date</param>
    ''' <param name="launchForm">Calling form</param>
    ''' <param name="assemblyInfo">Calling Assembly Info</param>
    ''' <param name="filePath">File Path</param>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False), _
    BrowserAttributes.SafetyMark(BrowserAttributes.SafetyMarkType.LockedDown)> _
    Public Sub ShowUIStandAlone(ByVal launchCode As String, ByVal launchForm As Form, ByVal assemblyInfo As AssemblyInfo, ByVal filePath As String)

        ' Null checks run before anything changes, so a bad call leaves the launching form
        ' visible.
        If launchForm Is Nothing Then Throw New System.ArgumentNullException("launchForm")
        If filePath Is Nothing Then Throw New System.ArgumentNullException("filePath")

        _LauncherAssemblyInfo = assemblyInfo
        ' The launching form is hidden and the local reference dropped, so the main UI then runs
        ' in its place.
        launchForm.Hide()
        launchForm = Nothing

        Dim InitialCodeType As InitialCodeType

        ' A non-blank path switches the start type to LoadFile; otherwise a new default project
        ' starts.
        InitialCodeType = Global.TelreTro.QVB.UI.InitialCodeType.DefaultNew
        If filePath.Trim() <> "" Then
            InitialCodeType = Global.TelreTro.QVB.UI.InitialCodeType.LoadFile
        End If

        ' The launch code must equal the resource prefix plus today's or yesterday's short date
        ' string in the current culture. Any other code throws before the UI starts.
        If launchCode = My.Resources.LaunchCodePrefix & Now.ToShortDateString() _
            Or launchCode = My.Resources.LaunchCodePrefix & Now.AddDays(-1).ToShortDateString() Then
            Dim dataFile As New DataFile()
            ' Starts with a fresh DataFile, no external objects and no custom settings.
            ShowUI2(UIStartMode.StandAlone, InitialCodeType, Nothing, dataFile, Nothing, Nothing, filePath)
        Else
            Throw New QVBException(My.Resources.CannotCallShowUIStandAlone)
        End If
    End Sub

    ''' <summary>
    ''' Shows the UI in supporttool mode, In support tool version, the datafile is returned
    ''' </summary>
    ''' <param name="initialCode">InitialCodeType</param>
    ''' <param name="externalObjects">External datafile object dictionary</param>
    ''' <param name="dataFile">Datafile</param>
    ''' <remarks></remarks>
    ''' <returns>The data file is returned</returns>
    Public Function ShowUISupportTool(ByVal initialCode As InitialCodeType, ByVal externalObjects As QVBObjectsDictionary, ByVal dataFile As DataFile) As DataFile
        ' No file path is passed; ShowUI2 rejects LoadFile in support-tool mode anyway.
        Dim returnFile As DataFile = ShowUI2(UIStartMode.SupportTool, initialCode, externalObjects, dataFile, Nothing, Nothing, "")
        Return returnFile
    End Function

    ''' <summary>
    ''' Shows the UI in supporttool mode, In support tool version, the datafile is returned
    ''' </summary>
    ''' <param name="initialCode">InitialCodeType</param>
    ''' <param name="externalObjects">External datafile object dictionary</param>
    ''' <param name="dataFile">Datafile</param>
    ''' <param name="uiSettings">DataFile</param>
    ''' <remarks></remarks>
    ''' <returns>The data file is returned</returns>
    Public Function ShowUISupportTool(ByVal initialCode As InitialCodeType, ByVal externalObjects As QVBObjectsDictionary, ByVal dataFile As DataFile, ByVal uiSettings As UISettings) As DataFile
        ' Same as the shorter form, but with custom UI settings that replace the stored ones for
        ' this session.
        Dim returnFile As DataFile = ShowUI2(UIStartMode.SupportTool, initialCode, externalObjects, dataFile, uiSettings, Nothing, "")
        Return returnFile
    End Function


    ''' <summary>
    ''' Shows the UI in supporttool mode, In support tool version, the datafile is returned
    ''' </summary>
    ''' <param name="initialCode">InitialCodeType</param>
    ''' <param name="externalObjects">External datafile object dictionary</param>
    ''' <param name="dataFile">Datafile</param>
    ''' <param name="uiSettings">DataFile</param>
    ''' <param name="customSupportToolSettings"></param>
    ''' <remarks></remarks>
    ''' <returns>The data file is returned</returns>
    Public Function ShowUISupportTool(ByVal initialCode As InitialCodeType, ByVal externalObjects As QVBObjectsDictionary, ByVal dataFile As DataFile, ByVal uiSettings As UISettings, ByVal customSupportToolSettings As SupportToolOptions) As DataFile
        ' Also accepts support-tool options, which can turn off workspace options and code
        ' formatting.
        Dim returnFile As DataFile = ShowUI2(UIStartMode.SupportTool, initialCode, externalObjects, dataFile, uiSettings, customSupportToolSettings, "")
        Return returnFile
    End Function

    ''' <summary>
    ''' Creates UI Objects
    ''' </summary>
    ''' <param name="projectSettings"></param>
    ''' <param name="workspaceSettings"></param>
    ''' <param name="unitsManagerSettings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function CreateUIObjects(ByVal projectSettings As ProjectSettings, ByVal workspaceSettings As WorkspaceSettings, ByVal unitsManagerSettings As UnitsManagerSettings) As DatFileUIObjects
        ' Builds UI objects from the three settings objects without a sheet, for hosts assembling
        ' a data file.
        Dim oObjects As New DatFileUIObjects(projectSettings, workspaceSettings, unitsManagerSettings)
        Return oObjects
    End Function

    Public Overloads Shared Function CreateWorkspaceSettings() As WorkspaceSettings

        ' Returns workspace settings freshly read from storage, separate from any running UI.
        Dim workspaceSettings As New WorkspaceSettings()
        workspaceSettings.Read()

        ' Return
        Return workspaceSettings

    End Function

    ''' <summary>
    ''' Returns project settings freshly read from storage; unlike its neighbours it is an instance
    ''' method.
    ''' </summary>
    Public Overloads Function CreateProjectSettings() As ProjectSettings
        Dim projectSettings As New ProjectSettings()
        projectSettings.Read()

        ' Return
        Return projectSettings
    End Function

    ''' <summary>
    ''' Returns UI settings freshly read from storage, suitable for the custom-settings form of
    ''' ShowUISupportTool.
    ''' </summary>
    Public Overloads Shared Function CreateUISettings() As UISettings
        Dim newUISettings As New UISettings()
        newUISettings.Read()

        ' Return
        Return newUISettings
    End Function

    Public Overloads Shared Function CreateSupportToolSettings() As SupportToolOptions
        ' Returns default options without reading storage.
        Dim supportToolSettings As New SupportToolOptions()

        Return supportToolSettings
    End Function

    ''' <summary>
    ''' Exectutes links
    ''' </summary>
    ''' <param name="LinkText"></param>
    ''' <param name="showError"></param>
    ''' <remarks></remarks>
    Friend Shared Sub ExecuteLink(ByVal LinkText As String, ByVal showError As Boolean)
        ' Hands the text to the shell, with showError passed through.
        CommonFunctions.Shell(LinkText, showError)
    End Sub

    Friend Sub TabWasChanged()
        ' The current page type is read at the moment of the call and sent to TabChanged
        ' listeners.
        Dim e As New TabChangedEventArgs()
        e.CurrentPageType = GetCurrentUIPageType()

        RaiseEvent TabChanged(Me, e)
    End Sub

End Class
