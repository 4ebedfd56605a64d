Namespace Settings.Support

  ''' <summary>A settings group that can be read, saved, reset, copied and shown in a property grid.</summary>
  Public Interface ISettings
    Sub Read()
    Sub Save()
    Sub Reset()
    Function CopyIMe() As ISettings
    Function GetAttributes(ByVal propertyName As String) As AttributePack
    Function GetCategory(ByVal propertyName As String) As String
    Function GetDisplayName(ByVal propertyName As String) As String
  End Interface

End Namespace
