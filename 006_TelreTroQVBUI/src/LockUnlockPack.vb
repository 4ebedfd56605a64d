''' <summary>
''' Holds a flag named OK, a password string that starts empty, nine Boolean options that all start
''' False, and a default run tab of type UIPageType, as plain settable properties with no logic of
''' their own.
''' </summary>
Friend Class LockUnlockPack

    Friend Property OK As Boolean = False
    Friend Property Password As String = ""
    Friend Property WorkspaceModeChecked As Boolean = False
    Friend Property WorkspacePropertiesChecked As Boolean = False
    Friend Property EditorReadOnlyChecked As Boolean = False
    Friend Property BinarySettingChecked As Boolean = False
    Friend Property OpenInSettingsChecked As Boolean = False
    Friend Property EditorVisibilityChecked As Boolean = False
    Friend Property WorkspaceVisibilityChecked As Boolean = False
    Friend Property OutputVisibilityChecked As Boolean = False
    Friend Property ConsoleVisibilityChecked As Boolean = False
    Friend Property DefaultRunTab As Common.CommonTypes.UIPageType

End Class
