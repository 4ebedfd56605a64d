Imports TelreTro.QVB.Common.Security
Imports TelreTro.QVB.Common.SheetModel
Imports TelreTro.QVB.Common.Settings
Imports System.Diagnostics.CodeAnalysis
Imports System.Globalization

Namespace FileManager

''' <summary>
''' Turns a QVB project into named tables inside a DataStoreManager and rebuilds the project objects
''' from those tables. The project is the code text, compiler settings and references, plus the UI
''' settings and sheet workspace when they are present. Pack writes the tables in a fixed order and
''' seals them with an encrypted content hash. Unpack reads the same tables in the same order and
''' checks the hash. ClearMemory discards the loaded state and blocks further use. The three scratch
''' collections below only have meaning while a Pack or Unpack is running.
''' </summary>
Public Class DataFile
#Region "Private Constants"
  ''' <summary>
  ''' Key for every Crypto.EncryptText and DecryptText call in this class: the file keys and the
  ''' content hash. Pack and Unpack must use the same value, or saved files fail to decrypt or fail
  ''' the hash check.
  ''' </summary>
  Private Const DATAFILE_KEY As String = "<datafile-key>"
  ''' <summary>
  ''' Written into FileInfo as FileFormatVersion by SaveFileInfo. GetFileInfo reads back whatever
  ''' the file holds, or "(Unknown)" when the entry is missing.
  ''' </summary>
  Private Const DATAFILE_VERSION As String = "1.0"
  ''' <summary>
  ''' Table names in the data store. Each Save and Get pair must use the same name. Most readers
  ''' call IsTable first, so a file without a table falls back to defaults instead of failing.
  ''' </summary>
  Private Const TABLE_FILEINFO As String = "FileInfo"
  Private Const TABLE_CODETABLE As String = "CodeTable"
  Private Const TABLE_COMPILERSETTINGS As String = "CompilerSettings"
  Private Const TABLE_REFERENCEDASSEMBLIES As String = "ReferencedAssemblies"
  Private Const TABLE_UISETTINGS As String = "UISettings"
  Private Const TABLE_PROJECTSETTINGS As String = "ProjectSettings"
  Private Const TABLE_WORKSPACESETTINGS As String = "WorkspaceSettings"
  Private Const TABLE_UNITSMANAGERSETTINGS As String = "UnitsManagerSettings"
  Private Const TABLE_SHEET As String = "Sheet"
  Private Const TABLE_COLUMNS As String = "Columns"
  Private Const TABLE_ROWS As String = "Rows"
  Private Const TABLE_CELLS As String = "Cells"
  Private Const TABLE_CELLIMAGES As String = "CellImages"
  Private Const TABLE_CELLVALIDATIONRULES As String = "CellValidationRules"
  Private Const TABLE_CELLVALIDATIONRULESENTRIES As String = "CellValidationRulesEntries"
  ''' <summary>
  ''' Number of values saved per cell record, at save positions 0 to 27. Read arrays have one extra
  ''' slot because position 0 of a record returned by ReadRecord holds its key, so saved position n
  ''' is read at n + 1. For example, Name is saved in fields(18) and read from recordFields(19).
  ''' </summary>
  Private Const FIELDCOUNT_CELLS As Integer = 28
  ''' <summary>
  ''' Units records hold five values plus IsSpecial when saved. As with cells, read positions are
  ''' shifted up by one because slot 0 holds the key.
  ''' </summary>
  Private Const FIELDCOUNT_UNITS As Integer = 6
#End Region
#Region "Private Fields"
  ''' <summary>
  ''' Cache of property states keyed by "TypeName.PropertyName". Pack and Unpack recreate it, so
  ''' states from an earlier run are never reused.
  ''' </summary>
  Private mPropertyStates As New Dictionary(Of String, DataStorePropertyState)
  ''' <summary>
  ''' Locations of cells that carry a picture. SaveCells or FillCells collects them, and SaveImages
  ''' or FillImages consumes them, so the cell pass must always run first.
  ''' </summary>
  Private mCellImages As New List(Of String)
  ''' <summary>
  ''' Locations of cells that carry validation rules. They are collected during the cell pass and
  ''' consumed by SaveValidationRules or FillValidationRules.
  ''' </summary>
  Private mCellValidationRules As New List(Of String)

  Private _FileName As String = ""
  ''' <summary>
  ''' Pack replaces this with a new instance, so rows loaded earlier never mix into a new pack.
  ''' </summary>
  Private _DataStoreManager As New DataStoreManager
  ''' <summary>
  ''' Must already hold an object before Pack, from SetFileInfo or an earlier Unpack, because
  ''' SaveFileInfo writes into its properties instead of creating one.
  ''' </summary>
  Private _FileInfo As DataFileInfo                      '' Set immediately after expand.
  '### QVB object state and managed only by datafile
  Private _DataObjects As New DataFileQVBObjects         '' Auto created, not set by owner
  Private _UIObjects As New DatFileUIObjects             '' Auto created, not set by owner
  ''' <summary>
  ''' ClearMemory sets this to False. After that, both Pack and Unpack throw a QVBException.
  ''' </summary>
  Private _OKToUse As Boolean = True
#End Region
#Region "Properites"
  '### Store file name here also to keep with data values.
  Public Property FileName() As String
    Get
      Return _FileName
    End Get
    Set(ByVal value As String)
      _FileName = value
    End Set
  End Property
  'Stores all workspace and saved data in name/value pairs.
  Public Property DataStoreManager() As DataStoreManager
    Get
      Return _DataStoreManager
    End Get
    Set(ByVal value As DataStoreManager)
      _DataStoreManager = value
    End Set
  End Property
  '### Object Model
  Public ReadOnly Property FileInfo() As DataFileInfo
    Get
      Return _FileInfo
    End Get
  End Property
  Public ReadOnly Property DataObjects() As DataFileQVBObjects
    Get
      Return _DataObjects
    End Get
  End Property
  Public ReadOnly Property UIObjects() As DatFileUIObjects
    Get
      Return _UIObjects
    End Get
  End Property
  Public ReadOnly Property OkToUse() As Boolean
    Get
      Return _OKToUse
    End Get
  End Property
