Partial Class MainUI
    Inherits Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainUI))
        Me.mnuUI = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFilePageSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileQuickPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrintPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileRecentFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileRecentFiles1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileCloseUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditLine1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditPasteSpecial = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditPasteSpecialCellFormattedText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditPasteSpecialCellTextValues = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditPasteSpecialCellProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditPasteSpecialSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditPasteSpecialSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditClearAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditQuickFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditFindNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditFindReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSubs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditGoTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSelectEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSelectWorkspace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSelectOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSelectConsole = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewShowHide = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewShowHideEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewShowHideWorkspace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewShowHideOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewShowHideConsole = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewButtonBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewFindBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewSelectTab = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormatComment = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormatUncomment = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormatSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFormatIndent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormatOutdent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormatSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFormatAutoFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormatFormatLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormatFormatAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormatSet3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFormatReadOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceClearInputsAndResults = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkSpaceSep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceSelectObjects = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectObjectsSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectObjectsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceSelectObjectsColumns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectObjectsColumnCells = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectObjectsSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceSelectObjectsRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectObjectsRowCells = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectObjectsSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceSelectObjectsCells = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectObjectsCurrentCell = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypesButtons = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypesCheckboxes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypesDropdowns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypesHyperlinks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypesPictures = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypesTextboxes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypeSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceSelectCellTypeLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypeInput = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypeRequired = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypeResult = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSelectCellTypeSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceSelectCellTypeCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceConvertTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceConvertToButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceConvertToCheckbox = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceConvertToDropdown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceConvertToHyperlink = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceConvertToPicture = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceConvertToSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceConvertToLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceConvertToInputTextbox = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceConvertToRequiredTextbox = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceConvertToResultTextbox = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceShowValidationRules = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceValidateSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceClearCellMessages = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceClearCellContent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceResetCells = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceTakeSnapshot = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceRestoreSnapshot = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceSetRunMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSetDesignMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceHTMLView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspacePropertiesPane = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkspaceSep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkspaceWorkspaceOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRun = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunBuild = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRunDefaultTab = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunDefaultTabEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunDefaultTabWorkspace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunDefaultTabOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunDefaultTabConsole = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunDefaultTabSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRunDefaultTabNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRunReferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunNamespaces = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunCompilerOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsObjectBrowser = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsUnits = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsUnitsUSEnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsUnitsMetric = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsUnitsManager = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsLockUnlock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSecurity = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpViewHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpReadMe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpMoreInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpMoreInfoMSHelpViewer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpMoreInfoMSDNVBLibrary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpMoreInfoMSDNDotNETLibrary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlbUI = New System.Windows.Forms.ToolStrip()
        Me.btnFileCloseUpdate = New System.Windows.Forms.ToolStripButton()
        Me.btnSepCloseUpdate = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFileNew = New System.Windows.Forms.ToolStripButton()
        Me.btnFileOpen = New System.Windows.Forms.ToolStripButton()
        Me.btnFileSave = New System.Windows.Forms.ToolStripButton()
        Me.btnSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFileQuickPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditCut = New System.Windows.Forms.ToolStripButton()
        Me.btnEditCopy = New System.Windows.Forms.ToolStripButton()
        Me.btnEditPaste = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnEditPasteCellFormattedText = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEditPasteCellTextValues = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEditPasteCellProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEditPasteSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditPasteSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditUndo = New System.Windows.Forms.ToolStripButton()
        Me.btnEditRedo = New System.Windows.Forms.ToolStripButton()
        Me.btnSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFormatUncomment = New System.Windows.Forms.ToolStripButton()
        Me.btnFormatComment = New System.Windows.Forms.ToolStripButton()
        Me.btnFormatOutdent = New System.Windows.Forms.ToolStripButton()
        Me.btnFormatIndent = New System.Windows.Forms.ToolStripButton()
        Me.btnSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnWorkspaceSelectCellType = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnWorkspacePropertiesPane = New System.Windows.Forms.ToolStripButton()
        Me.btnSep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRunStart = New System.Windows.Forms.ToolStripButton()
        Me.btnSep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnToolsObjectBrowser = New System.Windows.Forms.ToolStripButton()
        Me.btnToolsUnitsManager = New System.Windows.Forms.ToolStripButton()
        Me.btnSep8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnToolsOptions = New System.Windows.Forms.ToolStripButton()
        Me.stbUI = New System.Windows.Forms.StatusStrip()
        Me.stbFilename = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stbMetrics = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stbStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stbPercent = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stbUnits = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stbCompiler = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stbUILock = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmrUI = New System.Windows.Forms.Timer(Me.components)
        Me.tlbFind = New System.Windows.Forms.ToolStrip()
        Me.lblFind = New System.Windows.Forms.ToolStripLabel()
        Me.txtFind = New System.Windows.Forms.ToolStripTextBox()
        Me.btnFindNext = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFindReplace = New System.Windows.Forms.ToolStripButton()
        Me.tlbFindSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblSubs = New System.Windows.Forms.ToolStripLabel()
        Me.cmbSubs = New System.Windows.Forms.ToolStripComboBox()
        Me.mnuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopupCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupPasteSpecial = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPopupSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupSepSpecial = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPopupConvertTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlUI = New System.Windows.Forms.Panel()
        Me.tabUI = New System.Windows.Forms.TabControl()
        Me.tabEditor = New System.Windows.Forms.TabPage()
        Me.tabWorkspace = New System.Windows.Forms.TabPage()
        Me.spltWorkspace = New System.Windows.Forms.SplitContainer()
        Me.pnlPropertyGrid = New System.Windows.Forms.Panel()
        Me.lnkSheetDesign = New System.Windows.Forms.LinkLabel()
        Me.lnkSheetRun = New System.Windows.Forms.LinkLabel()
        Me.ppgWorkspace = New System.Windows.Forms.PropertyGrid()
        Me.pnlControl = New System.Windows.Forms.Panel()
        Me.cmdHideProperties = New System.Windows.Forms.Button()
        Me.lblHidePropertiesPane = New System.Windows.Forms.Label()
        Me.lblCurrentObjects = New System.Windows.Forms.Label()
        Me.lnkCells = New System.Windows.Forms.LinkLabel()
        Me.txtObjectName = New System.Windows.Forms.TextBox()
        Me.lnkRows = New System.Windows.Forms.LinkLabel()
        Me.lnkCols = New System.Windows.Forms.LinkLabel()
        Me.lnkSheet = New System.Windows.Forms.LinkLabel()
        Me.tabOutput = New System.Windows.Forms.TabPage()
        Me.tabConsole = New System.Windows.Forms.TabPage()
        Me.mnuUI.SuspendLayout()
        Me.tlbUI.SuspendLayout()
        Me.stbUI.SuspendLayout()
        Me.tlbFind.SuspendLayout()
        Me.mnuPopup.SuspendLayout()
        Me.pnlUI.SuspendLayout()
        Me.tabUI.SuspendLayout()
        Me.tabWorkspace.SuspendLayout()
        CType(Me.spltWorkspace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltWorkspace.Panel2.SuspendLayout()
        Me.spltWorkspace.SuspendLayout()
        Me.pnlPropertyGrid.SuspendLayout()
        Me.pnlControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuUI
        '
        Me.mnuUI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuFormat, Me.mnuWorkspace, Me.mnuRun, Me.mnuTools, Me.mnuHelp})
        resources.ApplyResources(Me.mnuUI, "mnuUI")
        Me.mnuUI.Name = "mnuUI"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileSep1, Me.mnuFileImport, Me.mnuFileExport, Me.mnuFileSep2, Me.mnuFilePageSetup, Me.mnuFilePrint, Me.mnuFileQuickPrint, Me.mnuFilePrintPreview, Me.mnuFileSep3, Me.mnuFileProperties, Me.mnuFileSep4, Me.mnuFileRecentFiles, Me.mnuFileSep5, Me.mnuFileCloseUpdate, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        resources.ApplyResources(Me.mnuFile, "mnuFile")
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Image = My.Resources.Resources.NewDocument
        resources.ApplyResources(Me.mnuFileNew, "mnuFileNew")
        Me.mnuFileNew.Name = "mnuFileNew"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Image = My.Resources.Resources.openfolder_24
        resources.ApplyResources(Me.mnuFileOpen, "mnuFileOpen")
        Me.mnuFileOpen.Name = "mnuFileOpen"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Image = My.Resources.Resources.Save
        resources.ApplyResources(Me.mnuFileSave, "mnuFileSave")
        Me.mnuFileSave.Name = "mnuFileSave"
        '
        'mnuFileSaveAs
        '
        resources.ApplyResources(Me.mnuFileSaveAs, "mnuFileSaveAs")
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        '
        'mnuFileSep1
        '
        Me.mnuFileSep1.Name = "mnuFileSep1"
        resources.ApplyResources(Me.mnuFileSep1, "mnuFileSep1")
        '
        'mnuFileImport
        '
        resources.ApplyResources(Me.mnuFileImport, "mnuFileImport")
        Me.mnuFileImport.Name = "mnuFileImport"
        '
        'mnuFileExport
        '
        resources.ApplyResources(Me.mnuFileExport, "mnuFileExport")
        Me.mnuFileExport.Name = "mnuFileExport"
        '
        'mnuFileSep2
        '
        Me.mnuFileSep2.Name = "mnuFileSep2"
        resources.ApplyResources(Me.mnuFileSep2, "mnuFileSep2")
        '
        'mnuFilePageSetup
        '
        Me.mnuFilePageSetup.Name = "mnuFilePageSetup"
        resources.ApplyResources(Me.mnuFilePageSetup, "mnuFilePageSetup")
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Image = My.Resources.Resources.Print
        resources.ApplyResources(Me.mnuFilePrint, "mnuFilePrint")
        Me.mnuFilePrint.Name = "mnuFilePrint"
        '
        'mnuFileQuickPrint
        '
        Me.mnuFileQuickPrint.ForeColor = System.Drawing.SystemColors.GrayText
        Me.mnuFileQuickPrint.Name = "mnuFileQuickPrint"
        resources.ApplyResources(Me.mnuFileQuickPrint, "mnuFileQuickPrint")
        '
        'mnuFilePrintPreview
        '
        Me.mnuFilePrintPreview.Image = My.Resources.Resources.PrintPreview
        resources.ApplyResources(Me.mnuFilePrintPreview, "mnuFilePrintPreview")
        Me.mnuFilePrintPreview.Name = "mnuFilePrintPreview"
        '
        'mnuFileSep3
        '
        Me.mnuFileSep3.Name = "mnuFileSep3"
        resources.ApplyResources(Me.mnuFileSep3, "mnuFileSep3")
        '
        'mnuFileProperties
        '
        Me.mnuFileProperties.Name = "mnuFileProperties"
        resources.ApplyResources(Me.mnuFileProperties, "mnuFileProperties")
        '
        'mnuFileSep4
        '
        Me.mnuFileSep4.Name = "mnuFileSep4"
        resources.ApplyResources(Me.mnuFileSep4, "mnuFileSep4")
        '
        'mnuFileRecentFiles
        '
        Me.mnuFileRecentFiles.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileRecentFiles1})
        Me.mnuFileRecentFiles.Name = mnuRecentFilesName
        resources.ApplyResources(Me.mnuFileRecentFiles, mnuRecentFilesName)
        '
        'mnuFileRecentFiles1
        '
        Me.mnuFileRecentFiles1.Name = "mnuFileRecentFiles1"
        resources.ApplyResources(Me.mnuFileRecentFiles1, "mnuFileRecentFiles1")
        '
        'mnuFileSep5
        '
        Me.mnuFileSep5.Name = "mnuFileSep5"
        resources.ApplyResources(Me.mnuFileSep5, "mnuFileSep5")
        '
        'mnuFileCloseUpdate
        '
        Me.mnuFileCloseUpdate.Name = "mnuFileCloseUpdate"
        resources.ApplyResources(Me.mnuFileCloseUpdate, "mnuFileCloseUpdate")
        '
        'mnuFileExit
        '
        resources.ApplyResources(Me.mnuFileExit, "mnuFileExit")
        Me.mnuFileExit.Name = "mnuFileExit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditUndo, Me.mnuEditRedo, Me.mnuEditLine1, Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.mnuEditPasteSpecial, Me.mnuEditDelete, Me.mnuEditSep1, Me.mnuEditSelectAll, Me.mnuEditClearAll, Me.mnuEditSep2, Me.mnuEditQuickFind, Me.mnuEditFindNext, Me.mnuEditFindReplace, Me.mnuEditSubs, Me.mnuEditGoTo})
        Me.mnuEdit.Name = "mnuEdit"
        resources.ApplyResources(Me.mnuEdit, "mnuEdit")
        '
        'mnuEditUndo
        '
        Me.mnuEditUndo.Image = My.Resources.Resources.Edit_Undo
        resources.ApplyResources(Me.mnuEditUndo, "mnuEditUndo")
        Me.mnuEditUndo.Name = "mnuEditUndo"
        '
        'mnuEditRedo
        '
        Me.mnuEditRedo.Image = My.Resources.Resources.Edit_Redo
        resources.ApplyResources(Me.mnuEditRedo, "mnuEditRedo")
        Me.mnuEditRedo.Name = "mnuEditRedo"
        '
        'mnuEditLine1
        '
        Me.mnuEditLine1.Name = "mnuEditLine1"
        resources.ApplyResources(Me.mnuEditLine1, "mnuEditLine1")
        '
        'mnuEditCut
        '
        Me.mnuEditCut.Image = My.Resources.Resources.Cut
        resources.ApplyResources(Me.mnuEditCut, "mnuEditCut")
        Me.mnuEditCut.Name = "mnuEditCut"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Image = My.Resources.Resources.Copy
        resources.ApplyResources(Me.mnuEditCopy, "mnuEditCopy")
        Me.mnuEditCopy.Name = "mnuEditCopy"
        '
        'mnuEditPaste
        '
        Me.mnuEditPaste.Image = My.Resources.Resources.Paste
        resources.ApplyResources(Me.mnuEditPaste, "mnuEditPaste")
        Me.mnuEditPaste.Name = "mnuEditPaste"
        '
        'mnuEditPasteSpecial
        '
        Me.mnuEditPasteSpecial.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditPasteSpecialCellFormattedText, Me.mnuEditPasteSpecialCellTextValues, Me.mnuEditPasteSpecialCellProperties, Me.mnuEditPasteSpecialSep1, Me.mnuEditPasteSpecialSelect})
        Me.mnuEditPasteSpecial.Name = "mnuEditPasteSpecial"
        resources.ApplyResources(Me.mnuEditPasteSpecial, "mnuEditPasteSpecial")
        '
        'mnuEditPasteSpecialCellFormattedText
        '
        Me.mnuEditPasteSpecialCellFormattedText.Name = "mnuEditPasteSpecialCellFormattedText"
        resources.ApplyResources(Me.mnuEditPasteSpecialCellFormattedText, "mnuEditPasteSpecialCellFormattedText")
        '
        'mnuEditPasteSpecialCellTextValues
        '
        Me.mnuEditPasteSpecialCellTextValues.Name = "mnuEditPasteSpecialCellTextValues"
        resources.ApplyResources(Me.mnuEditPasteSpecialCellTextValues, "mnuEditPasteSpecialCellTextValues")
        '
        'mnuEditPasteSpecialCellProperties
        '
        Me.mnuEditPasteSpecialCellProperties.Name = "mnuEditPasteSpecialCellProperties"
        resources.ApplyResources(Me.mnuEditPasteSpecialCellProperties, "mnuEditPasteSpecialCellProperties")
        '
        'mnuEditPasteSpecialSep1
        '
        Me.mnuEditPasteSpecialSep1.Name = "mnuEditPasteSpecialSep1"
        resources.ApplyResources(Me.mnuEditPasteSpecialSep1, "mnuEditPasteSpecialSep1")
        '
        'mnuEditPasteSpecialSelect
        '
        Me.mnuEditPasteSpecialSelect.Name = "mnuEditPasteSpecialSelect"
        resources.ApplyResources(Me.mnuEditPasteSpecialSelect, "mnuEditPasteSpecialSelect")
        '
        'mnuEditDelete
        '
        Me.mnuEditDelete.Image = My.Resources.Resources.Delete
        resources.ApplyResources(Me.mnuEditDelete, "mnuEditDelete")
        Me.mnuEditDelete.Name = "mnuEditDelete"
        '
        'mnuEditSep1
        '
        Me.mnuEditSep1.Name = "mnuEditSep1"
        resources.ApplyResources(Me.mnuEditSep1, "mnuEditSep1")
        '
        'mnuEditSelectAll
        '
        Me.mnuEditSelectAll.Name = "mnuEditSelectAll"
        resources.ApplyResources(Me.mnuEditSelectAll, "mnuEditSelectAll")
        '
        'mnuEditClearAll
        '
        Me.mnuEditClearAll.Name = "mnuEditClearAll"
        resources.ApplyResources(Me.mnuEditClearAll, "mnuEditClearAll")
        '
        'mnuEditSep2
        '
        Me.mnuEditSep2.Name = "mnuEditSep2"
        resources.ApplyResources(Me.mnuEditSep2, "mnuEditSep2")
        '
        'mnuEditQuickFind
        '
        Me.mnuEditQuickFind.Image = My.Resources.Resources.Find
        resources.ApplyResources(Me.mnuEditQuickFind, "mnuEditQuickFind")
        Me.mnuEditQuickFind.Name = "mnuEditQuickFind"
        '
        'mnuEditFindNext
        '
        Me.mnuEditFindNext.Image = My.Resources.Resources.FindNext
        resources.ApplyResources(Me.mnuEditFindNext, "mnuEditFindNext")
        Me.mnuEditFindNext.Name = "mnuEditFindNext"
        '
        'mnuEditFindReplace
        '
        Me.mnuEditFindReplace.Image = My.Resources.Resources.FindNext_VS
        resources.ApplyResources(Me.mnuEditFindReplace, "mnuEditFindReplace")
        Me.mnuEditFindReplace.Name = "mnuEditFindReplace"
        '
        'mnuEditSubs
        '
        Me.mnuEditSubs.Name = "mnuEditSubs"
        resources.ApplyResources(Me.mnuEditSubs, "mnuEditSubs")
        '
        'mnuEditGoTo
        '
        Me.mnuEditGoTo.Name = "mnuEditGoTo"
        resources.ApplyResources(Me.mnuEditGoTo, "mnuEditGoTo")
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewSelect, Me.mnuViewShowHide, Me.mnuViewSep1, Me.mnuViewButtonBar, Me.mnuViewFindBar, Me.mnuViewSep2, Me.mnuViewSelectTab})
        Me.mnuView.Name = "mnuView"
        resources.ApplyResources(Me.mnuView, "mnuView")
        '
        'mnuViewSelect
        '
        Me.mnuViewSelect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewSelectEditor, Me.mnuViewSelectWorkspace, Me.mnuViewSelectOutput, Me.mnuViewSelectConsole})
        Me.mnuViewSelect.Name = "mnuViewSelect"
        resources.ApplyResources(Me.mnuViewSelect, "mnuViewSelect")
        '
        'mnuViewSelectEditor
        '
        Me.mnuViewSelectEditor.Image = My.Resources.Resources.Control_ViewCode
        resources.ApplyResources(Me.mnuViewSelectEditor, "mnuViewSelectEditor")
        Me.mnuViewSelectEditor.Name = "mnuViewSelectEditor"
        '
        'mnuViewSelectWorkspace
        '
        Me.mnuViewSelectWorkspace.Image = My.Resources.Resources.Table
        resources.ApplyResources(Me.mnuViewSelectWorkspace, "mnuViewSelectWorkspace")
        Me.mnuViewSelectWorkspace.Name = "mnuViewSelectWorkspace"
        '
        'mnuViewSelectOutput
        '
        Me.mnuViewSelectOutput.Image = My.Resources.Resources.AppWindow
        resources.ApplyResources(Me.mnuViewSelectOutput, "mnuViewSelectOutput")
        Me.mnuViewSelectOutput.Name = "mnuViewSelectOutput"
        '
        'mnuViewSelectConsole
        '
        Me.mnuViewSelectConsole.Image = My.Resources.Resources.FullScreen
        resources.ApplyResources(Me.mnuViewSelectConsole, "mnuViewSelectConsole")
        Me.mnuViewSelectConsole.Name = "mnuViewSelectConsole"
        '
        'mnuViewShowHide
        '
        Me.mnuViewShowHide.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewShowHideEditor, Me.mnuViewShowHideWorkspace, Me.mnuViewShowHideOutput, Me.mnuViewShowHideConsole})
        Me.mnuViewShowHide.Name = "mnuViewShowHide"
        resources.ApplyResources(Me.mnuViewShowHide, "mnuViewShowHide")
        '
        'mnuViewShowHideEditor
        '
        Me.mnuViewShowHideEditor.Image = My.Resources.Resources.Control_ViewCode
        resources.ApplyResources(Me.mnuViewShowHideEditor, "mnuViewShowHideEditor")
        Me.mnuViewShowHideEditor.Name = "mnuViewShowHideEditor"
        '
        'mnuViewShowHideWorkspace
        '
        Me.mnuViewShowHideWorkspace.Image = My.Resources.Resources.Table
        resources.ApplyResources(Me.mnuViewShowHideWorkspace, "mnuViewShowHideWorkspace")
        Me.mnuViewShowHideWorkspace.Name = "mnuViewShowHideWorkspace"
        '
        'mnuViewShowHideOutput
        '
        Me.mnuViewShowHideOutput.Image = My.Resources.Resources.AppWindow
        resources.ApplyResources(Me.mnuViewShowHideOutput, "mnuViewShowHideOutput")
        Me.mnuViewShowHideOutput.Name = "mnuViewShowHideOutput"
        '
        'mnuViewShowHideConsole
        '
        Me.mnuViewShowHideConsole.Image = My.Resources.Resources.FullScreen
        resources.ApplyResources(Me.mnuViewShowHideConsole, "mnuViewShowHideConsole")
        Me.mnuViewShowHideConsole.Name = "mnuViewShowHideConsole"
        '
        'mnuViewSep1
        '
        Me.mnuViewSep1.Name = "mnuViewSep1"
        resources.ApplyResources(Me.mnuViewSep1, "mnuViewSep1")
        '
        'mnuViewButtonBar
        '
        Me.mnuViewButtonBar.Name = "mnuViewButtonBar"
        resources.ApplyResources(Me.mnuViewButtonBar, "mnuViewButtonBar")
        '
        'mnuViewFindBar
        '
        Me.mnuViewFindBar.Name = "mnuViewFindBar"
        resources.ApplyResources(Me.mnuViewFindBar, "mnuViewFindBar")
        '
        'mnuViewSep2
        '
        Me.mnuViewSep2.Name = "mnuViewSep2"
        resources.ApplyResources(Me.mnuViewSep2, "mnuViewSep2")
        '
        'mnuViewSelectTab
        '
        Me.mnuViewSelectTab.Name = "mnuViewSelectTab"
        resources.ApplyResources(Me.mnuViewSelectTab, "mnuViewSelectTab")
        '
        'mnuFormat
        '
        Me.mnuFormat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFormatComment, Me.mnuFormatUncomment, Me.mnuFormatSep1, Me.mnuFormatIndent, Me.mnuFormatOutdent, Me.mnuFormatSep2, Me.mnuFormatAutoFormat, Me.mnuFormatFormatLine, Me.mnuFormatFormatAll, Me.mnuFormatSet3, Me.mnuFormatReadOnly})
        Me.mnuFormat.Name = "mnuFormat"
        resources.ApplyResources(Me.mnuFormat, "mnuFormat")
        '
        'mnuFormatComment
        '
        Me.mnuFormatComment.Image = My.Resources.Resources.DoubleRightArrow
        resources.ApplyResources(Me.mnuFormatComment, "mnuFormatComment")
        Me.mnuFormatComment.Name = "mnuFormatComment"
        '
        'mnuFormatUncomment
        '
        Me.mnuFormatUncomment.Image = My.Resources.Resources.DoubleLeftArrow
        resources.ApplyResources(Me.mnuFormatUncomment, "mnuFormatUncomment")
        Me.mnuFormatUncomment.Name = "mnuFormatUncomment"
        '
        'mnuFormatSep1
        '
        Me.mnuFormatSep1.Name = "mnuFormatSep1"
        resources.ApplyResources(Me.mnuFormatSep1, "mnuFormatSep1")
        '
        'mnuFormatIndent
        '
        Me.mnuFormatIndent.Image = My.Resources.Resources.Indent
        resources.ApplyResources(Me.mnuFormatIndent, "mnuFormatIndent")
        Me.mnuFormatIndent.Name = "mnuFormatIndent"
        '
        'mnuFormatOutdent
        '
        Me.mnuFormatOutdent.Image = My.Resources.Resources.Outdent
        resources.ApplyResources(Me.mnuFormatOutdent, "mnuFormatOutdent")
        Me.mnuFormatOutdent.Name = "mnuFormatOutdent"
        '
        'mnuFormatSep2
        '
        Me.mnuFormatSep2.Name = "mnuFormatSep2"
        resources.ApplyResources(Me.mnuFormatSep2, "mnuFormatSep2")
        '
        'mnuFormatAutoFormat
        '
        Me.mnuFormatAutoFormat.Name = "mnuFormatAutoFormat"
        resources.ApplyResources(Me.mnuFormatAutoFormat, "mnuFormatAutoFormat")
        '
        'mnuFormatFormatLine
        '
        Me.mnuFormatFormatLine.Name = "mnuFormatFormatLine"
        resources.ApplyResources(Me.mnuFormatFormatLine, "mnuFormatFormatLine")
        '
        'mnuFormatFormatAll
        '
        Me.mnuFormatFormatAll.Name = "mnuFormatFormatAll"
        resources.ApplyResources(Me.mnuFormatFormatAll, "mnuFormatFormatAll")
        '
        'mnuFormatSet3
        '
        Me.mnuFormatSet3.Name = "mnuFormatSet3"
        resources.ApplyResources(Me.mnuFormatSet3, "mnuFormatSet3")
        '
        'mnuFormatReadOnly
        '
        Me.mnuFormatReadOnly.Name = "mnuFormatReadOnly"
        resources.ApplyResources(Me.mnuFormatReadOnly, "mnuFormatReadOnly")
        '
        'mnuWorkspace
        '
        Me.mnuWorkspace.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWorkspaceClearInputsAndResults, Me.mnuWorkSpaceSep0, Me.mnuWorkspaceSelectObjects, Me.mnuWorkspaceSelectCellTypes, Me.mnuWorkspaceConvertTo, Me.mnuWorkspaceSep1, Me.mnuWorkspaceShowValidationRules, Me.mnuWorkspaceValidateSheet, Me.mnuWorkspaceClearCellMessages, Me.mnuWorkspaceSep2, Me.mnuWorkspaceClearCellContent, Me.mnuWorkspaceResetCells, Me.mnuWorkspaceSep3, Me.mnuWorkspaceTakeSnapshot, Me.mnuWorkspaceRestoreSnapshot, Me.mnuWorkspaceSep4, Me.mnuWorkspaceSetRunMode, Me.mnuWorkspaceSetDesignMode, Me.mnuWorkspaceSep5, Me.mnuWorkspaceHTMLView, Me.mnuWorkspacePropertiesPane, Me.mnuWorkspaceSep6, Me.mnuWorkspaceWorkspaceOptions})
        Me.mnuWorkspace.Name = "mnuWorkspace"
        resources.ApplyResources(Me.mnuWorkspace, "mnuWorkspace")
        '
        'mnuWorkspaceClearInputsAndResults
        '
        Me.mnuWorkspaceClearInputsAndResults.Name = "mnuWorkspaceClearInputsAndResults"
        resources.ApplyResources(Me.mnuWorkspaceClearInputsAndResults, "mnuWorkspaceClearInputsAndResults")
        '
        'mnuWorkSpaceSep0
        '
        Me.mnuWorkSpaceSep0.Name = "mnuWorkSpaceSep0"
        resources.ApplyResources(Me.mnuWorkSpaceSep0, "mnuWorkSpaceSep0")
        '
        'mnuWorkspaceSelectObjects
        '
        Me.mnuWorkspaceSelectObjects.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWorkspaceSelectObjectsSheet, Me.mnuWorkspaceSelectObjectsSep1, Me.mnuWorkspaceSelectObjectsColumns, Me.mnuWorkspaceSelectObjectsColumnCells, Me.mnuWorkspaceSelectObjectsSep2, Me.mnuWorkspaceSelectObjectsRows, Me.mnuWorkspaceSelectObjectsRowCells, Me.mnuWorkspaceSelectObjectsSep3, Me.mnuWorkspaceSelectObjectsCells, Me.mnuWorkspaceSelectObjectsCurrentCell})
        Me.mnuWorkspaceSelectObjects.Name = "mnuWorkspaceSelectObjects"
        resources.ApplyResources(Me.mnuWorkspaceSelectObjects, "mnuWorkspaceSelectObjects")
        '
        'mnuWorkspaceSelectObjectsSheet
        '
        Me.mnuWorkspaceSelectObjectsSheet.Image = My.Resources.Resources.WSSheet
        resources.ApplyResources(Me.mnuWorkspaceSelectObjectsSheet, "mnuWorkspaceSelectObjectsSheet")
        Me.mnuWorkspaceSelectObjectsSheet.Name = "mnuWorkspaceSelectObjectsSheet"
        '
        'mnuWorkspaceSelectObjectsSep1
        '
        Me.mnuWorkspaceSelectObjectsSep1.Name = "mnuWorkspaceSelectObjectsSep1"
        resources.ApplyResources(Me.mnuWorkspaceSelectObjectsSep1, "mnuWorkspaceSelectObjectsSep1")
        '
        'mnuWorkspaceSelectObjectsColumns
        '
        Me.mnuWorkspaceSelectObjectsColumns.Image = My.Resources.Resources.WSColumn
        resources.ApplyResources(Me.mnuWorkspaceSelectObjectsColumns, "mnuWorkspaceSelectObjectsColumns")
        Me.mnuWorkspaceSelectObjectsColumns.Name = "mnuWorkspaceSelectObjectsColumns"
        '
        'mnuWorkspaceSelectObjectsColumnCells
        '
        Me.mnuWorkspaceSelectObjectsColumnCells.Image = My.Resources.Resources.WSColumnCells
        resources.ApplyResources(Me.mnuWorkspaceSelectObjectsColumnCells, "mnuWorkspaceSelectObjectsColumnCells")
        Me.mnuWorkspaceSelectObjectsColumnCells.Name = "mnuWorkspaceSelectObjectsColumnCells"
        '
        'mnuWorkspaceSelectObjectsSep2
        '
        Me.mnuWorkspaceSelectObjectsSep2.Name = "mnuWorkspaceSelectObjectsSep2"
        resources.ApplyResources(Me.mnuWorkspaceSelectObjectsSep2, "mnuWorkspaceSelectObjectsSep2")
        '
        'mnuWorkspaceSelectObjectsRows
        '
        Me.mnuWorkspaceSelectObjectsRows.Image = My.Resources.Resources.WSRow
        resources.ApplyResources(Me.mnuWorkspaceSelectObjectsRows, "mnuWorkspaceSelectObjectsRows")
        Me.mnuWorkspaceSelectObjectsRows.Name = "mnuWorkspaceSelectObjectsRows"
        '
        'mnuWorkspaceSelectObjectsRowCells
        '
        Me.mnuWorkspaceSelectObjectsRowCells.Image = My.Resources.Resources.WSRowCells
        resources.ApplyResources(Me.mnuWorkspaceSelectObjectsRowCells, "mnuWorkspaceSelectObjectsRowCells")
        Me.mnuWorkspaceSelectObjectsRowCells.Name = "mnuWorkspaceSelectObjectsRowCells"
        '
        'mnuWorkspaceSelectObjectsSep3
        '
        Me.mnuWorkspaceSelectObjectsSep3.Name = "mnuWorkspaceSelectObjectsSep3"
        resources.ApplyResources(Me.mnuWorkspaceSelectObjectsSep3, "mnuWorkspaceSelectObjectsSep3")
        '
        'mnuWorkspaceSelectObjectsCells
        '
        Me.mnuWorkspaceSelectObjectsCells.Image = My.Resources.Resources.WSCells
        resources.ApplyResources(Me.mnuWorkspaceSelectObjectsCells, "mnuWorkspaceSelectObjectsCells")
        Me.mnuWorkspaceSelectObjectsCells.Name = "mnuWorkspaceSelectObjectsCells"
        '
        'mnuWorkspaceSelectObjectsCurrentCell
        '
        Me.mnuWorkspaceSelectObjectsCurrentCell.Image = My.Resources.Resources.WSCurrentCell
        resources.ApplyResources(Me.mnuWorkspaceSelectObjectsCurrentCell, "mnuWorkspaceSelectObjectsCurrentCell")
        Me.mnuWorkspaceSelectObjectsCurrentCell.Name = "mnuWorkspaceSelectObjectsCurrentCell"
        '
        'mnuWorkspaceSelectCellTypes
        '
        Me.mnuWorkspaceSelectCellTypes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWorkspaceSelectCellTypesButtons, Me.mnuWorkspaceSelectCellTypesCheckboxes, Me.mnuWorkspaceSelectCellTypesDropdowns, Me.mnuWorkspaceSelectCellTypesHyperlinks, Me.mnuWorkspaceSelectCellTypesPictures, Me.mnuWorkspaceSelectCellTypesTextboxes, Me.mnuWorkspaceSelectCellTypeSep1, Me.mnuWorkspaceSelectCellTypeLabel, Me.mnuWorkspaceSelectCellTypeInput, Me.mnuWorkspaceSelectCellTypeRequired, Me.mnuWorkspaceSelectCellTypeResult, Me.mnuWorkspaceSelectCellTypeSep2, Me.mnuWorkspaceSelectCellTypeCustom})
        Me.mnuWorkspaceSelectCellTypes.Name = "mnuWorkspaceSelectCellTypes"
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypes, "mnuWorkspaceSelectCellTypes")
        '
        'mnuWorkspaceSelectCellTypesButtons
        '
        Me.mnuWorkspaceSelectCellTypesButtons.Image = My.Resources.Resources.Control_Button
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypesButtons, "mnuWorkspaceSelectCellTypesButtons")
        Me.mnuWorkspaceSelectCellTypesButtons.Name = "mnuWorkspaceSelectCellTypesButtons"
        '
        'mnuWorkspaceSelectCellTypesCheckboxes
        '
        Me.mnuWorkspaceSelectCellTypesCheckboxes.Image = My.Resources.Resources.Control_Checkbox
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypesCheckboxes, "mnuWorkspaceSelectCellTypesCheckboxes")
        Me.mnuWorkspaceSelectCellTypesCheckboxes.Name = "mnuWorkspaceSelectCellTypesCheckboxes"
        '
        'mnuWorkspaceSelectCellTypesDropdowns
        '
        Me.mnuWorkspaceSelectCellTypesDropdowns.Image = My.Resources.Resources.Control_Dropdown
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypesDropdowns, "mnuWorkspaceSelectCellTypesDropdowns")
        Me.mnuWorkspaceSelectCellTypesDropdowns.Name = "mnuWorkspaceSelectCellTypesDropdowns"
        '
        'mnuWorkspaceSelectCellTypesHyperlinks
        '
        Me.mnuWorkspaceSelectCellTypesHyperlinks.Image = My.Resources.Resources.Control_LinkLabel
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypesHyperlinks, "mnuWorkspaceSelectCellTypesHyperlinks")
        Me.mnuWorkspaceSelectCellTypesHyperlinks.Name = "mnuWorkspaceSelectCellTypesHyperlinks"
        '
        'mnuWorkspaceSelectCellTypesPictures
        '
        Me.mnuWorkspaceSelectCellTypesPictures.Image = My.Resources.Resources.Control_PictureBox
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypesPictures, "mnuWorkspaceSelectCellTypesPictures")
        Me.mnuWorkspaceSelectCellTypesPictures.Name = "mnuWorkspaceSelectCellTypesPictures"
        '
        'mnuWorkspaceSelectCellTypesTextboxes
        '
        Me.mnuWorkspaceSelectCellTypesTextboxes.Image = My.Resources.Resources.Control_TextBox
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypesTextboxes, "mnuWorkspaceSelectCellTypesTextboxes")
        Me.mnuWorkspaceSelectCellTypesTextboxes.Name = "mnuWorkspaceSelectCellTypesTextboxes"
        '
        'mnuWorkspaceSelectCellTypeSep1
        '
        Me.mnuWorkspaceSelectCellTypeSep1.Name = "mnuWorkspaceSelectCellTypeSep1"
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypeSep1, "mnuWorkspaceSelectCellTypeSep1")
        '
        'mnuWorkspaceSelectCellTypeLabel
        '
        Me.mnuWorkspaceSelectCellTypeLabel.Image = My.Resources.Resources.Control_Label
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypeLabel, "mnuWorkspaceSelectCellTypeLabel")
        Me.mnuWorkspaceSelectCellTypeLabel.Name = "mnuWorkspaceSelectCellTypeLabel"
        '
        'mnuWorkspaceSelectCellTypeInput
        '
        Me.mnuWorkspaceSelectCellTypeInput.Image = My.Resources.Resources.Control_TextBoxInput
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypeInput, "mnuWorkspaceSelectCellTypeInput")
        Me.mnuWorkspaceSelectCellTypeInput.Name = "mnuWorkspaceSelectCellTypeInput"
        '
        'mnuWorkspaceSelectCellTypeRequired
        '
        Me.mnuWorkspaceSelectCellTypeRequired.Image = My.Resources.Resources.Control_TextBoxRequired
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypeRequired, "mnuWorkspaceSelectCellTypeRequired")
        Me.mnuWorkspaceSelectCellTypeRequired.Name = "mnuWorkspaceSelectCellTypeRequired"
        '
        'mnuWorkspaceSelectCellTypeResult
        '
        Me.mnuWorkspaceSelectCellTypeResult.Image = My.Resources.Resources.Control_TextBoxResult
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypeResult, "mnuWorkspaceSelectCellTypeResult")
        Me.mnuWorkspaceSelectCellTypeResult.Name = "mnuWorkspaceSelectCellTypeResult"
        '
        'mnuWorkspaceSelectCellTypeSep2
        '
        Me.mnuWorkspaceSelectCellTypeSep2.Name = "mnuWorkspaceSelectCellTypeSep2"
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypeSep2, "mnuWorkspaceSelectCellTypeSep2")
        '
        'mnuWorkspaceSelectCellTypeCustom
        '
        Me.mnuWorkspaceSelectCellTypeCustom.Image = My.Resources.Resources.Control_Box
        resources.ApplyResources(Me.mnuWorkspaceSelectCellTypeCustom, "mnuWorkspaceSelectCellTypeCustom")
        Me.mnuWorkspaceSelectCellTypeCustom.Name = "mnuWorkspaceSelectCellTypeCustom"
        '
        'mnuWorkspaceConvertTo
        '
        Me.mnuWorkspaceConvertTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWorkspaceConvertToButton, Me.mnuWorkspaceConvertToCheckbox, Me.mnuWorkspaceConvertToDropdown, Me.mnuWorkspaceConvertToHyperlink, Me.mnuWorkspaceConvertToPicture, Me.mnuWorkspaceConvertToSep1, Me.mnuWorkspaceConvertToLabel, Me.mnuWorkspaceConvertToInputTextbox, Me.mnuWorkspaceConvertToRequiredTextbox, Me.mnuWorkspaceConvertToResultTextbox})
        Me.mnuWorkspaceConvertTo.Name = "mnuWorkspaceConvertTo"
        resources.ApplyResources(Me.mnuWorkspaceConvertTo, "mnuWorkspaceConvertTo")
        '
        'mnuWorkspaceConvertToButton
        '
        Me.mnuWorkspaceConvertToButton.Image = My.Resources.Resources.Control_Button
        resources.ApplyResources(Me.mnuWorkspaceConvertToButton, "mnuWorkspaceConvertToButton")
        Me.mnuWorkspaceConvertToButton.Name = "mnuWorkspaceConvertToButton"
        '
        'mnuWorkspaceConvertToCheckbox
        '
        Me.mnuWorkspaceConvertToCheckbox.Image = My.Resources.Resources.Control_Checkbox
        resources.ApplyResources(Me.mnuWorkspaceConvertToCheckbox, "mnuWorkspaceConvertToCheckbox")
        Me.mnuWorkspaceConvertToCheckbox.Name = "mnuWorkspaceConvertToCheckbox"
        '
        'mnuWorkspaceConvertToDropdown
        '
        Me.mnuWorkspaceConvertToDropdown.Image = My.Resources.Resources.Control_Dropdown
        resources.ApplyResources(Me.mnuWorkspaceConvertToDropdown, "mnuWorkspaceConvertToDropdown")
        Me.mnuWorkspaceConvertToDropdown.Name = "mnuWorkspaceConvertToDropdown"
        '
        'mnuWorkspaceConvertToHyperlink
        '
        Me.mnuWorkspaceConvertToHyperlink.Image = My.Resources.Resources.Control_LinkLabel
        resources.ApplyResources(Me.mnuWorkspaceConvertToHyperlink, "mnuWorkspaceConvertToHyperlink")
        Me.mnuWorkspaceConvertToHyperlink.Name = "mnuWorkspaceConvertToHyperlink"
        '
        'mnuWorkspaceConvertToPicture
        '
        Me.mnuWorkspaceConvertToPicture.Image = My.Resources.Resources.Control_PictureBox
        resources.ApplyResources(Me.mnuWorkspaceConvertToPicture, "mnuWorkspaceConvertToPicture")
        Me.mnuWorkspaceConvertToPicture.Name = "mnuWorkspaceConvertToPicture"
        '
        'mnuWorkspaceConvertToSep1
        '
        Me.mnuWorkspaceConvertToSep1.Name = "mnuWorkspaceConvertToSep1"
        resources.ApplyResources(Me.mnuWorkspaceConvertToSep1, "mnuWorkspaceConvertToSep1")
        '
        'mnuWorkspaceConvertToLabel
        '
        Me.mnuWorkspaceConvertToLabel.Image = My.Resources.Resources.Control_Label
        resources.ApplyResources(Me.mnuWorkspaceConvertToLabel, "mnuWorkspaceConvertToLabel")
        Me.mnuWorkspaceConvertToLabel.Name = "mnuWorkspaceConvertToLabel"
        '
        'mnuWorkspaceConvertToInputTextbox
        '
        Me.mnuWorkspaceConvertToInputTextbox.Image = My.Resources.Resources.Control_TextBoxInput
        resources.ApplyResources(Me.mnuWorkspaceConvertToInputTextbox, "mnuWorkspaceConvertToInputTextbox")
        Me.mnuWorkspaceConvertToInputTextbox.Name = "mnuWorkspaceConvertToInputTextbox"
        '
        'mnuWorkspaceConvertToRequiredTextbox
        '
        Me.mnuWorkspaceConvertToRequiredTextbox.Image = My.Resources.Resources.Control_TextBoxRequired
        resources.ApplyResources(Me.mnuWorkspaceConvertToRequiredTextbox, "mnuWorkspaceConvertToRequiredTextbox")
        Me.mnuWorkspaceConvertToRequiredTextbox.Name = "mnuWorkspaceConvertToRequiredTextbox"
        '
        'mnuWorkspaceConvertToResultTextbox
        '
        Me.mnuWorkspaceConvertToResultTextbox.Image = My.Resources.Resources.Control_TextBoxResult
        resources.ApplyResources(Me.mnuWorkspaceConvertToResultTextbox, "mnuWorkspaceConvertToResultTextbox")
        Me.mnuWorkspaceConvertToResultTextbox.Name = "mnuWorkspaceConvertToResultTextbox"
        '
        'mnuWorkspaceSep1
        '
        Me.mnuWorkspaceSep1.Name = "mnuWorkspaceSep1"
        resources.ApplyResources(Me.mnuWorkspaceSep1, "mnuWorkspaceSep1")
        '
        'mnuWorkspaceShowValidationRules
        '
        Me.mnuWorkspaceShowValidationRules.Name = "mnuWorkspaceShowValidationRules"
        resources.ApplyResources(Me.mnuWorkspaceShowValidationRules, "mnuWorkspaceShowValidationRules")
        '
        'mnuWorkspaceValidateSheet
        '
        Me.mnuWorkspaceValidateSheet.Image = My.Resources.Resources.Error1
        resources.ApplyResources(Me.mnuWorkspaceValidateSheet, "mnuWorkspaceValidateSheet")
        Me.mnuWorkspaceValidateSheet.Name = "mnuWorkspaceValidateSheet"
        '
        'mnuWorkspaceClearCellMessages
        '
        Me.mnuWorkspaceClearCellMessages.Name = "mnuWorkspaceClearCellMessages"
        resources.ApplyResources(Me.mnuWorkspaceClearCellMessages, "mnuWorkspaceClearCellMessages")
        '
        'mnuWorkspaceSep2
        '
        Me.mnuWorkspaceSep2.Name = "mnuWorkspaceSep2"
        resources.ApplyResources(Me.mnuWorkspaceSep2, "mnuWorkspaceSep2")
        '
        'mnuWorkspaceClearCellContent
        '
        Me.mnuWorkspaceClearCellContent.Name = "mnuWorkspaceClearCellContent"
        resources.ApplyResources(Me.mnuWorkspaceClearCellContent, "mnuWorkspaceClearCellContent")
        '
        'mnuWorkspaceResetCells
        '
        Me.mnuWorkspaceResetCells.Name = "mnuWorkspaceResetCells"
        resources.ApplyResources(Me.mnuWorkspaceResetCells, "mnuWorkspaceResetCells")
        '
        'mnuWorkspaceSep3
        '
        Me.mnuWorkspaceSep3.Name = "mnuWorkspaceSep3"
        resources.ApplyResources(Me.mnuWorkspaceSep3, "mnuWorkspaceSep3")
        '
        'mnuWorkspaceTakeSnapshot
        '
        Me.mnuWorkspaceTakeSnapshot.Image = My.Resources.Resources.camera
        resources.ApplyResources(Me.mnuWorkspaceTakeSnapshot, "mnuWorkspaceTakeSnapshot")
        Me.mnuWorkspaceTakeSnapshot.Name = "mnuWorkspaceTakeSnapshot"
        '
        'mnuWorkspaceRestoreSnapshot
        '
        Me.mnuWorkspaceRestoreSnapshot.Image = My.Resources.Resources.window
        resources.ApplyResources(Me.mnuWorkspaceRestoreSnapshot, "mnuWorkspaceRestoreSnapshot")
        Me.mnuWorkspaceRestoreSnapshot.Name = "mnuWorkspaceRestoreSnapshot"
        '
        'mnuWorkspaceSep4
        '
        Me.mnuWorkspaceSep4.Name = "mnuWorkspaceSep4"
        resources.ApplyResources(Me.mnuWorkspaceSep4, "mnuWorkspaceSep4")
        '
        'mnuWorkspaceSetRunMode
        '
        Me.mnuWorkspaceSetRunMode.Name = "mnuWorkspaceSetRunMode"
        resources.ApplyResources(Me.mnuWorkspaceSetRunMode, "mnuWorkspaceSetRunMode")
        '
        'mnuWorkspaceSetDesignMode
        '
        Me.mnuWorkspaceSetDesignMode.Name = "mnuWorkspaceSetDesignMode"
        resources.ApplyResources(Me.mnuWorkspaceSetDesignMode, "mnuWorkspaceSetDesignMode")
        '
        'mnuWorkspaceSep5
        '
        Me.mnuWorkspaceSep5.Name = "mnuWorkspaceSep5"
        resources.ApplyResources(Me.mnuWorkspaceSep5, "mnuWorkspaceSep5")
        '
        'mnuWorkspaceHTMLView
        '
        Me.mnuWorkspaceHTMLView.Image = My.Resources.Resources.VSProject_html
        resources.ApplyResources(Me.mnuWorkspaceHTMLView, "mnuWorkspaceHTMLView")
        Me.mnuWorkspaceHTMLView.Name = "mnuWorkspaceHTMLView"
        '
        'mnuWorkspacePropertiesPane
        '
        Me.mnuWorkspacePropertiesPane.Image = My.Resources.Resources.Table1
        resources.ApplyResources(Me.mnuWorkspacePropertiesPane, "mnuWorkspacePropertiesPane")
        Me.mnuWorkspacePropertiesPane.Name = "mnuWorkspacePropertiesPane"
        '
        'mnuWorkspaceSep6
        '
        Me.mnuWorkspaceSep6.Name = "mnuWorkspaceSep6"
        resources.ApplyResources(Me.mnuWorkspaceSep6, "mnuWorkspaceSep6")
        '
        'mnuWorkspaceWorkspaceOptions
        '
        Me.mnuWorkspaceWorkspaceOptions.Image = My.Resources.Resources.Properties
        resources.ApplyResources(Me.mnuWorkspaceWorkspaceOptions, "mnuWorkspaceWorkspaceOptions")
        Me.mnuWorkspaceWorkspaceOptions.Name = "mnuWorkspaceWorkspaceOptions"
        '
        'mnuRun
        '
        Me.mnuRun.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRunBuild, Me.mnuRunStart, Me.mnuRunSep1, Me.mnuRunDefaultTab, Me.mnuRunSep2, Me.mnuRunReferences, Me.mnuRunNamespaces, Me.mnuRunCompilerOptions})
        Me.mnuRun.Name = "mnuRun"
        resources.ApplyResources(Me.mnuRun, "mnuRun")
        '
        'mnuRunBuild
        '
        Me.mnuRunBuild.Name = "mnuRunBuild"
        resources.ApplyResources(Me.mnuRunBuild, "mnuRunBuild")
        '
        'mnuRunStart
        '
        Me.mnuRunStart.Image = My.Resources.Resources.FormRun
        resources.ApplyResources(Me.mnuRunStart, "mnuRunStart")
        Me.mnuRunStart.Name = "mnuRunStart"
        '
        'mnuRunSep1
        '
        Me.mnuRunSep1.Name = "mnuRunSep1"
        resources.ApplyResources(Me.mnuRunSep1, "mnuRunSep1")
        '
        'mnuRunDefaultTab
        '
        Me.mnuRunDefaultTab.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRunDefaultTabEditor, Me.mnuRunDefaultTabWorkspace, Me.mnuRunDefaultTabOutput, Me.mnuRunDefaultTabConsole, Me.mnuRunDefaultTabSep1, Me.mnuRunDefaultTabNone})
        Me.mnuRunDefaultTab.Name = "mnuRunDefaultTab"
        resources.ApplyResources(Me.mnuRunDefaultTab, "mnuRunDefaultTab")
        '
        'mnuRunDefaultTabEditor
        '
        Me.mnuRunDefaultTabEditor.Image = My.Resources.Resources.Control_ViewCode
        resources.ApplyResources(Me.mnuRunDefaultTabEditor, "mnuRunDefaultTabEditor")
        Me.mnuRunDefaultTabEditor.Name = "mnuRunDefaultTabEditor"
        '
        'mnuRunDefaultTabWorkspace
        '
        Me.mnuRunDefaultTabWorkspace.Image = My.Resources.Resources.Table
        resources.ApplyResources(Me.mnuRunDefaultTabWorkspace, "mnuRunDefaultTabWorkspace")
        Me.mnuRunDefaultTabWorkspace.Name = "mnuRunDefaultTabWorkspace"
        '
        'mnuRunDefaultTabOutput
        '
        Me.mnuRunDefaultTabOutput.Image = My.Resources.Resources.AppWindow
        resources.ApplyResources(Me.mnuRunDefaultTabOutput, "mnuRunDefaultTabOutput")
        Me.mnuRunDefaultTabOutput.Name = "mnuRunDefaultTabOutput"
        '
        'mnuRunDefaultTabConsole
        '
        Me.mnuRunDefaultTabConsole.Image = My.Resources.Resources.FullScreen
        resources.ApplyResources(Me.mnuRunDefaultTabConsole, "mnuRunDefaultTabConsole")
        Me.mnuRunDefaultTabConsole.Name = "mnuRunDefaultTabConsole"
        '
        'mnuRunDefaultTabSep1
        '
        Me.mnuRunDefaultTabSep1.Name = "mnuRunDefaultTabSep1"
        resources.ApplyResources(Me.mnuRunDefaultTabSep1, "mnuRunDefaultTabSep1")
        '
        'mnuRunDefaultTabNone
        '
        Me.mnuRunDefaultTabNone.Name = "mnuRunDefaultTabNone"
        resources.ApplyResources(Me.mnuRunDefaultTabNone, "mnuRunDefaultTabNone")
        '
        'mnuRunSep2
        '
        Me.mnuRunSep2.Name = "mnuRunSep2"
        resources.ApplyResources(Me.mnuRunSep2, "mnuRunSep2")
        '
        'mnuRunReferences
        '
        Me.mnuRunReferences.Name = "mnuRunReferences"
        resources.ApplyResources(Me.mnuRunReferences, "mnuRunReferences")
        '
        'mnuRunNamespaces
        '
        Me.mnuRunNamespaces.Name = "mnuRunNamespaces"
        resources.ApplyResources(Me.mnuRunNamespaces, "mnuRunNamespaces")
        '
        'mnuRunCompilerOptions
        '
        Me.mnuRunCompilerOptions.Image = My.Resources.Resources.Properties
        resources.ApplyResources(Me.mnuRunCompilerOptions, "mnuRunCompilerOptions")
        Me.mnuRunCompilerOptions.Name = "mnuRunCompilerOptions"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsObjectBrowser, Me.mnuToolsSep1, Me.mnuToolsUnits, Me.mnuToolsUnitsManager, Me.mnuToolsSep2, Me.mnuToolsLockUnlock, Me.mnuToolsSecurity, Me.mnuToolsSep3, Me.mnuToolsOptions})
        Me.mnuTools.Name = "mnuTools"
        resources.ApplyResources(Me.mnuTools, "mnuTools")
        '
        'mnuToolsObjectBrowser
        '
        Me.mnuToolsObjectBrowser.Image = My.Resources.Resources.ObjectBroswer
        resources.ApplyResources(Me.mnuToolsObjectBrowser, "mnuToolsObjectBrowser")
        Me.mnuToolsObjectBrowser.Name = "mnuToolsObjectBrowser"
        '
        'mnuToolsSep1
        '
        Me.mnuToolsSep1.Name = "mnuToolsSep1"
        resources.ApplyResources(Me.mnuToolsSep1, "mnuToolsSep1")
        '
        'mnuToolsUnits
        '
        Me.mnuToolsUnits.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsUnitsUSEnglish, Me.mnuToolsUnitsMetric})
        Me.mnuToolsUnits.Name = "mnuToolsUnits"
        resources.ApplyResources(Me.mnuToolsUnits, "mnuToolsUnits")
        '
        'mnuToolsUnitsUSEnglish
        '
        Me.mnuToolsUnitsUSEnglish.Name = "mnuToolsUnitsUSEnglish"
        resources.ApplyResources(Me.mnuToolsUnitsUSEnglish, "mnuToolsUnitsUSEnglish")
        '
        'mnuToolsUnitsMetric
        '
        Me.mnuToolsUnitsMetric.Name = "mnuToolsUnitsMetric"
        resources.ApplyResources(Me.mnuToolsUnitsMetric, "mnuToolsUnitsMetric")
        '
        'mnuToolsUnitsManager
        '
        Me.mnuToolsUnitsManager.Image = My.Resources.Resources.Calculator
        resources.ApplyResources(Me.mnuToolsUnitsManager, "mnuToolsUnitsManager")
        Me.mnuToolsUnitsManager.Name = "mnuToolsUnitsManager"
        '
        'mnuToolsSep2
        '
        Me.mnuToolsSep2.Name = "mnuToolsSep2"
        resources.ApplyResources(Me.mnuToolsSep2, "mnuToolsSep2")
        '
        'mnuToolsLockUnlock
        '
        Me.mnuToolsLockUnlock.Image = My.Resources.Resources.base_lock_32
        resources.ApplyResources(Me.mnuToolsLockUnlock, "mnuToolsLockUnlock")
        Me.mnuToolsLockUnlock.Name = "mnuToolsLockUnlock"
        '
        'mnuToolsSecurity
        '
        Me.mnuToolsSecurity.Image = My.Resources.Resources.EntityDataModel_property_with_key_16x16
        resources.ApplyResources(Me.mnuToolsSecurity, "mnuToolsSecurity")
        Me.mnuToolsSecurity.Name = "mnuToolsSecurity"
        '
        'mnuToolsSep3
        '
        Me.mnuToolsSep3.Name = "mnuToolsSep3"
        resources.ApplyResources(Me.mnuToolsSep3, "mnuToolsSep3")
        '
        'mnuToolsOptions
        '
        Me.mnuToolsOptions.Image = My.Resources.Resources.Properties
        resources.ApplyResources(Me.mnuToolsOptions, "mnuToolsOptions")
        Me.mnuToolsOptions.Name = "mnuToolsOptions"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpViewHelp, Me.mnuHelpSep1, Me.mnuHelpReadMe, Me.mnuHelpLicense, Me.mnuHelpSep2, Me.mnuHelpMoreInfo, Me.mnuHelpSep3, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        resources.ApplyResources(Me.mnuHelp, "mnuHelp")
        '
        'mnuHelpViewHelp
        '
        Me.mnuHelpViewHelp.Image = My.Resources.Resources.Help
        resources.ApplyResources(Me.mnuHelpViewHelp, "mnuHelpViewHelp")
        Me.mnuHelpViewHelp.Name = "mnuHelpViewHelp"
        '
        'mnuHelpSep1
        '
        Me.mnuHelpSep1.Name = "mnuHelpSep1"
        resources.ApplyResources(Me.mnuHelpSep1, "mnuHelpSep1")
        '
        'mnuHelpReadMe
        '
        resources.ApplyResources(Me.mnuHelpReadMe, "mnuHelpReadMe")
        Me.mnuHelpReadMe.Name = "mnuHelpReadMe"
        '
        'mnuHelpLicense
        '
        Me.mnuHelpLicense.Name = "mnuHelpLicense"
        resources.ApplyResources(Me.mnuHelpLicense, "mnuHelpLicense")
        '
        'mnuHelpSep2
        '
        Me.mnuHelpSep2.Name = "mnuHelpSep2"
        resources.ApplyResources(Me.mnuHelpSep2, "mnuHelpSep2")
        '
        'mnuHelpMoreInfo
        '
        Me.mnuHelpMoreInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpMoreInfoMSHelpViewer, Me.mnuHelpMoreInfoMSDNVBLibrary, Me.mnuHelpMoreInfoMSDNDotNETLibrary})
        Me.mnuHelpMoreInfo.Name = "mnuHelpMoreInfo"
        resources.ApplyResources(Me.mnuHelpMoreInfo, "mnuHelpMoreInfo")
        '
        'mnuHelpMoreInfoMSHelpViewer
        '
        Me.mnuHelpMoreInfoMSHelpViewer.Name = "mnuHelpMoreInfoMSHelpViewer"
        resources.ApplyResources(Me.mnuHelpMoreInfoMSHelpViewer, "mnuHelpMoreInfoMSHelpViewer")
        '
        'mnuHelpMoreInfoMSDNVBLibrary
        '
        Me.mnuHelpMoreInfoMSDNVBLibrary.Name = "mnuHelpMoreInfoMSDNVBLibrary"
        resources.ApplyResources(Me.mnuHelpMoreInfoMSDNVBLibrary, "mnuHelpMoreInfoMSDNVBLibrary")
        '
        'mnuHelpMoreInfoMSDNDotNETLibrary
        '
        Me.mnuHelpMoreInfoMSDNDotNETLibrary.Name = "mnuHelpMoreInfoMSDNDotNETLibrary"
        resources.ApplyResources(Me.mnuHelpMoreInfoMSDNDotNETLibrary, "mnuHelpMoreInfoMSDNDotNETLibrary")
        '
        'mnuHelpSep3
        '
        Me.mnuHelpSep3.Name = "mnuHelpSep3"
        resources.ApplyResources(Me.mnuHelpSep3, "mnuHelpSep3")
        '
        'mnuHelpAbout
        '
        resources.ApplyResources(Me.mnuHelpAbout, "mnuHelpAbout")
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        '
        'tlbUI
        '
        Me.tlbUI.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbUI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFileCloseUpdate, Me.btnSepCloseUpdate, Me.btnFileNew, Me.btnFileOpen, Me.btnFileSave, Me.btnSep1, Me.btnFileQuickPrint, Me.btnSep2, Me.btnEditCut, Me.btnEditCopy, Me.btnEditPaste, Me.btnSep3, Me.btnEditUndo, Me.btnEditRedo, Me.btnSep4, Me.btnFormatUncomment, Me.btnFormatComment, Me.btnFormatOutdent, Me.btnFormatIndent, Me.btnSep5, Me.btnWorkspaceSelectCellType, Me.btnWorkspacePropertiesPane, Me.btnSep6, Me.btnRunStart, Me.btnSep7, Me.btnToolsObjectBrowser, Me.btnToolsUnitsManager, Me.btnSep8, Me.btnToolsOptions})
        resources.ApplyResources(Me.tlbUI, "tlbUI")
        Me.tlbUI.Name = "tlbUI"
        '
        'btnFileCloseUpdate
        '
        Me.btnFileCloseUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFileCloseUpdate.Image = My.Resources.Resources.Output
        resources.ApplyResources(Me.btnFileCloseUpdate, "btnFileCloseUpdate")
        Me.btnFileCloseUpdate.Name = "btnFileCloseUpdate"
        '
        'btnSepCloseUpdate
        '
        Me.btnSepCloseUpdate.Name = "btnSepCloseUpdate"
        resources.ApplyResources(Me.btnSepCloseUpdate, "btnSepCloseUpdate")
        '
        'btnFileNew
        '
        Me.btnFileNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFileNew.Image = My.Resources.Resources.NewDocument
        resources.ApplyResources(Me.btnFileNew, "btnFileNew")
        Me.btnFileNew.Name = "btnFileNew"
        '
        'btnFileOpen
        '
        Me.btnFileOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFileOpen.Image = My.Resources.Resources.openfolder_24
        resources.ApplyResources(Me.btnFileOpen, "btnFileOpen")
        Me.btnFileOpen.Name = "btnFileOpen"
        '
        'btnFileSave
        '
        Me.btnFileSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFileSave.Image = My.Resources.Resources.Save
        resources.ApplyResources(Me.btnFileSave, "btnFileSave")
        Me.btnFileSave.Name = "btnFileSave"
        '
        'btnSep1
        '
        Me.btnSep1.Name = "btnSep1"
        resources.ApplyResources(Me.btnSep1, "btnSep1")
        '
        'btnFileQuickPrint
        '
        Me.btnFileQuickPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFileQuickPrint.Image = My.Resources.Resources.Print
        resources.ApplyResources(Me.btnFileQuickPrint, "btnFileQuickPrint")
        Me.btnFileQuickPrint.Name = "btnFileQuickPrint"
        '
        'btnSep2
        '
        Me.btnSep2.Name = "btnSep2"
        resources.ApplyResources(Me.btnSep2, "btnSep2")
        '
        'btnEditCut
        '
        Me.btnEditCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditCut.Image = My.Resources.Resources.Cut
        resources.ApplyResources(Me.btnEditCut, "btnEditCut")
        Me.btnEditCut.Name = "btnEditCut"
        '
        'btnEditCopy
        '
        Me.btnEditCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditCopy.Image = My.Resources.Resources.Copy
        resources.ApplyResources(Me.btnEditCopy, "btnEditCopy")
        Me.btnEditCopy.Name = "btnEditCopy"
        '
        'btnEditPaste
        '
        Me.btnEditPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditPaste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEditPasteCellFormattedText, Me.btnEditPasteCellTextValues, Me.btnEditPasteCellProperties, Me.btnEditPasteSep1, Me.btnEditPasteSelect})
        Me.btnEditPaste.Image = My.Resources.Resources.Paste
        resources.ApplyResources(Me.btnEditPaste, "btnEditPaste")
        Me.btnEditPaste.Name = "btnEditPaste"
        '
        'btnEditPasteCellFormattedText
        '
        Me.btnEditPasteCellFormattedText.Name = "btnEditPasteCellFormattedText"
        resources.ApplyResources(Me.btnEditPasteCellFormattedText, "btnEditPasteCellFormattedText")
        '
        'btnEditPasteCellTextValues
        '
        Me.btnEditPasteCellTextValues.Name = "btnEditPasteCellTextValues"
        resources.ApplyResources(Me.btnEditPasteCellTextValues, "btnEditPasteCellTextValues")
        '
        'btnEditPasteCellProperties
        '
        Me.btnEditPasteCellProperties.Name = "btnEditPasteCellProperties"
        resources.ApplyResources(Me.btnEditPasteCellProperties, "btnEditPasteCellProperties")
        '
        'btnEditPasteSep1
        '
        Me.btnEditPasteSep1.Name = "btnEditPasteSep1"
        resources.ApplyResources(Me.btnEditPasteSep1, "btnEditPasteSep1")
        '
        'btnEditPasteSelect
        '
        Me.btnEditPasteSelect.Name = "btnEditPasteSelect"
        resources.ApplyResources(Me.btnEditPasteSelect, "btnEditPasteSelect")
        '
        'btnSep3
        '
        Me.btnSep3.Name = "btnSep3"
        resources.ApplyResources(Me.btnSep3, "btnSep3")
        '
        'btnEditUndo
        '
        Me.btnEditUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditUndo.Image = My.Resources.Resources.Edit_Undo
        resources.ApplyResources(Me.btnEditUndo, "btnEditUndo")
        Me.btnEditUndo.Name = "btnEditUndo"
        '
        'btnEditRedo
        '
        Me.btnEditRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditRedo.Image = My.Resources.Resources.Edit_Redo
        resources.ApplyResources(Me.btnEditRedo, "btnEditRedo")
        Me.btnEditRedo.Name = "btnEditRedo"
        '
        'btnSep4
        '
        Me.btnSep4.Name = "btnSep4"
        resources.ApplyResources(Me.btnSep4, "btnSep4")
        '
        'btnFormatUncomment
        '
        Me.btnFormatUncomment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFormatUncomment.Image = My.Resources.Resources.DoubleLeftArrow
        resources.ApplyResources(Me.btnFormatUncomment, "btnFormatUncomment")
        Me.btnFormatUncomment.Name = "btnFormatUncomment"
        '
        'btnFormatComment
        '
        Me.btnFormatComment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFormatComment.Image = My.Resources.Resources.DoubleRightArrow
        resources.ApplyResources(Me.btnFormatComment, "btnFormatComment")
        Me.btnFormatComment.Name = "btnFormatComment"
        '
        'btnFormatOutdent
        '
        Me.btnFormatOutdent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFormatOutdent.Image = My.Resources.Resources.Outdent
        resources.ApplyResources(Me.btnFormatOutdent, "btnFormatOutdent")
        Me.btnFormatOutdent.Name = "btnFormatOutdent"
        '
        'btnFormatIndent
        '
        Me.btnFormatIndent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFormatIndent.Image = My.Resources.Resources.Indent
        resources.ApplyResources(Me.btnFormatIndent, "btnFormatIndent")
        Me.btnFormatIndent.Name = "btnFormatIndent"
        '
        'btnSep5
        '
        Me.btnSep5.Name = "btnSep5"
        resources.ApplyResources(Me.btnSep5, "btnSep5")
        '
        'btnWorkspaceSelectCellType
        '
        Me.btnWorkspaceSelectCellType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnWorkspaceSelectCellType.Image = My.Resources.Resources.Control_Button
        resources.ApplyResources(Me.btnWorkspaceSelectCellType, "btnWorkspaceSelectCellType")
        Me.btnWorkspaceSelectCellType.Name = "btnWorkspaceSelectCellType"
        '
        'btnWorkspacePropertiesPane
        '
        Me.btnWorkspacePropertiesPane.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnWorkspacePropertiesPane.Image = My.Resources.Resources.Table1
        resources.ApplyResources(Me.btnWorkspacePropertiesPane, "btnWorkspacePropertiesPane")
        Me.btnWorkspacePropertiesPane.Name = "btnWorkspacePropertiesPane"
        '
        'btnSep6
        '
        Me.btnSep6.Name = "btnSep6"
        resources.ApplyResources(Me.btnSep6, "btnSep6")
        '
        'btnRunStart
        '
        Me.btnRunStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRunStart.Image = My.Resources.Resources.FormRun
        resources.ApplyResources(Me.btnRunStart, "btnRunStart")
        Me.btnRunStart.Name = "btnRunStart"
        '
        'btnSep7
        '
        Me.btnSep7.Name = "btnSep7"
        resources.ApplyResources(Me.btnSep7, "btnSep7")
        '
        'btnToolsObjectBrowser
        '
        Me.btnToolsObjectBrowser.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnToolsObjectBrowser.Image = My.Resources.Resources.ObjectBroswer
        resources.ApplyResources(Me.btnToolsObjectBrowser, "btnToolsObjectBrowser")
        Me.btnToolsObjectBrowser.Name = "btnToolsObjectBrowser"
        '
        'btnToolsUnitsManager
        '
        Me.btnToolsUnitsManager.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnToolsUnitsManager.Image = My.Resources.Resources.Calculator
        resources.ApplyResources(Me.btnToolsUnitsManager, "btnToolsUnitsManager")
        Me.btnToolsUnitsManager.Name = "btnToolsUnitsManager"
        '
        'btnSep8
        '
        Me.btnSep8.Name = "btnSep8"
        resources.ApplyResources(Me.btnSep8, "btnSep8")
        '
        'btnToolsOptions
        '
        Me.btnToolsOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnToolsOptions.Image = My.Resources.Resources.Properties
        resources.ApplyResources(Me.btnToolsOptions, "btnToolsOptions")
        Me.btnToolsOptions.Name = "btnToolsOptions"
        '
        'stbUI
        '
        Me.stbUI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stbFilename, Me.stbMetrics, Me.stbStatus, Me.stbPercent, Me.stbUnits, Me.stbCompiler, Me.stbUILock})
        resources.ApplyResources(Me.stbUI, "stbUI")
        Me.stbUI.Name = "stbUI"
        Me.stbUI.ShowItemToolTips = True
        '
        'stbFilename
        '
        Me.stbFilename.AutoToolTip = True
        Me.stbFilename.Name = "stbFilename"
        resources.ApplyResources(Me.stbFilename, "stbFilename")
        Me.stbFilename.Spring = True
        '
        'stbMetrics
        '
        Me.stbMetrics.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stbMetrics.Name = "stbMetrics"
        resources.ApplyResources(Me.stbMetrics, "stbMetrics")
        '
        'stbStatus
        '
        Me.stbStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stbStatus.Name = "stbStatus"
        resources.ApplyResources(Me.stbStatus, "stbStatus")
        '
        'stbPercent
        '
        Me.stbPercent.Name = "stbPercent"
        resources.ApplyResources(Me.stbPercent, "stbPercent")
        '
        'stbUnits
        '
        Me.stbUnits.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stbUnits.Name = "stbUnits"
        resources.ApplyResources(Me.stbUnits, "stbUnits")
        '
        'stbCompiler
        '
        Me.stbCompiler.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stbCompiler.Name = "stbCompiler"
        resources.ApplyResources(Me.stbCompiler, "stbCompiler")
        '
        'stbUILock
        '
        Me.stbUILock.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stbUILock.Image = My.Resources.Resources.base_lock_32
        Me.stbUILock.Name = "stbUILock"
        resources.ApplyResources(Me.stbUILock, "stbUILock")
        '
        'tmrUI
        '
        Me.tmrUI.Enabled = True
        Me.tmrUI.Interval = 500
        '
        'tlbFind
        '
        Me.tlbFind.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbFind.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFind, Me.txtFind, Me.btnFindNext, Me.ToolStripSeparator1, Me.btnFindReplace, Me.tlbFindSep1, Me.lblSubs, Me.cmbSubs})
        resources.ApplyResources(Me.tlbFind, "tlbFind")
        Me.tlbFind.Name = "tlbFind"
        '
        'lblFind
        '
        Me.lblFind.Name = "lblFind"
        resources.ApplyResources(Me.lblFind, "lblFind")
        '
        'txtFind
        '
        resources.ApplyResources(Me.txtFind, "txtFind")
        Me.txtFind.Name = "txtFind"
        '
        'btnFindNext
        '
        Me.btnFindNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFindNext.Image = My.Resources.Resources.GoLtr
        resources.ApplyResources(Me.btnFindNext, "btnFindNext")
        Me.btnFindNext.Name = "btnFindNext"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'btnFindReplace
        '
        Me.btnFindReplace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFindReplace.Image = My.Resources.Resources.FindNext_VS
        resources.ApplyResources(Me.btnFindReplace, "btnFindReplace")
        Me.btnFindReplace.Name = "btnFindReplace"
        '
        'tlbFindSep1
        '
        Me.tlbFindSep1.Name = "tlbFindSep1"
        resources.ApplyResources(Me.tlbFindSep1, "tlbFindSep1")
        '
        'lblSubs
        '
        Me.lblSubs.Name = "lblSubs"
        resources.ApplyResources(Me.lblSubs, "lblSubs")
        '
        'cmbSubs
        '
        Me.cmbSubs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubs.DropDownWidth = 200
        Me.cmbSubs.Name = "cmbSubs"
        resources.ApplyResources(Me.cmbSubs, "cmbSubs")
        '
        'mnuPopup
        '
        Me.mnuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopupCut, Me.mnuPopupCopy, Me.mnuPopupPaste, Me.mnuPopupPasteSpecial, Me.mnuPopupDelete, Me.mnuPopupSep1, Me.mnuPopupSelectAll, Me.mnuPopupSepSpecial, Me.mnuPopupConvertTo})
        Me.mnuPopup.Name = "mnuPopupEdit"
        resources.ApplyResources(Me.mnuPopup, "mnuPopup")
        '
        'mnuPopupCut
        '
        Me.mnuPopupCut.Image = My.Resources.Resources.Cut
        resources.ApplyResources(Me.mnuPopupCut, "mnuPopupCut")
        Me.mnuPopupCut.Name = "mnuPopupCut"
        '
        'mnuPopupCopy
        '
        Me.mnuPopupCopy.Image = My.Resources.Resources.Copy
        resources.ApplyResources(Me.mnuPopupCopy, "mnuPopupCopy")
        Me.mnuPopupCopy.Name = "mnuPopupCopy"
        '
        'mnuPopupPaste
        '
        Me.mnuPopupPaste.Image = My.Resources.Resources.Paste
        resources.ApplyResources(Me.mnuPopupPaste, "mnuPopupPaste")
        Me.mnuPopupPaste.Name = "mnuPopupPaste"
        '
        'mnuPopupPasteSpecial
        '
        Me.mnuPopupPasteSpecial.Name = "mnuPopupPasteSpecial"
        resources.ApplyResources(Me.mnuPopupPasteSpecial, "mnuPopupPasteSpecial")
        '
        'mnuPopupDelete
        '
        Me.mnuPopupDelete.Image = My.Resources.Resources.Delete
        resources.ApplyResources(Me.mnuPopupDelete, "mnuPopupDelete")
        Me.mnuPopupDelete.Name = "mnuPopupDelete"
        '
        'mnuPopupSep1
        '
        Me.mnuPopupSep1.Name = "mnuPopupSep1"
        resources.ApplyResources(Me.mnuPopupSep1, "mnuPopupSep1")
        '
        'mnuPopupSelectAll
        '
        Me.mnuPopupSelectAll.Name = "mnuPopupSelectAll"
        resources.ApplyResources(Me.mnuPopupSelectAll, "mnuPopupSelectAll")
        '
        'mnuPopupSepSpecial
        '
        Me.mnuPopupSepSpecial.Name = "mnuPopupSepSpecial"
        resources.ApplyResources(Me.mnuPopupSepSpecial, "mnuPopupSepSpecial")
        '
        'mnuPopupConvertTo
        '
        Me.mnuPopupConvertTo.Name = "mnuPopupConvertTo"
        resources.ApplyResources(Me.mnuPopupConvertTo, "mnuPopupConvertTo")
        '
        'pnlUI
        '
        Me.pnlUI.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pnlUI.Controls.Add(Me.tabUI)
        resources.ApplyResources(Me.pnlUI, "pnlUI")
        Me.pnlUI.Name = "pnlUI"
        '
        'tabUI
        '
        Me.tabUI.Controls.Add(Me.tabEditor)
        Me.tabUI.Controls.Add(Me.tabWorkspace)
        Me.tabUI.Controls.Add(Me.tabOutput)
        Me.tabUI.Controls.Add(Me.tabConsole)
        resources.ApplyResources(Me.tabUI, "tabUI")
        Me.tabUI.Name = "tabUI"
        Me.tabUI.SelectedIndex = 0
        '
        'tabEditor
        '
        resources.ApplyResources(Me.tabEditor, "tabEditor")
        Me.tabEditor.Name = "tabEditor"
        Me.tabEditor.UseVisualStyleBackColor = True
        '
        'tabWorkspace
        '
        Me.tabWorkspace.Controls.Add(Me.spltWorkspace)
        resources.ApplyResources(Me.tabWorkspace, "tabWorkspace")
        Me.tabWorkspace.Name = "tabWorkspace"
        Me.tabWorkspace.UseVisualStyleBackColor = True
        '
        'spltWorkspace
        '
        resources.ApplyResources(Me.spltWorkspace, "spltWorkspace")
        Me.spltWorkspace.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.spltWorkspace.Name = "spltWorkspace"
        '
        'spltWorkspace.Panel2
        '
        Me.spltWorkspace.Panel2.Controls.Add(Me.pnlPropertyGrid)
        '
        'pnlPropertyGrid
        '
        Me.pnlPropertyGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPropertyGrid.Controls.Add(Me.lnkSheetDesign)
        Me.pnlPropertyGrid.Controls.Add(Me.lnkSheetRun)
        Me.pnlPropertyGrid.Controls.Add(Me.ppgWorkspace)
        Me.pnlPropertyGrid.Controls.Add(Me.pnlControl)
        resources.ApplyResources(Me.pnlPropertyGrid, "pnlPropertyGrid")
        Me.pnlPropertyGrid.Name = "pnlPropertyGrid"
        '
        'lnkSheetDesign
        '
        resources.ApplyResources(Me.lnkSheetDesign, "lnkSheetDesign")
        Me.lnkSheetDesign.BackColor = System.Drawing.SystemColors.Control
        Me.lnkSheetDesign.Name = "lnkSheetDesign"
        Me.lnkSheetDesign.TabStop = True
        '
        'lnkSheetRun
        '
        resources.ApplyResources(Me.lnkSheetRun, "lnkSheetRun")
        Me.lnkSheetRun.BackColor = System.Drawing.SystemColors.Control
        Me.lnkSheetRun.Name = "lnkSheetRun"
        Me.lnkSheetRun.TabStop = True
        '
        'ppgWorkspace
        '
        resources.ApplyResources(Me.ppgWorkspace, "ppgWorkspace")
        Me.ppgWorkspace.Name = "ppgWorkspace"
        '
        'pnlControl
        '
        Me.pnlControl.BackColor = System.Drawing.SystemColors.Control
        Me.pnlControl.Controls.Add(Me.cmdHideProperties)
        Me.pnlControl.Controls.Add(Me.lblHidePropertiesPane)
        Me.pnlControl.Controls.Add(Me.lblCurrentObjects)
        Me.pnlControl.Controls.Add(Me.lnkCells)
        Me.pnlControl.Controls.Add(Me.txtObjectName)
        Me.pnlControl.Controls.Add(Me.lnkRows)
        Me.pnlControl.Controls.Add(Me.lnkCols)
        Me.pnlControl.Controls.Add(Me.lnkSheet)
        resources.ApplyResources(Me.pnlControl, "pnlControl")
        Me.pnlControl.Name = "pnlControl"
        '
        'cmdHideProperties
        '
        resources.ApplyResources(Me.cmdHideProperties, "cmdHideProperties")
        Me.cmdHideProperties.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdHideProperties.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdHideProperties.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdHideProperties.Image = My.Resources.Resources.RightArrowLong_Grey_16x16_72
        Me.cmdHideProperties.Name = "cmdHideProperties"
        Me.cmdHideProperties.TabStop = False
        Me.cmdHideProperties.UseVisualStyleBackColor = True
        '
        'lblHidePropertiesPane
        '
        resources.ApplyResources(Me.lblHidePropertiesPane, "lblHidePropertiesPane")
        Me.lblHidePropertiesPane.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHidePropertiesPane.Name = "lblHidePropertiesPane"
        '
        'lblCurrentObjects
        '
        resources.ApplyResources(Me.lblCurrentObjects, "lblCurrentObjects")
        Me.lblCurrentObjects.AutoEllipsis = True
        Me.lblCurrentObjects.Name = "lblCurrentObjects"
        '
        'lnkCells
        '
        resources.ApplyResources(Me.lnkCells, "lnkCells")
        Me.lnkCells.Name = "lnkCells"
        Me.lnkCells.TabStop = True
        '
        'txtObjectName
        '
        resources.ApplyResources(Me.txtObjectName, "txtObjectName")
        Me.txtObjectName.Name = "txtObjectName"
        Me.txtObjectName.ReadOnly = True
        '
        'lnkRows
        '
        resources.ApplyResources(Me.lnkRows, "lnkRows")
        Me.lnkRows.Name = "lnkRows"
        Me.lnkRows.TabStop = True
        '
        'lnkCols
        '
        resources.ApplyResources(Me.lnkCols, "lnkCols")
        Me.lnkCols.Name = "lnkCols"
        Me.lnkCols.TabStop = True
        '
        'lnkSheet
        '
        resources.ApplyResources(Me.lnkSheet, "lnkSheet")
        Me.lnkSheet.Name = "lnkSheet"
        Me.lnkSheet.TabStop = True
        '
        'tabOutput
        '
        resources.ApplyResources(Me.tabOutput, "tabOutput")
        Me.tabOutput.Name = "tabOutput"
        Me.tabOutput.UseVisualStyleBackColor = True
        '
        'tabConsole
        '
        resources.ApplyResources(Me.tabConsole, "tabConsole")
        Me.tabConsole.Name = "tabConsole"
        Me.tabConsole.UseVisualStyleBackColor = True
        '
        'MainUI
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlUI)
        Me.Controls.Add(Me.tlbFind)
        Me.Controls.Add(Me.stbUI)
        Me.Controls.Add(Me.tlbUI)
        Me.Controls.Add(Me.mnuUI)
        Me.MainMenuStrip = Me.mnuUI
        Me.Name = "MainUI"
        Me.mnuUI.ResumeLayout(False)
        Me.mnuUI.PerformLayout()
        Me.tlbUI.ResumeLayout(False)
        Me.tlbUI.PerformLayout()
        Me.stbUI.ResumeLayout(False)
        Me.stbUI.PerformLayout()
        Me.tlbFind.ResumeLayout(False)
        Me.tlbFind.PerformLayout()
        Me.mnuPopup.ResumeLayout(False)
        Me.pnlUI.ResumeLayout(False)
        Me.tabUI.ResumeLayout(False)
        Me.tabWorkspace.ResumeLayout(False)
        Me.spltWorkspace.Panel2.ResumeLayout(False)
        CType(Me.spltWorkspace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltWorkspace.ResumeLayout(False)
        Me.pnlPropertyGrid.ResumeLayout(False)
        Me.pnlPropertyGrid.PerformLayout()
        Me.pnlControl.ResumeLayout(False)
        Me.pnlControl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
