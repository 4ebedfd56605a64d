' Holds five settings groups, each given a new default instance when a CommonSettings is
' constructed.
Namespace Settings
  Public Class CommonSettings
    Public Sub New()

    End Sub

    Public Property WorkspaceSettings() As WorkspaceSettings = New WorkspaceSettings
    Public Property UnitsManagerSettings() As UnitsManagerSettings = New UnitsManagerSettings
    Public Property CompilerSettings() As CompilerSettings = New CompilerSettings
    Public Property ProjectSettings() As ProjectSettings = New ProjectSettings
    Public Property SignatureSettings() As SignatureSettings = New SignatureSettings

    ''' <summary>
    ''' Saves My.Settings only; no instance's properties are passed to it.
    ''' </summary>
    Public Shared Sub Persist()
      My.Settings.Save()
    End Sub

  End Class
End Namespace