#End Region
#Region "Public Methods"
  ''' <summary>
  ''' Supplies the DataFileInfo that SaveFileInfo fills during Pack. Unpack replaces it with the
  ''' values read from the store.
  ''' </summary>
  Public Sub SetFileInfo(ByVal fileInfo As DataFileInfo)
    _FileInfo = fileInfo
  End Sub
  ''' <summary>
  ''' Builds a brand-new store in a fixed order. First come file info, code text, compiler settings
  ''' and references. Then project, workspace and units settings are added when uiObjects is given,
  ''' and the sheet tables too when the workspace is to be saved. Last comes the hash. When
  ''' uiObjects is Nothing, only the code-side tables are written and IncludesUIObjects is stored as
  ''' False.
  ''' </summary>
  Public Sub Pack(ByVal assemblyInfo As AssemblyInfo, ByVal fileName As String, ByVal fileDataObjects As DataFileQVBObjects, ByVal uiObjects As DatFileUIObjects)
    '### QVB source code and settings

    If fileDataObjects Is Nothing Then
      ' The code-side objects are required. Their code text, settings and references are always
      ' written.
      Throw New ArgumentNullException("fileDataObjects")
    End If
    If uiObjects Is Nothing Then
      uiObjects = Nothing
    End If
    ' A DataFile emptied by ClearMemory cannot be packed again. A new instance has to be created.
    If Not OkToUse Then
      Throw New QVBException("Data file memory has been cleared.  You must recreate the data file to use again.")
    End If

    '### Ensure new data storage object.
    Me.DataStoreManager = New DataStoreManager
    mPropertyStates = New Dictionary(Of String, DataStorePropertyState)
    mCellImages = New List(Of String)
    mCellValidationRules = New List(Of String)
    _DataObjects = fileDataObjects

    '### Set flags to help save state
    Dim includesUIObjects As Boolean = False
    Dim includesWorkspace As Boolean = False
    Dim openInUIOnly As Boolean = False
    If uiObjects IsNot Nothing Then
      _UIObjects = uiObjects
      includesUIObjects = True
      ' The sheet is only saved when the workspace settings ask for it. For example, SaveWorkspace
      ' False gives IncludesWorkspace False, and Unpack then skips filling the sheet even when a
      ' sheet is passed in.
      If uiObjects.WorkspaceSettings IsNot Nothing AndAlso uiObjects.WorkspaceSettings.SaveWorkspace Then
        includesWorkspace = True
      End If
      If uiObjects.ProjectSettings IsNot Nothing Then
        ' The OpenInUIOnly flag is copied from the project settings into the file info, where
        ' OpenInUIOnly() can read it without a full unpack.
        openInUIOnly = uiObjects.ProjectSettings.OpenInUIOnly
      End If
    End If

    '### Save file info values.
    SaveFileInfo(assemblyInfo, fileName, fileDataObjects.SignatureSettings, includesUIObjects, includesWorkspace, openInUIOnly)

    '### Save the code text.
    SaveCodeText(fileDataObjects.CodeText)

    '### Save whatever settings are available.
    SaveCompilerSettings(fileDataObjects.CompilerSettings)

    '### Save the currently referenced assemblies.
    SaveReferences(fileDataObjects.ReferencedAssemblies)

    '### if no UI objects are passed in, then don't save.
    If includesUIObjects Then

      ''### Save the general UI project settings
      SaveProjectSettings(uiObjects.ProjectSettings)
      ' Each of these Save methods returns early when its settings object is Nothing, so a partial
      ' UI object set still packs.
      SaveWorkspaceSettings(uiObjects.WorkspaceSettings)
      SaveUnitsManagerSettings(uiObjects.UnitsManagerSettings)
      If includesWorkspace Then
        ' The sheet tables are written in this order on purpose. SaveCells fills mCellImages and
        ' mCellValidationRules, and the two calls after it read those lists.
        SaveSheet(uiObjects.Sheet)
        SaveColumnsAndRows(uiObjects.Sheet)
        SaveCells(uiObjects.Sheet)
        SaveImages(uiObjects.Sheet)
        SaveValidationRules(uiObjects.Sheet)
      End If
    End If

    '### Save security hash to DataStoreManager
    Dim fileHash As String = Me.DataStoreManager.GetHash()
    ' The hash covers the store as it stands after every other table has been written, before the
    ' hash entry itself is added. It is stored encrypted under DATAFILE_KEY.
    SaveHash(fileHash)

    '### Clean up
    Me.DataStoreManager.DataStore.AcceptChanges()
    ' The scratch collections are dropped after packing. SaveCells would throw if called outside
    ' Pack, and SaveImages or SaveValidationRules would do nothing.
    mPropertyStates = Nothing
    mCellImages = Nothing
    mCellValidationRules = Nothing
  End Sub
  ''' <summary>
  ''' Loads the file without a target sheet. Settings are read, but cell data is never filled even
  ''' when the file includes a workspace.
  ''' </summary>
  Public Sub Unpack()
    Unpack(Nothing)
  End Sub
  ''' <summary>
  ''' Rebuilds the data objects from the current DataStoreManager in the same order Pack wrote them,
  ''' then verifies the stored hash. The store must already be loaded by the caller. Every failure
  ''' reaches the caller as a QVBException.
  ''' </summary>
  Public Sub Unpack(ByVal sheet As Sheet)
    '#### Fill data file objects from data source.  Check hash values.
    Try
      If Not OkToUse Then
        ' The same cleared-memory guard as in Pack.
        Throw New QVBException(My.Resources.ErrorDataFileCleared)
      End If
      mPropertyStates = New Dictionary(Of String, DataStorePropertyState)
      mCellImages = New List(Of String)
      mCellValidationRules = New List(Of String)
      ' _DataObjects is always replaced. _UIObjects is only replaced when the file includes UI
      ' objects; otherwise it keeps whatever it held before.
      _DataObjects = New DataFileQVBObjects

      '### Get file info.
      _FileInfo = GetFileInfo()

      'Get QVB information values.
      _DataObjects.CodeText = GetCodeText()
      ' Nothing when the file has no CompilerSettings table.
      _DataObjects.CompilerSettings = GetCompilerSettings()
      ' Receives Nothing when the file lists zero references; see GetReferences.
      _DataObjects.SetReferencedAssemblies(GetReferences())

      ' IncludesUIObjects comes from the file info just read, so a file packed without UI objects
      ' never touches the UI tables.
      If FileInfo.IncludesUIObjects Then
        _UIObjects = New DatFileUIObjects
        _UIObjects.ProjectSettings = GetProjectSettings()
        _UIObjects.WorkspaceSettings = GetWorkspaceSettings()
        _UIObjects.UnitsManagerSettings = GetUnitsManagerSettings()

        ' The sheet must be a newly created Sheet. It is filled in place, and only its existing
        ' columns, rows and cells receive values.
        If FileInfo.IncludesWorkspace AndAlso sheet IsNot Nothing Then
          'Fill uninitialized sheet object;  the sheet holds all column, row and individual cell settings.
          FillSheet(sheet)
          FillColumnsAndRows(sheet)
          ' FillCells must run before FillImages and FillValidationRules, because it builds the
          ' location lists those two read.
          FillCells(sheet)
          FillImages(sheet)
          FillValidationRules(sheet)

          _UIObjects.Sheet = sheet
        End If
      End If

      '### Check the file hash
      Dim fileHash As String = GetHash()
      ' Recomputes the hash over the loaded store and compares it with the decrypted stored hash.
      ' The check is only enforced when Packed is True. A missing Packed entry reads as "False"
      ' and skips it.
      Dim hashInfo As String = DataStoreManager().GetHash
      If FileInfo.Packed AndAlso fileHash <> hashInfo Then
        Throw New QVBException("File Hash Error: Possible tampering or file corruption.")
      End If
    Catch qvbEx As QVBException
      ' QVBExceptions, such as the cleared-memory or hash errors, are rethrown unchanged. Any
      ' other failure, such as a bad cast, enum parse or missing record, is wrapped with a format
      ' hint appended.
      Throw
    Catch ex As Exception
      Throw New QVBException(ex.Message & vbCrLf & vbCrLf & _
                             "File may be in wrong format, corrupted, or may have been altered.")
    End Try
  End Sub
  ''' <summary>
  ''' Replaces the store, the scratch collections and the UI objects with empty instances, then
  ''' blocks further Pack and Unpack calls through _OKToUse.
  ''' </summary>
  Public Sub ClearMemory()
    '### Use this when done viewing file information to ensure sensitive data is cleared from memory.
    Me.DataStoreManager = New DataStoreManager
    mPropertyStates = New Dictionary(Of String, DataStorePropertyState)
    mCellImages = New List(Of String)
    mCellValidationRules = New List(Of String)
    _UIObjects = New DatFileUIObjects
    _OKToUse = False
  End Sub
