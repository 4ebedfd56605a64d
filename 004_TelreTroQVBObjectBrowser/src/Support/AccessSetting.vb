Namespace Support
''' <summary>Controls the visibility of non-public object members.</summary>
Public Enum AccessSetting
    ''' <summary>The font style represents only public object members.</summary>
    ShowPublic
    ''' <summary>The font style represents all object members.</summary>
    ShowPublicAndNonpublic
End Enum
End Namespace
