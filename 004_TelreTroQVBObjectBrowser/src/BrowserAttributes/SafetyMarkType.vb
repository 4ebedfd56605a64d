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
End Enum
End Namespace