#End Region
#Region "Private Methods - Load"
  ''' <summary>
  ''' Reads the encrypted FileHash entry that SaveHash wrote in the store's hash table and decrypts
  ''' it with DATAFILE_KEY.
  ''' </summary>
  Private Function GetHash() As String
    Const NAME_ENTRY_HASH As String = "FileHash"
    Const DEFAULT_ENCRYPTEDVALUE As String = ""

    'Get and decrypt hash value that represents the file contents to ensure file has not been tampered with.
    Return Crypto.DecryptText(Me.DataStoreManager.ReadSetting(DataStoreManager.HashtableName, "HashInfo", NAME_ENTRY_HASH, DEFAULT_ENCRYPTEDVALUE), DATAFILE_KEY)
  End Function
  Private Function GetCodeText() As String
    Const NAME_ENTRY_CODETEXT As String = "CodeText"
    Const DEFAULT_CODETEXT As String = ""
    Dim codeText As String
    ' A missing code entry comes back as empty code text rather than an error.
    codeText = Me.DataStoreManager.ReadSetting(TABLE_CODETABLE, "CodeSection", NAME_ENTRY_CODETEXT, DEFAULT_CODETEXT)
    Return codeText
  End Function
  Private Function GetCompilerSettings() As CompilerSettings
    Dim compilerSettings As CompilerSettings

    ' Returns Nothing when the file has no compiler table. The UI settings getters instead fall
    ' back to defaults through Read.
    If Not Me.DataStoreManager.IsTable(TABLE_COMPILERSETTINGS) Then
      Return Nothing
    End If

    compilerSettings = New CompilerSettings
    ' ReadSetting2 works against the CurrentTable and CurrentSection set here, so both must be set
    ' before the reads below.
    Me.DataStoreManager.CurrentTable = TABLE_COMPILERSETTINGS
    Me.DataStoreManager.CurrentSection = "CompilerSetting"

    With compilerSettings
      '### Use individual retrieval to ensure backwards compaibility as new properties are added.
      .CommandLine = DataStoreManager.ReadSetting2(GetPropertyState(compilerSettings, .CommandLine, "CommandLine", ""))
      ' Each property is read through a property state built from its current value, name and
      ' default, so a property missing from an older file gets the default. Enum values come back
      ' as text and are turned into enums by ParseEnum.
      .CompilerType = CommonFunctions.ParseEnum(Of QVBCompilerType)(DataStoreManager.ReadSetting2(GetPropertyState(compilerSettings, .CompilerType, "CompilerType", QVBCompilerType.VB)))
      .OptionCompare = CommonFunctions.ParseEnum(Of QVBOptionCompareType)(DataStoreManager.ReadSetting2(GetPropertyState(compilerSettings, .OptionCompare, "OptionCompare", QVBOptionCompareType.Binary)))
      ' The Boolean options come back as text and are converted to Boolean implicitly on
      ' assignment.
      .OptionExplicit = DataStoreManager.ReadSetting2(GetPropertyState(compilerSettings, .OptionExplicit, "OptionExplicit", True))
      .OptionInfer = DataStoreManager.ReadSetting2(GetPropertyState(compilerSettings, .OptionInfer, "OptionInfer", True))
      .OptionStrict = DataStoreManager.ReadSetting2(GetPropertyState(compilerSettings, .OptionStrict, "OptionStrict", True))
      .WarnAsError = DataStoreManager.ReadSetting2(GetPropertyState(compilerSettings, .WarnAsError, "WarnAsError", False))
    End With

    Return compilerSettings
  End Function
  Private Function GetReferences() As ReferenceDictionary
    Const TABLEENTRY_REFERENCES As String = "Reference"
    Const NAME_ENTRY_COUNT As String = "Count"
    Const NAME_ENTRY_FILENAME As String = "FileName"
    Const NAME_ENTRY_REQUIREMENT As String = "Requirement"

    Dim referenceCount As Integer
    Dim fileName As String
    Dim re As ReferenceEntry
    Dim requirement As CommonTypes.ReferenceRequirement
    Dim index As Integer
    Dim referenceEntry As String
    Dim referencedAssemblies As New ReferenceDictionary

    '### Determine number of assembly references.
    Me.DataStoreManager.CurrentTable = TABLE_REFERENCEDASSEMBLIES
    ' The count is stored as text and converted to Integer on assignment. A missing entry reads
    ' "0".
    referenceCount = Me.DataStoreManager.ReadSetting("ReferenceEntries", NAME_ENTRY_COUNT, "0")

    '### Retrieve each name value pair;  
    If referenceCount > 0 Then
      '### Get assembly references
      For index = 0 To referenceCount - 1
        ' Sections are named Reference0, Reference1 and so on, matching SaveReferences. For
        ' example, a count of 2 reads Reference0 and Reference1.
        referenceEntry = TABLEENTRY_REFERENCES & index.ToString(CultureInfo.InvariantCulture)
        fileName = DataStoreManager.ReadSetting(referenceEntry, NAME_ENTRY_FILENAME, "")
        requirement = CommonFunctions.ParseEnum(Of CommonTypes.ReferenceRequirement)(DataStoreManager.ReadSetting(referenceEntry, NAME_ENTRY_REQUIREMENT, ""))
        re = New ReferenceEntry(fileName, requirement)

        '### Create a reference entry and add to dictionary.
        referencedAssemblies.Add(re.KeyName, re)
      Next
      Return referencedAssemblies
    End If
    ' Zero references gives Nothing rather than an empty dictionary.
    Return Nothing
  End Function

  ''' <summary>
  ''' Returns the state object that ReadSetting2 and SaveSetting2 use to read or write one property.
  ''' The cache entry is shared by every object of the same type, so all columns share one
  ''' "Column.Alignment" state whose CurrentValue is refreshed on each call.
  ''' </summary>
  Private Function GetPropertyState(ByVal parentObject As Object, ByVal currentProperty As Object, ByVal propertyName As String, ByVal defaultValue As Object) As DataStorePropertyState
    Dim key As String
    Dim state As New DataStorePropertyState

    '### Retrieve current record if it already exists in the property dictionary.
    '### This will ensure that any watched cell properties with changed values can be accurately reset.
    key = parentObject.GetType().ToString & "." & propertyName
    ' TryGetValue sets state to Nothing when the key is absent, so the instance created at
    ' declaration is discarded in that case.
    mPropertyStates.TryGetValue(key, state)
    ' An existing state is reused, with its CurrentValue refreshed from the current object, so a
    ' missing entry falls back to this object's value.
    If state IsNot Nothing Then
      '### Reset the current value to use any default values from the current property (current record may have missing properties.)
      state.CurrentValue = currentProperty
    Else
      ' A new state is stored under its own Key. Later lookups only find it when that Key matches
      ' the key built above.
      state = New DataStorePropertyState(parentObject, currentProperty, propertyName, defaultValue)
      mPropertyStates.Add(state.Key, state)
    End If

    Return state
  End Function
  ''' <summary>
  ''' Reads only the OpenInUIOnly flag straight from the FileInfo table, without unpacking anything
  ''' else. The text "True" or "False" is converted to Boolean implicitly.
  ''' </summary>
  Friend Function OpenInUIOnly() As Boolean
    Dim oBool As Boolean

    oBool = DataStoreManager.ReadSetting(TABLE_FILEINFO, "Security", "OpenInUIOnly", "False")

    Return oBool
  End Function
  Private Function GetFileInfo() As DataFileInfo
    '### File info and encryption settings
    Dim fileInfo As New DataFileInfo
    With fileInfo
      ' Every entry has a default, so a file missing entries still loads. The Boolean flags are
      ' stored as Boolean.ToString text and converted implicitly.
      .AppName = DataStoreManager.ReadSetting(TABLE_FILEINFO, "Application", "AppName", "QVB")
      ' The section name here must match, letter for letter, the one SaveFileInfo writes, or
      ' AppVersion always reads "(Unknown)".
      .AppVersion = DataStoreManager.ReadSetting(TABLE_FILEINFO, "Applicaiton", "AppVersion", "(Unknown)")
      .FileFormatVersion = DataStoreManager.ReadSetting(TABLE_FILEINFO, "File", "FileFormatVersion", "(Unknown)")
      .IncludesUIObjects = DataStoreManager.ReadSetting(TABLE_FILEINFO, "File", "IncludesUIObjects", "False")
      .IncludesWorkspace = DataStoreManager.ReadSetting(TABLE_FILEINFO, "File", "IncludesWorkspace", "False")
      ' Only the outer DATAFILE_KEY layer added by SaveFileInfo is removed. The values themselves
      ' stay in their encrypted form.
      .EncryptedUserKey = Crypto.DecryptText(DataStoreManager.ReadSetting(TABLE_FILEINFO, "Security", "EncryptedUserKey", ""), DATAFILE_KEY)
      .EncryptedFileKey = Crypto.DecryptText(DataStoreManager.ReadSetting(TABLE_FILEINFO, "Security", "EncryptedFileKey", ""), DATAFILE_KEY)
      .OpenInUIOnly = DataStoreManager.ReadSetting(TABLE_FILEINFO, "Security", "OpenInUIOnly", "False")
      ' Packed decides whether Unpack enforces the hash check.
      .Packed = DataStoreManager.ReadSetting(TABLE_FILEINFO, "File", "Packed", "False")
    End With
    Return fileInfo
  End Function

  Private Function GetProjectSettings() As ProjectSettings
    Dim projectSettings As New ProjectSettings

    '### Check for project settings.  Make a new instance if not exist.
    '### Can only retrieve values from other classes if they are public.
    If Not Me.DataStoreManager.IsTable(TABLE_PROJECTSETTINGS) Then
      projectSettings.Read()  'Set to defaults
      Return projectSettings
    End If

    With projectSettings
      ' The table name doubles as the section name, matching SaveProjectSettings.
      Me.DataStoreManager.CurrentTable = TABLE_PROJECTSETTINGS
      Me.DataStoreManager.CurrentSection = TABLE_PROJECTSETTINGS
      .OpenInUIOnly = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .OpenInUIOnly, "OpenInUIOnly", False))
      .BinarySaveRequired = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .BinarySaveRequired, "BinarySaveRequired", False))
      .ConsoleVisible = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .ConsoleVisible, "ConsoleVisible", True))
      ' Both tab properties are stored as enum text and parsed back into UIPageType.
      .CurrentTab = CommonFunctions.ParseEnum(Of CommonTypes.UIPageType)(Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .CurrentTab, "CurrentTab", CommonTypes.UIPageType.Editor)))
      .DefaultRunTab = CommonFunctions.ParseEnum(Of CommonTypes.UIPageType)(Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .DefaultRunTab, "DefaultRunTab", CommonTypes.UIPageType.Output)))
      .EditorReadOnly = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .EditorReadOnly, "EditorReadOnly", False))
      .EditorVisible = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .EditorVisible, "EditorVisible", True))
      .InfoCompany = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .InfoCompany, "InfoCompany", ""))
      .InfoContact = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .InfoContact, "InfoContact", ""))
      .InfoTitle = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .InfoTitle, "InfoTitle", ""))
      .InfoVersion = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .InfoVersion, "InfoVersion", ""))
      .OutputVisible = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .OutputVisible, "OutputVisible", True))
      .UILocked = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .UILocked, "UILocked", False))
      .UILockPasswordHash = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .UILockPasswordHash, "UILockPasswordHash", ""))
      .WorkspacePropertiesVisible = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .WorkspacePropertiesVisible, "WorkspacePropertiesVisible", True))
      .WorkspaceVisible = Me.DataStoreManager.ReadSetting2(GetPropertyState(projectSettings, .WorkspaceVisible, "WorkspaceVisible", True))
    End With

    Return projectSettings
  End Function

  Private Function GetWorkspaceSettings() As WorkspaceSettings
    Dim workspaceSettings As New WorkspaceSettings

    '### Check for workspace settings.  Make a new instance if not exist.
    '### Can only retrieve values from other classes if they are public.
    If Not Me.DataStoreManager.IsTable(TABLE_WORKSPACESETTINGS) Then
      ' Defaults come from Read when the table is absent.
      workspaceSettings.Read()  'Set to defaults
      Return workspaceSettings
    End If

    '### Retrieve variable information from column form property values 
    '### (Use short code)
    With Me.DataStoreManager
      ' Only the table is set here. Every read below passes its section explicitly.
      .CurrentTable = TABLE_WORKSPACESETTINGS

      '### Workspace settings section
      workspaceSettings.ApplicationUnits = CommonFunctions.ParseEnum(Of BaseUnits)(.ReadSetting("Application", "ApplicationUnits", "USEnglish"))
      ' CBool parses the "True" or "False" text written by SaveWorkspaceSettings.
      workspaceSettings.SaveWorkspace = CBool(.ReadSetting("Application", "SaveWorkspace", "False"))
      workspaceSettings.ResetLocationOnRun = CBool(.ReadSetting("Application", "ResetLocationOnRun", "True"))

      '### Cell style properites
      Dim styles As List(Of SheetCellStyle) = workspaceSettings.BuiltInStyles()
      For Each style As SheetCellStyle In styles
        Dim styleType As String
        Dim curStyle As SheetCellStyle

        styleType = style.CellStyleType.ToString
        curStyle = New SheetCellStyle
        Try
          With curStyle
            ' This ReadSetting2 overload takes the section explicitly; here it is the style type
            ' name.
            .CellStyleType = CommonFunctions.ParseEnum(Of SheetCellStyleType)(Me.DataStoreManager.ReadSetting2(styleType, GetPropertyState(curStyle, .CellStyleType, "CellStyleType", SheetCellStyleType.Label)))
            .BackColorString = Me.DataStoreManager.ReadSetting2(styleType, GetPropertyState(curStyle, .BackColorString, "BackColorString", "buttonface"))
            .CellType = CommonFunctions.ParseEnum(Of SheetCellType)(Me.DataStoreManager.ReadSetting2(styleType, GetPropertyState(curStyle, .CellType, "CellType", "Textbox")))
            .FontString = Me.DataStoreManager.ReadSetting2(styleType, GetPropertyState(curStyle, .FontString, "FontString", "Segoe UI, 9pt"))
            .ForeColorString = Me.DataStoreManager.ReadSetting2(styleType, GetPropertyState(curStyle, .ForeColorString, "ForeColorString", "windowtext"))
            .ReadOnly = Me.DataStoreManager.ReadSetting2(styleType, GetPropertyState(curStyle, .ReadOnly, "ReadOnly", True))
            .Required = Me.DataStoreManager.ReadSetting2(styleType, GetPropertyState(curStyle, .Required, "Required", False))
            .RequiredColorString = Me.DataStoreManager.ReadSetting2(styleType, GetPropertyState(curStyle, .RequiredColorString, "RequiredColorString", "infobackground"))
          End With
          ' The loaded style is handed to the workspace settings before curStyle is disposed in
          ' Finally.
          workspaceSettings.SetStyle(curStyle)
        Finally
          ' Disposal runs even when a read or enum parse throws, and the exception still
          ' propagates to Unpack.
          If curStyle IsNot Nothing Then curStyle.Dispose()
        End Try
      Next
    End With

    Return workspaceSettings
  End Function

  Private Function GetUnitsManagerSettings() As UnitsManagerSettings
    Dim unitsManagerSettings As New UnitsManagerSettings

    '### Check for units manager settings.  Make a new instance if not exist.
    '### Can only retrieve values from other classes if they are public.
    If Not Me.DataStoreManager.IsTable(TABLE_UNITSMANAGERSETTINGS) Then
      unitsManagerSettings.Read()  'Set to defaults
      Return unitsManagerSettings
    End If

    '### Retrieve variable information from units manager table
    With Me.DataStoreManager
      Dim unitsItem As UnitsItem
      Dim recordValues(FIELDCOUNT_UNITS) As String
      Dim recordCount As Integer
      Dim unitsItemIndex As Integer
      Dim unitsItemKey As String

      .CurrentTable = TABLE_UNITSMANAGERSETTINGS
      ' The row count of the table sets the array size. For example, 3 rows gives New
      ' UnitsItem(2), which has three slots, and 0 rows gives an empty array and no loop passes.
      recordCount = .DataStore.Tables(.CurrentTable).Rows.Count
      unitsManagerSettings.UnitsItemArray.UnitsItems = New UnitsItem(recordCount - 1) {}

      '### Add all unit items from table to unit items array in units manager settings object.
      For unitsItemIndex = 0 To recordCount - 1
        unitsItem = New UnitsItem()
        ' Keys are UnitsItem0 up to UnitsItem(n-1), so the saved keys must be contiguous from
        ' zero, which SaveUnitsManagerSettings guarantees.
        unitsItemKey = "UnitsItem" & unitsItemIndex.ToString(CultureInfo.InvariantCulture)
        recordValues = .ReadRecord(unitsItemKey)
        With unitsItem
          ' Read positions are one above save positions. For example, UnitsType is saved at 0 and
          ' read at 1, and Intercept is saved at 4 and read at 5.
          .UnitsType = recordValues(1)
          .EnglishUnits = recordValues(2)
          .MetricUnits = recordValues(3)
          .ConversionFactor = CDbl(recordValues(4))
          .Intercept = CDbl(recordValues(5))
        End With
        unitsManagerSettings.UnitsItemArray.UnitsItems(unitsItemIndex) = unitsItem
      Next
    End With

    Return unitsManagerSettings
  End Function

  Private Sub FillSheet(ByVal sheet As Sheet)
    ' Without a Sheet table, the sheet keeps the values it was created with.
    If Not Me.DataStoreManager.IsTable(TABLE_SHEET) Then
      Return
    End If

    With sheet
      ' The section names Appearance, Design and Layout must match those SaveSheet writes.
      Me.DataStoreManager.CurrentTable = TABLE_SHEET

      '#### Appearance  - May add custom attributes for Appearance section to Sheet later.
      Me.DataStoreManager.CurrentSection = "Appearance"
      .GridColorString = Me.DataStoreManager.ReadSetting2(GetPropertyState(sheet, .GridColorString, "GridColorString", "buttonshadow"))
      .ShowGrid = Me.DataStoreManager.ReadSetting2(GetPropertyState(sheet, .ShowGrid, "ShowGrid", True))

      '### Design  - May add custom attributes for Design section to Sheet later.
      Me.DataStoreManager.CurrentSection = "Design"
      .CommandsEnabled = Me.DataStoreManager.ReadSetting2(GetPropertyState(sheet, .CommandsEnabled, "CommandsEnabled", False))
      .EditTextCellsOnly = Me.DataStoreManager.ReadSetting2(GetPropertyState(sheet, .EditTextCellsOnly, "EditTextCellsOnly", False))
      .HyperlinksEnabled = Me.DataStoreManager.ReadSetting2(GetPropertyState(sheet, .HyperlinksEnabled, "HyperlinksEnabled", True))
      .LockReadOnlyCells = Me.DataStoreManager.ReadSetting2(GetPropertyState(sheet, .LockReadOnlyCells, "LockReadOnlyCells", False))
      .ShowHiddenItems = Me.DataStoreManager.ReadSetting2(GetPropertyState(sheet, .ShowHiddenItems, "ShowHiddenItems", True))
      .ValidationEnabled = Me.DataStoreManager.ReadSetting2(GetPropertyState(sheet, .ValidationEnabled, "ValidationEnabled", True))

      '#### Layout  - May add custom attributes for Appearance section to Sheet later.
      'NOTE: .Rows.Count and .Columns.Count are read only
      Me.DataStoreManager.CurrentSection = "Layout"
      .AutoSizeColumns = Me.DataStoreManager.ReadSetting2(GetPropertyState(sheet, .AutoSizeColumns, "AutoSizeColumns", False))
      .AutoSizeRows = Me.DataStoreManager.ReadSetting2(GetPropertyState(sheet, .AutoSizeRows, "AutoSizeRows", False))

    End With
  End Sub
  Private Sub FillColumnsAndRows(ByVal sheet As Sheet)
    ' If either table is missing, neither columns nor rows are filled. Or evaluates both IsTable
    ' calls.
    If Not Me.DataStoreManager.IsTable(TABLE_COLUMNS) = True Or _
       Not Me.DataStoreManager.IsTable(TABLE_ROWS) = True Then
      Return
    End If

    Dim currentSection As String = ""
    Dim index As Integer = 0
    Dim col As Column = Nothing
    Dim crn As Row = Nothing

    With sheet
      '### Columns
      '### Same column height for all
      Dim colCount As Integer
      Me.DataStoreManager.CurrentTable = TABLE_COLUMNS
      ' The column count comes from the ColumnInfo entry that SaveColumnsAndRows writes, and
      ' defaults to 26 when absent. Each index must exist in the sheet, since ColumnFromIndex
      ' supplies the column to fill.
      colCount = Me.DataStoreManager.ReadSetting("ColumnInfo", "ColumnCount", "26")
      For index = 0 To colCount - 1
        col = sheet.ColumnFromIndex(index)
        ' Sections are named Column0, Column1 and so on, in the same index order
        ' SaveColumnsAndRows used.
        currentSection = "Column" & index.ToString(CultureInfo.InvariantCulture)

        '### Appearance
        col.Alignment = CommonFunctions.ParseEnum(Of TextAlignmentType)(Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(col, col.Alignment, "Alignment", TextAlignmentType.UseDefault)))
        col.AutoSize = CommonFunctions.ParseEnum(Of TriState)(Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(col, col.AutoSize, "AutoSize", TriState.UseDefault)))
        col.Frozen = Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(col, col.Frozen, "Frozen", False))
        col.MinWidth = Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(col, col.MinWidth, "MinWidth", 5))
        col.Text = Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(col, col.Text, "Text", ""))
        col.Visible = Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(col, col.Visible, "Visible", True))
        col.Width = Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(col, col.Width, "Width", 50))
      Next

      '### Rows
      Me.DataStoreManager.CurrentTable = TABLE_ROWS
      Dim rowCount As Integer
      ' The row count comes from the RowInfo entry and defaults to 99 when absent. Rows are
      ' addressed as Row0, Row1 and so on.
      rowCount = Me.DataStoreManager.ReadSetting("RowInfo", "RowCount", "99")
      For index = 0 To rowCount - 1
        crn = sheet.RowFromIndex(index)
        currentSection = "Row" & index.ToString(CultureInfo.InvariantCulture)
        '### Appearance
        crn.Alignment = CommonFunctions.ParseEnum(Of TextAlignmentType)(Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(crn, crn.Alignment, "Alignment", TextAlignmentType.UseDefault)))
        crn.Frozen = Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(crn, crn.Frozen, "Frozen", False))
        crn.Height = Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(crn, crn.Height, "Height", 22))
        crn.MinHeight = Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(crn, crn.MinHeight, "MinHeight", 5))
        crn.Text = Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(crn, crn.Text, "Text", ""))
        crn.Visible = Me.DataStoreManager.ReadSetting2(currentSection, GetPropertyState(crn, crn.Visible, "Visible", True))
      Next
    End With
  End Sub
  ''' <summary>
  ''' Fills every cell of the sheet from the Cells table. Records are read back in the merged form
  ''' SaveCells wrote: blanks are expanded to defaults, and cells that SaveCells skipped as
  ''' duplicates are read relative to the previous record.
  ''' </summary>
  Private Sub FillCells(ByVal sheet As Sheet)
    If Not Me.DataStoreManager.IsTable(TABLE_CELLS) Then
      Return
    End If

    With sheet
      Me.DataStoreManager.CurrentTable = TABLE_CELLS
      ' Holds the previous cell's raw record. It is static, so it persists between loop passes and
      ' between calls.
      Static s_RecordFields As String() = New String(FIELDCOUNT_CELLS) {}
      Dim recordFields() As String = New String(FIELDCOUNT_CELLS) {}
      '### Expand the defaults on the first read, and expand only the deltas on subsequent reads.
      '### Try to find and expand cells only when necessary from current record.  Use narrowest possible range.
      '### if current record has location reference ("Name") it is not the default, and therefore the tested column count        
      '### must include it.
      Dim resetDefaults As Boolean = True
      '### Save the defaults 
      Dim defaults As Object() = GetCellDefaults(sheet.Cell(1, 1))
      Dim cell As Cell
      Dim strucLocation As String
      Dim hasPicture As Boolean
      Dim hasValidationRules As Boolean
      ' Walks sheet.Cells.Values in the same order as SaveCells. Skipped duplicate records only
      ' make sense when the order matches.
      For Each cellItem In sheet.Cells.Values
        cell = cellItem
        strucLocation = "C:" & cell.Location
        '#### Use s_Recordfields if reading deltas.
        If resetDefaults Then
          ' The first cell reads its full record without a base record.
          recordFields = DataStoreManager.ReadRecord(strucLocation)
          resetDefaults = False
        Else
          ' Later cells put their key in slot 0 and pass the previous raw record to ReadRecord as
          ' the base for the lookup.
          s_RecordFields(0) = strucLocation    '' This line is the Delta key.
          recordFields = DataStoreManager.ReadRecord(strucLocation, s_RecordFields)
        End If
        ' A copy is taken before UnMergeDefaults, because that function fills blanks in place.
        ' Keeping the blanks means the next lookup compares in merged form.
        s_RecordFields = CType(recordFields.Clone, String())
        '### Expand structure
        recordFields = UnMergeDefaults(cell.Location, recordFields, defaults)
        With cell
          ' Each read index is the save index plus one. For example, CellStyle is saved at
          ' fields(0) and read at recordFields(1).
          .CellStyle = CommonFunctions.ParseEnum(Of SheetCellStyleType)(recordFields(1))
          .CellType = CommonFunctions.ParseEnum(Of SheetCellType)(recordFields(2))
          .BackColorString = recordFields(3)
          .FontString = recordFields(4)
          .ForeColorString = recordFields(5)
          .ReadOnly = CBool(recordFields(6))
          .Required = CBool(recordFields(7))
          .RequiredColorString = recordFields(8)
          .Alignment = CommonFunctions.ParseEnum(Of TextAlignmentType)(recordFields(9))
          .ShowBorder = CBool(recordFields(10))
          .WordWrap = CBool(recordFields(11))
          .Text = recordFields(12)
          .ActualCommand = recordFields(13)
          .DropDownItemsString = recordFields(14)
          .ErrorText = recordFields(15)
          .ActualHyperlink = recordFields(16)
          ' HasPicture is only a flag here. The picture bytes are loaded later by FillImages from
          ' the CellImages table.
          hasPicture = CBool(recordFields(17))
          .ToolTip = recordFields(18)
          .Name = recordFields(19)
          .CommandEnabled = CommonFunctions.ParseEnum(Of TriState)(recordFields(20))
          .LockText = CBool(recordFields(21))
          .FormatType = CommonFunctions.ParseEnum(Of SheetModel.CellFormatType)(recordFields(22))
          .CustomFormat = recordFields(23)
          .HideUnitsIfEmpty = CBool(recordFields(24))
          .UnitsType = recordFields(25)
          .ValidateCommand = CBool(recordFields(26))
          .ValidationEnabled = CBool(recordFields(27))
          ' Position 28 holds ShouldSaveValidationRules, saved at position 27.
          hasValidationRules = CBool(recordFields(FIELDCOUNT_CELLS))

          If hasPicture Then mCellImages.Add(.Location)
          ' mCellImages contains an index to cells containing images as these need to be saved in a separate table.
          If hasValidationRules Then mCellValidationRules.Add(.Location)
          ' mCellValidationRules contains an index to cells containing validation rule definitions in a separate table.
        End With
      Next
    End With
  End Sub
  Private Sub FillImages(ByVal sheet As Sheet)
    ' Only cells flagged by FillCells are read. An empty list skips the table entirely.
    If mCellImages IsNot Nothing AndAlso mCellImages.Count > 0 Then
      Dim cell As Cell
      Me.DataStoreManager.CurrentTable = TABLE_CELLIMAGES
      For Each cellName As String In mCellImages
        cell = sheet.Cell(cellName)
        ' Images are keyed by the cell's location, the same key SaveImages uses.
        cell.SetPictureBytes(Me.DataStoreManager.ReadImage(cellName))
      Next
    End If
  End Sub

  Private Sub FillValidationRules(ByVal sheet As Sheet)
    Dim recCount As Integer
    Dim cell As Cell
    Dim rule As ValidationRule
    If mCellValidationRules IsNot Nothing AndAlso mCellValidationRules.Count > 0 Then
      Dim recordFields2 As String() = New String(3) {}
      Dim recordFields As String() = New String(11) {}
      Dim index As Integer = 0
      For Each cellName As String In mCellValidationRules
        '### Read cell rules container properties from cell rule table
        '### Read cell rule objects, if any, from cell rule members table
        Me.DataStoreManager.CurrentTable = TABLE_CELLVALIDATIONRULES
        recordFields2 = DataStoreManager.ReadRecord(cellName)
        cell = sheet.Cell(cellName)
        With cell.ValidationRules
          .SetCell(cell)
          ' Read positions 1 to 3 hold CustomError, CustomErrorText and the rule count, saved at
          ' positions 0 to 2.
          .CustomError = CBool(recordFields2(1))
          .CustomErrorText = recordFields2(2)
          ' The stored rule count decides how many entry records are read. A count of 0 leaves
          ' only the container values.
          recCount = CType(recordFields2(3), Integer)

          If recCount > 0 Then
            Me.DataStoreManager.CurrentTable = TABLE_CELLVALIDATIONRULESENTRIES
            For index = 0 To recCount - 1
              ' Entry keys are the cell location followed by ":0", ":1" and so on, as
              ' SaveValidationRules writes them.
              recordFields = DataStoreManager.ReadRecord(cellName & ":" & index.ToString(CultureInfo.InvariantCulture))
              ' OrderKey is at read position 4 (saved at 3) and is passed to the constructor. The
              ' other values are assigned afterwards.
              rule = New ValidationRule(CType(recordFields(4), Integer))
              rule.SetParent(cell.ValidationRules)
              With rule
                .Criteria = CommonFunctions.ParseEnum(Of CriteriaType)(recordFields(1))
                .CustomError = CType(recordFields(2), Boolean)
                .CustomErrorText = recordFields(3)
                .StopOn = CommonFunctions.ParseEnum(Of StopOnType)(recordFields(5))
                .ValidationEntry = CommonFunctions.ParseEnum(Of ValidationEntryType)(recordFields(6))
                .Value1 = recordFields(7)
                .Value1Inclusive = CType(recordFields(8), Boolean)
                .Value2 = recordFields(9)
                .Value2Inclusive = CType(recordFields(10), Boolean)
                .ValidationValue = CommonFunctions.ParseEnum(Of ValidationValueType)(recordFields(11))
              End With
              ' Each rule is added only after all its properties are set and its parent is
              ' attached.
              .AddRule(rule)
            Next
          End If
        End With
      Next
    End If
  End Sub

