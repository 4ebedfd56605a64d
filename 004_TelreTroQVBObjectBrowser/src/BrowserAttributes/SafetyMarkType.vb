Namespace BrowserAttributes
''' <summary>Represents the safe mode of a member.</summary>
''' <remarks>The safety setting identifies when attribute should be 
''' executed based on whether a safety mode is active or not. If you want an 
''' attribute to be included regardless of the safety mode, set this to Neutral.</remarks>
Public Enum SafetyMarkType
    ''' <summary>No definition provided.</summary>
    NotSet = &H0

    ''' <summary>Safe on all platforms.</summary>
    Neutral = &H1

    ''' <summary>Safe for SilverLight.</summary>
    ''' <remarks>SilverLight provides a subset of the full .NET programming model,
    ''' designed for safe execution from across the internet in a web browser.</remarks>
    Safe = &H2

    ''' <summary>Safe for the full .NET code platform.</summary>
    Unsafe = &H3

    ''' <summary>Further marks the tree uses; the browser treats them as Neutral.</summary>
    Unknown = &H10
    Hidden = &H11
    Security = &H12
    ErrorSafeMark = &H13
    Ultra = &H14
    Standard = &H15
    FullInheritance = &H16
    SafeForInitializing = &H17
    SafeComparisonFunctions = &H18
    PartiallySafe = &H19
    Relaxed = &H1A
    Provisional = &H1B
    ClientSafe = &H1C
    UnsafeForScripting = &H1D
    Serializable = &H1E
    Safe_for_Initialization = &H1F
    SafeWithCaution = &H20
    Reading = &H21
    ProjectCreator = &H22
    LockedDown = &H23
    KeySafeMark = &H24
    DesignTimeOnly = &H25
    Caution = &H26
End Enum
End Namespace
