Option Strict On
Option Infer On

Namespace Support
''' <summary>Types of visibility settings</summary>
Public Enum VisibilitySetting
    ''' <summary>Show standard functions</summary>
    ShowSafe
    ''' <summary>Show most functions</summary>
    ShowNormal
    ''' <summary>Show special functions</summary>
    ShowHidden
    ''' <summary>Show every function</summary>
    ShowAll
End Enum

''' <summary>Miscellaneous other object types</summary>
Friend Enum OtherObjectTypes
    ''' <summary>
    ''' Implicit values run 0, 1, 2, so an unset variable reads as IsAssembly; they are not bit
    ''' flags.
    ''' </summary>
    IsAssembly
    IsScript
    IsNamespace
End Enum

End Namespace
