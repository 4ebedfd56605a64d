' Immutable pair of category and display name text, both fixed by the constructor and exposed
' through read-only properties with no validation.
Imports System.ComponentModel
Imports TelreTro.QVB.ObjectBrowser.BrowserAttributes

Namespace Settings.Support

  <SafetyMark(SafetyMarkType.FullInheritance)>
    Public Class AttributePack

    Private _Category As String
    Private _DisplayName As String

    ''' <summary>
    ''' Values are stored as given, so Nothing or empty text is kept unchanged.
    ''' </summary>
    Public Sub New(ByVal category As String, ByVal displayName As String)
      Me._Category = category
      Me._DisplayName = displayName
    End Sub

    Public ReadOnly Property Category As String
      Get
        Return Me._Category
      End Get
    End Property

    Public ReadOnly Property DisplayName As String
      Get
        Return Me._DisplayName
      End Get
    End Property

  End Class

End Namespace
