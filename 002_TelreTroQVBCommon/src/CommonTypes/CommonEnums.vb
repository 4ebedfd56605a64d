Namespace CommonTypes

  ''' <summary>The button that closed a CustomMessageBox; Button1 is the rightmost.</summary>
  Public Enum CustomMessageBoxButton
    Button1 = 1
    Button2 = 2
    Button3 = 3
  End Enum

  ''' <summary>Names match the keys of the CustomMessageBox image list.</summary>
  Public Enum CustomMessageBoxIcon
    None = 0
    ErrorIcon
    HelpIcon
    InfoIcon
    WarningIcon
    KeysIcon
  End Enum

  ''' <summary>Stored as a number in the settings (SignActiveKey).</summary>
  Public Enum SecurityKeyType
    EmptyKey = 0
    UserKey = 1
    DeveloperKey = 2
    OrganizationKey = 3
  End Enum

  Public Enum UIPageType
    None = 0
    Editor
    Workspace
    Output
    Console
    DecisionTree
  End Enum

  ''' <summary>Ordered: a reference met twice keeps the higher requirement.</summary>
  Public Enum ReferenceRequirement
    User = 0
    [Optional]
    Required
    ReqNeeded
    ReqObjAssembly
    ReqRoleObj
    ReqRole
    ReqObj
    ReqSystem
  End Enum

  ''' <summary>The kind of reference folder a reference was found in.</summary>
  Public Enum ReferenceSpecialType
    None = 0
    NETPath
    AppPath
    UserPath
    QVBGeneratedAssembly
  End Enum

  Public Enum ReferenceValidity
    Unknown = 0
    Valid
    NotFound
  End Enum

  Public Enum UndoManagerType
    Strings = 0
    SheetData
  End Enum

  Public Enum UndoStateType
    None = 0
    CanUndo
    CanRedo
  End Enum

  ''' <summary>The value is the power of 1024 that BytesTo divides by.</summary>
  Public Enum ByteConverterType
    ToB = 0
    ToKB = 1
    ToMB = 2
    ToGB = 3
    ToTB = 4
  End Enum

  Public Enum ScriptResult
    None = 0
    Success
    BuildSuccess
    Canceled
    [Error]
    ErrorBuilding
    ErrorRunning
    NotRunValidationErrors
  End Enum

End Namespace
