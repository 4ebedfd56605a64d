Imports System.ComponentModel
Imports System.Reflection
Imports System.Globalization

Public Class AssemblyInfo
  Private mCallingAssembly As Assembly
  Public Sub New(ByVal callingType As Type, ByVal friendlyName As String)
    If (friendlyName Is Nothing) Then
      Throw New ArgumentNullException("friendlyName")
    End If
    mCallingAssembly = System.Reflection.Assembly.GetAssembly(callingType)
    SetAttributes()
    AssemblyVersion = mCallingAssembly.GetName.Version.ToString
    Location = mCallingAssembly.Location
    ' ReSharper disable once AssignNothingToStringType
    FileDateTime = CType(My.Computer.FileSystem.GetFileInfo(Location).LastWriteTime.ToString(CultureInfo.CurrentCulture),String)
    If friendlyName.Trim = "" Then
      _FriendlyName = Title
    Else
      _FriendlyName = friendlyName
    End If
  End Sub

  <DefaultValue("QVB")> _
  Public Property Title As String = ""
  Public Property Description As String = ""
  Public Property Product As String = ""
  Public Property Company As String = ""
  Public Property Copyright As String = ""
  Public Property Trademark As String = ""
  Public Property FileVersion As String = ""
  Public Property AssemblyVersion As String = ""
  Public Property FriendlyName As String = ""
  Public Property Location As String = ""
  Public Property FileDateTime As String = ""
  ReadOnly Property MajorMinor As String
    Get
      Dim FullVersion As String = AssemblyVersion
      Dim VersionArray = FullVersion.Split(CType(".", Char()))
      Return VersionArray(0) & "." & VersionArray(1)
    End Get
  End Property

  Private Sub SetAttributes()
    Dim attributes As IList(Of CustomAttributeData) = mCallingAssembly.GetCustomAttributesData
    For Each attribute As CustomAttributeData In attributes
      Dim Value As String
      If attribute.ConstructorArguments.Count > 0 Then
        Value = attribute.ConstructorArguments(0).Value.ToString
      Else
        Value = ""
      End If
      If attribute.ToString.Contains("AssemblyTitleAttribute") Then
        Title = Value
      ElseIf attribute.ToString.Contains("AssemblyDescriptionAttribute") Then
        Description = Value
      ElseIf attribute.ToString.Contains("AssemblyCompanyAttribute") Then
        Company = Value
      ElseIf attribute.ToString.Contains("AssemblyProductAttribute") Then
        Product = Value
      ElseIf attribute.ToString.Contains("AssemblyCopyrightAttribute") Then
        Copyright = Value
      ElseIf attribute.ToString.Contains("AssemblyTrademarkAttribute") Then
        Trademark = Value
      ElseIf attribute.ToString.Contains("AssemblyFileVersionAttribute") Then
        FileVersion = Value
      End If

    Next
  End Sub
End Class


Public MustInherit Class InfoBase
  Protected Sub New()
  End Sub
  Private _AssemblyInfo As New AssemblyInfo(Me.GetType, "")
  Public ReadOnly Property AssemblyInfo() As AssemblyInfo
    Get
      Return _AssemblyInfo
    End Get
  End Property

End Class

Public Class Info
  Inherits InfoBase

End Class
