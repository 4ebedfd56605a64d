Namespace Settings

  ''' <summary>Stored as a number in the settings (CMPCompilerType).</summary>
  Public Enum QVBCompilerType
    VB = 0
    CSharp = 1
  End Enum

  Public Enum QVBOptionCompareType
    Binary = 0
    Text = 1
  End Enum

End Namespace