#End Region
#Region "Private Methods - Save"

  ''' <summary>
  ''' Fills _FileInfo from the assembly info, the flags and the signature keys, then writes it to
  ''' the FileInfo table. Packed is stored as True, so the hash is enforced when the file is
  ''' unpacked.
  ''' </summary>
  Private Sub SaveFileInfo(ByVal assemblyInfo As AssemblyInfo, ByVal fileName As String, ByVal signatureSettings As SignatureSettings, _
                           ByVal includesUIObjects As Boolean, _
                           ByVal includesWorkspace As Boolean, _
                           ByVal openInUIOnly As Boolean)
    '### Save file info to data source.
    With _FileInfo
      .AppName = assemblyInfo.Product
      .AppVersion = assemblyInfo.AssemblyVersion
      ' The stored format version is always this class's constant, whatever the file was read
      ' from.
      .FileFormatVersion = DataFile.DATAFILE_VERSION
      .IncludesUIObjects = includesUIObjects
      .IncludesWorkspace = includesWorkspace
      .EncryptedUserKey = signatureSettings.UserKey.EncryptedValue
      .EncryptedFileKey = signatureSettings.GetFileKey().EncryptedValue
      .OpenInUIOnly = openInUIOnly
      .Packed = True
    End With

    With Me.DataStoreManager
      .CurrentTable = TABLE_FILEINFO
      .BeginLoadData()
      .SaveSetting("Application", "AppName", _FileInfo.AppName)
      .SaveSetting("File", "FileName", fileName)
      ' The timestamp is UTC with an invariant format, so it does not vary with the machine's
      ' culture.
      .SaveSetting("File", "FileSaveDateTimeUTC", DateTime.UtcNow.ToString("yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture))
      ' The section name must match, letter for letter, the one GetFileInfo reads.
      .SaveSetting("Applicaiton", "AppVersion", _FileInfo.AppVersion)
      .SaveSetting("File", "FileFormatVersion", _FileInfo.FileFormatVersion)
      .SaveSetting("File", "IncludesUIObjects", _FileInfo.IncludesUIObjects.ToString())
      .SaveSetting("File", "IncludesWorkspace", _FileInfo.IncludesWorkspace.ToString())
      'Security settings, encrypted
      .SaveSetting("Security", "EncryptedUserKey", Crypto.EncryptText(_FileInfo.EncryptedUserKey, DATAFILE_KEY))
      .SaveSetting("Security", "EncryptedFileKey", Crypto.EncryptText(_FileInfo.EncryptedFileKey, DATAFILE_KEY))
      .SaveSetting("Security", "OpenInUIOnly", _FileInfo.OpenInUIOnly.ToString())
      .SaveSetting("File", "Packed", _FileInfo.Packed.ToString())
      .EndLoadData()
    End With
  End Sub

  ''' <summary>
  ''' Stores the content hash, encrypted with DATAFILE_KEY, under the same table, section and entry
  ''' names that GetHash reads.
  ''' </summary>
  Private Sub SaveHash(ByVal hash As String)
    Const NAME_ENTRY_HASH As String = "FileHash"
    With Me.DataStoreManager
      .CurrentTable = DataStoreManager.HashtableName
      .SaveSetting("HashInfo", NAME_ENTRY_HASH, Crypto.EncryptText(hash, DATAFILE_KEY))
    End With
  End Sub

  Private Sub SaveCodeText(ByVal codeText As String)
    Const NAME_ENTRY_CODETEXT As String = "CodeText"
    With Me.DataStoreManager
      .CurrentTable = TABLE_CODETABLE
      ' Code text is one entry. GetCodeText reads it back from the same section and name.
      .SaveSetting("CodeSection", NAME_ENTRY_CODETEXT, codeText)
    End With
  End Sub

  Private Sub SaveCompilerSettings(ByVal compilerSettings As CompilerSettings)
    '### Set table name so it is not deleted from database after save.
    Me.DataStoreManager.CurrentTable = TABLE_COMPILERSETTINGS
    Me.DataStoreManager.BeginLoadData()
    Me.DataStoreManager.CurrentSection = "CompilerSetting"

    With compilerSettings
      '### Use individual save to ensure backwards compaibility as new properties are added.
      Me.DataStoreManager.SaveSetting("DoNotRemove", "True")
      ' Each call repeats the name and default GetCompilerSettings uses, so writer and reader
      ' agree on entry names and fallbacks.
      Me.DataStoreManager.SaveSetting2(GetPropertyState(compilerSettings, .CommandLine, "CommandLine", ""))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(compilerSettings, .CompilerType, "CompilerType", QVBCompilerType.VB))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(compilerSettings, .OptionCompare, "OptionCompare", QVBOptionCompareType.Binary))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(compilerSettings, .OptionExplicit, "OptionExplicit", True))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(compilerSettings, .OptionInfer, "OptionInfer", True))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(compilerSettings, .OptionStrict, "OptionStrict", True))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(compilerSettings, .WarnAsError, "WarnAsError", False))
    End With

    '### Resume saving of data in tables
    Me.DataStoreManager.EndLoadData()
  End Sub

  Private Sub SaveReferences(ByVal referencedAssemblies As ReferenceDictionary)
    '### Save the current user-set references
    With Me.DataStoreManager
      Dim referenceIndex As Integer
      Dim re As ReferenceEntry
      '### Set table name so it is not deleted from database after save.
      .CurrentTable = TABLE_REFERENCEDASSEMBLIES
      .BeginLoadData()

      '### Store number of references
      .SaveSetting("ReferenceEntries", "Count", referencedAssemblies.Count.ToString(CultureInfo.InvariantCulture))

      referenceIndex = 0
      ' Indexes follow the dictionary's enumeration order, and GetReferences rebuilds entries from
      ' Reference0 upward, re-adding each under its KeyName.
      For Each re In referencedAssemblies.Values
        .SaveSetting("Reference" & referenceIndex.ToString(CultureInfo.InvariantCulture), "FileName", re.FileName)
        .SaveSetting("Reference" & referenceIndex.ToString(CultureInfo.InvariantCulture), "Requirement", CommonTypes.ReferenceRequirement.User.ToString())
        referenceIndex += 1
      Next
      '### Resume saving of data in database tables
      .EndLoadData()
    End With
  End Sub

  Private Sub SaveProjectSettings(ByVal projectSettings As ProjectSettings)
    ' A missing settings object writes nothing, and GetProjectSettings then falls back to
    ' defaults.
    If projectSettings Is Nothing Then
      Return
    End If
    '### Set table name so it is not deleted from database after save.
    Me.DataStoreManager.CurrentTable = TABLE_PROJECTSETTINGS
    Me.DataStoreManager.BeginLoadData()
    Me.DataStoreManager.CurrentSection = TABLE_PROJECTSETTINGS

    With projectSettings
      '### Use individual save to ensure backwards compaibility as new properties are added.
      Me.DataStoreManager.SaveSetting("DoNotRemove", "True")
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .OpenInUIOnly, "OpenInUIOnly", False))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .BinarySaveRequired, "BinarySaveRequired", False))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .ConsoleVisible, "ConsoleVisible", True))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .CurrentTab, "CurrentTab", CommonTypes.UIPageType.Editor))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .DefaultRunTab, "DefaultRunTab", CommonTypes.UIPageType.Output))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .EditorReadOnly, "EditorReadOnly", False))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .EditorVisible, "EditorVisible", True))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .InfoCompany, "InfoCompany", ""))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .InfoContact, "InfoContact", ""))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .InfoTitle, "InfoTitle", ""))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .InfoVersion, "InfoVersion", ""))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .OutputVisible, "OutputVisible", True))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .UILocked, "UILocked", False))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .UILockPasswordHash, "UILockPasswordHash", ""))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .WorkspacePropertiesVisible, "WorkspacePropertiesVisible", True))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(projectSettings, .WorkspaceVisible, "WorkspaceVisible", True))
    End With

    '### Resume saving of data in tables
    Me.DataStoreManager.EndLoadData()
  End Sub
  Private Sub SaveWorkspaceSettings(ByVal workspaceSettings As WorkspaceSettings)
    ' A missing settings object writes nothing, and GetWorkspaceSettings then falls back to
    ' defaults.
    If workspaceSettings Is Nothing Then
      Return
    End If
    Dim styleType As String = ""
    Dim curStyle As SheetCellStyle = Nothing
    Me.DataStoreManager.CurrentTable = TABLE_WORKSPACESETTINGS
    Me.DataStoreManager.BeginLoadData()

    With workspaceSettings
      '### Workspace settings section
      Me.DataStoreManager.SaveSetting("Application", "ApplicationUnits", .ApplicationUnits.ToString())
      Me.DataStoreManager.SaveSetting("Application", "SaveWorkspace", .SaveWorkspace.ToString())
      Me.DataStoreManager.SaveSetting("Application", "ResetLocationOnRun", .ResetLocationOnRun.ToString())

      '### Cell style properites
      '### I kept the Cell Style in the datafile objects to make sure 
      '### that save and retrieve functions match the existing code in the UI.
      Dim styles As List(Of SheetCellStyle) = workspaceSettings.BuiltInStyles()
      ' Uses the same BuiltInStyles list as GetWorkspaceSettings, so each style type name becomes
      ' the section that the reader looks up.
      For Each style As SheetCellStyle In styles
        curStyle = style
        styleType = style.CellStyleType.ToString
        Me.DataStoreManager.SaveSetting2(styleType, GetPropertyState(curStyle, curStyle.CellStyleType, "CellStyleType", SheetCellStyleType.Label))
        Me.DataStoreManager.SaveSetting2(styleType, GetPropertyState(curStyle, curStyle.BackColorString, "BackColorString", "buttonface"))
        Me.DataStoreManager.SaveSetting2(styleType, GetPropertyState(curStyle, curStyle.CellType, "CellType", "Textbox"))
        Me.DataStoreManager.SaveSetting2(styleType, GetPropertyState(curStyle, curStyle.FontString, "FontString", "Segoe UI, 9pt"))
        Me.DataStoreManager.SaveSetting2(styleType, GetPropertyState(curStyle, curStyle.ForeColorString, "ForeColorString", "windowtext"))
        Me.DataStoreManager.SaveSetting2(styleType, GetPropertyState(curStyle, curStyle.ReadOnly, "ReadOnly", True))
        Me.DataStoreManager.SaveSetting2(styleType, GetPropertyState(curStyle, curStyle.Required, "Required", False))
        Me.DataStoreManager.SaveSetting2(styleType, GetPropertyState(curStyle, curStyle.RequiredColorString, "RequiredColorString", "infobackground"))
      Next
    End With

    '### Resume saving of data in tables
    Me.DataStoreManager.EndLoadData()
  End Sub

  Private Sub SaveUnitsManagerSettings(ByVal unitsManagerSettings As UnitsManagerSettings)
    Dim unitsItem As UnitsItem
    ' Six values per record: UnitsType, EnglishUnits, MetricUnits, ConversionFactor, Intercept and
    ' IsSpecial.
    Dim recordFields(FIELDCOUNT_UNITS - 1) As Object
    Dim recordIndex As Integer
    Dim recordKey As String

    If unitsManagerSettings Is Nothing Then
      Return
    End If

    With unitsManagerSettings
      '### Set table name so it is not deleted from database after save.
      Me.DataStoreManager.CreateRecordTable(TABLE_UNITSMANAGERSETTINGS, FIELDCOUNT_UNITS)
      Me.DataStoreManager.CurrentTable = TABLE_UNITSMANAGERSETTINGS

      '### Loop through units items and save values in record table.
      recordIndex = 0
      ' The loop index gives contiguous keys UnitsItem0 to UnitsItem(n-1). GetUnitsManagerSettings
      ' relies on this, because it sizes its array from the row count.
      For Each unitsItem In unitsManagerSettings.UnitsItemArray.UnitsItems
        recordKey = "UnitsItem" & recordIndex.ToString(CultureInfo.InvariantCulture)
        With unitsItem
          recordFields(0) = .UnitsType
          recordFields(1) = .EnglishUnits
          recordFields(2) = .MetricUnits
          recordFields(3) = .ConversionFactor
          recordFields(4) = .Intercept
          recordFields(5) = .IsSpecial
        End With
        ' The same recordFields array is refilled for every item.
        Me.DataStoreManager.SaveRecord(recordKey, recordFields)

        recordIndex += 1
      Next
    End With
    Me.DataStoreManager.EndLoadData()
  End Sub

  Private Sub SaveSheet(ByVal sheet As Sheet)
    ' A missing sheet writes no Sheet table, and FillSheet then leaves the target sheet untouched.
    If sheet Is Nothing Then
      Return
    End If
    With sheet
      Me.DataStoreManager.CurrentTable = TABLE_SHEET
      Me.DataStoreManager.BeginLoadData()

      '### Appearance  - May add custom attributes for Appearance section to Sheet later.
      Me.DataStoreManager.CurrentSection = "Appearance"
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .GridColorString, "GridColorString", "buttonshadow"))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .ShowGrid, "ShowGrid", True))

      '####### Design  - May add custom attributes for Design section to Sheet later.
      Me.DataStoreManager.CurrentSection = "Design"
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .Name, "ShowGrid", True))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .CommandsEnabled, "CommandsEnabled", False))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .EditTextCellsOnly, "EditTextCellsOnly", False))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .HyperlinksEnabled, "HyperlinksEnabled", True))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .LockReadOnlyCells, "LockReadOnlyCells", False))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .ShowHiddenItems, "ShowHiddenItems", True))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .ValidationEnabled, "ValidationEnabled", True))

      '#### Layout  - May add custom attributes for Appearance section to Sheet later.
      'NOTE: .Rows.Count and .Columns.Count are read only
      Me.DataStoreManager.CurrentSection = "Layout"
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .AutoSizeColumns, "AutoSizeColumns", False))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .AutoSizeRows, "AutoSizeRows", False))
      ' The counts are stored here as well, but FillColumnsAndRows takes its counts from the
      ' ColumnInfo and RowInfo entries.
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .ColumnCount, "ColumnCount", 26))
      Me.DataStoreManager.SaveSetting2(GetPropertyState(sheet, .RowCount, "RowCount", 99))

      '#### Resume saving of data in database tables
      Me.DataStoreManager.EndLoadData()
    End With
  End Sub

  Private Sub SaveColumnsAndRows(ByVal sheet As Sheet)
    ' Without a sheet, neither the Columns nor the Rows table is written, and FillColumnsAndRows
    ' then returns early.
    If sheet Is Nothing Then
      Return
    End If

    Dim currentSection As String = ""
    Dim index As Integer = 0
    Dim col As Column = Nothing
    Dim crn As Row = Nothing

    With sheet
      '### Columns
      With Me.DataStoreManager
        .CurrentTable = TABLE_COLUMNS
        .BeginLoadData()

        'NOTE: .Rows.Count and .Columns.Count are read only
        'The column count is always read from here whether the property grid is edited or there is a change in column count.
        .SaveSetting("ColumnInfo", "ColumnCount", sheet.ColumnCount.ToString(CultureInfo.InvariantCulture))

        '### Same column height for all
        index = 0
        ' The section index counts enumeration order from 0. FillColumnsAndRows addresses columns
        ' with ColumnFromIndex(index), so the two orders must correspond.
        For Each colItem In sheet.Columns
          col = colItem
          currentSection = "Column" & index.ToString(CultureInfo.InvariantCulture)

          '### Appearance
          .SaveSetting2(currentSection, GetPropertyState(col, col.Alignment, "Alignment", TextAlignmentType.UseDefault))
          .SaveSetting2(currentSection, GetPropertyState(col, col.AutoSize, "AutoSize", TriState.UseDefault))
          .SaveSetting2(currentSection, GetPropertyState(col, col.Frozen, "Frozen", False))
          .SaveSetting2(currentSection, GetPropertyState(col, col.Letter, "Letter", ""))
          .SaveSetting2(currentSection, GetPropertyState(col, col.MinWidth, "MinWidth", 5))
          .SaveSetting2(currentSection, GetPropertyState(col, col.Number, "Number", 0))
          .SaveSetting2(currentSection, GetPropertyState(col, col.Text, "Text", ""))
          .SaveSetting2(currentSection, GetPropertyState(col, col.Visible, "Visible", True))
          .SaveSetting2(currentSection, GetPropertyState(col, col.Width, "Width", 50))
          index += 1
        Next
        .EndLoadData()
      End With

      '### Rows
      With Me.DataStoreManager
        .CurrentTable = TABLE_ROWS
        .BeginLoadData()

        'NOTE: .Rows.Count and .Columns.Count are read only
        'The row count is always read from here whether the property grid is edited or there is a change in row count.
        .SaveSetting("RowInfo", "RowCount", sheet.RowCount.ToString(CultureInfo.InvariantCulture))
        index = 0
        ' Rows follow the same scheme: sections Row0, Row1 and so on, in enumeration order, are
        ' read back through RowFromIndex(index).
        For Each crnItem In sheet.Rows
          crn = crnItem
          currentSection = "Row" & index.ToString(CultureInfo.InvariantCulture)
          '### Appearance
          .SaveSetting2(currentSection, GetPropertyState(crn, crn.Alignment, "Alignment", TextAlignmentType.UseDefault))
          .SaveSetting2(currentSection, GetPropertyState(crn, crn.Frozen, "Frozen", False))
          .SaveSetting2(currentSection, GetPropertyState(crn, crn.Height, "Height", 22))
          .SaveSetting2(currentSection, GetPropertyState(crn, crn.MinHeight, "MinHeight", 5))
          .SaveSetting2(currentSection, GetPropertyState(crn, crn.Number, "Number", 0))
          .SaveSetting2(currentSection, GetPropertyState(crn, crn.Text, "Text", ""))
          .SaveSetting2(currentSection, GetPropertyState(crn, crn.Visible, "Visible", True))
          index += 1
        Next
        .EndLoadData()
      End With
    End With
  End Sub
  ''Why a function? -- Function isolates the expanded defaults from the call and prevents alteration.
  Private Shared Function GetCellDefaults(ByVal sampleCell As Cell) As Object()
    ' Twenty-eight defaults at the same positions SaveCells uses for fields 0 to 27, each taken
    ' from the sample cell through GetPropertyDefault.
    Dim defaults(FIELDCOUNT_CELLS - 1) As Object

    defaults(0) = CommonFunctions.GetPropertyDefault(sampleCell, "CellStyle")
    defaults(1) = CommonFunctions.GetPropertyDefault(sampleCell, "CellType")
    defaults(2) = CommonFunctions.GetPropertyDefault(sampleCell, "BackColorString")
    defaults(3) = CommonFunctions.GetPropertyDefault(sampleCell, "FontString")
    defaults(4) = CommonFunctions.GetPropertyDefault(sampleCell, "ForeColorString")
    defaults(5) = CommonFunctions.GetPropertyDefault(sampleCell, "ReadOnly")
    defaults(6) = CommonFunctions.GetPropertyDefault(sampleCell, "Required")
    defaults(7) = CommonFunctions.GetPropertyDefault(sampleCell, "RequiredColorString")
    defaults(8) = CommonFunctions.GetPropertyDefault(sampleCell, "Alignment")
    defaults(9) = CommonFunctions.GetPropertyDefault(sampleCell, "ShowBorder")
    defaults(10) = CommonFunctions.GetPropertyDefault(sampleCell, "WordWrap")
    defaults(11) = CommonFunctions.GetPropertyDefault(sampleCell, "Text")
    defaults(12) = CommonFunctions.GetPropertyDefault(sampleCell, "ActualCommand")
    defaults(13) = CommonFunctions.GetPropertyDefault(sampleCell, "DropDownItemsString")
    defaults(14) = CommonFunctions.GetPropertyDefault(sampleCell, "ErrorText")
    defaults(15) = CommonFunctions.GetPropertyDefault(sampleCell, "ActualHyperlink")
    defaults(16) = CommonFunctions.GetPropertyDefault(sampleCell, "HasPicture")
    defaults(17) = CommonFunctions.GetPropertyDefault(sampleCell, "ToolTip")
    defaults(18) = CommonFunctions.GetPropertyDefault(sampleCell, "Name")
    defaults(19) = CommonFunctions.GetPropertyDefault(sampleCell, "CommandEnabled")
    defaults(20) = CommonFunctions.GetPropertyDefault(sampleCell, "LockText")
    defaults(21) = CommonFunctions.GetPropertyDefault(sampleCell, "FormatType")
    defaults(22) = CommonFunctions.GetPropertyDefault(sampleCell, "CustomFormat")
    defaults(23) = CommonFunctions.GetPropertyDefault(sampleCell, "HideUnitsIfEmpty")
    defaults(24) = CommonFunctions.GetPropertyDefault(sampleCell, "UnitsType")
    defaults(25) = CommonFunctions.GetPropertyDefault(sampleCell, "ValidateCommand")
    defaults(26) = CommonFunctions.GetPropertyDefault(sampleCell, "ValidationEnabled")
    ' The last default belongs to ShouldSaveValidationRules, matching fields(27).
    defaults(27) = CommonFunctions.GetPropertyDefault(sampleCell, "ShouldSaveValidationRules")

    Return defaults
  End Function
  ''Why a function? -- Function isolates the expanded defaults from the call and prevents alteration.
  Private Shared Function MergeDefaults(ByVal curLocation As String, ByVal fields() As Object, ByVal defaults() As Object) As Object
    ' Blanks, in place, every value equal to its default. SaveCells ignores the return value and
    ' relies on this in-place change. For example, a cell whose WordWrap equals the default gets
    ' fields(10) = "". No field may be Nothing, since Equals is called on it.
    For i As Integer = 0 To 27
      If fields(i).Equals(defaults(i)) Then
        fields(i) = ""
      End If
    Next
    ' A Name equal to the cell's own location is blanked as well. Otherwise every cell's record
    ' would differ from its neighbour's, and duplicate skipping could never apply.
    If fields(18).Equals(curLocation) Then
      fields(18) = ""
    End If
    Return fields
  End Function

  ''' <summary>
  ''' Reverses MergeDefaults on a read record, in place. It shifts by one because slot 0 holds the
  ''' key.
  ''' </summary>
  Private Shared Function UnMergeDefaults(ByVal curLocation As String, ByVal fields() As String, ByVal defaults() As Object) As String()
    For i As Integer = 0 To 27
      ' A blank at read slot i + 1 gets defaults(i) as text. For example, a blank at slot 11 takes
      ' defaults(10).ToString, which CBool later parses.
      If fields(i + 1) = "" Then
        fields(i + 1) = defaults(i).ToString
      End If
    Next
    ' A blank Name becomes the cell's location, undoing the blanking in MergeDefaults.
    If fields(19) = "" Then
      fields(19) = curLocation
    End If
    Return fields
  End Function

  ''' <summary>
  ''' Writes one record per cell in merged form, skipping records identical to the previous cell's,
  ''' and collects picture and rule locations for the passes that follow.
  ''' </summary>
  Private Sub SaveCells(ByVal sheet As Sheet)
    ' Starts with every slot Nothing. ArraysEqual treats Nothing as unequal, so the first cell is
    ' always saved.
    Dim lastRecordFields As Object() = New Object(FIELDCOUNT_CELLS - 1) {}
    If sheet Is Nothing Then
      Return
    End If
    With sheet
      '### Save the defaults 
      Dim defaults() As Object = GetCellDefaults(sheet.Cell(1, 1))
      ' Creates the record table with 28 fields, matching the size of the fields array.
      Me.DataStoreManager.CreateRecordTable(TABLE_CELLS, FIELDCOUNT_CELLS)
      Me.DataStoreManager.CurrentTable = TABLE_CELLS
      Me.DataStoreManager.BeginLoadData()
      ' One array is reused for every cell and completely overwritten on each pass.
      Dim fields(FIELDCOUNT_CELLS - 1) As Object
      Dim cell As Cell
      Dim strucLocation As String
      For Each cellItem In sheet.Cells.Values
        cell = cellItem
        ' Record keys are "C:" followed by the cell's location. FillCells builds the same key.
        strucLocation = "C:" & cell.Location
        With cell
          '### Start structure values
          fields(0) = .CellStyle
          fields(1) = .CellType
          fields(2) = .BackColorString
          fields(3) = .FontString
          fields(4) = .ForeColorString
          fields(5) = .ReadOnly
          fields(6) = .Required
          fields(7) = .RequiredColorString
          fields(8) = .Alignment
          fields(9) = .ShowBorder
          fields(10) = .WordWrap
          fields(11) = .Text
          fields(12) = .ActualCommand
          fields(13) = .DropDownItemsString
          fields(14) = .ErrorText
          fields(15) = .ActualHyperlink
          fields(16) = .HasPicture
          fields(17) = .ToolTip
          fields(18) = .Name
          fields(19) = .CommandEnabled
          fields(20) = .LockText
          fields(21) = .FormatType
          fields(22) = .CustomFormat
          fields(23) = .HideUnitsIfEmpty
          fields(24) = .UnitsType
          fields(25) = .ValidateCommand
          fields(26) = .ValidationEnabled
          fields(27) = .ShouldSaveValidationRules
          '### Check for pictures to save.
          If .HasPicture Then mCellImages.Add(.Location)                            ' Keep a list of cells with images (these are saved in a separate table)
          If .ShouldSaveValidationRules Then mCellValidationRules.Add(.Location)    ' Keep a list of cells with validation rules (these are saved in a separate table)
        End With
        ' Changes fields in place, so the comparison and save below see the merged values.
        MergeDefaults(cell.Location, fields, defaults)
        '### Save to data store if a unique value
        If lastRecordFields Is Nothing OrElse _
           Not ArraysEqual(lastRecordFields, fields) Then
          ' A record is skipped when it equals the previous cell's merged record. For example, ten
          ' consecutive all-default cells write only the first record, and FillCells recovers the
          ' rest from its base record.
          Me.DataStoreManager.SaveRecord(strucLocation, fields)
        End If
        ' Copies the merged values, so the next comparison is merged against merged.
        fields.CopyTo(lastRecordFields, 0)
      Next
      Me.DataStoreManager.EndLoadData()
    End With
  End Sub

  ''' <summary>
  ''' Compares two arrays element by element. Any Nothing element, in either array, makes them
  ''' unequal.
  ''' </summary>
  Private Shared Function ArraysEqual(ByVal array1() As Object, ByVal array2() As Object) As Boolean
    Dim iCount As Integer
    Dim val1 As Object
    Dim val2 As Object
    Dim result As Boolean

    If array1.Length <> array2.Length Then
      result = False
    Else
      For iCount = 0 To array1.Length - 1
        val1 = array1(iCount)
        val2 = array2(iCount)
        If val1 Is Nothing Then
          Return False
        End If
        If val2 Is Nothing Then
          Return False
        End If

        ' Equals on boxed values compares by value, so two boxed True values or two empty strings
        ' count as equal.
        If Not val1.Equals(val2) Then
          Return False
        End If
      Next
      result = True
    End If

    Return result
  End Function

  ''' <summary>
  ''' Save cell images to Cell Images table in data file
  ''' </summary>
  ''' <param name="sheet"></param>
  Private Sub SaveImages(ByVal sheet As Sheet)
    Dim cell As Cell
    ' Only cells collected by SaveCells are saved. With none, no CellImages table is created, and
    ' FillImages then finds an empty list.
    If mCellImages IsNot Nothing AndAlso mCellImages.Count > 0 Then
      Me.DataStoreManager.CreateImageTable(TABLE_CELLIMAGES)
      Me.DataStoreManager.CurrentTable = TABLE_CELLIMAGES
      For Each cellName As String In mCellImages
        cell = sheet.Cell(cellName)
        ' Bytes are stored under the plain cell location, which FillImages uses to read them back.
        Me.DataStoreManager.SaveImage(cellName, cell.GetPictureBytes)
      Next
    End If
  End Sub

  ''' <summary>
  ''' Save Validation Rules Containers and Rule Objects to data file
  ''' </summary>
  ''' <param name="sheet"></param>
  Private Sub SaveValidationRules(ByVal sheet As Sheet)
    Dim cell As Cell
    Dim rule As ValidationRule
    Dim index As Integer
    Dim validationRules As ValidationRules
    If mCellValidationRules IsNot Nothing AndAlso mCellValidationRules.Count > 0 Then
      Dim recordfields2 As Object() = New Object(2) {}
      Dim recordFields As Object() = New Object(10) {}
      '### Prepare tables for cell rule containers and rule objects
      Me.DataStoreManager.CreateRecordTable(TABLE_CELLVALIDATIONRULES, 3)
      Me.DataStoreManager.CreateRecordTable(TABLE_CELLVALIDATIONRULESENTRIES, 11)

      For Each cellName As String In mCellValidationRules
        '### Save cell rules container properties to cell rule table
        '### Save cell rule objects, if any, to cell rule members table
        Me.DataStoreManager.CurrentTable = TABLE_CELLVALIDATIONRULES

        cell = sheet.Cell(cellName)
        validationRules = cell.ValidationRules
        With validationRules
          ' The container record holds CustomError, CustomErrorText and the rule count.
          ' FillValidationRules reads these at positions 1 to 3.
          recordfields2(0) = .CustomError
          recordfields2(1) = .CustomErrorText
          recordfields2(2) = .Rules.Count
        End With
        ' The container is keyed by cell location. Its entries use the location plus ":index".
        Me.DataStoreManager.SaveRecord(cellName, recordfields2)

        index = 0
        For Each ruleItem As ValidationRule In cell.ValidationRules.Rules.Values
          ' The table is switched inside the loop, which is why the outer loop resets it to the
          ' container table for each cell.
          Me.DataStoreManager.CurrentTable = TABLE_CELLVALIDATIONRULESENTRIES
          rule = ruleItem
          With rule
            recordFields(0) = .Criteria
            recordFields(1) = .CustomError
            recordFields(2) = .CustomErrorText
            ' OrderKey is saved at position 3. FillValidationRules reads it at position 4 and
            ' passes it to the ValidationRule constructor.
            recordFields(3) = .OrderKey
            recordFields(4) = .StopOn
            recordFields(5) = .ValidationEntry
            recordFields(6) = .Value1
            recordFields(7) = .Value1Inclusive
            recordFields(8) = .Value2
            recordFields(9) = .Value2Inclusive
            recordFields(10) = .ValidationValue
          End With

          ' Entry keys count rules from 0 in enumeration order, so the stored count equals the
          ' number of entry records written.
          Me.DataStoreManager.SaveRecord(cellName & ":" & index.ToString(CultureInfo.InvariantCulture), recordFields)
          index += 1
        Next
      Next
    End If
  End Sub

#End Region

End Class

End Namespace
