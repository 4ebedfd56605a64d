Namespace Security

  ''' <summary>What the key dialogs show of a signature key or a Key Locker entry.</summary>
  Public Interface ICommonKeyInfo
    Function GetKeyTypeTextLong() As String
    Function GetKeyTypeTextShort() As String
    Function GetName() As String
    Function GetDisplayText() As String
    Function Is3DKey() As Boolean
  End Interface

End Namespace
